Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()> Public Class UndoControllerTests

    ''' <summary>
    ''' An array raised as several commands of the change group "Array" is one step in the undo list;
    ''' a command of no group after it stays a step of its own.
    ''' </summary>
    <TestMethod()> Public Sub ArrayCopiesUndoAsOneStep()
        Dim list As New ArrayList From {"original"}
        Dim undo As New UndoController("", "")
        undo.AddExecute(New Command(UndoableChange.AddToList(ElementObject:="copy 1", List:=list, Control:=Nothing, ChangeGroup:="Array")))
        undo.AddExecute(New Command(UndoableChange.AddToList(ElementObject:="copy 2", List:=list, Control:=Nothing, ChangeGroup:="Array")))
        undo.AddExecute(New Command(UndoableChange.AddToList("other", list, Nothing, "Array")))
        Assert.AreEqual(4, list.Count)
        Assert.AreEqual(2, undo.Commands.Count)

        undo.UndoLast()
        CollectionAssert.AreEqual({"original", "copy 1", "copy 2"}, list.ToArray())
        undo.UndoLast()
        CollectionAssert.AreEqual({"original"}, list.ToArray())
        Assert.IsFalse(undo.CanUndo())
    End Sub

End Class
End Namespace
