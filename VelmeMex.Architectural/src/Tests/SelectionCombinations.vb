' Selection tests on a fixed plan: four 1×1 slabs at x = 0, 2, 4 and 6 along y = 0, and a wall
' from (6, 0.2) to (7, 0.2) that crosses the fourth slab. A plain click replaces the selection,
' Ctrl+click toggles one element in or out, and Ctrl+Shift+click reaches the next element under
' the point. `SelectedElements` is checked in the order the elements were added.
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Geometry
Imports VelmeMex.Tests

Namespace Tests
<TestClass>
Public Class SelectionCombinations
    Private slab1 As Elements.Slab
    Private slab2 As Elements.Slab
    Private slab3 As Elements.Slab
    Private slab4 As Elements.Slab
    Private wall As Elements.Wall

    Private p1 As Point
    Private p2 As Point
    Private p3 As Point
    Private p4 As Point

    <ClassInitialize()>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        VelmeMex.Tests.TestBed.Initialize(tc, True)
    End Sub

    ''' <summary>
    ''' Runs before every test, so each test starts from the same freshly built plan with nothing
    ''' selected.
    ''' </summary>
    <TestInitialize()>
    Public Sub Init()
        ClearBuilding()
        ClickSlabTool()
        ClickBoxPoints(0, 0, 1, 1)
        ClickBoxPoints(2, 0, 1, 1)
        ClickBoxPoints(4, 0, 1, 1)
        ClickBoxPoints(6, 0, 1, 1)
        ClickWallTool()
        Click(6, 0.2)
        Click(7, 0.2)
        ClickFinishContextMenuItem()
        ClickArrowTool()
        ' Slabs are taken by position in building element order, which follows the order they were
        ' drawn here.
        slab1 = bld.Elements.OfType(Of Elements.Slab)().ToList()(0)
        slab2 = bld.Elements.OfType(Of Elements.Slab)().ToList()(1)
        slab3 = bld.Elements.OfType(Of Elements.Slab)().ToList()(2)
        slab4 = bld.Elements.OfType(Of Elements.Slab)().ToList()(3)
        wall = bld.Elements.OfType(Of Elements.Wall).Single()

        p1 = slab1.OuterPolyline.Center
        p2 = slab2.OuterPolyline.Center
        p3 = slab3.OuterPolyline.Center
        ' Lies where the wall and the fourth slab overlap, so one point can hit either of them.
        p4 = New Point(6.7, 0.1)
    End Sub

    <TestMethod>
    Public Sub AddAndRemoveFromSelection()
        Click(p1)
        Assert.AreEqual(SelectedElement, slab1)
        Click(p2)
        Assert.AreEqual(SelectedElement, slab2)
        Click(p3)
        Assert.AreEqual(SelectedElement, slab3)
        ' adding a slab to the selection
        Click(p2, Keys.Control)
        ' The newly added slab goes to the end, after the slab that was already selected.
        Assert.IsTrue(SelectedElements.SequenceEqual({slab3, slab2}))
        Click(p1, Keys.Control)
        Assert.IsTrue(SelectedElements.SequenceEqual({slab3, slab2, slab1}))
        ' removing a slab out of the selection
        Click(p1, Keys.Control)
        Assert.IsTrue(SelectedElements.SequenceEqual({slab3, slab2}))
        Click(p2, Keys.Control)
        Assert.IsTrue(SelectedElements.SequenceEqual({slab3}))
        Click(p3, Keys.Control)
        ' Toggling off the last selected element leaves the selection empty.
        Assert.IsFalse(SelectedElements.Any)
    End Sub

    <TestMethod>
    Public Sub AddAndRemoveCombinations()
        Click(p1)
        Assert.AreEqual(SelectedElement, slab1)
        ' toggle: add one
        Click(p4, Keys.Control)
        Assert.IsTrue(SelectedElements.SequenceEqual({slab1, wall}))
        ' toggle: restart
        Click(p1)
        Assert.AreEqual(SelectedElement, slab1)
        ' toggle: add another one
        Click(p4, Keys.Control Or Keys.Shift)
        Assert.IsTrue(SelectedElements.SequenceEqual({slab1, slab4}))
        ' The wall is not selected yet, so Ctrl+click adds it rather than removing anything.
        Click(p4, Keys.Control)
        Assert.IsTrue(SelectedElements.SequenceEqual({slab1, slab4, wall}))
    End Sub
End Class
End Namespace
