' Records undoable changes to construction types together with the types affected, so code
' handling the command can read which ones it touched. Each constructor passes the changes to
' ArchElementCommand, sets UpdatePropertyGrid and stores one or several types.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo

Namespace UndoCommands
    Public Class ChangeConstructionTypeCommand : Inherits ArchElementCommand
        ''' <summary>
        ''' Created at declaration so the constructors can append to it right after the base call.
        ''' </summary>
        Protected _conTypes As New List(Of VelmeMex.Architectural.Elements.ConstructionType)
        Public Sub New(ByVal ConType As ConstructionType, ByVal Changes As List(Of UndoableChange), ByVal Description As String)
            MyBase.New(Changes, Description)

            UpdatePropertyGrid = True

            _conTypes.Add(ConType)
        End Sub

        Public Sub New(ByVal ConTypes As List(Of ConstructionType), ByVal Changes As List(Of UndoableChange), ByVal Description As String)
            MyBase.New(Changes, Description)

            UpdatePropertyGrid = True

            _conTypes.AddRange(ConTypes)
        End Sub

        Public Sub New(ByVal ConType As ConstructionType, ByVal Change As UndoableChange, ByVal Description As String)
            MyBase.New(Change, Description)
            UpdatePropertyGrid = True
            _conTypes.Add(ConType)
        End Sub

        ''' <summary>
        ''' The getter hands out the field's list itself, so edits by callers alter the command's
        ''' stored types.
        ''' </summary>
        Public Property ConstructionTypes As List(Of ConstructionType)
            Get
                Return _conTypes
            End Get
            Set(value As List(Of ConstructionType))
                _conTypes = value
            End Set
        End Property
    End Class
End Namespace
