' Exercises the column tool end to end by driving the user interface as a person would. The tests
' pick tools, click plan coordinates, edit property-grid values and press undo, then inspect the
' elements in `bld`. Abbreviations.ClearBuilding runs before each test, so queries such as
' `.Single()` and `.First()` see only what that test created. Every test except ColumnHeight
' returns at once unless the current application id is 22. ColumnHeight instead skips application
' ids 28, 29 and 31.
Imports VelmeMex.Tests
Imports VelmeMex.Applications
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Models
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Tools.Columns
Imports VelmeMex.Architectural.Tests.Abbreviations

#If Test Then
Namespace Tests
''' <summary>
''' The class is compiled only when the Test conditional symbol is defined, because the whole
''' namespace sits inside `#If Test`.
''' </summary>
<TestClass()>
Public Class Columns
  <ClassInitialize()>
  Public Shared Sub Initialize(tc As TestContext)
    ' Sets up the shared test bed once for the whole class, passing True as the second argument,
    ' while per-test cleanup is left to Init.
    VelmeMex.Tests.TestBed.Initialize(tc, True)
  End Sub

  <TestInitialize()> Public Sub Init()
    ' Runs before every test, so element counts and single-element lookups are not affected by
    ' columns, walls or slabs left over from earlier tests.
    Abbreviations.ClearBuilding()
  End Sub
  Private ReadOnly Property InHeatingDesign As Boolean
    Get
      ' When the id is not 22, the gated tests exit before any assertion and are reported as
      ' passing.
      Return VelmeMex.Applications.Application.Current.Id = 22
    End Get
  End Property

  <TestMethod()>
  Public Sub ColumnToolIsAvailable()
    If Not InHeatingDesign Then Exit Sub

    Dim ribbonText As String = VelmeMex.Tests.Abbreviations.GetRibbonTextualRepresentation()
    ' The textual ribbon dump must name ColumnTool, but not with the " [Invisible]" suffix, so the
    ' tool is both present and shown.
    Assert.IsTrue(ribbonText.Contains(NameOf(ColumnTool)))
    Assert.IsFalse(ribbonText.Contains(NameOf(ColumnTool) + " [Invisible]"))
  End Sub

  <TestMethod()>
  Public Sub AddColumn()
    If Not InHeatingDesign Then Exit Sub

    AddFloor()
    Dim ct = ClickColumnTool()
    ' The drawing preview with the cursor at (2, 2) must consist of exactly one figure, since
    ' Single throws otherwise.
    Dim adr As ActionDrawResult = TestActionDraw(2, 2)

    Dim actual As New Polyline(adr.Figures.Single() _
                                           )
    ' Expected outline: a line of the tool setting's ColumnLength centred on (2, 2), at
    ' ColumnAngle converted from degrees, widened by the default construction type's thickness.
    Dim expected As Polyline = Line.FromCenter(New Point(2, 2), bld.ToolSettings.ColumnLength, Angle.DToR(bld.ToolSettings.ColumnAngle)).Fatten(bld.DefaultValues.ColumnConstructionType.Thickness)
    ' Comparing the DebugStringN3 texts rather than the polylines avoids exact floating-point
    ' comparison of coordinates.
    Assert.AreEqual(expected.DebugStringN3, actual.DebugStringN3)

    Click(1, 2)
    ' The cast assumes that the first entry of `bld.Elements` is the column just placed by the
    ' click at (1, 2).
    Dim col As Column = CType(bld.Elements(0), Column)
    Assert.AreEqual(ct.ConstructionType, col.ConstructionType)
    ' The expected name of the first column depends on the active localization: "C1" in English
    ' and "Κ1" in Greek.
    Dim columnName As String = SimpleLocalization.L("C1", "Κ1")
    Assert.AreEqual(columnName, col.Name)
    ' The height must equal the tool setting within a tolerance of 1/1000.
    VelmeMex.Tests.Util.AssertDoublesAreEqual(bld.ToolSettings.ColumnHeight, col.Height, 1 / 1000)
  End Sub

  <TestMethod()>
  Public Sub ColumnSketchExists()
    If Not InHeatingDesign Then Exit Sub

    Dim sl As Column = AddColumn(0, 0)
    With pnl.Get2dSketchOf(sl)
      ' Both the 2D and the 3D sketch of a freshly placed column must contain at least one figure.
      Assert.IsTrue(.Figures.Any())
    End With
    With pnl.Get3dSketchOf(sl)
      Assert.IsTrue(.Figures.Any())
    End With
  End Sub

  <TestMethod()>
  Public Sub AddAndSelectColumn()
    If Not InHeatingDesign Then Exit Sub

    Dim ct = ClickColumnTool()
    Click(1, 2)
    ClickArrowTool()
    ' Placing with the column tool and then clicking the same point with the arrow tool selects
    ' the new column, so the property grid describes it.
    Click(1, 2)

    Dim actualProperties As String = GetPropertyGridTextualRepresentation()

    ' The templates hold "@@@" where the tool's construction type description goes. Both sides are
    ' trimmed because the templates begin with a line break.
    Dim expectedProperties As String =
      SimpleLocalization.L(expectedPropertiesEn, expectedPropertiesGr) _
        .Replace("@@@", ct.ConstructionType.Description)
    Assert.AreEqual(expectedProperties.Trim(), actualProperties.Trim())
  End Sub

  ''' <summary>
  ''' Expected Greek property-grid dump. It uses comma decimals and shows the default column at
  ''' elevation 0,00 and height 3,00, with absolute bottom 0,000 and top 3,000.
  ''' </summary>
  Private expectedPropertiesGr As String =
