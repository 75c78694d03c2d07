' Tests drive the column tool through simulated clicks and check how a placed column meets walls:
' it snaps onto a wall's middle line, splits a wall into connected pieces, leaves wall bounding
' boxes alone, is refused on a window, and takes extra corners on angled walls. Each test draws
' walls with the wall tool, switches to the column tool, clicks near a wall, then inspects
' bld.Elements. Initialize runs TestBed.Initialize once for the class, and Init calls
' ClearBuilding before every test, so First, Single and Last see only that test's elements.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools.Columns
Imports VelmeMex.Geometry
Imports VelmeMex.Tests
Imports Column = VelmeMex.Architectural.Elements.Column
Imports Line = VelmeMex.Geometry.Line
Imports Wall = VelmeMex.Architectural.Elements.Wall

Namespace Tests
<TestClass()> Public Class ColumnSnaps_ToWalls

  <ClassInitialize()> Public Shared Sub Initialize(tc As TestContext)
    TestBed.Initialize(tc)
  End Sub

  <TestInitialize()> Public Sub Init()

    ClearBuilding()
  End Sub

  Private ReadOnly Property InHeatingDesign As Boolean
    Get
      ' The running application's Id must match this value; otherwise every test returns at once
      ' and passes without checking anything.
      Return Applications.Application.Current.Id = 22 'HeatingDesign
    End Get
  End Property

  <TestMethod()> Public Sub SnapToWallMiddleLine()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    Click(0, 0)
    Click(5, 5)
    Click(10, 5)
    ClickFinishContextMenuItem()
    Dim w = bld.Elements.OfType(Of Wall).First
    Dim ct = ClickColumnTool(True)
    Dim pt As New Point(2.7, 2.5)
    ' This checks that the click point is off the wall's middle line, so the final assert shows
    ' that the column was moved onto it rather than placed there.
    Assert.IsFalse(pt.IsOnLine(w.MiddleLine))
    Click(pt)
    Dim c = bld.Elements.OfType(Of Column).Last
    Assert.IsTrue(c.Bottom.Center.IsOnLine(w.MiddleLine))
  End Sub

  <TestMethod()> Public Sub AddingColumns_ShouldNotModifyWallBoundingBoxes()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    Click(0, 0)
    Click(5, 5)
    ClickFinishContextMenuItem()
    Dim w = bld.Elements.OfType(Of Wall).Single
    ' The bounding box is compared through its text form, so any change in the values it reports
    ' fails the test.
    Dim debug1 = w.BoundingBox.DebugString
    ClickColumnTool(True)
    TestActionDraw(0, 0)
    Dim debug2 = w.BoundingBox.DebugString
    Assert.AreEqual(debug1, debug2)
  End Sub

  <TestMethod()> Public Sub ColumnCutsWallInTwo()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    Click(0, 0)
    Click(10, 0)
    ClickFinishContextMenuItem()
    Assert.AreEqual(1, bld.Elements.OfType(Of Wall).Count)
    ClickColumnTool(True)
    ' The click at y = -0.2 is just off the wall line, between its two ends at x 0 and 10;
    ' afterwards there must be two walls and none of them may report an overlap.
    Click(5, -0.2)
    Assert.AreEqual(2, bld.Elements.OfType(Of Wall).Count)
    Assert.IsFalse(bld.Elements.OfType(Of Wall).SelectMany(Function(w) w.Overlapping).Any)
  End Sub

  <TestMethod()> Public Sub ColumnCutsConnectedWall()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    ' This draws a closed 10 by 10 box, which the next line asserts is four walls.
    ClickBoxPoints(0, 0, 10, 10, true, true)
    Assert.AreEqual(4, bld.Elements.OfType(Of Wall).Count)
    ClickArrowTool()
    Click(5, 9.8)
    ' The top wall is selected first, at the same point where the column goes, so the cut can be
    ' checked against that wall.
    Dim w = CType(SelectedElement, Wall)
    ClickColumnTool(true)
    Click(5, 9.8)
    Dim W4 = bld.Elements.OfType(Of Wall)
    Assert.AreEqual(5, W4.Count)
    ' After the split makes five walls, no wall may still link to the cut wall through
    ' ConnectedFrom or ConnectedTo, so its neighbours must point to the new pieces.
    Dim CW As List(Of Wall) = W4.SelectMany(Function(wl) New Wall() {wl.ConnectedFrom, wl.ConnectedTo}).ToList
    Assert.IsFalse(CW.Contains(w))
  End Sub

  <TestMethod()> Public Sub ColumnCuts_AWall_ThatTurnsOutwards()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    Click(0, 0)
    Click(5, 0)
    Click(5, 5)
    ClickFinishContextMenuItem()
    Dim V1 = bld.Elements.OfType(Of Wall).Sum(Function(w) w.LeftLine.Length)
    ClickColumnTool(true)
    Dim pt As New Point(5.1, -0.2)
    Click(pt)
    Dim V2 = bld.Elements.OfType(Of Wall).Sum(Function(w) w.LeftLine.Length)
    ' Each leg of the L is 5 long, so a sum above 9.5 shows that cutting at the outer corner did
    ' not drop a leg.
    Assert.IsTrue(V2 > 9.5)
  End Sub

  <TestMethod()> Public Sub ColumnOnWindow()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    Click(0, 0)
    Click(5, 0)
    ClickWindowTool()
    Click(2.5, -0.1)
    ClickColumnTool(True)
    Click(2.5, -0.1)
    ' The column is clicked at the window's own point, and no column may result.
    Assert.IsFalse(bld.Elements.OfType(Of Column).Any)
  End Sub

  <TestMethod()> Public Sub AddColumnToWall_Outside_Inside_Middle()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    Click(0, 0)
    Click(0, 5)
    Dim x = bld.Elements.OfType(Of Wall).Single.MiddleLine.MidPoint.X
    ZoomCloser()
    ' Columns at x + 0.01, x + 0.1 and x - 0.1 are given indexes 1 to 3, and their centres must
    ' stay three distinct values when rounded to two decimals, so they do not all snap to one
    ' spot.
    Dim columns = {0.01, 0.1, -0.1}.Select(Of Column)(Function(offset As Double, index As Integer) AddColumn(x + offset, index + 1, False)).ToList
    Assert.AreEqual(3, columns.Select(Function(c) c.Bottom.Center.X.ToString("N2")).Distinct.Count)
  End Sub

  Private Function GetLinePoints_MidAndCloseToEdges() As List(Of Point)
    Dim w = bld.Elements.OfType(Of Wall).First
    Dim l As Line = w.ToSideLine
    Dim fi As Point = l.MidPoint
    Dim LineMidPoints As New List(Of Point)({fi})
    ' Each side point lies half the thickness less 0.01 from the midpoint; for a thickness of 0.3
    ' that is 0.14 toward FromPoint and 0.14 toward ToPoint.
    LineMidPoints.Add(l.MidPoint.PolarTowards(l.FromPoint, w.Thickness / 2 - 0.01, 0))
    LineMidPoints.Add(l.MidPoint.PolarTowards(l.ToPoint, w.Thickness / 2 - 0.01, 0))
    Return LineMidPoints
  End Function

  <TestMethod(), Ignore()> Public Sub AddColumnToΟbtuseWallCornerTopLeftColumnPointSameToOuterWallJunctionPoint()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    Click(0, 0)
    Click(3, 0)
    Click(3, 3)
    ClickFinishContextMenuItem()
    ClickColumnTool(True)
    Click(3.212, -0.212)
    Dim cl = bld.Elements.OfType(Of Column).Single
    ' The click is just outside the outer corner at (3, 0), and the column's third bottom point is
    ' expected within 0.05 of that corner.
    Assert.IsTrue(cl.Bottom.Points(2).Distance2D(New Point(3, 0, 0)) < 0.05)
  End Sub

  <TestMethod(), Ignore()> Public Sub AddColumnToWallsWithDifferentDrawModeShouldDivideWallsInTwoHorizontalPieces()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    ClickRibbonButton("WallModeLeft")
    Click(0, 0)
    Click(3, 0)
    ClickFinishContextMenuItem()
    ClickWallTool()
    ClickRibbonButton("WallModeMiddle")
    Click(0, 1)
    Click(3, 1)
    ClickFinishContextMenuItem()
    ClickWallTool()
    ClickRibbonButton("WallModeRight")
    Click(0, 2)
    Click(3, 2)
    ClickFinishContextMenuItem()
    ClickColumnTool(true)
    Click(1.5, -0.2)
    Click(1.5, 1)
    Click(1.5, 2)
    Dim W2 = bld.Elements.OfType(Of Wall)
    Assert.AreEqual(6, W2.Count)
    ' A column on each of the three walls, drawn in left, middle and right mode, must give six
    ' pieces whose exterior lines all stay horizontal.
    Assert.IsFalse(W2.Any(Function(wl) Not wl.ExteriorLine.IsHorizontal))
  End Sub

  <TestMethod()> Public Sub AddIrregularColumnToWallsWithNonRightAngle()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    Click(0, 0)
    Click(0, 5)
    Click(5, 5.5)
    ClickColumnTool(True)
    SetRibbonNumericUpDownValue("ColumnLength", 1.2D)
    ' The corner at (0, 5) is not a right angle, and with ColumnLength set to 1.2, a column
    ' clicked near it must get a five-vertex bottom instead of a rectangle.
    Click(0.65, 4.8)
    Dim c = bld.Elements.OfType(Of Column).Single
    Assert.AreEqual(5, c.Bottom.Vertexes.Count)

  End Sub
End Class
End Namespace
