' Drives the heating application through its ribbon tools to draw walls, windows, doors and rooms,
' then checks the heat loads, unit conversions, surface orientations and thermal bridges that the
' heat load tab works out for them. Each test class prepares the test bed once, and
' Abbreviations.TestInitialize runs before every test, so each test builds its own small model.
' Tests that change prjh.Units.UnitSystem or the heat loss standard set them back in a Finally
' block, because prjh is read by every later test. Expected loads are fixed numbers checked with
' Util.AssertDoublesAreEqual, so any change to the calculation shows up here.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Extensions
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Tests

Namespace HeatLoad

''' <summary>
''' Each test draws geometry on the building model tab, switches to the heat load tab and reads the
''' room's results, so the order of tool clicks matters: walls before rooms, and the heat load tab
''' last.
''' </summary>
<TestClass()>
Public Class SimpleScenarios

    ''' <summary>
    ''' Runs once for the class, before any TestInitialize.
    ''' </summary>
    <ClassInitialize()>
    Public Shared Sub Initialize(tc As TestContext)
        TestBed.Initialize(tc, True)
    End Sub

    ''' <summary>
    ''' Runs before each test; ending on the building model tab lets every test start drawing with
    ''' the architectural tools straight away.
    ''' </summary>
    <TestInitialize()>
    Public Sub TestInitialize()

        Call Abbreviations.TestInitialize()

        Call Architectural.Tests.Abbreviations.ClickBuildingModelRibbonTab()

    End Sub

    ''' <summary>
    ''' A 10 by 10 room with no walls, so the load is only what ventilation and the room settings
    ''' give: 4717 W with natural ventilation.
    ''' </summary>
    <TestMethod()> Public Sub NoSurfaces_NaturalVentilation()

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

        ' Set before the heat load tab is opened, so that surface rediscovery and the calculation
        ' it triggers already see natural ventilation.
        prjh.Rooms.Single().VentilationSystem = Room.SystemsOfVentilation.Natural

        Call Abbreviations.ClickHeatLoadRibbonTab()
        Call Abbreviations.ClickRediscoverSurfacesTool()

        Dim heatLoad As Double = prjh.Rooms.Single.HeatLoad

        Call Util.AssertDoublesAreEqual(4717, heatLoad)

    End Sub

    ''' <summary>
    ''' The same bare room with mechanical ventilation and Vsu_i = 2, Vmech_inf_i = 3 must give 4739
    ''' W, 22 W more than the natural ventilation case.
    ''' </summary>
    <TestMethod()> Public Sub NoSurfaces_MechanicalVentilation()

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)
        prjh.Rooms.Single().VentilationSystem = Room.SystemsOfVentilation.Mechanical
        prjh.Rooms.Single().Vsu_i = 2
        prjh.Rooms.Single().Vmech_inf_i = 3

        Call Abbreviations.ClickHeatLoadRibbonTab()
        Call Abbreviations.ClickRediscoverSurfacesTool()

        Dim heatLoad As Double = prjh.Rooms.Single.HeatLoad

        Call prjh.Rooms.Single.CalculateHeatLoad()

        ' The value checked is the one read before CalculateHeatLoad was called.
        Call Util.AssertDoublesAreEqual(4739, heatLoad)

    End Sub

    ''' <summary>
    ''' Calculates in metric first, then again with UnitSystem = 1, and expects each result to be
    ''' the metric one converted; for example Hvi = 100 W/K must become about 189.6 Btu/(h·°F), and
    ''' PhiVI = 1000 W about 3412 Btu/h.
    ''' </summary>
    <TestMethod()> Public Sub VentilationLossInImperialUnits()

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)
        Dim r As Room = prjh.Rooms.Single()
        Call r.CalculateHeatLoad()
        Dim hvi As Double = r.Hvi, phivi As Double = r.PhiVI

        ' 1 Btu/(h·°F) is 0.5275 W/K and 1 W is 3.412 Btu/h.
        prjh.Units.UnitSystem = 1
        ' The Finally block sets the unit system back to 0 even when an assertion fails, so the
        ' following tests still calculate in metric.
        Try
            Call r.CalculateHeatLoad()
            Assert.AreEqual(hvi / 0.5275, r.Hvi, 0.1)
            ' The 3.5 Btu/h tolerance allows for rounding, since 3.412 is itself rounded.
            Assert.AreEqual(phivi * 3.412, r.PhiVI, 3.5)
        Finally
            prjh.Units.UnitSystem = 0
        End Try

    End Sub

    ''' <summary>
    ''' Switches to the DIN4701 standard and checks that QN, QN_4701 and the DIN4701 D factor scale
    ''' by the usual factors when the unit system changes.
    ''' </summary>
    <TestMethod()> Public Sub DIN4701HeatLoadInImperialUnits()

        Call Architectural.Tests.Abbreviations.ClickWallTool()
        Call Architectural.Tests.Abbreviations.Click({0, 0},
                                                      {10, 0})
        Call Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

        Call Abbreviations.ClickHeatLoadRibbonTab()
        Call Abbreviations.ClickRediscoverSurfacesTool()

        Dim r As Room = prjh.Rooms.Single()
        ' n_min is set before the standard changes, so both calculations below use the same
        ' minimum value.
        r.n_min = 0.5
        prjh.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.DIN4701
        ' 1 W is 3.412 Btu/h and 1 W/(m²·K) is 0.1761 Btu/(h·ft²·°F).
        Try
            ' The metric values are read before the unit switch, so the converted results can be
            ' compared with them.
            Call r.CalculateHeatLoad()
            Dim qn As Double = r.QN, qn4701 As Double = r.QN_4701, d As Double = r.DIN4701_D_factor
            prjh.Units.UnitSystem = 1
            Call r.CalculateHeatLoad()
            Assert.AreEqual(qn * 3.412, r.QN, 3.5)
            Assert.AreEqual(qn4701 * 3.412, r.QN_4701, 3.5)
            ' A D factor of 1.5 W/(m²·K) would be expected as about 0.264 Btu/(h·ft²·°F), within
            ' 0.001.
            Assert.AreEqual(d * 0.1761, r.DIN4701_D_factor, 0.001)
        Finally
            ' Both the unit system and the standard are restored, so later tests again run EN12831
            ' in metric.
            prjh.Units.UnitSystem = 0
            prjh.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.EN12831
        End Try

    End Sub

    <TestMethod()> Public Sub DIN4701InfiltrationInImperialUnits()

        ' The window's perimeter is in the project's length unit: in feet it must still give the
        ' metric infiltration, times 3.412 Btu/h per W.
        Call Architectural.Tests.Abbreviations.ClickWallTool()
        ' Four walls around the 10 by 10 box, then a window placed at (5, 0.05), just inside the
        ' wall on y = 0.
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)
        Call Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()
        Call Architectural.Tests.Abbreviations.ClickWindowTool()
        Call Architectural.Tests.Abbreviations.Click(5, 0.05)
        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.Click(2.5, 2.5)
        Call Abbreviations.ClickHeatLoadRibbonTab()

        Dim r As Room = prjh.Rooms.Single()
        ' Read in metric; opening the heat load tab has already calculated it.
        Dim qinf As Double = r.DIN4701_QINF
        prjh.Units.UnitSystem = 1
        Try
            Assert.IsTrue(qinf > 0)
            ' The tolerance is 1% of the metric value: qinf = 200 W expects 682.4 Btu/h within 2
            ' Btu/h. The earlier check on qinf > 0 keeps this from passing with both sides at
            ' zero.
            Assert.AreEqual(qinf * 3.412, r.DIN4701_QINF, 0.01 * qinf)
        Finally
            prjh.Units.UnitSystem = 0
        End Try

    End Sub

    ''' <summary>
    ''' One wall along y = 0 under a 10 by 10 room adds to the bare room's 4717 W, giving 4934 W.
    ''' </summary>
    <TestMethod()> Public Sub OneWall()

        Call Architectural.Tests.Abbreviations.ClickWallTool()
        Call Architectural.Tests.Abbreviations.Click({0, 0},
                                                      {10, 0})
        Call Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

        Call Abbreviations.ClickHeatLoadRibbonTab()
        Call Abbreviations.ClickRediscoverSurfacesTool()

        ' Opens the calculation sheet only while debugging, so a failing number can be checked by
        ' eye; test runs skip it.
        If Debugger.IsAttached Then
            Call prjh.ViewHeatLoadCalculationSheet()
        End If

        Dim heatLoad As Double = prjh.Rooms.Single.HeatLoad

        Call Util.AssertDoublesAreEqual(4934, heatLoad)

    End Sub

    ''' <summary>
    ''' With walls on all four sides, a single click inside the box at (2.5, 2.5) places the room
    ''' within them, and the expected load is 4983 W.
    ''' </summary>
    <TestMethod()> Public Sub FourWalls()

        Call Architectural.Tests.Abbreviations.ClickWallTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)
        Call Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.Click(2.5, 2.5)

        Call Abbreviations.ClickHeatLoadRibbonTab()
        Call Abbreviations.ClickRediscoverSurfacesTool()

        Dim r As Room = prjh.Rooms.Single()

        If Debugger.IsAttached Then
            Call prjh.ViewHeatLoadCalculationSheet()
        End If

        Call Util.AssertDoublesAreEqual(4983, r.HeatLoad)

    End Sub

    ''' <summary>
    ''' A 5 by 5 plan on a 30 cm ground slab is split by a wall along x = 2.5 into two equal rooms,
    ''' so both must have the same load.
    ''' </summary>
    <TestMethod()> Public Sub TwoHeatedRooms()

        Call Architectural.Tests.Abbreviations.ClickSlabTool_Ground30cm()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 5, 5)

        Call Architectural.Tests.Abbreviations.ClickWallTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 5, 5)

        Call Architectural.Tests.Abbreviations.ClickWallTool()
        ' Middle mode lets the wall at x = 2.5 be drawn on its axis, so the two halves stay the
        ' same size.
        Call VelmeMex.Tests.Abbreviations.ClickRibbonButton("WallModeMiddle")
        Call Architectural.Tests.Abbreviations.Click({2.5, 0}, {2.5, 5})
        Call Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        ' One click in each half creates the two rooms, at x = 1 on the left and x = 4 on the
        ' right.
        Call Architectural.Tests.Abbreviations.Click(1, 1)
        Call Architectural.Tests.Abbreviations.Click(4, 1)

        Call Abbreviations.ClickHeatLoadRibbonTab()
        Call Abbreviations.ClickRediscoverSurfacesTool()

        If Debugger.IsAttached Then
            Call prjh.ViewHeatLoadCalculationSheet()
        End If

        ' Every room must be at 592 W within 0.00001; the two halves differ only by their side, so
        ' any gap would come from the shared wall or the orientation.
        Assert.IsTrue(prjh.Rooms.All(Function(r As Room) TSystem.Double.AreEqual(592, r.HeatLoad, 0.00001)))

    End Sub

    <TestMethod()> Public Sub RediscoverSurfaces_WindowBridgesOnce()

        ' Rediscovering replaces the thermal bridges the discoverer placed at the window, so their
        ' number and the room's load stay as they were.
        Call Architectural.Tests.Abbreviations.ClickWallTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)
        Call Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()
        Call Architectural.Tests.Abbreviations.ClickWindowTool()
        Call Architectural.Tests.Abbreviations.Click(5, 0.05)
        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.Click(2.5, 2.5)

        Call Abbreviations.ClickHeatLoadRibbonTab()
        Dim r As Room = prjh.Rooms.Single()
        ' The bridge count and load are taken right after the heat load tab found the surfaces the
        ' first time.
        Dim bridges As Integer = r.ThermalBridges.Count
        Dim heatLoad As Double = r.HeatLoad
        Call Abbreviations.ClickRediscoverSurfacesTool()

        ' Without any bridges the next check would pass on an empty list, so at least one must
        ' have been placed at the window.
        Assert.IsTrue(bridges > 0)
        Assert.AreEqual(bridges, r.ThermalBridges.Count)
        Call Util.AssertDoublesAreEqual(heatLoad, r.HeatLoad)

    End Sub

    <TestMethod()> Public Sub CalculateAndCheck_StartSeesANewWindow()

        ' A window drawn after the heat load tab found the surfaces: Start finds them again before
        ' it calculates, then the plan is redrawn with its elements.
        Call Architectural.Tests.Abbreviations.ClickWallTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)
        Call Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()
        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.Click(2.5, 2.5)
        Call Abbreviations.ClickHeatLoadRibbonTab()
        Dim r As Room = prjh.Rooms.Single()
        ' The load with only walls, taken before the window is drawn on the building model tab.
        Dim withoutWindow As Double = r.HeatLoad
        Call Architectural.Tests.Abbreviations.ClickBuildingModelRibbonTab()
        Call Architectural.Tests.Abbreviations.ClickWindowTool()
        Call Architectural.Tests.Abbreviations.Click(5, 0.05)
        ' Called before the form is built.
        prjh.CreateWeatherFileIfNeccessary()

        Dim tools As New Tools.HeatingExtraTools(prjh)
        Dim resketched As IEnumerable = Nothing
        ' The handler keeps the elements the tools ask to redraw, so the test can check the room
        ' was among them.
        AddHandler tools.ResketchElements, Sub(elements) resketched = elements
        Dim form As New UI.frmCalculateAndCheckProject(prjh, AddressOf tools.ResketchElementsAfterCalculation)
        ' btnStart_Click is private, so reflection calls it directly with the form as sender; this
        ' runs the same path as pressing Start without showing the form.
        form.GetType().GetMethod("btnStart_Click", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})

        ' A larger load proves Start found the new window's surfaces again; the message shows both
        ' values when it fails.
        Assert.IsTrue(r.HeatLoad > withoutWindow, $"{r.HeatLoad} W, {withoutWindow} W without the window")
        ' The room's architectural element must be among the redrawn ones, showing that
        ' ResketchElementsAfterCalculation ran after the calculation.
        Assert.IsTrue(resketched.Cast(Of Object).Contains(r.ArchRoom))

    End Sub

