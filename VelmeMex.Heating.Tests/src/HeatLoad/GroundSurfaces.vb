' Exercises heat-load handling of surfaces in contact with the ground, both through the UI and
' directly on the surface model. The GroundSurfaces tests use helper calls to draw slabs, walls
' and a room, open the heat-load tab, and compare a text rendering of the room's surfaces against
' fixed box-drawing tables. SimpleLocalization is given an English and a Greek table for each
' comparison. The BValues tests build a floor Surface directly, give it square outlines of several
' sizes, and check BValue and ConstrainedBValue. Each GroundSurfaces test starts from the
' class-level TestBed setup plus the per-test reset.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Extensions
Imports VelmeMex.Applications

Namespace HeatLoad
''' <summary>
''' UI-driven tests. The class fields hold the expected GridSurfaces tables for one ground floor and
''' four walls, in Greek and in English; the two differ in text, column widths and orientation
''' labels, while every number matches.
''' </summary>
<TestClass()> Public Class GroundSurfaces

  ''' <summary>
  ''' Expected GridSurfaces text under Greek for GroundSurfaceInTheGrid. The floor row shows 0,261
  ''' in the U or Uequiv column, lower than its construction's 0,365, with an additional coefficient
  ''' of 0,146. Each wall keeps U 0,380 with coefficient 1,000. Decimals use commas here, unlike the
  ''' tabulation in SlabsOverWallsWithGroundContact.
  ''' </summary>
  Dim expectedGridGr As String = "
┌────┬──────────┬──┬────────────────┬────────────────┬───────────────────────────────────────────────────────────────────────────────────┬──────────────────┬─────────────────────┬──────────────┬───────────────────┬───────────────────────┬───────────────────────────────────────┬───┐
│ Nr │ Όνομα    │  │ Σε επαφή με    │ Προστέθηκε από │ Δομικό στοιχείο                                                                   │ Εμβαδό (Ak) [m²] │ U ή Uequiv [W/m²·K] │ Όμορος χώρος │ Προσανα- τολισμός │ Πρόσθετος συντελεστής │ Υποσύνολο (Ak×Uk×<προσθ.συντ.>) [W/K] │ i │
╞════╪══════════╪══╪════════════════╪════════════════╪═══════════════════════════════════════════════════════════════════════════════════╪══════════════════╪═════════════════════╪══════════════╪═══════════════════╪═══════════════════════╪═══════════════════════════════════════╪═══╡
│ 1  │ Δάπεδο_1 │  │ Έδαφος         │ Μοντέλο        │ FB1 - Δάπεδο επί εδάφους με μόνωση 6 cm και πλακίδια επί σκυροδέματος (U = 0,365) │            88,36 │               0,261 │              │ HOR               │                 0,146 │                                 3,370 │   │
├────┼──────────┼──┼────────────────┼────────────────┼───────────────────────────────────────────────────────────────────────────────────┼──────────────────┼─────────────────────┼──────────────┼───────────────────┼───────────────────────┼───────────────────────────────────────┼───┤
│ 2  │ Τοίχος_2 │  │ Εξωτερικό αέρα │ Μοντέλο        │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380)                  │            25,38 │               0,380 │              │ B                 │                 1,000 │                                 9,640 │   │
├────┼──────────┼──┼────────────────┼────────────────┼───────────────────────────────────────────────────────────────────────────────────┼──────────────────┼─────────────────────┼──────────────┼───────────────────┼───────────────────────┼───────────────────────────────────────┼───┤
│ 3  │ Τοίχος_3 │  │ Εξωτερικό αέρα │ Μοντέλο        │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380)                  │            25,38 │               0,380 │              │ Α                 │                 1,000 │                                 9,640 │   │
├────┼──────────┼──┼────────────────┼────────────────┼───────────────────────────────────────────────────────────────────────────────────┼──────────────────┼─────────────────────┼──────────────┼───────────────────┼───────────────────────┼───────────────────────────────────────┼───┤
│ 4  │ Τοίχος_4 │  │ Εξωτερικό αέρα │ Μοντέλο        │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380)                  │            25,38 │               0,380 │              │ Ν                 │                 1,000 │                                 9,640 │   │
├────┼──────────┼──┼────────────────┼────────────────┼───────────────────────────────────────────────────────────────────────────────────┼──────────────────┼─────────────────────┼──────────────┼───────────────────┼───────────────────────┼───────────────────────────────────────┼───┤
│ 5  │ Τοίχος_1 │  │ Εξωτερικό αέρα │ Μοντέλο        │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380)                  │            25,38 │               0,380 │              │ Δ                 │                 1,000 │                                 9,640 │   │
└────┴──────────┴──┴────────────────┴────────────────┴───────────────────────────────────────────────────────────────────────────────────┴──────────────────┴─────────────────────┴──────────────┴───────────────────┴───────────────────────┴───────────────────────────────────────┴───┘"

  ''' <summary>
  ''' English counterpart with the same numbers; the line break right after the opening quote is
  ''' removed by the Trim calls at comparison time.
  ''' </summary>
  Dim expectedGridEn As String = "
┌────┬─────────┬──┬─────────────────┬──────────┬───────────────────────────────────────────────────────────────────────────┬────────────────┬──────────────────────┬────────────────┬─────────────┬────────────────────────┬─────────────────────────────────────┬───┐
│ Nr │ Name    │  │ In contact with │ Added by │ Construction type                                                         │ Area (Ak) [m²] │ U or Uequiv [W/m²·K] │ Adjacent space │ Orientation │ Additional coefficient │ Subtotal (Ak×Uk×<add.coeff.>) [W/K] │ i │
╞════╪═════════╪══╪═════════════════╪══════════╪═══════════════════════════════════════════════════════════════════════════╪════════════════╪══════════════════════╪════════════════╪═════════════╪════════════════════════╪═════════════════════════════════════╪═══╡
│ 1  │ Floor_1 │  │ Ground          │ Model    │ FB1 - Floor on ground with 6 cm insulation And tiles covering (U = 0,365) │          88,36 │                0,261 │                │ HOR         │                  0,146 │                               3,370 │   │
├────┼─────────┼──┼─────────────────┼──────────┼───────────────────────────────────────────────────────────────────────────┼────────────────┼──────────────────────┼────────────────┼─────────────┼────────────────────────┼─────────────────────────────────────┼───┤
│ 2  │ WALL_2  │  │ Exterior air    │ Model    │ T1 - Brick wall with 8 cm external insulation (U = 0,380)                 │          25,38 │                0,380 │                │ N           │                  1,000 │                               9,640 │   │
├────┼─────────┼──┼─────────────────┼──────────┼───────────────────────────────────────────────────────────────────────────┼────────────────┼──────────────────────┼────────────────┼─────────────┼────────────────────────┼─────────────────────────────────────┼───┤
│ 3  │ WALL_3  │  │ Exterior air    │ Model    │ T1 - Brick wall with 8 cm external insulation (U = 0,380)                 │          25,38 │                0,380 │                │ E           │                  1,000 │                               9,640 │   │
├────┼─────────┼──┼─────────────────┼──────────┼───────────────────────────────────────────────────────────────────────────┼────────────────┼──────────────────────┼────────────────┼─────────────┼────────────────────────┼─────────────────────────────────────┼───┤
│ 4  │ WALL_4  │  │ Exterior air    │ Model    │ T1 - Brick wall with 8 cm external insulation (U = 0,380)                 │          25,38 │                0,380 │                │ S           │                  1,000 │                               9,640 │   │
├────┼─────────┼──┼─────────────────┼──────────┼───────────────────────────────────────────────────────────────────────────┼────────────────┼──────────────────────┼────────────────┼─────────────┼────────────────────────┼─────────────────────────────────────┼───┤
│ 5  │ WALL_1  │  │ Exterior air    │ Model    │ T1 - Brick wall with 8 cm external insulation (U = 0,380)                 │          25,38 │                0,380 │                │ W           │                  1,000 │                               9,640 │   │
└────┴─────────┴──┴─────────────────┴──────────┴───────────────────────────────────────────────────────────────────────────┴────────────────┴──────────────────────┴────────────────┴─────────────┴────────────────────────┴─────────────────────────────────────┴───┘"

  ''' <summary>
  ''' Shared one-time setup, run before the first test of the class with the test context passed on
  ''' to TestBed.
  ''' </summary>
  <ClassInitialize()>
  Public Shared Sub Init(ByVal testContext As TestContext)
    VelmeMex.Tests.TestBed.Initialize(testContext)
  End Sub

  ''' <summary>
  ''' Run only prior to execution of every test.
  ''' </summary>
  <TestInitialize()> Public Sub TestInitialize()
    Abbreviations.TestInitialize()
  End Sub

  ''' <summary>
  ''' Builds a ground slab as floor, four walls and a roof-category slab as ceiling, all on one box,
  ''' and adds a room. It then raises the ground on both sides of each wall so every wall surface
  ''' splits into an exterior-air part and a ground part.
  ''' </summary>
  <TestMethod()> Public Sub SlabsOverWallsWithGroundContact()
    Architectural.Tests.Abbreviations.AddFloor()
    Architectural.Tests.Abbreviations.ClickSlabTool_Ground30cm()
    VelmeMex.Tests.Abbreviations.ClickRibbonButton("SlabFloor")
    ' Box corners (0,0) and (10,10); the walls and the ceiling reuse the same corners so all
    ' elements share one outline.
    Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

    Architectural.Tests.Abbreviations.ClickWallTool()
    Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

    Architectural.Tests.Abbreviations.ClickSlabTool()
    VelmeMex.Tests.Abbreviations.ClickRibbonButton("SlabCeiling")
    ' First construction type in the building whose Umax category is Roof; First throws if there
    ' is none. The ceiling row of the expected table carries U 0.372.
    Dim ctConstant = (From c In Architectural.Tests.Abbreviations.bld.ConstructionTypes Where c.UmaxCategory = ConstructionType.UMaxRestrictionsCategory.Roof).First
    VelmeMex.Tests.Abbreviations.SetRibbonGalleryValue("SlabConstructionTypes", ctConstant)
    Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

    Architectural.Tests.Abbreviations.ClickRoomTool()
    ' Clicking at (5,5), inside the enclosed box, creates the single room whose surfaces are
    ' tabulated below.
    Architectural.Tests.Abbreviations.Click(5, 5)

    Dim Walls = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Wall).ToList
    ' Only the first four walls in element order are changed; the box yields four walls, and an
    ' index past the list would throw.
    For i = 0 To 3
      ' With ground elevation 4 on both sides, each wall turns into a -1 ToExterior part of 18.780
      ' and a -2 ToGround part of 6.600. Together these make the 25,38 full wall area seen in the
      ' class-level grids.
      Walls(i).GroundElevationLeft = 4
      Walls(i).GroundElevationRight = 4
    Next

    Abbreviations.ClickHeatLoadRibbonTab()

    ' Gathers the surfaces of every room (one here) into a plain table that uses point decimals
    ' and lists each split wall part as its own row.
    Dim TabulationText = SurfaceExtensions.TabulateForHeating(Architectural.Tests.Abbreviations.bld.Rooms.SelectMany(Function(r) r.Surfaces))

    ' These locals hide the class fields of the same name, so this test compares against its own
    ' six-column tables. Rows in each table run in label order, which is why the English table
    ' lists the ceiling first and the Greek one the floor.
    Dim expectedGridEn = "
┌────┬───────────┬──────────┬─────────────┬────────┬───────┐
│ Nr │ Label     │ RoomName │ HeatingType │ Area   │ U     │
╞════╪═══════════╪══════════╪═════════════╪════════╪═══════╡
│  1 │ Ceiling_2 │ Room 1   │ ToExterior  │ 88.360 │ 0.372 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  2 │ Floor_1   │ Room 1   │ ToGround    │ 88.360 │ 0.365 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  3 │ WALL_1-1  │ Room 1   │ ToExterior  │ 18.780 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  4 │ WALL_1-2  │ Room 1   │ ToGround    │  6.600 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  5 │ WALL_2-1  │ Room 1   │ ToExterior  │ 18.780 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  6 │ WALL_2-2  │ Room 1   │ ToGround    │  6.600 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  7 │ WALL_3-1  │ Room 1   │ ToExterior  │ 18.780 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  8 │ WALL_3-2  │ Room 1   │ ToGround    │  6.600 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  9 │ WALL_4-1  │ Room 1   │ ToExterior  │ 18.780 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│ 10 │ WALL_4-2  │ Room 1   │ ToGround    │  6.600 │ 0.380 │
└────┴───────────┴──────────┴─────────────┴────────┴───────┘"

    Dim expectedGridGr = "
┌────┬────────────┬───────────┬─────────────┬────────┬───────┐
│ Nr │ Label      │ RoomName  │ HeatingType │ Area   │ U     │
╞════╪════════════╪═══════════╪═════════════╪════════╪═══════╡
│  1 │ Δάπεδο_1   │ Δωμάτιο 1 │ ToGround    │ 88.360 │ 0.365 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  2 │ Οροφή_2    │ Δωμάτιο 1 │ ToExterior  │ 88.360 │ 0.372 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  3 │ Τοίχος_1-1 │ Δωμάτιο 1 │ ToExterior  │ 18.780 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  4 │ Τοίχος_1-2 │ Δωμάτιο 1 │ ToGround    │  6.600 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  5 │ Τοίχος_2-1 │ Δωμάτιο 1 │ ToExterior  │ 18.780 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  6 │ Τοίχος_2-2 │ Δωμάτιο 1 │ ToGround    │  6.600 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  7 │ Τοίχος_3-1 │ Δωμάτιο 1 │ ToExterior  │ 18.780 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  8 │ Τοίχος_3-2 │ Δωμάτιο 1 │ ToGround    │  6.600 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  9 │ Τοίχος_4-1 │ Δωμάτιο 1 │ ToExterior  │ 18.780 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 10 │ Τοίχος_4-2 │ Δωμάτιο 1 │ ToGround    │  6.600 │ 0.380 │
└────┴────────────┴───────────┴─────────────┴────────┴───────┘"
    Dim expectedGrid = SimpleLocalization.L(expectedGridEn, expectedGridGr)
    ' Trimming both sides drops the line break that opens each literal, along with any leading or
    ' trailing whitespace in the rendering.
    Assert.AreEqual(expectedGrid.Trim, TabulationText.Trim)

  End Sub

  ''' <summary>
  ''' Builds a ground-slab floor and four walls on one box, with no ceiling and no ground elevation,
  ''' then creates the room. It selects that room in the heat-load tree and checks the surfaces grid
  ''' against the class-level tables.
  ''' </summary>
  <TestMethod()> Public Sub GroundSurfaceInTheGrid()
    Architectural.Tests.Abbreviations.ClickSlabTool_Ground30cm()
    VelmeMex.Tests.Abbreviations.ClickRibbonButton("SlabFloor")
    Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

    Architectural.Tests.Abbreviations.ClickWallTool()
    Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

    Architectural.Tests.Abbreviations.ClickRoomTool()
    Architectural.Tests.Abbreviations.Click(5, 5)

    Abbreviations.ClickHeatLoadRibbonTab()

    ' Finds the tree node whose Tag is the building's only room, compared by reference. Both
    ' Single calls throw unless there is exactly one room and exactly one matching node.
    Dim roomNode = (From n In VelmeMex.Tests.Abbreviations.GetTreeNodesFlattened("HeatLoadTree") Where n.Tag Is (From r In Architectural.Tests.Abbreviations.bld.Rooms Select r).Single).Single

    ' Selecting by the node's Name is what makes GridSurfaces show that room's surfaces, which are
    ' read on the next line.
    VelmeMex.Tests.Abbreviations.SelectTreeNode("HeatLoadTree", roomNode.Name)

    Dim grid = VelmeMex.Tests.Abbreviations.GetGridTextualRepresentation("GridSurfaces")
    Dim expectedGrid = SimpleLocalization.L(expectedGridEn, expectedGridGr)

    Assert.AreEqual(expectedGrid.Trim, grid.Trim)
  End Sub

