' UI-driven tests for the double-pipe tool, which draws a supply and a return pipe side by side in
' one gesture. Each test starts from a fresh model, places a manifold, boiler or radiators, then
' clicks the double-pipe tool through a sequence of points, picking the finish command from the
' context menu to end an open run. Results are checked against the element names, twin pairings or
' full text snapshots, which list element names, pipe routes with their flow G, and each
' connection pipe's endpoints. Every comparison is exact text, so any change in naming order,
' numbering or coordinate rounding breaks the expected strings below.
Imports VelmeMex.Applications.Drawing
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Piping.Elements
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Tests.Abbreviations
Imports Piping = VelmeMex.Piping
Imports VelmeMex.Heating.Enums
Imports VelmeMex.Heating.Fluids

<TestClass()> Public Class DoublePipe
    <ClassInitialize>
    Public Shared Sub Init(
                           ByVal testContext As TestContext)
        ' Runs once for the class before any test method, so every test shares the same test bed.
        Global.VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

    <TestMethod>
    Public Sub ConnectionPointPairs_SupplyReturn_And_DomesticWater_Should_Not_Be_Paired()

        ' Resets the shared state first so element numbering starts again from 1, which the
        ' expected name lists depend on.
        Reset()

        frm.ClickBuildingModelRibbonTab()

        ' The ribbon tool key and the tool's reported name differ in case, so both must be kept as
        ' they are.
        frm.ClickRibbonTool("WallhungBoiler")
        Assert.AreEqual("WallHungBoilerTool", pnl.ActiveTool.Name)

        pnl.Editor2dClickRandomPoint()

        ' The boiler is taken as the last element, so the cast relies on the click having added
        ' exactly one element at the end.
        Dim boiler = CType(bld.Elements.Last, GasBoiler)
        Dim connectionPoints = boiler.GetConnectionPoints(ConnectionPoint.Status.Connected, ConnectionPoint.Pairing.Paired)

    End Sub

    Public Sub ConnectDoublePipe_To_DoublePipe()

        TestInitialize()

        ' Every later test also starts from a manifold at the origin, so the expected coordinates
        ' such as x 0.149 and 0.124 come from its port positions.
        Dim manifold = AddManifold(Point.Zero)
        ' Only a still-unconnected paired port of the DoublePipe connection type can start a
        ' double run; First throws if the manifold has none.
        Dim unconnectedPoint = manifold.
            GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).
            First(Function(p As ConnectionPoint) p.ElementType = VelmeMex.Piping.Products.ConnectionPort.ConnectionTypes.DoublePipe)

        ClickDoublePipeTool()
        Click(unconnectedPoint)
        Click(unconnectedPoint.PolarUp(10))
        Click(unconnectedPoint.PolarUp(10).
              PolarRight(10))

        ' Ends the open run at its last click, leaving hanging ends (E3, E6) instead of connecting
        ' to another element. Two captions are given for the same command.
        ClickContextMenuItem("Ολοκλήρωση", "Finish")

        ' One click path yields three supply pipes (P1 to P3) and three return pipes (P4 to P6)
        ' with fittings F1, F2, F4, F5 between them and end caps E3 and E6.
        Assert.AreEqual("MNF1, F1, P1, F2, P2, P3, E3, F4, P4, F5, P5, P6, E6",
                        bld.TakeSnapshot.ElementNames)

        ClickDoublePipeTool()

        ' P3 and P4 are the long horizontal supply and return runs, so the point halfway between
        ' their midpoints lies in the gap between the two parallel pipes.
        Dim middleUmbrellaPipe_1 = bld.GetElement(Of Heating.Elements.ConnectionPipe)("P3").Polyline.FirstSegment.MidPoint
        Dim middleUmbrellaPipe_2 = bld.GetElement(Of Heating.Elements.ConnectionPipe)("P4").Polyline.FirstSegment.MidPoint
        Dim middlePoint = middleUmbrellaPipe_1.Middle(middleUmbrellaPipe_2)

        ' Starting the second double pipe on the existing pair rather than on a port splits both
        ' runs, which adds the extra fittings F10 and F11 in the next expected list.
        Click(middlePoint)
        Click(middlePoint.PolarDown(1))
        Click(middlePoint.PolarDown(1).
              PolarRight(1))

        ClickContextMenuItem("Ολοκλήρωση", "Finish")

        Assert.AreEqual("MNF1, F1, P1, F2, P2, P3, E3, F4, P4, F5, P5, P6, E6, F7, P7, F8, P8, P9, E9, F10, P10, P11, F11, P12, E12",
                        bld.TakeSnapshot.ElementNames)

        ' Each connection pipe is printed with its twin. Pairs appear in both directions, such as
        ' P3-P4 and P4-P3, and P2 and P5 print with an empty twin.
        Assert.AreEqual("(P1-P6), (P2-), (P3-P4), (P4-P3), (P5-), (P6-P1), (P7-P11), (P8-P12), (P9-P10), (P10-P9), (P11-P7), (P12-P8)",
                        String.Join(", ", bld.Elements.OfType(Of VelmeMex.Piping.Elements.ConnectionPipe)().
                                    Select(Function(p As VelmeMex.Piping.Elements.ConnectionPipe) $"({p}-{p.GetTwinPipe})")))


    End Sub

    <TestMethod>
    Public Sub Simple_Split()

        TestInitialize()

        Dim manifold = AddManifold(Point.Zero)
        Dim unconnectedPoint = manifold.
            GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).
            First(Function(p As ConnectionPoint) p.ElementType = VelmeMex.Piping.Products.ConnectionPort.ConnectionTypes.DoublePipe)

        ClickDoublePipeTool()
        Click(unconnectedPoint)
        ' The short first rise of 1 and long run of 3 make the horizontal segments the two
        ' longest, which the length ordering below relies on.
        Click(unconnectedPoint.PolarUp(1))
        Click(unconnectedPoint.PolarUp(1).
              PolarRight(3))
        Click(unconnectedPoint.PolarUp(1).
              PolarRight(3).
              PolarUp(0.5))

        ClickContextMenuItem("Ολοκλήρωση", "Finish")

        Dim pipes = bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)

        ' Only each pipe's first segment is measured. Here the top two are the supply run at y
        ' 1.025 and the return run at y 0.975, both about 3.0 long.
        Dim linesByLength =
            pipes.Select(Function(pipe As Heating.Elements.ConnectionPipe) pipe.Polyline.FirstSegment).
                  OrderByDescending(Function(l As Line) l.Length).
                  Take(2).
                  ToList

        ' The line between those two runs lies near y 1.0, the point the radiator branch must
        ' reach to split both supply and return.
        Dim middleLine = Line.GetMiddleLine(linesByLength(0), linesByLength(1))

        ' The radiator sits at x 1, so projecting its single port onto the middle line gives a
        ' point near (1, 1), where F10 splits the supply and F12 splits the return.
        Dim radiator = AddRadiator(New Point(1, 0, 0))

        ' Single throws unless the radiator has exactly one unconnected paired port.
        Dim radiatorPort = radiator.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).Single
        Dim projectionOnSupplyPipe = radiatorPort.GetProjection(middleLine)

        ClickDoublePipeTool()
        Click(radiatorPort)
        ' Two clicks finish the branch because the second lands on the existing double pipe, so no
        ' finish command is needed.
        Click(projectionOnSupplyPipe)

        Dim snapshot = prjh.TakeSnapshot.ToString
        ' Both strings are trimmed because the expected text starts with a line break while the
        ' produced snapshot may not.
        Assert.AreEqual(SimpleSplitExpectedSnapshot.Trim, snapshot.Trim)

    End Sub

    Private ReadOnly Property SimpleSplitExpectedSnapshot As String
        Get
            ' The radiator route R02 carries 53.94 l/h and the feed R01 carries the same, while
            ' the stub past the split (R03 to E4) carries 0.00 l/h because nothing consumes beyond
            ' it.
            Return vbCrLf &
                   "--------------------------------------------------" & vbCrLf &
                   "Element names" & vbCrLf &
                   "--------------------------------------------------" & vbCrLf &
                   "MNF1, F1, P1, F2, P2, F3, P3, P4, E4, F5, P5, F6, P6, F7, P7, P8, E8, RAD1, F9, P9, F10, P10, P11, F11, P12, P13, F12, P14" & vbCrLf &
                   "" & vbCrLf &
                   "--------------------------------------------------" & vbCrLf &
                   "Pipe routes" & vbCrLf &
                   "--------------------------------------------------" & vbCrLf &
                   "R01 | HeatingWaterSupply | from MNF1 to F10 | pipes: P1, P2, P3, P6, P7, P8 | twin:  | G = 53.94 l/h" & vbCrLf &
                   "R02 | HeatingWaterSupply | from F10 to RAD1 | pipes: P9, P11, P12, P13 | twin:  | G = 53.94 l/h" & vbCrLf &
                   "R03 | HeatingWaterSupply | from F10 to E4 | pipes: P4, P5, P10, P14 | twin:  | G = 0.00 l/h" & vbCrLf &
                   "" & vbCrLf &
                   "--------------------------------------------------" & vbCrLf &
                   "Connection pipes" & vbCrLf &
                   "--------------------------------------------------" & vbCrLf &
                   "P1: HeatingWaterSupply from MNF1 to F1 (0.149, 0.025, 0.650), (0.149, 0.025, 0.000)" & vbCrLf &
                   "P2: HeatingWaterSupply from F1 to F2 (0.149, 0.025, 0.000), (0.124, 1.025, 0.000)" & vbCrLf &
                   "P3: HeatingWaterSupply from F2 to F10 (0.124, 1.025, 0.000), (1.000, 1.025, 0.000)" & vbCrLf &
                   "P4: HeatingWaterSupply from F3 to E4 (3.125, 1.025, 0.000), (3.125, 1.500, 0.000)" & vbCrLf &
                   "P5: HeatingWaterReturn from E8 to F5 (3.175, 1.500, 0.000), (3.175, 0.975, 0.000)" & vbCrLf &
                   "P6: HeatingWaterReturn from F12 to F6 (1.050, 0.975, 0.000), (0.174, 0.975, 0.000)" & vbCrLf &
                   "P7: HeatingWaterReturn from F6 to F7 (0.174, 0.975, 0.000), (0.149, -0.025, 0.000)" & vbCrLf &
                   "P8: HeatingWaterReturn from F7 to MNF1 (0.149, -0.025, 0.000), (0.149, -0.025, 0.437)" & vbCrLf &
                   "P9: HeatingWaterSupply from F10 to F9 (1.000, 1.025, 0.000), (1.000, 0.000, 0.000)" & vbCrLf &
                   "P10: HeatingWaterSupply from F10 to F3 (1.000, 1.025, 0.000), (3.125, 1.025, 0.000)" & vbCrLf &
                   "P11: HeatingWaterSupply from F9 to RAD1 (1.000, 0.000, 0.000), (1.000, 0.000, 0.064)" & vbCrLf &
                   "P12: HeatingWaterReturn from RAD1 to F11 (1.050, 0.000, 0.064), (1.050, 0.000, 0.000)" & vbCrLf &
                   "P13: HeatingWaterReturn from F11 to F12 (1.050, 0.000, 0.000), (1.050, 0.975, 0.000)" & vbCrLf &
                   "P14: HeatingWaterReturn from F5 to F12 (3.175, 0.975, 0.000), (1.050, 0.975, 0.000)" & vbCrLf
        End Get
    End Property

    <TestMethod>
    Public Sub Umbrella_Split()

        TestInitialize()

        Dim manifold = AddManifold(Point.Zero)
        Dim unconnectedPoint = manifold.
            GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).
            First(Function(p As ConnectionPoint) p.ElementType = VelmeMex.Piping.Products.ConnectionPort.ConnectionTypes.DoublePipe)

        ClickDoublePipeTool()
        Click(unconnectedPoint)
        ' A rise of 3 and a run of 10 keep the two horizontal runs longest, so the middle line
        ' again lies between supply at y 3.025 and return at y 2.975.
        Click(unconnectedPoint.PolarUp(3))
        Click(unconnectedPoint.PolarUp(3).
              PolarRight(10))

        ClickContextMenuItem("Ολοκλήρωση", "Finish")

        Dim pipes = bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)

        Dim linesByLength =
            pipes.Select(Function(pipe As Heating.Elements.ConnectionPipe) pipe.Polyline.FirstSegment).
                  OrderByDescending(Function(l As Line) l.Length).
                  Take(2).
                  ToList

        Dim middleLine = Line.GetMiddleLine(linesByLength(0), linesByLength(1))

        ' The loop value is passed as the X coordinate, placing radiators at x 1, 2 and 3 along
        ' the same horizontal runs, each branch splitting the run left by the previous one.
        For y = 1 To 3

            Dim radiator = AddRadiator(New Point(y, 1, 0))

            Dim radiatorPort = radiator.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).Single
            Dim projectionOnSupplyPipe = radiatorPort.GetProjection(middleLine)

            ' The tool is chosen again on each pass, so each radiator is connected by a separate
            ' two-click gesture.
            ClickDoublePipeTool()
            Click(radiatorPort)
            Click(projectionOnSupplyPipe)

        Next y

        Dim snapshot = prjh.TakeSnapshot.ToString
        ' Unlike the simple split, this comparison is not trimmed, so the expected text must match
        ' the snapshot exactly, including its trailing line break.
        Assert.AreEqual(UmbrellaSplitExpectedSnapshot, snapshot)

    End Sub

    Private ReadOnly Property UmbrellaSplitExpectedSnapshot As String
        Get
            ' Flow adds up along the splits. Each radiator route carries 53.94 l/h, R03 feeding
            ' two radiators shows 107.89, and R01 feeding three shows 161.83, about 3 x 53.94
            ' after rounding. The dead end R07 shows 0.00.
            Return "--------------------------------------------------" & vbCrLf &
                    "Element names" & vbCrLf &
                    "--------------------------------------------------" & vbCrLf &
                    "MNF1, F1, P1, F2, P2, P3, E3, F4, P4, F5, P5, P6, E6, RAD1, F7, P7, F8, P8, P9, F9, P10, P11, F10, P12, RAD2, F11, P13, F12, P14, P15, F13, P16, P17, F14, P18, RAD3, F15, P19, F16, P20, P21, F17, P22, P23, F18, P24" & vbCrLf &
                    "" & vbCrLf &
                    "--------------------------------------------------" & vbCrLf &
                    "Pipe routes" & vbCrLf &
                    "--------------------------------------------------" & vbCrLf &
                    "R01 | HeatingWaterSupply | from MNF1 to F8 | pipes: P1, P2, P3, P4, P5, P6 | twin:  | G = 161.83 l/h" & vbCrLf &
                    "R02 | HeatingWaterSupply | from F8 to RAD1 | pipes: P7, P9, P10, P11 | twin:  | G = 53.94 l/h" & vbCrLf &
                    "R03 | HeatingWaterSupply | from F8 to F12 | pipes: P8, P12 | twin:  | G = 107.89 l/h" & vbCrLf &
                    "R04 | HeatingWaterSupply | from F12 to RAD2 | pipes: P13, P15, P16, P17 | twin:  | G = 53.94 l/h" & vbCrLf &
                    "R05 | HeatingWaterSupply | from F12 to F16 | pipes: P14, P18 | twin:  | G = 53.94 l/h" & vbCrLf &
                    "R06 | HeatingWaterSupply | from F16 to RAD3 | pipes: P19, P21, P22, P23 | twin:  | G = 53.94 l/h" & vbCrLf &
                    "R07 | HeatingWaterSupply | from F16 to E3 | pipes: P20, P24 | twin:  | G = 0.00 l/h" & vbCrLf &
                    "" & vbCrLf &
                    "--------------------------------------------------" & vbCrLf &
                    "Connection pipes" & vbCrLf &
                    "--------------------------------------------------" & vbCrLf &
                    "P1: HeatingWaterSupply from MNF1 to F1 (0.149, 0.025, 0.650), (0.149, 0.025, 0.000)" & vbCrLf &
                    "P2: HeatingWaterSupply from F1 to F2 (0.149, 0.025, 0.000), (0.124, 3.025, 0.000)" & vbCrLf &
                    "P3: HeatingWaterSupply from F2 to F8 (0.124, 3.025, 0.000), (1.000, 3.025, 0.000)" & vbCrLf &
                    "P4: HeatingWaterReturn from F10 to F4 (1.050, 2.975, 0.000), (0.174, 2.975, 0.000)" & vbCrLf &
                    "P5: HeatingWaterReturn from F4 to F5 (0.174, 2.975, 0.000), (0.149, -0.025, 0.000)" & vbCrLf &
                    "P6: HeatingWaterReturn from F5 to MNF1 (0.149, -0.025, 0.000), (0.149, -0.025, 0.437)" & vbCrLf &
                    "P7: HeatingWaterSupply from F8 to F7 (1.000, 3.025, 0.000), (1.000, 1.000, 0.000)" & vbCrLf &
                    "P8: HeatingWaterSupply from F8 to F12 (1.000, 3.025, 0.000), (2.000, 3.025, 0.000)" & vbCrLf &
                    "P9: HeatingWaterSupply from F7 to RAD1 (1.000, 1.000, 0.000), (1.000, 1.000, 0.064)" & vbCrLf &
                    "P10: HeatingWaterReturn from RAD1 to F9 (1.050, 1.000, 0.064), (1.050, 1.000, 0.000)" & vbCrLf &
                    "P11: HeatingWaterReturn from F9 to F10 (1.050, 1.000, 0.000), (1.050, 2.975, 0.000)" & vbCrLf &
                    "P12: HeatingWaterReturn from F14 to F10 (2.050, 2.975, 0.000), (1.050, 2.975, 0.000)" & vbCrLf &
                    "P13: HeatingWaterSupply from F12 to F11 (2.000, 3.025, 0.000), (2.000, 1.000, 0.000)" & vbCrLf &
                    "P14: HeatingWaterSupply from F12 to F16 (2.000, 3.025, 0.000), (3.000, 3.025, 0.000)" & vbCrLf &
                    "P15: HeatingWaterSupply from F11 to RAD2 (2.000, 1.000, 0.000), (2.000, 1.000, 0.064)" & vbCrLf &
                    "P16: HeatingWaterReturn from RAD2 to F13 (2.050, 1.000, 0.064), (2.050, 1.000, 0.000)" & vbCrLf &
                    "P17: HeatingWaterReturn from F13 to F14 (2.050, 1.000, 0.000), (2.050, 2.975, 0.000)" & vbCrLf &
                    "P18: HeatingWaterReturn from F18 to F14 (3.050, 2.975, 0.000), (2.050, 2.975, 0.000)" & vbCrLf &
                    "P19: HeatingWaterSupply from F16 to F15 (3.000, 3.025, 0.000), (3.000, 1.000, 0.000)" & vbCrLf &
                    "P20: HeatingWaterSupply from F16 to E3 (3.000, 3.025, 0.000), (10.150, 3.025, 0.000)" & vbCrLf &
                    "P21: HeatingWaterSupply from F15 to RAD3 (3.000, 1.000, 0.000), (3.000, 1.000, 0.064)" & vbCrLf &
                    "P22: HeatingWaterReturn from RAD3 to F17 (3.050, 1.000, 0.064), (3.050, 1.000, 0.000)" & vbCrLf &
                    "P23: HeatingWaterReturn from F17 to F18 (3.050, 1.000, 0.000), (3.050, 2.975, 0.000)" & vbCrLf &
                    "P24: HeatingWaterReturn from E6 to F18 (10.150, 2.975, 0.000), (3.050, 2.975, 0.000)" & vbCrLf
        End Get
    End Property

    <TestMethod>
    Public Sub StartDoublePipeFromManifold_LeaveItHanging()

        TestInitialize()

        Dim manifold = AddManifold(New Point(0, 0, 0))
        Dim unconnectedPoints = manifold.
            GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).
            ToList

        Dim unconnectedPoint = unconnectedPoints.
            First(Function(p As ConnectionPoint) p.ElementType = VelmeMex.Piping.Products.ConnectionPort.ConnectionTypes.DoublePipe)

        ' Captured before drawing so the test can later show that deleting the drawn run restores
        ' the model completely.
        Dim initialSnapshot = prjh.TakeSnapshot.ToString

        ClickDoublePipeTool()
        Click(unconnectedPoint)
        Click(unconnectedPoint.PolarUp(3))
        Click(unconnectedPoint.PolarUp(3).
              PolarRight(4))

        ' The captions are given in the reverse order from the other tests.
        ClickContextMenuItem("Finish", "Ολοκλήρωση")

        Dim finalSnapshot = prjh.TakeSnapshot.ToString

        ' With nothing attached, the run ends at x 4.150 with end caps E3 and E6, and its only
        ' route carries 0.00 l/h.
        Assert.AreEqual(HangingPipeExpectedSnapshot, finalSnapshot)

        ClickArrowTool()
        Dim supplyPipe = bld.GetElement(Of VelmeMex.Piping.Elements.ConnectionPipe)("P3")
        ' Clicking the middle of P3's first segment selects that pipe, and the assertion confirms
        ' it is the pipe being deleted.
        Click(supplyPipe.Polyline.FirstSegment.MidPoint)
        Assert.AreEqual(supplyPipe, SelectedElement)
        ' Deleting the single supply pipe P3 must remove the whole double run, its twin, fittings
        ' and end caps included, or the snapshots below differ.
        PressDeleteKey()

        finalSnapshot = prjh.TakeSnapshot.ToString
        ' The snapshot after deletion must equal the one taken before drawing, which also requires
        ' the manifold's ports to be unconnected again.
        Assert.AreEqual(finalSnapshot, initialSnapshot)

    End Sub

    Private ReadOnly Property HangingPipeExpectedSnapshot As String
        Get
            ' Supply and return run 0.05 apart, at y 3.025 and 2.975, and the vertical rises P1
            ' and P6 reach the manifold ports at heights 0.650 and 0.437.
            Return "--------------------------------------------------" + vbCrLf +
            "Element names" + vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "MNF1, F1, P1, F2, P2, P3, E3, F4, P4, F5, P5, P6, E6" + vbCrLf +
            "" + vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "Pipe routes" + vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "R01 | HeatingWaterSupply | from MNF1 to E3 | pipes: P1, P2, P3, P4, P5, P6 | twin:  | G = 0.00 l/h" + vbCrLf +
            "" + vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "Connection pipes" + vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "P1: HeatingWaterSupply from MNF1 to F1 (0.149, 0.025, 0.650), (0.149, 0.025, 0.000)" + vbCrLf +
            "P2: HeatingWaterSupply from F1 to F2 (0.149, 0.025, 0.000), (0.124, 3.025, 0.000)" + vbCrLf +
            "P3: HeatingWaterSupply from F2 to E3 (0.124, 3.025, 0.000), (4.150, 3.025, 0.000)" + vbCrLf +
            "P4: HeatingWaterReturn from E6 to F4 (4.150, 2.975, 0.000), (0.174, 2.975, 0.000)" + vbCrLf +
            "P5: HeatingWaterReturn from F4 to F5 (0.174, 2.975, 0.000), (0.149, -0.025, 0.000)" + vbCrLf +
            "P6: HeatingWaterReturn from F5 to MNF1 (0.149, -0.025, 0.000), (0.149, -0.025, 0.437)" + vbCrLf
        End Get
    End Property

End Class
