Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo

Namespace UndoCommands
    ''' <summary>
    ''' Command that stores modifications to an object. 
    ''' </summary>
    ''' <remarks>All floor properties, except for properties that uniquely identify the floor, can be changed in a modify command,
    ''' but they have to be added to the object. To add the corresponding change, use the respective constructor of the
    ''' ModifyFloorCommand class or add them yourself.</remarks>
    Public Class ModifyFloorCommand : Inherits Command
        ''' <summary>
        ''' An empty name or NaN means "leave unchanged", so this command cannot rename a floor to
        ''' "" or set NaN. With all defaults, no change is recorded.
        ''' </summary>
        Public Sub New(ByVal Building As Building, ByVal Floor As Floor, ByVal ModifyFloorLabel As String, Optional ByVal NewName As String = "", Optional ByVal NewElevation As Double = Double.NaN, Optional ByVal NewHeight As Double = Double.NaN, Optional ByVal NewNetHeight As Double = Double.NaN)
            ' Add name modification to the commands:
            If NewName <> "" Then
                ' The old value is read from the floor now, so build the command before the floor
                ' is changed, or undo restores the new value.
                Changes.Add(New UndoableChange(Floor, "Name", NewName, Floor.Name))
            End If

            ' Add elevation modification to the command
            If Not Double.IsNaN(NewElevation) Then
                Changes.Add(New UndoableChange(Floor, "Elevation", NewElevation, Floor.Elevation))
            End If

            ' Add floor height modification:
            If Not Double.IsNaN(NewHeight) Then
                Changes.Add(New UndoableChange(Floor, "Height", NewHeight, Floor.Height))
            End If


            ' Add modification of net floor height:
            If Not Double.IsNaN(NewNetHeight) Then
                Changes.Add(New UndoableChange(Floor, "NetHeight", NewNetHeight, Floor.NetHeight))
            End If


            ' Floor.Name is still the old name here, so a rename is described by its previous
            ' name.
            Description = ModifyFloorLabel & " " & Floor.Name

        End Sub
    End Class
End Namespace
