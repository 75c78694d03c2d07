' Builds undoable commands that remove architectural elements from a building's element list,
' either from prebuilt changes or by generating removals with an English description.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Undo

Namespace UndoCommands
    Public Class DeleteElementsCommand : Inherits ArchElementCommand
        Public Sub New(ByVal Changes As List(Of UndoableChange), ByVal Description As String)
            MyBase.New(Changes, Description)
        End Sub

        Public Sub New(ByVal Change As UndoableChange, ByVal Description As String)
            MyBase.New(Change, Description)
        End Sub

        Public Sub New(ByVal elementToDelete As Element, ByVal building As Building)
            ' An element named W1 yields the description "Delete element W1".
            MyBase.New(UndoableChange.RemoveFromList(elementToDelete, building.Elements), String.Format("Delete element {0}", elementToDelete.Name))
        End Sub

        Public Sub New(ByVal elementsToDelete As IEnumerable(Of Element), ByVal building As Building)
            ' Count() enumerates elementsToDelete separately from the removal changes; three
            ' elements give "Delete 3 elements".
            MyBase.New(UndoableChange.RemoveFromList(building.Elements, elementsToDelete).ToList, String.Format("Delete {0} elements", elementsToDelete.Count()))
        End Sub
    End Class
End Namespace
