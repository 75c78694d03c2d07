Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo

Namespace UndoCommands
    Public Class AddFloorCommand : Inherits Command
        ' The floor selected by the user before the creation of the new floor. This floor will be selected after the undo process ends
        Private _SelectedBeforeExecution As Floor
        Private _Floor As Floor
        Public ReadOnly Property Floor As Floor
            Get
                Return _Floor
            End Get
        End Property
        ''' <summary>
        ''' SelectedBeforeExecution is only stored. The ActiveFloor change takes its old value from
        ''' Building.ActiveFloor, which may be a different floor.
        ''' </summary>
        Public Sub New(ByVal Building As Building, ByVal Floor As Floor, ByVal SelectedBeforeExecution As Floor, ByVal AddFloorLabel As String)
            ' Kept so the caller can reach the added floor after execute or redo.
            _Floor = Floor

            ' Add the change that adds the level
            Changes.Add(UndoableChange.AddToList(Floor, Building.Floors))

            'Change the active floor to the new one:
            Changes.Add(New UndoableChange(Building, "ActiveFloor", Floor, Building.ActiveFloor))

            ' The floor name is read now, so set it before building the command.
            Description = AddFloorLabel & " " & Floor.Name

            _SelectedBeforeExecution = SelectedBeforeExecution
        End Sub

        ''' <summary>
        ''' The floor that is selected before executing the command.
        ''' </summary>
        Public ReadOnly Property SelectedBeforeExecution As Floor
            Get
                Return _SelectedBeforeExecution
            End Get
        End Property
    End Class
End Namespace