End Class

''' <summary>
''' Turns the building's north angle through a full circle and checks that the four wall surfaces of
''' a square room turn with it.
''' </summary>
<TestClass()>
Public Class SurfaceOrientations

    <ClassInitializeAttribute()>
    Public Shared Sub Init(testContext As TestContext)
        TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize()>
    Public Sub TestInitialize()
        Call Abbreviations.TestInitialize()
    End Sub

    <TestMethod()> Public Sub SurfaceOrientations_ShouldIncludeBuildingNorthAngle()

        ' Kept so the angle can be put back after the loop.
        Dim originalNorthAngle As Double = Architectural.Tests.Abbreviations.bld.NorthAngleDegrees

        Call Architectural.Tests.Abbreviations.ClickWallTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.Click(5, 5)

        Call Abbreviations.ClickHeatLoadRibbonTab()

        ' Sixteen steps of 360 / 16 = 22.5 degrees each cover a full turn.
        Const stepsCount = 16

        ' At step i the first surface is expected to have orientation i, and the other three
        ' follow at 90 degree steps.
        For i As Integer = 0 To stepsCount - 1

            Dim surfaceOrientations As List(Of Geometry.Coordinates.Orientations) =
                Architectural.Tests.Abbreviations.bld.Rooms.
                    SelectMany(Function(r As Architectural.Elements.Room) r.Surfaces).
                    Select(Function(s As Architectural.Elements.Surface) s.Orientation).
                    ToList()

            Dim expectedOrientations As IEnumerable(Of Geometry.Coordinates.Orientations) = GetExpectedOrientations(i)

            Assert.IsTrue(AreEqual(expectedOrientations, surfaceOrientations))

            ' The new angle applies on the next pass, when the surface orientations are read
            ' again.
            Architectural.Tests.Abbreviations.bld.NorthAngleDegrees += 360 / stepsCount

        Next

        ' Sets the building back to the angle it had at the start.
        Architectural.Tests.Abbreviations.bld.NorthAngleDegrees = originalNorthAngle

    End Sub

    ''' <summary>
    ''' Casts the step number to an orientation for the first surface, then adds 90 degrees three
    ''' times; GetNormalizedOrientation brings angles of 360 degrees or more back into range, so the
    ''' later surfaces wrap past north.
    ''' </summary>
    Private Function GetExpectedOrientations(i As Integer) As IEnumerable(Of Geometry.Coordinates.Orientations)

        Dim first As Geometry.Coordinates.Orientations = CType(i, Geometry.Coordinates.Orientations)

        Dim angle As Double = Geometry.Coordinates.GetAngle(first)
        Dim result As New List(Of Geometry.Coordinates.Orientations) From {first}

        ' The parameter i is reused as the loop counter; this is fine because the first
        ' orientation was already computed from it.
        For i = 1 To 3

            angle += 90
            Dim o As Geometry.Coordinates.Orientations = Geometry.Coordinates.GetNormalizedOrientation(angle)

            result.Add(o)

        Next

        Return result

    End Function

    ''' <summary>
    ''' Compares only positions 0 to 3, in order, so the room's surfaces must come in the same order
    ''' as the expected list; any entries after the fourth are ignored.
    ''' </summary>
    Private Function AreEqual(a As IEnumerable(Of Geometry.Coordinates.Orientations),
                              b As IEnumerable(Of Geometry.Coordinates.Orientations)) As Boolean

        Return Enumerable.Range(0, 4).All(Function(i As Integer) a(i) = b(i))

    End Function

End Class

''' <summary>
''' Places a door in a wall and checks the four thermal bridges placed around it, tabulated as text.
''' </summary>
<TestClass()>
Public Class OpeningThermalBridges

    <ClassInitializeAttribute()>
    Public Shared Sub Init(testContext As TestContext)
        TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize()>
    Public Sub TestInitialize()
        Call Abbreviations.TestInitialize()
    End Sub

    <TestMethod()> Public Sub ThermalBridgesOfOpening()

        Call Architectural.Tests.Abbreviations.ClickWallTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.Click(5, 5)

        Call Architectural.Tests.Abbreviations.ClickDoorTool()
        ' Door placed just inside the wall on x = 0; the second click at x = -1 is outside the
        ' box.
        Call Architectural.Tests.Abbreviations.Click(0.05, 5)
        Call Architectural.Tests.Abbreviations.Click(-1, 5)

        Call Abbreviations.ClickHeatLoadRibbonTab()

        ' Opening the heat load tab above placed the bridges; Tabulate writes them as a boxed text
        ' table.
        Dim thermalBridgesText As String =
            prjh.Rooms.Single.ThermalBridges.Tabulate()

        ' L takes two tables listing the same four bridges with the same codes, Psi and lengths,
        ' but with the rows in a different order; their lengths, 0.8 for base and top and 2.2 for
        ' each side, match the door's width and height.
        Dim expectedLocalizedText As String =
            Applications.SimpleLocalization.L("┌────┬──────────────┬──────────┬─────────────┬───────┬───────┬────────┐" & vbCrLf &
                                 "│ Nr │ Name         │ RoomName │ ContactType │ Code  │ Psi   │ Length │" & vbCrLf &
                                 "╞════╪══════════════╪══════════╪═════════════╪═══════╪═══════╪════════╡" & vbCrLf &
                                 "│  1 │ DOOR_1_Base  │ Room 1   │ ToExterior  │ ΥΠ-27 │ 1.100 │  0.800 │" & vbCrLf &
                                 "├────┼──────────────┼──────────┼─────────────┼───────┼───────┼────────┤" & vbCrLf &
                                 "│  2 │ DOOR_1_Left  │ Room 1   │ ToExterior  │ ΛΠ-1  │ 0.050 │  2.200 │" & vbCrLf &
                                 "├────┼──────────────┼──────────┼─────────────┼───────┼───────┼────────┤" & vbCrLf &
                                 "│  3 │ DOOR_1_Right │ Room 1   │ ToExterior  │ ΛΠ-1  │ 0.050 │  2.200 │" & vbCrLf &
                                 "├────┼──────────────┼──────────┼─────────────┼───────┼───────┼────────┤" & vbCrLf &
                                 "│  4 │ DOOR_1_Top   │ Room 1   │ ToExterior  │ ΥΠ-1  │ 0.050 │  0.800 │" & vbCrLf &
                                 "└────┴──────────────┴──────────┴─────────────┴───────┴───────┴────────┘",
                                 "┌────┬──────────────────┬───────────┬─────────────┬───────┬───────┬────────┐" & vbCrLf &
                                 "│ Nr │ Name             │ RoomName  │ ContactType │ Code  │ Psi   │ Length │" & vbCrLf &
                                 "╞════╪══════════════════╪═══════════╪═════════════╪═══════╪═══════╪════════╡" & vbCrLf &
                                 "│  1 │ ΠΟΡΤΑ_1_Αριστερά │ Δωμάτιο 1 │ ToExterior  │ ΛΠ-1  │ 0.050 │  2.200 │" & vbCrLf &
                                 "├────┼──────────────────┼───────────┼─────────────┼───────┼───────┼────────┤" & vbCrLf &
                                 "│  2 │ ΠΟΡΤΑ_1_Δεξιά    │ Δωμάτιο 1 │ ToExterior  │ ΛΠ-1  │ 0.050 │  2.200 │" & vbCrLf &
                                 "├────┼──────────────────┼───────────┼─────────────┼───────┼───────┼────────┤" & vbCrLf &
                                 "│  3 │ ΠΟΡΤΑ_1_Κάτω     │ Δωμάτιο 1 │ ToExterior  │ ΥΠ-27 │ 1.100 │  0.800 │" & vbCrLf &
                                 "├────┼──────────────────┼───────────┼─────────────┼───────┼───────┼────────┤" & vbCrLf &
                                 "│  4 │ ΠΟΡΤΑ_1_Πάνω     │ Δωμάτιο 1 │ ToExterior  │ ΥΠ-1  │ 0.050 │  0.800 │" & vbCrLf &
                                 "└────┴──────────────────┴───────────┴─────────────┴───────┴───────┴────────┘")

        ' Trimming both sides keeps leading and trailing whitespace or line breaks from failing
        ' the match.
        Call Assert.AreEqual(expectedLocalizedText.Trim(), thermalBridgesText.Trim())

    End Sub