"
--------------------------------------------------
Βασικά δεδομένα
--------------------------------------------------
  Όνομα: Κ1 (Το όνομα της κολώνας)
  Δομικό στοιχείο: @@@ (Δομικό στοιχείο)
--------------------------------------------------
Κάτοψη
--------------------------------------------------
  Υψόμετρο: 0,00 (Η υψομετρική διαφορά του κάτω σημείου της κολώνας σε σχέση με τη στάθμη του ορόφου στον οποίο βρίσκεται.)
  Ύψος: 3,00 (Το ύψος της κολώνας.)
  Απόλυτο υψόμετρο βάσης [m]: 0,000
  Απόλυτο υψόμετρο κορυφής [m]: 3,000"

  ''' <summary>
  ''' English counterpart of the Greek template. It is compared character for character, so any
  ''' change to property descriptions or number formatting breaks this test.
  ''' </summary>
  Private expectedPropertiesEn As String =
"
--------------------------------------------------
Basic data
--------------------------------------------------
  Name: C1 (The wall's name.)
  Construction type: @@@ (Construction type)
--------------------------------------------------
Floor Layout
--------------------------------------------------
  Elevation: 0,00 (The distance from the column's bottom to the floor level.)
  Height: 3,00 (The column's height.)
  Bottom absolute height [m]: 0,000
  Top absolute height [m]: 3,000"

  <TestMethod()> Public Sub AddColumn_ModifyHeight()
    If Not InHeatingDesign Then Exit Sub

    Dim ct = ClickColumnTool()
    Click(1, 2)
    Dim col As Column = bld.Elements.OfType(Of Column)().Single()
    ClickArrowTool()
    Click(1, 2)

    Dim prevHeight As Double = col.Height

    ' SetPropertyGridValue acts on the current selection, so this check ensures the edit below
    ' reaches this column.
    Assert.AreEqual(col, SelectedElement)
    SetPropertyGridValue("Height", 3.5)
    Util.AssertDoublesAreEqual(3.5, col.Height, 1 / 1000)

    ' One undo must revert the single property edit and restore the height read before the change.
    PressUndoKey()

    Util.AssertDoublesAreEqual(prevHeight, col.Height, 1 / 1000)
  End Sub

  <TestMethod()> Public Sub AddColumn_ModifyElevation()
    If Not InHeatingDesign Then Exit Sub

    Dim ct = ClickColumnTool()
    Click(1, 2)
    Dim col As Column = bld.Elements.OfType(Of Column)().Single()
    ClickArrowTool()
    Click(1, 2)

    Dim prevElevation As Double = col.Elevation

    Assert.AreEqual(col, SelectedElement)
    ' Same edit-and-undo check as the height test, applied to Elevation with the value 0.7.
    SetPropertyGridValue("Elevation", 0.7)
    Util.AssertDoublesAreEqual(0.7, col.Elevation, 1 / 1000)

    PressUndoKey()

    Util.AssertDoublesAreEqual(prevElevation, col.Elevation, 1 / 1000)
  End Sub

  <TestMethod()>
  Public Sub ColumnToolShouldHaveContextMenu()
    If Not InHeatingDesign Then Exit Sub

    Dim ct = ClickColumnTool()
    ' Activating the column tool must make a context menu available.
    Assert.IsNotNull(ct.ContextMenu)
  End Sub

  <TestMethod()>
  Public Sub ColumnOnTopOfSlab()
    If Not InHeatingDesign Then Exit Sub

    AddFloor()
    ClickSlabTool()
    ' The 5 by 5 slab box starts at (0, 0), so the column clicked at (1, 1) lies over it and must
    ' start at the slab's absolute top.
    ClickBoxPoints(0, 0, 5, 5, True, True)
    Dim sl As Slab = bld.Elements.OfType(Of Slab)().Single()
    ClickColumnTool()
    Click(1, 1)
    Dim col As Column = bld.Elements.OfType(Of Column)().Single()
    Util.AssertDoublesAreEqual(sl.AbsoluteTop, col.Bottom.Z, 1 / 1000)
  End Sub

  <TestMethod()>
  Public Sub ColumnCutsObtuseAngleWalls()
    If Not InHeatingDesign Then Exit Sub
    ClickWallTool()
    Click(0, 0)
    Click(0, 5)
    ' The second wall runs to (10, 5.2) rather than (10, 5), so the two walls meet at (0, 5) at a
    ' slightly obtuse angle.
    Click(10, 5.2)
    ClickFinishContextMenuItem()
    ZoomCloser()

    ClickColumnTool()
    ' The column is placed near the shared corner; each remaining wall must stay longer than 4, so
    ' the cut only shortens the walls near that corner.
    Click(0.2, 4.8)
    With bld.Elements.OfType(Of Wall)
      Assert.IsTrue(.All(Function(w) w.Length > 4))
    End With
  End Sub

  <TestMethod()>
  Public Sub ColumnCutsAcuteAngleWalls()
    If Not InHeatingDesign Then Exit Sub
    ClickWallTool()
    Click(0, 0)
    Click(0, 5)
    ' Ending at (10, 4.8) makes the angle at (0, 5) slightly acute, the mirror case of the
    ' previous test.
    Click(10, 4.8)
    ClickFinishContextMenuItem()
    ZoomCloser()

    ClickColumnTool()
    Click(0.2, 4.8)
    With bld.Elements.OfType(Of Wall)
      Assert.IsTrue(.All(Function(w) w.Length > 4))
    End With
  End Sub

  <TestMethod()>
  Public Sub ColumnThatDoesNotSnapToWalls_NoThermalBridges()
    If Not InHeatingDesign Then Exit Sub

    ClickColumnTool()
    Click(0, 0)
    ' A column at the origin with no wall drawn creates no thermal bridge at all.
    Assert.IsFalse(bld.Elements.OfType(Of ThermalBridge).Any())
  End Sub

  <TestMethod()>
  Public Sub ColumnThermalBridges()
    If Not InHeatingDesign Then Exit Sub

    ' Create a wall 
    ClickWallTool()
    Click(0, 0)
    Click(5, 0)

    ' Create a column on top of the wall
    ClickColumnTool()
    Click(1, -0.29)

    ' Shall create 2 thermal bridges automatically
    Assert.AreEqual(2, bld.Elements.OfType(Of ThermalBridge).Count)
  End Sub

  <TestMethod()>
  Public Sub ColumnShouldHaveCorrectElevation()
    If Not InHeatingDesign Then Exit Sub
    Dim fl As Floor = AddFloor()

    'Create a column far from any other object in the active floor
    ClickColumnTool()
    Click(1, 1)

    Dim c As Column = bld.Elements.OfType(Of Column)().Single()
    ' With no slab on the floor, the column's bottom equals the floor's elevation.
    Util.AssertDoublesAreEqual(fl.Elevation, c.Bottom.Z, 1 / 1000)
  End Sub

  <TestMethod()>
  Public Sub ColumnPartiallyAboveSlabShouldHaveCorrectElevation()
    If Not InHeatingDesign Then Exit Sub

    'Create a slab in the active floor
    ClickSlabTool()
    ClickBoxPoints(New Point(1, 1), 2, 2, offset:=True, connect:=True)

    'Create a column partially on top of the slab
    ClickColumnTool()
    Click(1, 1)

    Dim c As Column = bld.Elements.OfType(Of Column)().Single()
    Dim sl As Slab = bld.Elements.OfType(Of Slab)().Single()

    ' The column bottom must still be lifted to the slab's absolute top.
    Util.AssertDoublesAreEqual(sl.AbsoluteTop, c.Bottom.Z, 1 / 1000)
  End Sub

  <TestMethod()>
  Public Sub ColumnToWallWithElevation()
    If Not InHeatingDesign Then Exit Sub

    ClickWallTool()
    Click(0, 0)
    Click(5, 0)

    ' Create an elevated wall
    ClickArrowTool()
    Click(3, -0.1)
    ' The click at (3, -0.1) selects the wall, its elevation is set to 1, and the click at (5, 5)
    ' lands in empty space before the tool switch.
    SetPropertyGridValue("Elevation", 1)
    Click(5, 5)


    ClickColumnTool()
    Click(3, -0.1)

    Dim c As Column = bld.Elements.OfType(Of Column)().Single()

    ' Shall create the column elevated with the specified elevation
    Util.AssertDoublesAreEqual(c.Bottom.Z, 1, 1 / 1000)
  End Sub

  <TestMethod()>
  Public Sub ColumnCutsWallInTwo_OpeningsReferenceTheNewPieces()
    If Not InHeatingDesign Then Exit Sub

    ' Create a wall with two windows
    ClickWallTool()
    Click(0, 0)
    Click(10, 0)
    ClickWindowTool()
    Click(1, -0.15)
    Click(3, -0.15)
    Click(7, -0.15)
    ' The window clicks lie at x = 1, 3, 7 and 9, all away from x = 5, where the column splits the
    ' wall.
    Click(9, -0.15)

    ' Create a column that splits the wall in two pieces
    ' Windows should reference the correct pieces
    ClickColumnTool()
    Click(5, -0.15)

    Dim walls As List(Of Wall) = bld.Elements.OfType(Of Window)  _
                     .Select(Function(w) w.Wall).Distinct().ToList()
    With walls
      Assert.IsTrue(.All(Function(w) bld.Elements.Contains(w)))
      Assert.AreEqual(2, walls.Count)
    End With
  End Sub

  <TestMethod()>
  Public Sub ColumnFromPerimeterPointsCutWallsAtEdgesAndAddsThermalBridges()
    If Not InHeatingDesign Then Exit Sub

    ' Create a wall 
    ClickWallTool()
    Click(0, 10)
    Click(10, 10)
    ' An L-shaped wall run from (0, 10) to (10, 10), then down to (10, 0), with its corner at (10,
    ' 10).
    Click(10, 0)

    ' Create a column that cuts inititally the wall in two pieces adn subsequently two edged of it
    ClickColumnTool()
    ' Perimeter mode takes the column outline from the clicks; the last click repeats (9, 10) to
    ' close the 1 by 1 square.
    ClickRibbonButton("ColumnCreateModeFromPerimeter")
    Click(9, 10)
    Click(10, 10)
    Click(10, 9)
    Click(9, 9)
    Click(9, 10)

    Dim walls As List(Of Wall) = bld.Elements.OfType(Of Wall)().ToList()
    ' The square covers the corner, so each 10 m wall loses 1 m: 10 − 1 = 9 for both, and two
    ' thermal bridges are expected.
    Assert.AreEqual(2, walls.Count)
    Util.AssertDoublesAreEqual(walls.First().Length, 9, 1 / 1000)
    Util.AssertDoublesAreEqual(walls.Last().Length, 9, 1 / 1000)

    Dim tbs As List(Of ThermalBridge) = bld.Elements.OfType(Of ThermalBridge)().ToList()
    Assert.AreEqual(2, tbs.Count)
  End Sub

  <TestMethod()>
  Public Sub ColumnFromPerimeterPointsCutWallInTwoPartsAndAddsThermalBridges()
    If Not InHeatingDesign Then Exit Sub

    ' Create a wall 
    ClickWallTool()
    Click(0, 10)
    Click(10, 10)

    ' Create a column that cuts inititally the wall in two pieces adn subsequently two edged of it
    ClickColumnTool()
    ClickRibbonButton("ColumnCreateModeFromPerimeter")
    Click(5, 10)
    Click(6, 10)
    Click(6, 9)
    Click(5, 9)
    Click(5, 10)

    Dim walls As List(Of Wall) = bld.Elements.OfType(Of Wall)().ToList()
    Assert.AreEqual(2, walls.Count)
    Util.AssertDoublesAreEqual(walls.First().Length, 5, 1 / 1000)
    ' The square from x = 5 to 6 splits the 10 m wall into 0–5 (5 m) and 6–10 (4 m). The
    ' First/Last check relies on the order in which the pieces appear in Elements.
    Util.AssertDoublesAreEqual(walls.Last().Length, 4, 1 / 1000)

    Dim tbs As List(Of ThermalBridge) = bld.Elements.OfType(Of ThermalBridge)().ToList()
    Assert.AreEqual(2, tbs.Count)
  End Sub

  <TestMethod()>
  Public Sub ColumnHeight()
    ' Create ground-cellar-ground-floor structure
    ' (1)
    If Application.Current.Id = 28 Or
       Application.Current.Id = 29 Or
       Application.Current.Id = 31 Then Exit Sub
    ' ColumnHeight is gated by application id 28, 29 and 31 rather than InHeatingDesign, so it
    ' runs under any other id. The ground slab is drawn on the initial floor as a 5 by 5 box.
    ClickSlabTool()
    ClickBoxPoints((New Box(New Point(0, 0), New Point(5, 5))), connect:=False)
    Click(0, 0)
    Dim gf As Slab = bld.Elements.OfType(Of Slab).First()
    ' (2)
    AddFloor(name:="Υπόγειο", elevation:=-3)
    ClickSlabTool()
    ClickBoxPoints((New Box(New Point(0, 0), New Point(5, 5))), connect:=False)
    Click(0, 0)
    ' The cellar floor at elevation −3 is active here; Last picks its slab because it was added
    ' after the ground slab.
    Dim ce As Slab = bld.Elements.OfType(Of Slab).Last()

    ' Create a column in ground-floor
    ClickColumnTool()
    Click(2, 2)
    Dim c As Column = bld.Elements.OfType(Of Column).Single()

    ' Validate height span
    Assert.IsTrue(VelmeMex.Math.Util.DoublesAreEqual(ce.AbsoluteTop, c.HeightSpan.Bottom, 1 / 1000))
    ' The column's height span runs from the cellar slab's top up to the ground slab's bottom.
    Assert.IsTrue(VelmeMex.Math.Util.DoublesAreEqual(gf.AbsoluteBottom, c.HeightSpan.Top, 1 / 1000))

    ' Create a column in cellar
    Click(8, 6)
    ' Only columns on the cellar slab's floor are kept, and the last of them is the column just
    ' placed at (8, 6).
    c = bld.Elements.OfType(Of Column)().Where(Function(col) col.Floor Is ce.Floor).Last()

    ' Shall have the active floor's height
    Assert.IsTrue(VelmeMex.Math.Util.DoublesAreEqual(c.Height, bld.ActiveFloor.Height, 1 / 1000))

    ' Create a column in ground-floor
    ' (The active floor is still the cellar, but the column shall belong to the ground floor)
    bld.ActiveFloor = gf.Floor
    ClickColumnTool()
    Click(3, 3)
    c = bld.Elements.OfType(Of Column).Where(Function(col) col.Floor Is gf.Floor).Single()

    ' Shall have the cellar's ceiling height
    Assert.IsTrue(VelmeMex.Math.Util.DoublesAreEqual(gf.AbsoluteTop, c.HeightSpan.Bottom, 1 / 1000))

    ' Shall have still the active floor's height
    Assert.IsTrue(VelmeMex.Math.Util.DoublesAreEqual(c.Height, bld.ActiveFloor.Height - gf.HeightSpan.Length, 1 / 1000))

    ' Create another 2 columns in underground
    ' (The active floor is now ground floor, but the colums' floor remains to be the underground)
    Click(6, 6)
    ' Filtering by the ground slab's floor and taking the last element reads the column placed at
    ' (6, 6), not the one at (3, 3).
    c = bld.Elements.OfType(Of Column).Where(Function(col) col.Floor Is gf.Floor).Last()

    ' Shall have the ground floor's height
    Assert.IsTrue(VelmeMex.Math.Util.DoublesAreEqual(c.Height, bld.ActiveFloor.Height, 1 / 1000))
  End Sub

End Class

End Namespace
#End If