End Class

''' <summary>
''' Unit checks of the floor surface B value on square outlines, with no UI steps beyond the class
''' setup.
''' </summary>
<TestClass()> Public Class BValues

  <ClassInitialize()> Public Shared Sub Initialize(ByVal tc As TestContext)
    VelmeMex.Tests.TestBed.Initialize(tc)
  End Sub

  ''' <summary>
  ''' Each expected value equals the square's area over half its perimeter: 100/(0.5×40)=5 for the
  ''' 10 by 10 outline and 25/(0.5×20)=2.5 for the 5 by 5 one.
  ''' </summary>
  <TestMethod()> Sub GroundSurfaceBValues()
    Dim floorConstructionType = New ConstructionType With {.U_mode_Index = ConstructionType.UmodeIndex.FromAnalysis}
    Dim floor = New Surface(AddedBy.SurfaceDiscoverer) With {.ElementType = floorConstructionType}
    With floor
      .OuterPolyline = New Geometry.Rectangle(10, 10, Geometry.Point.Zero, 0).ToPolyline.WithZ(0)
      ' ExposedPerimeter is set again from GetExposedPerimeter after every outline change and
      ' before BValue is read, so the checked value matches the current outline.
      .ExposedPerimeter = .GetExposedPerimeter
      ' The last argument is the tolerance, 0.001.
      VelmeMex.Tests.Util.AssertDoublesAreEqual(ExpectedValue:=5, ActualValue:=.BValue, 0.001)
      .OuterPolyline = New Geometry.Rectangle(5, 5, Geometry.Point.Zero, 0).ToPolyline.WithZ(0)
      .ExposedPerimeter = .GetExposedPerimeter
      VelmeMex.Tests.Util.AssertDoublesAreEqual(ExpectedValue:=2.5, ActualValue:=.BValue, 0.001)
    End With
  End Sub

  ''' <summary>
  ''' Uses the same area-over-half-perimeter rule, with ConstrainedBValue held to the range 2 to 50.
  ''' A 1000 by 1000 square gives 1000000/(0.5×4000)=500, cut to 50; a 1 by 1 square gives
  ''' 1/(0.5×4)=0.5, raised to 2.
  ''' </summary>
  <TestMethod()> Sub GroundSurfaceConstrainedBValues_OutsideBoundaries_2_and_50()
    Dim floorConstructionType = New ConstructionType With {.U_mode_Index = ConstructionType.UmodeIndex.FromAnalysis}
    Dim floor = New Surface(AddedBy.SurfaceDiscoverer) With {.ElementType = floorConstructionType}
    With floor
      .OuterPolyline = New Geometry.Rectangle(1000, 1000, Geometry.Point.Zero, 0).ToPolyline.WithZ(0)
      .ExposedPerimeter = .GetExposedPerimeter
      VelmeMex.Tests.Util.AssertDoublesAreEqual(ExpectedValue:=500, ActualValue:=.BValue, 0.001)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(ExpectedValue:=50, ActualValue:=.ConstrainedBValue, 0.001)

      ' The same surface object is reused, so the lower bound is checked on an outline that was
      ' just above the upper bound.
      .OuterPolyline = New Geometry.Rectangle(1, 1, Geometry.Point.Zero, 0).ToPolyline.WithZ(0)
      .ExposedPerimeter = .GetExposedPerimeter
      VelmeMex.Tests.Util.AssertDoublesAreEqual(ExpectedValue:=0.5, ActualValue:=.BValue, 0.001)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(ExpectedValue:=2, ActualValue:=.ConstrainedBValue, 0.001)
    End With

  End Sub
End Class
End Namespace
