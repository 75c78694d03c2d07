' Exercises heating-project manifolds through the UI test bed. Each test calls TestInitialize and
' places a manifold, either with a helper call or by clicking ribbon tools and the 2D editor. It
' then checks the manifold's ports, pipe links and paired connection points, its drawn figures, or
' where it sits in the hydronic tree. TestBed is initialized once for the class in Init, and later
' tests reach the main form and project through TestBed.Current.
Imports Infragistics.Win.UltraWinToolbars
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Geometry
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Tests
Imports VectorDraw.Professional.vdPrimaries
Imports vdObjects = VectorDraw.Professional.vdObjects


<TestClass()> Public Class Manifolds

    ''' <summary>
    ''' Runs once before any test in the class, so every test shares the same initialized TestBed.
    ''' </summary>
    <ClassInitialize()> Public Shared Sub Init(ByVal testContext As TestContext)
        TestBed.Initialize(testContext, True)
    End Sub


    <TestMethod()> Public Sub ManifoldConnectionPortNames()
        TestInitialize()
        Dim mnf As Manifold = AddManifold()

        ' Primary ports list supply before return (P1, PR1), while secondary ports list return
        ' before supply (SR1, S1).
        Dim portNames As String = String.Join(", ", mnf.GetConnectionPorts.Select(Function(pr) pr.Name))
        Assert.AreEqual("P1, PR1, P2, PR2, SR1, S1, SR2, S2, SR3, S3, SR4, S4, SR5, S5, SR6, S6", portNames)

        Dim pipeLinkNames As String = String.Join(", ", mnf.PipeLinks.Select(Function(pl) pl.Name))
        ' Pipe links carry the same names and order as the ports, prefixed with the manifold's
        ' element name.
        Assert.AreEqual("MNF1.P1, MNF1.PR1, MNF1.P2, MNF1.PR2, MNF1.SR1, MNF1.S1, MNF1.SR2, MNF1.S2, MNF1.SR3, MNF1.S3, MNF1.SR4, MNF1.S4, MNF1.SR5, MNF1.S5, MNF1.SR6, MNF1.S6", pipeLinkNames)

        Dim ptNames As String = String.Join(", ", mnf.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Paired).Select(Function(p) p.Name))
        ' Each paired point joins a supply port with its return port and is named "supply &
        ' return", so the sixteen ports above give eight points.
        Assert.AreEqual("P1 & PR1, P2 & PR2, S1 & SR1, S2 & SR2, S3 & SR3, S4 & SR4, S5 & SR5, S6 & SR6", ptNames)
    End Sub


    <TestMethod()> Public Sub ConnectionPointsZOffset()
        TestInitialize()
        Dim frmProjMain As frmProjectMain = TestBed.Current.mainForm
        Dim prjh As HeatingProject = DirectCast(TestBed.Current.project, HeatingProject)
        ' The floor is raised to 6, so the final check (Z below 1) passes only if the points' Z
        ' does not add the floor elevation.
        prjh.Building.ActiveFloor.Elevation = 6
        frmProjMain.ClickRibbonTab("TabModel")
        Dim pnl As Architectural.UI.pnlBuildingModel = TryCast(frmProjMain.FocusedPanel, Architectural.UI.pnlBuildingModel)
        frmProjMain.ClickRibbonButton("ManifoldTool")
        pnl.Editor2dClick(Point.GetRandom(100, 100, 0), System.Windows.Forms.MouseButtons.Left, System.Windows.Forms.Keys.None)
        ' Relies on the click having appended the new manifold as the building's last element.
        Dim mnf As Manifold = DirectCast(prjh.Building.Elements.Last, Manifold)
        Dim pts As IEnumerable(Of ConnectionPoint) = mnf.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Paired)

        ' All is true on an empty sequence, so this passes trivially if the manifold has no paired
        ' points.
        Assert.IsTrue(pts.All(Function(pt) pt.Z < 1))
    End Sub


    <TestMethod()> Public Sub ConnectionPortsShouldBeDrawnAboveTheOtherManifoldFigures()
        TestInitialize()
        Dim mnf As Manifold = AddManifold()
        Dim sketch As Sketch = Architectural.Tests.pnl.Get2dSketchOf(mnf)

        ' Figures are grouped by their Label: three figures are expected per primary port and one
        ' per secondary port. For example, 4 and 12 would give 24.
        Dim clrmFigures As List(Of vdFigure) = sketch.Figures.Where(Function(f) CStr(DirectCast(f, vdObjects.vdPrimary).Label) = "023").ToList
        Assert.AreEqual((mnf.PrimaryPortsCount * 3) _
                        + mnf.SecondaryPortsCount,
        clrmFigures.Count)

        Dim porFigures As List(Of vdFigure) = sketch.Figures.Where(Function(f) CStr(DirectCast(f, vdObjects.vdPrimary).Label) = "019").ToList
        ' Every figure in the sketch must carry one of the two labels, with nothing else drawn.
        Assert.AreEqual(sketch.Figures.Count, clrmFigures.Count + porFigures.Count)
    End Sub


    <TestMethod()> Public Sub AddManifold_ChangeItsModel()
        TestInitialize()
        ClickBuildingModelRibbonTab()
        ClickManifoldTool()
        Click(4, 5)
        Dim mnf As Manifold = LastElement
        ClickArrowTool()
        Click(mnf.BoundingBox.Center)
        Assert.AreEqual(mnf, SelectedElement)
        Dim index As Integer = mnf.ModelTable.Models.IndexOf(mnf.Model)
        ' Takes the model that follows the current one in the table, so the current model must not
        ' be the last entry.
        Dim newModel As ManifoldModel = mnf.ModelTable.Models(index + 1)
        ' Has no assertion, so the test passes as long as the simulated property-grid change
        ' completes without throwing.
        pnl.Editor2dSimulatePropertyGridValueChange("Model", mnf.Model, newModel)
    End Sub


    <TestMethod()> Public Sub ManifoldConnectionPoints()
        TestInitialize()
        Dim mnf As Manifold = AddManifold()
        Dim pts As List(Of ConnectionPoint) = mnf.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Paired).ToList
        Assert.IsTrue(pts.All(Function(p) p.IsDoublePipePoint))
        Assert.IsTrue(pts.All(Function(p) p.IsSupplyReturnDoublePipePoint))
        ' One paired point is expected for each primary pair and each secondary pair.
        Assert.AreEqual(pts.Count, mnf.PrimaryPortPairsCount + mnf.SecondaryPortPairsCount)
    End Sub


    <TestMethod()> Public Sub ManifoldCheckConnectionPorts()
        TestInitialize()
        frm.ClickBuildingModelRibbonTab()
        frm.ClickRibbonButton("AddFloor")
        frm.ClickRibbonButton("AddFloor")
        ' Two floors are added and the newest is made active, so the manifold is placed on an
        ' upper floor.
        bld.ActiveFloor = bld.Floors.Last
        Dim mnf As Manifold = AddManifold(New Point(3.67, 4.523))
        Dim ports = mnf.GetConnectionPorts
    End Sub


    <TestMethod()> Public Sub CheckPairedConnectionPoints()
        TestInitialize()
        Dim hp As Heating.Elements.HeatPump = AddHeatPumpMono(New Point(0.008, 0.06))
        Dim mnf As Manifold = AddManifold(New Point(3, 3))
        ClickDoublePipeTool()
        ' Draws one double pipe from near the heat pump, up to y = 3, then across to the manifold
        ' at (3, 3).
        Click(0.418, 0.278)
        Click(0.418, 3)
        Click(3, 3)
        ' The pipe run yields 12 connection pipes and 10 fittings, and the single root shows the
        ' heat pump and manifold form one tree.
        AssertTypedElementsCount(Of Heating.Elements.ConnectionPipe)(12)
        AssertTypedElementsCount(Of PipeFitting)(10)
        prjh.HydronicTree.Construct(False)
        Assert.AreEqual(1, prjh.HydronicTree.RootNodes.Count)
    End Sub


    ''' <summary>
    ''' A manifold feeding a radiator, then piped from a heat pump, hangs under the heat pump in the
    ''' heating tree (the tree follows the heating routes' water), with its radiator under it.
    ''' </summary>
    <TestMethod()> Public Sub HeatPumpPipedToManifold_ManifoldUnderHeatPump()
        TestInitialize()
        Dim mnf As Manifold = AddManifold(New Point(3, 3))
        Dim radiator = AddRadiator(6, 6)
        ClickDoublePipeTool()
        ' The manifold is piped to the radiator before the heat pump exists, so the tree must be
        ' correct whatever order the pipes were drawn in.
        Click(mnf.GetFirstUnconnectedSecondaryPortsPairedPoint, Keys.None)
        Click(radiator.GetUnconnectedDoublePipeConnectionPoint, Keys.None)
        Dim hp As Heating.Elements.HeatPump = AddHeatPumpMono(New Point(0, 0))
        ClickDoublePipeTool()
        Click(hp.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).First, Keys.None)
        Click(mnf.GetFirstUnconnectedPrimaryPortsPairedPoint, Keys.None)

        prjh.HydronicTree.Construct(False)
        Dim root = prjh.HydronicTree.RootNodes.Single
        Assert.AreSame(hp, root.Payload.Element)
        Assert.AreSame(mnf, root.SubNodes.Single.Payload.Element)
        Assert.AreSame(radiator, root.SubNodes.Single.SubNodes.Single.Payload.Element)
    End Sub


    <TestMethod()> Public Sub AddManifold_StartDoublePipeFromOutlet_LeaveUnconnected_CheckConnectedPoints()
        TestInitialize()
        Dim mnf As Manifold = AddManifold(8, 8)
        ClickDoublePipeTool()
        Dim outlets As List(Of ConnectionPoint) = mnf.GetConnectionPoints(Nothing, ConnectionPoint.Pairing.Paired).
            Where(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.Outlet).ToList
        ' Fixes the model, which sets the number of outlets the loop walks through.
        Assert.AreEqual("1"" x M18 /6", mnf.ModelName)
        Dim y As Double = 1
        Dim connectedPoints As New List(Of ConnectionPoint)
        For Each outlet As ConnectionPoint In outlets
            Click(outlet)
            ' Each outlet gets a pipe going up y and then right 1. Raising y by one per outlet
            ' keeps the runs apart.
            Click(outlet.PolarUp(y))
            Click(outlet.PolarUp(y).PolarRight(1))
            ' The finish command is found by either of two captions.
            ClickContextMenuItem({"Ολοκλήρωση", "Finish"})
            y += 1
            ' The paired point is matched to the outlet by 2D position within 0.001.
            Dim conPt As ConnectionPoint = mnf.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Paired). _
                Where(Function(p) p.Equals2D(outlet, 0.001)).Single
            Assert.IsTrue(conPt.IsConnected.Value)
            connectedPoints.Add(conPt)
            ' Only the points piped so far may be connected; every other paired point must still
            ' be free.
            Assert.IsFalse(mnf.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Paired). _
                Where(Function(c) Not (connectedPoints.Any(Function(cp) c.Equals2D(cp, 0.001)))).ToList.Any(Function(p) p.IsConnected.Value))
        Next
        'In manifolds, although we bought an automatic model 1' x 6 M18, we end up with a 1' x 0:
        Assert.IsFalse(mnf.GetConnectionPoints(Nothing, ConnectionPoint.Pairing.Paired).
                Where(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.Outlet).ToList.Any)
        ' After piping, secondary links gain a pipe-point suffix that grows by six per pair
        ' (S1.P1/SR1.P6, S2.P7/SR2.P12). Primary links stay unsuffixed.
        Assert.AreEqual("MNF1.P1, MNF1.PR1, MNF1.P2, MNF1.PR2, MNF1.SR1.P6, MNF1.S1.P1, MNF1.SR2.P12, MNF1.S2.P7, MNF1.SR3.P18, MNF1.S3.P13, MNF1.SR4.P24, MNF1.S4.P19, MNF1.SR5.P30, MNF1.S5.P25, MNF1.SR6.P36, MNF1.S6.P31",
            String.Join(", ", mnf.PipeLinks.Select(Function(pl) pl.Name)))
    End Sub


    <TestMethod()> Public Sub CopyPasteManifold()
        TestInitialize()
        ClickManifoldTool()
        Click(4, 5)
        Dim mnf As Manifold = LastElement
        ClickArrowTool()
        Click(mnf.BoundingBox.Center)
        PressCopyShortcut()
        ' The count is checked before pasting so the later count of 2 proves the paste added
        ' exactly one manifold.
        Assert.AreEqual(1, bld.Elements.OfType(Of Manifold).Count())
        PressPasteShortcut()
        Assert.AreEqual(2, bld.Elements.OfType(Of Manifold).Count())
        Dim mnfCopy As Manifold = LastElement
        ' The pasted copy must belong to a project and be a separate object from the original.
        Assert.IsNotNull(mnfCopy.Project)
        Assert.AreNotEqual(mnf, mnfCopy)
        Dim prms = mnfCopy.GetPrimaryConnectionPorts
    End Sub


End Class