End Class

''' <summary>
''' Draws thermal bridges with the thermal bridge tool around a room and then opens the heat load
''' tab.
''' </summary>
<TestClass()>
Public Class ModelThermalBridges

    <ClassInitializeAttribute()>
    Public Shared Sub Init(testContext As TestContext)
        TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize()>
    Public Sub TestInitialize()
        Call Abbreviations.TestInitialize()
    End Sub

    <TestMethod()> Public Sub DiscoveredBridges()

        Call Architectural.Tests.Abbreviations.ClickWallTool()
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 5, 5)

        Call Architectural.Tests.Abbreviations.ClickRoomTool()
        Call Architectural.Tests.Abbreviations.Click(2, 2)

        Call Architectural.Tests.Abbreviations.ClickThermalBridgeTool(Architectural.Tests.Abbreviations.ThermalBridgeTypeToSelect.WithName)
        ' The same 5 by 5 box as the walls, with the two extra arguments passed as False and True,
        ' so the bridges run along the walls.
        Call Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 5, 5, False, True)

        Dim tabulatedBridges As String =
            Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Architectural.Elements.ThermalBridge).Tabulate()

        ' Opening the tab makes the heat load side find the model's bridges; the test passes as
        ' long as no exception is thrown.
        Call Abbreviations.ClickHeatLoadRibbonTab()

    End Sub

End Class

End Namespace
