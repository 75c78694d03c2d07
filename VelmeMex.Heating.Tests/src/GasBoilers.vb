Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Tools
Imports VelmeMex.Piping.Elements
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting

<TestClass()> Public Class GasBoilers

#Region "SETUP"

    <ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

#End Region

#Region "TESTS"

    <TestMethod()> Public Sub WallhungBoilerConnectionPoints()
        TestInitialize()

        '' A single boiler has one unpaired connection point
        ClickTool("WallhungBoiler")
        Click(0, 0)
        Assert.AreEqual("GB1", bld.TakeSnapshot.ElementNames)
        Dim egb As GasBoiler = bld.Elements.Last
        Dim gb_cps = egb.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Single)
        Assert.AreEqual(1, gb_cps.Count)

        '' Loop pipe has anchor point
        ClickTool("LoopPipe")
        Dim plt As PipeTool = pnl.ActiveTool
        Assert.AreEqual(1, plt.AnchorPoints.Count)

        '' Double pipe has anchor points
        ClickTool("DoublePipe")
        Dim dpt As DoublePipeTool = pnl.ActiveTool
        Assert.AreEqual(1, dpt.AnchorPoints.Count)
    End Sub

    <TestMethod()> Public Sub ConnectWallhungBoiler()
        ' The element name assertions expect numbering to start from GB1, so shared state is reset
        ' first.
        VelmeMex.Tests.Abbreviations.Reset()

        '' Make a fitting gas-boiler-terminal
        ClickTool("WallhungBoiler")
        Click(0, 0)
        Dim egb As GasBoiler = bld.Elements.Last
        Dim gb_cps = egb.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Single)

        '' Start connection with a double pipe
        ClickTool("DoublePipe")
        ' The boiler has exactly one unpaired point, so the pipe starts there.
        Click(gb_cps.First, Keys.None)
        Click(5, 5)
        ClickContextMenuItem("Ολοκλήρωση", "Finish")
        ' Eight pipes (P1–P8) are expected, matching the indices 0–7 checked below.
        Assert.AreEqual("GB1, F1, P1, F2, P2, F3, P3, P4, E4, F5, P5, F6, P6, F7, P7, P8, E8", bld.TakeSnapshot.ElementNames)

        '' Test pipe polylines
        Dim cps As List(Of VelmeMex.Heating.Elements.ConnectionPipe) = bld.Elements.OfType(Of VelmeMex.Heating.Elements.ConnectionPipe).ToList
        Dim s = cps.Select(Function(p) p.Polyline.ToString).ToList
        AssertPipePolyline(cps(0), "0,07500;0,05275;0,97000 0,07500;0,05275;0,82000")
        AssertPipePolyline(cps(1), "0,07500;0,05275;0,82000 0,40000;0,05275;0,82000")
        AssertPipePolyline(cps(2), "0,40000;0,05275;0,82000 0,40000;0,05275;2,22000")
        ' The diagonal run starts at (0.4, 0.05275) and ends at (5.17362, 4.82637). X and Y both
        ' grow by 4.77362, so the segment runs at 45°.
        AssertPipePolyline(cps(3), "0,40000;0,05275;2,22000 5,17362;4,82637;2,22000")
        ' The return run sits 0.04 from the supply run. Its Z is 2.18 against 2.22, and its riser
        ' X is 0.44 against 0.40.
        AssertPipePolyline(cps(4), "5,17362;4,82637;2,18000 0,44000;0,05275;2,18000")
        AssertPipePolyline(cps(5), "0,44000;0,05275;2,18000 0,44000;0,05275;0,78000")
        AssertPipePolyline(cps(6), "0,44000;0,05275;0,78000 -0,02500;0,05275;0,78000")
        AssertPipePolyline(cps(7), "-0,02500;0,05275;0,78000 -0,02500;0,05275;0,97000")
    End Sub

    ''' <summary>
    ''' A heating boiler without a model, as a project file builds it, still gives its legend text:
    ''' the missing model shows as "!!!" and no output.
    ''' </summary>
    <TestMethod()> Public Sub HeatingBoilerWithoutModel_HasItsTextInfo()
        Dim boiler As New HeatingBoiler() With {.Name = "HB1", .Project = VelmeMex.Heating.Tests.Abbreviations.prjh}
        StringAssert.StartsWith(boiler.TextInfo, "HB1" & vbCrLf & "!!!")
    End Sub

    ''' <summary>
    ''' A double pipe started from a second wall-hung boiler, with the tool that connected a first
    ''' one, leaves from the second boiler.
    ''' </summary>
    <TestMethod()> Public Sub DoublePipeFromASecondBoiler_LeavesThatBoiler()
        TestInitialize()
        Dim first = AddWallhungBoiler(0, 0)
        Dim second = AddWallhungBoiler(6, 0)
        ClickTool("DoublePipe")
        Click(first.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Single).First, Keys.None)
        Click(2, 5)
        ClickContextMenuItem("Ολοκλήρωση", "Finish")
        Dim pipesOfFirst = bld.Elements.OfType(Of VelmeMex.Heating.Elements.ConnectionPipe).Count
        Click(second.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Single).First, Keys.None)
        Click(4, 5)
        ClickContextMenuItem("Ολοκλήρωση", "Finish")
        Dim start = CType(bld.Elements.OfType(Of VelmeMex.Heating.Elements.ConnectionPipe).Skip(pipesOfFirst).First.Polyline.FirstVertex, VelmeMex.Geometry.Point)
        Assert.AreEqual(6, start.X, 0.5)
    End Sub

    Private Sub AssertPipePolyline(pipe As VelmeMex.Heating.Elements.ConnectionPipe, polylineString As String)
        ''"0,07500;0,05275;0,97000 0,07500;0,05275;0,82000"
        Dim e = pipe.Polyline.ToString
        Dim ss = e.Split(" "c)
        Dim z = String.Join(" ", ss.Skip(1))
        Dim s = Polyline.FromString(polylineString)
        Dim st = s.ToString
        ' Points are compared in 3D with a tolerance of 0.001, so small rounding in the computed
        ' route does not fail the test.
        Assert.IsTrue(pipe.Polyline.Equals3D(Polyline.FromString(polylineString), 0.001))
    End Sub

#End Region

End Class
