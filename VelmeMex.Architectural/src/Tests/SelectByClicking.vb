' UI-driven tests that build small plans with simulated tool clicks and then check what an
' arrow-tool click selects, how Shift+click cycles through elements that overlap under one point,
' and what the hover tooltip lists. The test bed is set up once per class, and the building is
' cleared before every test, so `Single()` and index lookups see only that test's elements. Tests
' that need rooms return early when `app.CaresAboutRooms` is False.
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports System.Linq
Imports VelmeMex.Geometry
Imports VelmeMex.Tests
Namespace Tests
<TestClass>
Public Class SelectByClicking
    <ClassInitialize()>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        VelmeMex.Tests.TestBed.Initialize(tc, True)
    End Sub

    <TestInitialize()>
    Public Sub TestInitialize()
        ClearBuilding()
    End Sub

    ''' <summary>
    ''' Draws walls, slab and room as the same 10×10 box, and puts a window at (0.01, 1) on the wall
    ''' along x = 0, the point the ordering and cycle tests probe.
    ''' </summary>
    Private Sub BuildRoom1()
        ClickWallTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickSlabTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickWindowTool()
        Click(0.01, 1)
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
    End Sub

    ''' <summary>
    ''' Unlike BuildRoom1, this has no window, and the room is placed by one click inside the walls
    ''' instead of being drawn as a box.
    ''' </summary>
    Private Sub BuildRoom2()
        ClickWallTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickSlabTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickRoomTool()
        Click(5, 5)
    End Sub

    <TestMethod>
    Public Sub ElementsOrdering()
        If app.CaresAboutRooms = False Then Return
        BuildRoom1()
        ClickArrowTool()
        ' The hit point at (0.01, 1) carries the elements found there, expected in the order
        ' window, room, slab; the loop checks only those first three.
        Dim p = CType(TestActionDraw(New Geometry.Point(0.01, 1)).Point, Elements.aPoint)
        Dim r = bld.Rooms.Single()
        Dim w = bld.Elements.OfType(Of Elements.Window).Single()
        Dim s = bld.Elements.OfType(Of Elements.Slab).Single()
        Dim l As New List(Of Elements.Element) From {w, r, s}

        For i As Integer = 0 To 2
            Assert.AreEqual(l(i), p.Elements(i))
        Next

    End Sub

    <TestMethod>
    Public Sub CycleSelect_RoomWindowSlab()
        If app.CaresAboutRooms = False Then Return
        BuildRoom1()
        ClickArrowTool()
        Dim p = TestActionDraw(New Point(0.01, 1)).Point
        Dim editingTools As Tools.IEditingTools = pnl.ExtraTools
        Dim r = bld.Rooms.Single()
        ' A selected room shows up as the editing tools' augmented object, so the selection is
        ' compared with `ro` and not with the room itself.
        Dim ro = editingTools.GetAugmentedObject(r, Nothing)
        Dim w = bld.Elements.OfType(Of Elements.Window).Single()
        Dim s = bld.Elements.OfType(Of Elements.Slab).Single()
        ' A plain click picks the window, and each Shift+click moves on through room and slab; six
        ' clicks make two full rounds, so the wrap back to the window is checked too.
        Click(p)
        Assert.AreEqual(w, SelectedElement)
        Click(p, Keys.Shift)
        Assert.AreEqual(ro, SelectedElement)
        Click(p, Keys.Shift)
        Assert.AreEqual(s, SelectedElement)
        Click(p, Keys.Shift)
        Assert.AreEqual(w, SelectedElement)
        Click(p, Keys.Shift)
        Assert.AreEqual(ro, SelectedElement)
        Click(p, Keys.Shift)
        Assert.AreEqual(s, SelectedElement)
    End Sub

    <TestMethod>
    Public Sub CycleSelect_WallSlab()
        If app.CaresAboutRooms = False Then Return
        BuildRoom2()
        ClickArrowTool()
        Dim p = TestActionDraw(New Point(0.01, 1)).Point
        Dim r = bld.Rooms.Single()
        Dim w = bld.Elements.OfType(Of Elements.Wall).First()
        Dim s = bld.Elements.OfType(Of Elements.Slab).Single()

        ' With no window here, the cycle at this point goes from wall to slab.
        Click(p)
        Assert.AreEqual(w, SelectedElement)
        Click(p, Keys.Shift)
        Assert.AreEqual(s, SelectedElement)
    End Sub

    <TestMethod>
    Public Sub NewRoom_IsNotPickedNearTheOrigin()
        If app.CaresAboutRooms = False Then Return
        ClickWallTool()
        ClickBoxPoints(1, 1, 3, 3)
        ClickRoomTool()
        Click(2.5, 2.5)
        ClickArrowTool()
        ' (0.3, 0.3) is empty plan outside the walls and away from the room's label.
        Click(0.3, 0.3)
        Assert.IsFalse(SelectedElements.Any)
    End Sub

    Private Sub Build5Walls()
        ' Pairs vertex i with vertex i + 5, so the polygon needs at least ten vertexes; the cycle
        ' tests expect all five walls under Point.Zero.
        Dim points = VelmeMex.Geometry.Polyline.GetNGon(Point.Zero, 10, 10).Vertexes
        For i As Integer = 0 To 4
            ClickWallTool()
            ClickRibbonButton("WallModeMiddle")
            Click(points(i))
            Click(points(i + 5))
            ClickFinishContextMenuItem()
        Next
        ' Leaves the wall tool in WallModeLeft mode once the five walls are drawn.
        ClickWallTool()
        ClickRibbonButton("WallModeLeft")
    End Sub

    <TestMethod>
    Public Sub CycleSelect_Walls()
        Build5Walls()
        ClickArrowTool()
        Dim l = bld.Elements.OfType(Of Elements.Wall)().ToList()
        Assert.IsFalse(SelectedElements.Any)
        Assert.AreEqual(5, l.Count)
        For i As Integer = 0 To 4
            Dim p = Point.Zero()
            ' Only the first click is plain; each later Shift+click on the origin must give the
            ' next wall in building element order.
            Click(p, If(i = 0, Keys.None, Keys.Shift))
            Assert.AreEqual(l(i), SelectedElement)
        Next
    End Sub

    <TestMethod>
    Public Sub CycleSelectionCounter_ShouldBeReset_WheneverTheSelectionIsReset()
        Build5Walls()
        ClickArrowTool()
        Dim l = bld.Elements.OfType(Of Elements.Wall)().ToList()
        ' A Shift+click with nothing selected yields l(1), not l(0).
        Click(Point.Zero(), Keys.Shift)
        Assert.AreEqual(l(1), SelectedElement)
        Click(Point.Zero(), Keys.Shift)
        Assert.AreEqual(l(2), SelectedElement)

        ' Clicking at (20, 20) picks nothing and so clears the selection; the next Shift+click
        ' must give l(1) again, which shows the cycle counter restarted.
        Click(20, 20)
        Assert.IsFalse(SelectedElements.Any)
        Click(Point.Zero(), Keys.Shift)
        Assert.AreEqual(l(1), SelectedElement)
    End Sub

    <TestMethod>
    Public Sub SlabAndCeiling()
        ClickSlabTool()
        ClickBoxPoints(0, 0, 10, 10)
        Dim s = CType(LastElement, Elements.Slab)
        ClickRibbonButton("SlabCeiling")
        ClickBoxPoints(0, 0, 10, 10)
        ClickArrowTool()
        ' Floor and ceiling slabs cover the same 10×10 box, so hovering at (5, 5) lists both with
        ' surface 10 × 10 = 100; the ceiling comes first.
        Dim actionDrawResult As Tools.ActionDrawResult = TestActionDraw(5, 5)
        ' Both lines use the floor slab's thickness formatted as N2, so the ceiling is expected to
        ' have the same thickness.
        Dim expectedTooltip As String = SimpleLocalization.L(
            "1. Ceiling_2
Surface: 100,000, Slab thickness: {0}
2. Floor_1
Surface: 100,000, Slab thickness: {0}
Shift+Click to select alternately",
            "
1. Οροφή_2
Επιφάνεια: 100,000, Πάχος πλάκας: {0}
2. Δάπεδο_1
Επιφάνεια: 100,000, Πάχος πλάκας: {0}
Shift+κλικ για επιλογή εναλλάξ").Replace("{0}", s.Thickness.ToString("N2"))
        ' Both sides are trimmed because the Greek literal begins with a line break.
        Assert.AreEqual(expectedTooltip.Trim(), actionDrawResult.TooltipText.Trim())
    End Sub
End Class
End Namespace
