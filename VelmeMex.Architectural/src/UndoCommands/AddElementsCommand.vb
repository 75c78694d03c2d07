' Packages adding architectural elements as an undoable ArchElementCommand, built from prebuilt
' changes or from elements appended to a building's element list.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo

Namespace UndoCommands
    Public Class AddElementsCommand : Inherits ArchElementCommand
        Public Sub New(ByVal Changes As List(Of UndoableChange), ByVal Description As String)
            MyBase.New(Changes, Description)
        End Sub

        Public Sub New(ByVal Change As UndoableChange, ByVal Description As String)
            MyBase.New(Change, Description)
        End Sub

        Public Sub New(ByVal Description As String, ByVal Building As Building, ByVal Elements As IEnumerable(Of Element))
            ' ToList materializes the generated changes for the list-taking base constructor.
            MyBase.New(UndoableChange.AddToList(Building.Elements, Elements).ToList, Description)
        End Sub
    End Class
End Namespace
