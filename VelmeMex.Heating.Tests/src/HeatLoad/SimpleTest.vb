' UI-driven tests of the heat-load ribbon. Each test works on the shared building model bld
' through ribbon and click helpers, then checks what the model reports. The class setup
' initialises the test bed once, and Abbreviations.TestInitialize runs before every test.
' ShowHideSurfaceTypes presses each contact-type button and checks that the visible set flips.
' SimpleSurfacesTest resets, draws a sample building through BuildSampleElements, and compares a
' tabulated list of the rooms' surfaces with an expected text table.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Extensions
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Heating.UI.HeatLoad
Imports VelmeMex.Tests
Imports VelmeMex.Heating
Namespace HeatLoad

<TestClass()> Public Class SimpleTest

    <ClassInitialize()> Public Shared Sub Init(ByVal context As TestContext)
        TestBed.Initialize(context, True)
    End Sub
    <TestInitialize()> Public Sub TestInitialize()
        Abbreviations.TestInitialize()
    End Sub
    ''' <summary>
    ''' Draws the sample building with tool clicks, activating each tool before its points are
    ''' clicked. The walls trace the same box as the ground slab. The four window clicks sit 0.05
    ''' inside the midpoint of each edge of that box, one per wall, matching the four window rows of
    ''' the expected tables.
    ''' </summary>
    Private Sub BuildSampleElements()
        ClearBuilding()
        ClickBuildingModelRibbonTab()
        ClickSlabTool_Ground30cm()
        ClickRibbonButton("SlabFloor")
        ClickBoxPoints(0, 0, 10, 10)
        ClickWallTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickWindowTool()
        Click(0.05, 5)
        Click(9.95, 5)
        Click(5, 0.05)
        Click(5, 9.95)
        ClickSlabTool()
        ClickRibbonButton("SlabCeiling")
        ' The ceiling takes the first construction type whose UmaxCategory is 8. First throws if
        ' none exists, so the test depends on the loaded construction types including one.
        SetRibbonGalleryValue("SlabConstructionTypes", bld.ConstructionTypes.First(Function(c) c.UmaxCategory = 8))
        ClickBoxPoints(0, 0, 10, 10)
        ' Three rooms are made: the first by clicking inside the drawn box, the next two by boxes
        ' starting at 11,11 and 22,22; the expected tables list surfaces only for the first.
        ClickRoomTool()
        Click(5, 5)
        ClickRoomTool()
        ClickBoxPoints(11, 11, 10, 10)
        ClickRoomTool()
        ClickBoxPoints(22, 22, 10, 10)
        Assert.AreEqual(3, bld.Rooms.Count)
        ' The last room is switched to unheated directly on the model rather than through the UI.
        bld.Rooms.Last.IsHeated = False
    End Sub
    ''' <summary>
    ''' Runs without Reset or BuildSampleElements, so it needs only the heat-load tab's buttons.
    ''' Each press must flip whether that button's contact type is in the visible set, whatever the
    ''' starting state.
    ''' </summary>
    <TestMethod()> Public Sub ShowHideSurfaceTypes()
        ClickHeatLoadRibbonTab()
        For Each vs In pnlHeatLoad.ContactTypeButton.Surfaces
            Dim b1 = bld.ViewSettings.GetHeatingVisibleSurfaceTypes.Contains(vs.ContactType)
            ClickRibbonButton(vs.Key)
            Dim b2 = bld.ViewSettings.GetHeatingVisibleSurfaceTypes.Contains(vs.ContactType)
            Assert.AreNotEqual(b1, b2)
        Next
    End Sub
    <TestMethod()> Public Sub SimpleSurfacesTest()
        Reset()
        BuildSampleElements()
        ClickHeatLoadRibbonTab()
        ' Both expected tables hold the same ten surfaces with the same areas and U values; only
        ' label text, room name and row order differ. Floor and ceiling are each 88.360 and every
        ' wall 24.780.
        Dim greekTable As String = "
┌────┬────────────┬───────────┬─────────────┬────────┬───────┐
│ Nr │ Label      │ RoomName  │ ContactType │ Area   │ U     │
╞════╪════════════╪═══════════╪═════════════╪════════╪═══════╡
│  1 │ Δάπεδο_1   │ Δωμάτιο 1 │ ToGround    │ 88.360 │ 0.365 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  2 │ Οροφή_2    │ Δωμάτιο 1 │ ToExterior  │ 88.360 │ 0.372 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  3 │ ΠΑΡΑΘΥΡΟ_1 │ Δωμάτιο 1 │ ToExterior  │  0.600 │ 5.000 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  4 │ ΠΑΡΑΘΥΡΟ_2 │ Δωμάτιο 1 │ ToExterior  │  0.600 │ 5.000 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  5 │ ΠΑΡΑΘΥΡΟ_3 │ Δωμάτιο 1 │ ToExterior  │  0.600 │ 5.000 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  6 │ ΠΑΡΑΘΥΡΟ_4 │ Δωμάτιο 1 │ ToExterior  │  0.600 │ 5.000 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  7 │ Τοίχος_1   │ Δωμάτιο 1 │ ToExterior  │ 24.780 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  8 │ Τοίχος_2   │ Δωμάτιο 1 │ ToExterior  │ 24.780 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  9 │ Τοίχος_3   │ Δωμάτιο 1 │ ToExterior  │ 24.780 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 10 │ Τοίχος_4   │ Δωμάτιο 1 │ ToExterior  │ 24.780 │ 0.380 │
└────┴────────────┴───────────┴─────────────┴────────┴───────┘"
        Dim englishTable As String = "
┌────┬───────────┬──────────┬─────────────┬────────┬───────┐
│ Nr │ Label     │ RoomName │ ContactType │ Area   │ U     │
╞════╪═══════════╪══════════╪═════════════╪════════╪═══════╡
│  1 │ Ceiling_2 │ Room 1   │ ToExterior  │ 88.360 │ 0.372 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  2 │ Floor_1   │ Room 1   │ ToGround    │ 88.360 │ 0.365 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  3 │ WALL_1    │ Room 1   │ ToExterior  │ 24.780 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  4 │ WALL_2    │ Room 1   │ ToExterior  │ 24.780 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  5 │ WALL_3    │ Room 1   │ ToExterior  │ 24.780 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  6 │ WALL_4    │ Room 1   │ ToExterior  │ 24.780 │ 0.380 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  7 │ WINDOW_1  │ Room 1   │ ToExterior  │  0.600 │ 5.000 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  8 │ WINDOW_2  │ Room 1   │ ToExterior  │  0.600 │ 5.000 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│  9 │ WINDOW_3  │ Room 1   │ ToExterior  │  0.600 │ 5.000 │
├────┼───────────┼──────────┼─────────────┼────────┼───────┤
│ 10 │ WINDOW_4  │ Room 1   │ ToExterior  │  0.600 │ 5.000 │
└────┴───────────┴──────────┴─────────────┴────────┴───────┘"
        ' Both sides are trimmed before comparing, so the literal's leading newline and any
        ' surrounding whitespace in the tabulated output do not matter.
        Dim s As String = L(englishTable, greekTable)

        ' All rooms' surfaces are flattened into one sequence. Since the expected table has rows
        ' only for the first room, the other two rooms must add no surfaces.
        Dim op = bld.Rooms.SelectMany(Function(r) r.Surfaces).Tabulate(, True)
        Assert.AreEqual(s.Trim, op.Trim)
    End Sub


End Class
End Namespace
