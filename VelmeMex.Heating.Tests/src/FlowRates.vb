' Builds heating networks through the UI test bed and checks the results. Each test places a
' manifold and radiators, draws double pipes with simulated clicks, and then asserts element
' names, route flow rates, pipe diameters or riser sketches. Every test first resets abbreviations
' and clears the project's pipe routes, either directly or through RadiatorOnManifold, so no
' routes carry over from an earlier test. Snapshots taken between steps let each drawing action be
' checked by the element names it adds.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports System.Windows.Forms
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Piping.Elements
Imports VelmeMex.TSystem
Imports VelmeMex.Tests.TestBed

<TestClass()>
Public Class FlowRates

    <ClassInitialize()>
    Shared Sub Init(ByVal testContext As TestContext)
        Initialize(testContext, True)
    End Sub

    <TestMethod()>
    Public Sub FlowRatesAndPipeDiameters()

        Abbreviations.TestInitialize()

        prjh.PipeRoutes.Clear()

        Dim block = AddManifold(Nothing)
        ' Every drawn network starts at this point, where the manifold's first free pair of
        ' secondary ports is.
        Dim atPoint = block.GetFirstUnconnectedSecondaryPortsPairedPoint
        ClickDoublePipeTool()
        Click(atPoint, Keys.None)
        Click(atPoint.PolarUp(1), Keys.None)
        ' The clicks make a route that goes up 1 and then right 5.
        Click(atPoint.PolarUp(1).PolarRight(5), Keys.None)
        ClickContextMenuItem("Ολοκλήρωση", "Finish")
        ' Finishing adds six pipes, P1 to P6, together with their named fittings and ends.
        Assert.AreEqual("MNF1, F1, P1, F2, P2, P3, E3, F4, P4, F5, P5, P6, E6", bld.TakeSnapshot.ElementNames)

        ' Before any radiator is attached, nothing draws load, so every route has zero flow and
        ' the starting diameter of 22.
        Dim pipes = bld.Elements.OfType(Of ConnectionPipe).OrderByDescending(Function(p) p.PolylineLength).ToList

        'All have G=0
        Assert.IsTrue(pipes.All(Function(pipe) pipe.PipeRoute.G = 0))
        'All have D=22
        Assert.IsTrue(pipes.All(Function(pipe) pipe.PipeRoute.Model.D1 = 22))

        Dim S0 = bld.TakeSnapshot
        Dim r1 = AddRadiator(atPoint.PolarRight(2))
        Dim r2 = AddRadiator(atPoint.PolarRight(4))
        Dim S1 = bld.TakeSnapshot
        ' Placing the radiators alone adds only the radiators and creates no pipes.
        Assert.AreEqual("RAD1, RAD2", S0.CompareWith(S1).AddedElementNames)

        Dim pipe1 = bld.Elements.OfType(Of ConnectionPipe).OrderByDescending(Function(p) p.PolylineLength).First
        ' The middle line lies between the longest pipe's first segment and its twin's first
        ' segment. Each radiator's free connection point is projected onto this line to find where
        ' its branch meets the pair.
        Dim mid = Line.GetMiddleLine(pipe1.Polyline.FirstSegment, pipe1.GetTwinPipe.Polyline.FirstSegment)
        Dim target1 = r1.GetUnconnectedDoublePipeConnectionPoint.GetProjection(mid, False)
        Dim target2 = r2.GetUnconnectedDoublePipeConnectionPoint.GetProjection(mid, False)

        ClickDoublePipeTool()
        Click(r1.GetUnconnectedDoublePipeConnectionPoint, Keys.None)
        Click(target1, Keys.None)
        Dim S2 = bld.TakeSnapshot
        ' Each branch adds ten elements, six of which are pipes.
        Assert.AreEqual("F7, P7, F8, P8, P9, F9, P10, P11, F10, P12", S1.CompareWith(S2).AddedElementNames)

        Click(r2.GetUnconnectedDoublePipeConnectionPoint, Keys.None)
        Click(target2, Keys.None)
        Dim S3 = bld.TakeSnapshot
        Assert.AreEqual("F11, P13, F12, P14, P15, F13, P16, P17, F14, P18", S2.CompareWith(S3).AddedElementNames)

        Dim actual = String.Join(", ", bld.Elements.OfType(Of ConnectionPipe).Select(Function(pipe) $"{pipe.Name} G={pipe.PipeRoute.G.ToStringInv(2)}"))
        ' The trunk pipes P1 to P6 show 0.11 and each branch shows 0.05. This fits the trunk
        ' carrying both branches, since every value is rounded to two decimals. P14 and P18 stay
        ' at 0.00.
        Dim expected = "P1 G=0.11, P2 G=0.11, P3 G=0.11, P4 G=0.11, P5 G=0.11, P6 G=0.11, P7 G=0.05, P8 G=0.05, P9 G=0.05, P10 G=0.05, P11 G=0.05, P12 G=0.05, P13 G=0.05, P14 G=0.00, P15 G=0.05, P16 G=0.05, P17 G=0.05, P18 G=0.00"
        Assert.AreEqual(expected, actual)

        Dim actual1 = String.Join(", ", bld.Elements.OfType(Of ConnectionPipe).Select(Function(pipe) $"{pipe.Name} D={pipe.PipeRoute.Model.D1}"))
        ' Only the trunk keeps 22, while the branch pipes get 18.
        Dim expected1 = "P1 D=22, P2 D=22, P3 D=22, P4 D=22, P5 D=22, P6 D=22, P7 D=18, P8 D=18, P9 D=18, P10 D=18, P11 D=18, P12 D=18, P13 D=18, P14 D=18, P15 D=18, P16 D=18, P17 D=18, P18 D=18"
        Assert.AreEqual(expected1, actual1)

    End Sub

    ''' <summary>
    ''' A double pipe drawn from a manifold's free ports to a radiator carries the radiator's load:
    ''' the radiator gets the flow of its room's load and its route the same flow.
    ''' </summary>
    <TestMethod()>
    Public Sub DoublePipeToRadiatorCarriesItsLoad()
        Dim r1 = RadiatorOnManifold()
        Dim route = prjh.PipeRoutes.Single(Function(r) r.ToElement Is r1)
        Assert.IsTrue(r1.G > 0)
        ' The route's flow must equal the radiator's flow once it is converted from the circuit
        ' flow-rate unit to the water flow-rate unit, within a tolerance of 1e-6.
        Assert.AreEqual(Units.UnitConverter.ChangeCircuitWaterFlowRateToWaterFlowRate(r1.G, prjh.Units.Unit_CircuitWaterFlowRate, prjh.Units.Unit_WaterFlowRate), route.G, 0.000001)
    End Sub

    ''' <summary>
    ''' The Riser diagram of HeatingDesign draws the heating network: the manifold and the
    ''' radiator it feeds get their sketches.
    ''' </summary>
    <TestMethod()>
    Public Sub RiserDiagramDrawsManifoldAndRadiator()
        Dim r1 = RadiatorOnManifold()
        ' The hydronic tree is built before the riser is requested, so the diagram has a network
        ' to draw.
        prjh.HydronicTree.Construct(False)
        ' The riser draws into a new, empty VectorDraw document.
        Dim riser = prjh.GetRiser(New Drawings.Document(New VectorDraw.Professional.Components.vdDocumentComponent().Document))
        riser.DrawRiserDiagram()
        Assert.IsTrue(riser._ElementSketches.ContainsKey(r1))
        Assert.IsTrue(riser._ElementSketches.Keys.OfType(Of Manifold).Any)
    End Sub

    ''' <summary>
    ''' A manifold and a radiator in a room of 1500 W (entered by hand, as the room panel allows),
    ''' joined by a double pipe drawn from the manifold's free ports to the radiator.
    ''' </summary>
    Private Function RadiatorOnManifold() As Elements.Radiator
        Abbreviations.TestInitialize()
        prjh.PipeRoutes.Clear()
        Dim block = AddManifold(Nothing)
        Dim atPoint = block.GetFirstUnconnectedSecondaryPortsPairedPoint
        Dim room = prjh.GetRoom(AddRoom(atPoint.PolarUp(1).PolarRight(1), 5, 5, "Room1"))
        ' Manual mode lets QN be set directly, which gives the radiator a known load of 1500 W.
        room.QNMode = CentralHeating.RoomCalculationMode.Manually
        room.QN = 1500
        Dim r1 = AddRadiator(atPoint.PolarUp(2).PolarRight(3))
        Dim target = r1.GetUnconnectedDoublePipeConnectionPoint
        ClickDoublePipeTool()
        Click(atPoint, Keys.None)
        ' This corner point shares the start's X and the radiator's Y, so the pipe runs vertically
        ' and then horizontally into the radiator.
        Click(atPoint.X, target.Y)
        Click(target, Keys.None)
        Return r1
    End Function

End Class
