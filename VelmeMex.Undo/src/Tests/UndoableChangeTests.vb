' Tests that UndoableChange factories build the expected changes and that Command and
' UndoController apply, validate, undo and redo them against plain objects and lists. Property
' changes go through reflection on a property name, and list changes go through IList add and
' remove. Each controller test depends on call order: AddExecute runs a command, UndoLast reverses
' the newest one still done, and RedoLast replays the most recently undone one.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()> Public Class UndoableChangeTests

    <TestMethod()> Public Sub AddRanges()
        Dim CList As New List(Of UndoableChange)
        Dim L As New List(Of String)
        L.Add("1")
        L.Add("2")
        L.Add("3")

        ' The target list is empty, so each built change is an AddObject with no index. The
        ' changes are only built here, never run, so Done stays False and OldValue and NewValue
        ' stay Nothing.
        CList.AddRange(UndoableChange.AddRangeChanges(New List(Of String), L, "Kot"))

        Assert.AreEqual(CList.Count, L.Count)

        For i As Integer = 0 To CList.Count - 1 Step 1

            Assert.IsNull(CList(i).NewValue)
            Assert.IsNull(CList(i).OldValue)
            Assert.AreEqual(L(i), CList(i).DataObject)
            Assert.IsFalse(CList(i).Done)
            Assert.AreEqual(UndoableChange.ChangeTypes.AddObject, CList(i).ChangeType)
        Next

    End Sub

    ''' <summary>
    ''' Public properties for the reflection-based changes to write, so the undo order tests can
    ''' tell which command touched which property.
    ''' </summary>
    Public Class Car

        Public Property Brand As String
        Public Property HorsePower As Integer
        Public Property AudioSystem As String
        Public Property Wheels As String

    End Class

    Public Class MyObject

        Public Property MyProperty As String

    End Class

    <TestMethod()> Public Sub SetValueToNotNothing()
        Dim M As New MyObject

        Assert.IsNull(M.MyProperty)

        ' With this overload the old value is read from the object when the change is built, here
        ' Nothing, so undoing would restore Nothing.
        Dim Change As New UndoableChange(M, "MyProperty", "newValue")
        Dim Command As New Command(Change, "", Nothing, Nothing)
        Command.Execute(False)

        Assert.AreEqual("newValue", M.MyProperty)

    End Sub

    <TestMethod()> Public Sub SetValueNothing()
        Dim M As New MyObject
        M.MyProperty = "oldValue"

        ' When NewValue is Nothing, type conversion is skipped and Nothing is written; the
        ' failed-assignment check only fires when a non-null value reads back as Nothing.
        Dim Change As New UndoableChange(M, "MyProperty", Nothing, "oldValue")
        Dim Command As New Command(Change, "", Nothing, Nothing)
        Command.Execute(False)

        Assert.IsNull(M.MyProperty)

    End Sub

    <TestMethod()> Public Sub TryToRemoveTheSameObjectFromAListTwice_ShouldThrowException()
        Dim list As List(Of String) = New List(Of String)({"a", "b"})
        ' Both changes target the same "a" while the list still holds it, because building a
        ' change does not touch the list. Only Validate can spot that the second removal would
        ' find nothing.
        Dim change1 As UndoableChange = UndoableChange.RemoveFromList("a", list)
        Dim change2 As UndoableChange = UndoableChange.RemoveFromList("a", list)
        Dim command As New Command(New List(Of UndoableChange)({change1, change2}), "", Nothing, Nothing)
        Assert.ThrowsException(Of Exception)(AddressOf command.Validate)
    End Sub

    <TestMethod()> Public Sub TryToRemoveANonExistingObjectFromAList_ShouldThrowException()
        Dim list As New List(Of String)({"a", "b"})
        ' "c" is not in the list, so the removal can never succeed.
        Dim change1 As UndoableChange = UndoableChange.RemoveFromList("c", list)
        Dim command As New Command(change1, "", Nothing, Nothing)
        Assert.ThrowsException(Of Exception)(AddressOf command.Validate)
    End Sub

    <TestMethod()> Public Sub TryAddTheSameObjectToAListTwice_ShouldThrowException()
        Dim list As List(Of String) = New List(Of String)
        Dim change1 As UndoableChange = UndoableChange.AddToList("a", list)
        ' The list is still empty when both changes are built, so only Validate can catch the
        ' duplicate add.
        Dim change2 As UndoableChange = UndoableChange.AddToList("a", list)
        Dim command As New Command(New List(Of UndoableChange)({change1, change2}), "", Nothing, Nothing)
        Assert.ThrowsException(Of Exception)(AddressOf command.Validate)
    End Sub

    <TestMethod()> Public Sub HowUndoWorks()
        Dim undoController As New UndoController("test", "test")
        Dim car As New Car With {.Brand = "Honda", .HorsePower = 150}
        Dim command1 As New Command
        ' The old value 150 is captured here, before AddExecute runs, and UndoLast writes it back.
        command1.Changes.Add(New UndoableChange(car, "HorsePower", 170))

        Assert.AreEqual(150, car.HorsePower)

        undoController.AddExecute(command1)

        Assert.AreEqual(170, car.HorsePower)

        undoController.UndoLast()

        Assert.AreEqual(150, car.HorsePower)
    End Sub

    <TestMethod()> Public Sub OrderOfUndoRedoActions()
        Dim undoController As New UndoController(String.Empty, String.Empty)
        Dim car As New Car With {.Brand = "Honda", .HorsePower = 150, .AudioSystem = "Basic", .Wheels = "Basic"}
        Dim command1 As New Command(New UndoableChange(car, "HorsePower", 170), "upgrade engine", Nothing, Nothing)
        undoController.AddExecute(command1)
        Dim command2 As New Command(New UndoableChange(car, "AudioSystem", "Advanced"), "upgrade audio system", Nothing, Nothing)
        undoController.AddExecute(command2)
        Dim command3 As New Command(New UndoableChange(car, "Wheels", "Aluminum"), "upgrade wheels", Nothing, Nothing)
        undoController.AddExecute(command3)

        Assert.AreEqual(170, car.HorsePower)
        Assert.AreEqual("Advanced", car.AudioSystem)
        Assert.AreEqual("Aluminum", car.Wheels)

        ' Undo goes newest first: wheels, then audio, then engine, and each step restores the
        ' single property its command captured.
        undoController.UndoLast()
        Assert.AreEqual("Basic", car.Wheels)

        undoController.UndoLast()
        Assert.AreEqual("Basic", car.AudioSystem)

        undoController.UndoLast()
        Assert.AreEqual(150, car.HorsePower)

        ' After three undos, redo replays in the original order, so the engine change, undone
        ' last, comes back first.
        undoController.RedoLast()
        Assert.AreEqual(170, car.HorsePower)

        undoController.RedoLast()
        Assert.AreEqual("Advanced", car.AudioSystem)

        undoController.RedoLast()
        Assert.AreEqual("Aluminum", car.Wheels)
    End Sub

    ''' <summary>
    ''' L10: adding to a list is undone and redone through the controller, and a new edit after an
    ''' undo drops the undone command, so there is nothing left to redo.
    ''' </summary>
    <TestMethod()> Public Sub UndoRedoListEditsAndDropRedoBranch()
        Dim undoController As New UndoController(String.Empty, String.Empty)
        Dim wheels As New List(Of String)({"front"})
        ' Adding "rear" gives two items. UndoLast removes it, RedoLast adds it back, and the
        ' second UndoLast at the next step leaves only "front".
        undoController.AddExecute(Command.AddToList("add wheel", "rear", wheels))
        CollectionAssert.AreEqual({"front", "rear"}, wheels)

        undoController.UndoLast()
        CollectionAssert.AreEqual({"front"}, wheels)
        Assert.IsTrue(undoController.CanRedo())

        undoController.RedoLast()
        CollectionAssert.AreEqual({"front", "rear"}, wheels)

        undoController.UndoLast()
        ' Removing "front" empties the list. Because the undone add is discarded, only this
        ' command remains to undo.
        undoController.AddExecute(Command.RemoveFromList("remove wheel", "front", wheels))
        Assert.AreEqual(0, wheels.Count)
        Assert.IsFalse(undoController.CanRedo())
        Assert.AreEqual(1, undoController.Commands.Count)
    End Sub

    ''' <summary>
    ''' Undo of a move puts the item back where it was, and Redo moves it again.
    ''' </summary>
    <TestMethod()> Public Sub UndoRedoMoveListObject()
        Dim undoController As New UndoController(String.Empty, String.Empty)
        Dim boards As New List(Of String)({"DB1", "DB2", "DB3"})
        ' DB2 sits at index 1 and the offset is 1, so the target is 2. Removing DB2 gives DB1,
        ' DB3, and index 2 is past the last index 1, so AddObject appends it: DB1, DB3, DB2.
        undoController.AddExecute(New Command(UndoableChange.MoveListObject(boards, "DB2", 1)))
        CollectionAssert.AreEqual({"DB1", "DB3", "DB2"}, boards)

        undoController.UndoLast()
        CollectionAssert.AreEqual({"DB1", "DB2", "DB3"}, boards)

        undoController.RedoLast()
        CollectionAssert.AreEqual({"DB1", "DB3", "DB2"}, boards)
    End Sub

    ''' <summary>
    ''' Reversing a list puts its items in the opposite order, and Undo restores the first order.
    ''' </summary>
    <TestMethod()> Public Sub UndoRedoReverseList()
        Dim undoController As New UndoController(String.Empty, String.Empty)
        Dim layers As New List(Of String)({"L1", "L2", "L3"})
        ' Removals are built as L3, L2, L1 and then appends as L3, L2, L1 at index 3, past the end
        ' of the emptied list.
        undoController.AddExecute(New Command(UndoableChange.ReverseListChanges(layers)))
        CollectionAssert.AreEqual({"L3", "L2", "L1"}, layers)

        undoController.UndoLast()
        CollectionAssert.AreEqual({"L1", "L2", "L3"}, layers)
    End Sub

End Class
End Namespace
