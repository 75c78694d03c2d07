' Records undoable changes to opening types along with the types affected, in the same way as the
' construction-type command: each constructor passes changes to ArchElementCommand, sets
' UpdatePropertyGrid and stores the types.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo

Namespace UndoCommands
    Public Class ChangeOpeningTypeCommand : Inherits ArchElementCommand
        ''' <summary>
        ''' Created at declaration so every constructor can add to it.
        ''' </summary>
        Protected _oTypes As New List(Of VelmeMex.Architectural.Elements.OpeningType)
        ''' <summary>
        ''' Only this constructor makes Description optional, defaulting to an empty string.
        ''' </summary>
        Public Sub New(ByVal OType As OpeningType, ByVal Changes As List(Of UndoableChange), Optional ByVal Description As String = "")
            MyBase.New(Changes, Description)

            UpdatePropertyGrid = True

            _oTypes.Add(OType)
        End Sub

        Public Sub New(ByVal OTypes As List(Of OpeningType), ByVal Changes As List(Of UndoableChange), ByVal Description As String)
            MyBase.New(Changes, Description)

            UpdatePropertyGrid = True

            _oTypes.AddRange(OTypes)
        End Sub

        Public Sub New(ByVal OType As OpeningType, ByVal Change As UndoableChange, ByVal Description As String)
            MyBase.New(Change, Description)
            UpdatePropertyGrid = True
            _oTypes.Add(OType)
        End Sub

        ''' <summary>
        ''' Returns the stored list itself, so callers editing it change the command's types.
        ''' </summary>
        Public Property OpeningTypes As List(Of OpeningType)
            Get
                Return _oTypes
            End Get
            Set(value As List(Of OpeningType))
                _oTypes = value
            End Set
        End Property

    End Class
End Namespace
