' Drives the building model editor through its ribbon, clicks and context menus to check how
' heating pipes, air ducts and their fittings are drawn, named, joined into routes, edited and
' removed. Each test works on the main form, project and building that TestBed.Current holds, all
' set up once in Init. Tests reset or reinitialise the model, place manifolds, radiators, heat
' pumps, fan coil units or diffusers, and then draw pipes by clicking points or connection points.
' Results are read back from the building's element list, the project's pipe routes and the
' panel's sketches, often as one ordered, comma-joined string of element names. AssertManifold
' gathers the port, pipe and route counts checked on a manifold.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Tests
Imports Infragistics.Win.UltraWinToolbars
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects

''' <summary>
''' All tests share one form, project and building. Besides the reset that TestInitialize runs
''' before each test, many tests reset, reinitialise or clear the elements again before building
''' their own case.
''' </summary>
<TestClass()> Public Class Piping

    ''' <summary>
    ''' Runs once before any test in the class. The form and project it sets up are reached
    ''' afterwards through TestBed.Current.
    ''' </summary>
    <ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
        TestBed.Initialize(testContext, True)
    End Sub

    ''' <summary>
    ''' MSTest calls this before every test method, so the explicit TestInitialize calls inside
    ''' tests run the same reset a second time.
    ''' </summary>
    <TestInitialize> Public Sub TestInitialize()
        Abbreviations.TestInitialize()
    End Sub

    <TestMethod>
    Public Sub AddRadiator_ConnectToManifold_SelectingOnePipeShouldSelectAll_DeletingItShouldDeleteAll()

        ' This is the Reset of the VelmeMex.Tests helpers, not the unqualified Abbreviations used
        ' in TestInitialize. SinglePipeSystem3Radiators asserts an element count of 0 right after
        ' this same call.
        Tests.Abbreviations.Reset()
        Dim frm = TestBed.Current.mainForm
        ' CType throws at once if the test bed's project is not a HeatingProject. The pipe routes
        ' asserted below are read from this project.
        Dim prjh = CType(TestBed.Current.project, HeatingProject)

        frm.ClickRibbonTab("TabModel")
        ' TryCast gives Nothing if the focused panel is not a pnlBuildingModel, and the first
        ' Editor2dClick would then throw.
        Dim pnl = TryCast(frm.FocusedPanel, pnlBuildingModel)

        'Add a manifold
        frm.ClickRibbonButton("ManifoldTool")
        pnl.Editor2dClick(3.179, 7.163)
        ' Relies on the tool appending the new element at the end of the building's element list.
        ' CType throws if that last element is not a Manifold.
        Dim manifold = CType(Architectural.Tests.Abbreviations.bld.Elements.Last, Manifold)
        frm.ClickRibbonButton("ArrowTool")
        ' With the arrow tool, a click on the bounding box centre must make the manifold the first
        ' item of the active floor's selection.
        pnl.Editor2dClick(manifold.BoundingBox.Center)
        Assert.AreEqual(Architectural.Tests.Abbreviations.bld.ActiveFloor.Selection.Item(0), manifold)

        'Add a radiator
        frm.ClickRibbonButton("RadiatorTool")
        pnl.Editor2dClick(1.723, 5.297)
        Dim radiator = CType(Architectural.Tests.Abbreviations.bld.Elements.Last, Radiator)
        frm.ClickRibbonButton("ArrowTool")
        pnl.Editor2dClick(radiator.BoundingBox.Center)
        Assert.AreEqual(Architectural.Tests.Abbreviations.bld.ActiveFloor.Selection.Item(0), radiator)

        'Connect the two
        frm.ClickRibbonButton("DoublePipeTool")
        ' The first click lies beside the manifold, at about (3.18, 7.16), and the last beside the
        ' radiator, at about (1.72, 5.30). The three clicks in between set the bends of the run.
        pnl.Editor2dClick(3.327, 7.189)
        pnl.Editor2dClick(3.38, 8.06)
        pnl.Editor2dClick(0.869, 7.895)
        pnl.Editor2dClick(0.913, 5.35)
        pnl.Editor2dClick(1.645, 5.341)

        ' Picks the pipe with the longest polyline, so the click below lands on a long run and not
        ' on a short piece.
        Dim pipe = Architectural.Tests.Abbreviations.bld.GetPipes.OrderByDescending(Function(pipe2) pipe2.Polyline.Length).First
        Architectural.Tests.Abbreviations.ClickArrowTool()
        ' A click away from the drawn elements comes first, so the click that follows makes a
        ' fresh selection.
        Architectural.Tests.Abbreviations.Click(100, 100)
        Architectural.Tests.Abbreviations.Click(pipe.Polyline.FirstSegment.MidPoint)

        Assert.AreEqual(pipe, Architectural.Tests.Abbreviations.SelectedElement)
        ' Only one pipe was clicked, yet its route gives 12 pipes for PipeRunningFluid.Undefined.
        ' The delete below has to remove all of them.
        Assert.AreEqual(12, pipe.PipeRoute.GetPipes(PipeRunningFluid.Undefined).Count)

        Dim figs2 = pnl.Get2dSketchesOf(pipe)
        ' The pen colour is red 255, green 0, blue 255. Figures are matched by SystemColor, so
        ' only figures drawn in exactly that colour are counted.
        Dim drawFigures As New vdColor(System.Drawing.Color.FromArgb(&HFF, 0, &HFF))
        Dim figurs = figs2(0).Figures.Where(Function(fig) fig.PenColor.SystemColor = drawFigures.SystemColor).ToList
        Assert.AreEqual(57, figurs.Count)

        ' Drawing the run makes exactly one pipe route, and both its FromElement and its ToElement
        ' must be set.
        Assert.AreEqual(1, prjh.PipeRoutes.Count)
        Assert.IsNotNull(prjh.PipeRoutes(0).FromElement)
        Assert.IsNotNull(prjh.PipeRoutes(0).ToElement)

        'Delete the pipe
        VelmeMex.Tests.Abbreviations.PressDeleteKey()
        ' Deleting the selected pipe must remove the whole route and every ConnectionPipe, not
        ' only the pipe that was clicked.
        Assert.AreEqual(0, prjh.PipeRoutes.Count)
        Assert.AreEqual(0, Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe).Count)

    End Sub

    <TestMethod>
    Public Sub RadiatorToManifold()
        TestInitialize()

        Dim frm = TestBed.Current.mainForm
        Dim prjh = CType(TestBed.Current.project, HeatingProject)

        frm.ClickRibbonTab("TabModel")
        Dim pnl = TryCast(frm.FocusedPanel, pnlBuildingModel)

        ' The view is sized before the clicks that follow and resized to 4.82 before the pipe
        ' clicks. Each click's coordinates belong to the view size set just before it.
        pnl.Editor2dSetViewSize(8.33)
        frm.ClickRibbonButton("ManifoldTool")
        pnl.Editor2dClick(1.802, 8.409)
        frm.ClickRibbonButton("RadiatorTool")
        pnl.Editor2dClick(4.199, 6.247)
        frm.ClickRibbonButton("DoublePipeTool")
        pnl.Editor2dSetViewSize(4.82)
        pnl.Editor2dClick(2.061, 8.388)
        pnl.Editor2dClick(2.086, 7.576)
        pnl.Editor2dClick(3.149, 7.534)
        pnl.Editor2dClick(3.141, 6.273)
        pnl.Editor2dClick(4.167, 6.239)

        ' Names are compared as one comma-joined string. The test therefore checks both which
        ' elements exist and the order in which the snapshot lists them.
        Dim expectedElements = "MNF1, RAD1, F1, P1, F2, P2, F3, P3, F4, P4, F5, P5, P6, F6, P7, F7, P8, F8, P9, F9, P10, F10, P11, P12"
        Assert.AreEqual(expectedElements, Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)
        Dim manifold = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Manifold).Single
        ' One secondary port pair is in use, with one pipe in and one pipe out and a single
        ' outgoing route. The primary ports stay unconnected and no route comes in.
        AssertManifold(manifold,
                       primaryPortConnectedPoints:=0,
                       secondaryPortConnectedPoints:=1,
                       incomingPipes:=1,
                       outgoingPipes:=1,
                       incomingPipeRoutes:=0,
                       outgoingPipeRoutes:=1)
    End Sub

    ''' <summary>
    ''' MSTest skips this test while the Ignore attribute is on it.
    ''' </summary>
    <TestMethod, Ignore("Temporarily I hope")> Public Sub ChamferAngle()
        TestInitialize()

        Abbreviations.ClickManifoldTool()
        Architectural.Tests.Abbreviations.pnl.Editor2dSetViewSize(8.33)
        Architectural.Tests.Abbreviations.Click(1.976, 8.087)
        Abbreviations.ClickRadiatorTool()
        Architectural.Tests.Abbreviations.Click(4.338, 6.151)
        Architectural.Tests.Abbreviations.pnl.Editor2dSetViewSize(5.79)
        Abbreviations.ClickDoublePipeTool()
        Architectural.Tests.Abbreviations.Click(2.264, 8.042)
        Architectural.Tests.Abbreviations.Click(2.279, 7.477)
        Architectural.Tests.Abbreviations.Click(3.218, 7.487)
        Architectural.Tests.Abbreviations.Click(3.192, 6.135)
        Architectural.Tests.Abbreviations.Click(4.272, 6.135)

        Assert.AreEqual("MNF1, RAD01, F1, P1, F2, P2, F3, P3, F4, P4, F5, P5, P6, F6, P7, F7, P8, F8, P9, F9, P10, F10, P11, P12",
                        Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)

        ' The corner is selected with the arrow tool first. ChamferAngle then acts on that
        ' selection and takes the next click.
        Architectural.Tests.Abbreviations.ClickArrowTool()
        Architectural.Tests.Abbreviations.pnl.Editor2dSetViewSize(1.62)

        'Select the corner
        Architectural.Tests.Abbreviations.Click(3.245, 7.5)

        Tests.Abbreviations.ClickRibbonButton("ChamferAngle")
        Architectural.Tests.Abbreviations.Click(3.077, 7.349)
        Tests.Abbreviations.ClickRibbonButton("ArrowTool")
        ' Each chamfer appends one F name and one P name and leaves the earlier names in place:
        ' F11 and P13 here, then F12 and P14 after the second chamfer.
        Assert.AreEqual("MNF1, RAD01, F1, P1, F2, P2, F3, P3, F4, P4, F5, P5, P6, F6, P7, F7, P8, F8, P9, F9, P10, F10, P11, P12, F11, P13",
                        Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)

        Architectural.Tests.Abbreviations.Click(3.193, 7.446)
        Tests.Abbreviations.ClickRibbonButton("ChamferAngle")
        Architectural.Tests.Abbreviations.Click(2.996, 7.266)
        Tests.Abbreviations.ClickRibbonButton("ArrowTool")
        Assert.AreEqual("MNF1, RAD01, F1, P1, F2, P2, F3, P3, F4, P4, F5, P5, P6, F6, P7, F7, P8, F8, P9, F9, P10, F10, P11, P12, F11, P13, F12, P14",
                        Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)
    End Sub

    <TestMethod, Ignore("Temporarily I hope")> Public Sub SplitPipe()
        Tests.Abbreviations.Reset()
        Dim frm = TestBed.Current.mainForm
        Dim prjh = CType(TestBed.Current.project, HeatingProject)

        frm.ClickRibbonTab("TabModel")
        Dim pnl = TryCast(frm.FocusedPanel, pnlBuildingModel)

        pnl.Editor2dSetViewSize(2.79)
        frm.ClickRibbonButton("ManifoldTool")
        pnl.Editor2dClick(2.834, 8.725)
        frm.ClickRibbonButton("RadiatorTool")
        pnl.Editor2dClick(4.185, 7.242)
        frm.ClickRibbonButton("DoublePipeTool")
        pnl.Editor2dClick(3.067, 8.728)
        pnl.Editor2dClick(3.248, 8.036)
        pnl.Editor2dClick(4.15, 7.242)

        Assert.AreEqual("MNF1, RAD01, F1, P1, F2, P2, F3, P3, P4, F4, P5, F5, P6, F6, P7, P8",
                        Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)

        ' The pipe is selected first, so that SplitPipeBtn acts on it.
        frm.ClickRibbonButton("ArrowTool")
        pnl.Editor2dClick(3.397, 8.001)
        frm.ClickRibbonButton("SplitPipeBtn")
        pnl.Editor2dSetViewSize(1.35)
        pnl.Editor2dClick(3.528, 7.865)
        pnl.Editor2dSetViewSize(1.12)

        ' The split appends F7 and P9. The further click below appends F8 and P10, and every
        ' earlier name stays.
        Assert.AreEqual("MNF1, RAD01, F1, P1, F2, P2, F3, P3, P4, F4, P5, F5, P6, F6, P7, P8, F7, P9",
                        Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)
        pnl.Editor2dClick(3.423, 7.933)
        Assert.AreEqual("MNF1, RAD01, F1, P1, F2, P2, F3, P3, P4, F4, P5, F5, P6, F6, P7, P8, F7, P9, F8, P10",
                        Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)

    End Sub

    <TestMethod> Public Sub ByPassPipe()
        TestInitialize()

        ' AddManifold and AddRadiator place the elements at the given plan coordinates and return
        ' them. Earlier tests get their elements back from the element list instead.
        Dim manifold = Abbreviations.AddManifold(0, 0)
        Dim radiator = Abbreviations.AddRadiator(0.24, 4)

        Abbreviations.ClickDoublePipeTool()

        ' The first click is the manifold's first free paired secondary point, the second is the
        ' radiator's free double-pipe point. These two clicks alone produce the twelve names
        ' asserted next.
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsPairedPoint)
        Architectural.Tests.Abbreviations.Click(radiator.GetUnconnectedDoublePipeConnectionPoint)
        Architectural.Tests.Abbreviations.AssertElementNames("MNF1, RAD1, F1, P1, F2, P2, P3, F3, P4, F4, P5, P6")

        Architectural.Tests.Abbreviations.ClickArrowTool()
        Architectural.Tests.Abbreviations.ZoomCloser()

        ' The longest warm pipe is chosen and its first line segment is kept. The segment's
        ' midpoint anchors the three bypass clicks below.
        Dim warmPipes = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().Where(Function(p) p.PipeFluid = PipeRunningFluid.Warm)
        Dim warmPipe = warmPipes.OrderByDescending(Function(p) p.Length).First
        Dim warmSegment = warmPipe.Polyline.LineSegments.First

        ' SetSelected selects the pipe directly, so the bypass button finds it selected without
        ' any click on the drawing.
        Architectural.Tests.Abbreviations.pnl.SetSelected(warmPipe)

        ' The bypass takes three clicks, each 1 away from the segment midpoint: up, down, then
        ' left. The cold-pipe bypass below ends to the right instead.
        Tests.Abbreviations.ClickRibbonButton("ByPassPipeBtn")
        Architectural.Tests.Abbreviations.ZoomTypical()
        Architectural.Tests.Abbreviations.Click(warmSegment.MidPoint.PolarUp(1))
        Architectural.Tests.Abbreviations.Click(warmSegment.MidPoint.PolarDown(1))
        Architectural.Tests.Abbreviations.Click(warmSegment.MidPoint.PolarLeft(1))
        ' Against the list before the bypass, P2 drops out and F5 to F8 (4 fittings) and P7 to P11
        ' (5 pipes) are added. Numbering carries on from the highest name and does not reuse P2.
        Architectural.Tests.Abbreviations.AssertElementNames("MNF1, RAD1, F1, P1, F2, P3, F3, P4, F4, P5, P6, F5, P7, F6, P8, F7, P9, F8, P10, P11")

        Architectural.Tests.Abbreviations.ClickArrowTool()
        ' The arrow tool's click at (10, 10) comes before the cold pipe is looked up and selected.
        Architectural.Tests.Abbreviations.Click(10, 10)

        ' Cold pipes are looked up after the first bypass, so their lengths are those of the model
        ' as it now stands.
        Dim cooledPipes = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().Where(Function(p) p.PipeFluid = PipeRunningFluid.Cold)
        Dim cooledPipe = cooledPipes.OrderByDescending(Function(p) p.Length).First
        Dim cooledSegment = cooledPipe.Polyline.LineSegments.First

        Architectural.Tests.Abbreviations.ZoomCloser()
        ' This time the pipe is selected by clicking its segment midpoint at the closer zoom. The
        ' assert proves the click hit that pipe.
        Architectural.Tests.Abbreviations.Click(cooledSegment.MidPoint)
        Assert.AreEqual(cooledPipe, Architectural.Tests.Abbreviations.SelectedElement)

        Architectural.Tests.Abbreviations.ZoomTypical()
        Tests.Abbreviations.ClickRibbonButton("ByPassPipeBtn")
        Architectural.Tests.Abbreviations.Click(cooledSegment.MidPoint.PolarUp(1))
        Architectural.Tests.Abbreviations.Click(cooledSegment.MidPoint.PolarDown(1))
        Architectural.Tests.Abbreviations.Click(cooledSegment.MidPoint.PolarRight(1))
        ' P5 now drops out, and F9 to F12 and P12 to P16 are added. Worked count: 4 new F names
        ' and 5 new P names, the same pattern as the warm-pipe bypass.
        Architectural.Tests.Abbreviations.AssertElementNames("MNF1, RAD1, F1, P1, F2, P3, F3, P4, F4, P6, F5, P7, F6, P8, F7, P9, F8, P10, P11, F9, P12, F10, P13, F11, P14, F12, P15, P16")
    End Sub

    <TestMethod> Public Sub ElevatePipe()
        Tests.Abbreviations.Reset()

        Dim manifold = Abbreviations.AddManifold(0, 0)
        Dim radiator = Abbreviations.AddRadiator(2, 2)

        Abbreviations.ClickDoublePipeTool()

        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsPairedPoint)
        Architectural.Tests.Abbreviations.Click(radiator.GetUnconnectedDoublePipeConnectionPoint)
        Architectural.Tests.Abbreviations.AssertElementNames("MNF1, RAD1, F1, P1, F2, P2, P3, F3, P4, F4, P5, P6")

        Dim warmPipes = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().Where(Function(p) p.PipeFluid = PipeRunningFluid.Warm)
        Dim warmPipe = warmPipes.OrderByDescending(Function(p) p.Length).First

        Architectural.Tests.Abbreviations.ClickArrowTool()
        Architectural.Tests.Abbreviations.pnl.SetSelected(warmPipe)
        Assert.AreEqual(warmPipe, Architectural.Tests.Abbreviations.SelectedElement)

        ' The warm pipe's first vertex is at Z = 0 before the command runs.
        VelmeMex.Tests.Util.AssertDoublesAreEqual(0, CType(warmPipe.Polyline.Vertexes.First, Point).Z)
        ' Every pipe's name and polyline are captured as text, so any change the command makes to
        ' a pipe shows up when the two strings are compared.
        Dim before = String.Join(", ", Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().Select(Function(p) $"{p.Name}: {p.Polyline.DebugStringN3}"))

        ' The mocked getter returns -0.5 to whatever reads it while ElevatePipeBtn runs, so the
        ' command gets this value in place of input.
        TSystem.UnitTestsUtil.mockedValueGetter = Function() -0.5
        Tests.Abbreviations.ClickRibbonButton("ElevatePipeBtn")

        Dim after = String.Join(", ", Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().Select(Function(p) $"{p.Name}: {p.Polyline.DebugStringN3}"))
        ' Only inequality is checked. A change in the text of any one pipe is enough to pass.
        Assert.AreNotEqual(before, after)
    End Sub

    <TestMethod> Public Sub ElevatePipe_TwoPipesInOneCommand_NameEachNewElementOnce()
        TestInitialize()
        Dim manifold = Abbreviations.AddManifold(0, 0)
        Dim radiator = Abbreviations.AddRadiator(2, 2)
        Abbreviations.ClickDoublePipeTool()
        ' The middle click makes a bend, so a level pipe meets another level pipe there and
        ' raising it adds a fitting and a riser.
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsPairedPoint)
        Architectural.Tests.Abbreviations.Click(0.4, 1.5)
        Architectural.Tests.Abbreviations.Click(radiator.GetUnconnectedDoublePipeConnectionPoint)
        ' Pipes with a vertical segment are left out and the rest are ordered longest first. First
        ' throws below if there is no level warm pipe or no level non-warm pipe.
        Dim levelPipes = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().Where(Function(p) Not p.HasVerticalSegment).OrderByDescending(Function(p) p.Length)
        Dim warmPipe = levelPipes.First(Function(p) p.PipeFluid = PipeRunningFluid.Warm)
        Dim returnPipe = levelPipes.First(Function(p) p.PipeFluid <> PipeRunningFluid.Warm)

        ' The elevate command raises a pipe and then its twin by these two calls, before either
        ' change is applied.
        Dim handler As New VelmeMex.Piping.Tools.PipeToolHandlers.ElevatePipeHandler(Abbreviations.ClickSinglePipeTool())
        Dim changes = handler.ElevatePipe(warmPipe, -0.5).Concat(handler.ElevatePipe(returnPipe, -0.5))

        ' Only AddObject changes are kept, and each DataObject is cast to Element to read its
        ' name. The cast throws if an added object is not an Element.
        Dim newNames = changes.Where(Function(c) c.ChangeType = Undo.UndoableChange.ChangeTypes.AddObject).Select(Function(c) CType(c.DataObject, Architectural.Elements.Element).Name).ToList
        ' Two pipes, each adding a fitting and a riser, give 4 names. AllItemsAreUnique fails if
        ' the same name was handed to new elements of both pipes.
        Assert.AreEqual(4, newNames.Count)
        CollectionAssert.AllItemsAreUnique(newNames)
    End Sub

    <TestMethod> Public Sub SplitPipe_LevelFlexiblePipe_KeepsTheNewVertexAtItsElevation()
        TestInitialize()
        Dim manifold = Abbreviations.AddManifold(0, 0)
        Dim radiator = Abbreviations.AddRadiator(2, 2)
        Abbreviations.ClickDoublePipeTool()
        ' Selects the first non-rigid piping system from the project's settings in the
        ' DoublePipingSystem combo. First throws if every system is rigid.
        VelmeMex.Tests.Abbreviations.ClickSelectRibbonComboItem("DoublePipingSystem", Abbreviations.prjh.PipeSettings.PipingSystems.First(Function(p) p.IsRigid = False))
        ' The run between the risers lies 0.3 above the floor.
        CType(Architectural.Tests.Abbreviations.pnl.ActiveTool, VelmeMex.Piping.Tools.DoublePipeTool).CurrentElevation = 0.3
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsPairedPoint)
        Architectural.Tests.Abbreviations.Click(radiator.GetUnconnectedDoublePipeConnectionPoint)
        Dim pipes = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().ToList
        ' The longest pipe is the one split below. Its material must be Flexible, which shows the
        ' system choice reached the drawn pipes.
        Dim pipe = pipes.OrderByDescending(Function(p) p.Polyline.Length).First
        Assert.AreEqual(Elements.ConnectionPipe.PipeMaterials.Flexible, pipe.Material)
        ' The vertex objects are kept before the split, so the new vertex can be picked out by
        ' reference afterwards.
        Dim before = pipes.SelectMany(Function(p) p.Polyline.Vertexes).ToList

        Architectural.Tests.Abbreviations.ClickArrowTool()
        Architectural.Tests.Abbreviations.pnl.SetSelected(pipe)
        Tests.Abbreviations.ClickRibbonButton("SplitPipeBtn")
        ' The click may snap to the return pipe beside it instead; both lie at 0.3.
        Architectural.Tests.Abbreviations.Click(pipe.Polyline.FirstSegment.MidPoint)

        ' Reads the vertices of the same pipe objects again and keeps the one that was not present
        ' before, compared by reference. Single throws if the split added no vertex, or more than
        ' one, to these pipes.
        Dim added = pipes.SelectMany(Function(p) p.Polyline.Vertexes).Single(Function(v) Not before.Any(Function(b) b Is v))
        ' With CurrentElevation set to 0.3, the split point takes the same height and is not
        ' dropped to the floor.
        VelmeMex.Tests.Util.AssertDoublesAreEqual(0.3, CType(added, Point).Z)
    End Sub

    <TestMethod> Public Sub ConnectionPointsOfElementsAndPipes()
        TestInitialize()

        Dim frm = TestBed.Current.mainForm
        Dim prjh = CType(TestBed.Current.project, HeatingProject)

        frm.ClickRibbonTab("TabModel")
        Dim pnl = TryCast(frm.FocusedPanel, pnlBuildingModel)

        frm.ClickRibbonButton("ManifoldTool")
        pnl.Editor2dClick(3.179, 7.163)
        frm.ClickRibbonButton("RadiatorTool")
        pnl.Editor2dClick(1.723, 5.297)
        frm.ClickRibbonButton("DoublePipeTool")
        pnl.Editor2dClick(3.327, 7.189)
        pnl.Editor2dClick(3.38, 8.06)
        pnl.Editor2dClick(0.869, 7.895)
        pnl.Editor2dClick(0.913, 5.35)
        pnl.Editor2dClick(1.645, 5.341)

        Dim pipeConnectableElements = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of IPipeConnectableElement)().ToList
        Dim pipes = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().ToList

        ' Collects the connected, paired points of every IPipeConnectableElement, then keeps only
        ' those whose fluid is Undefined.
        Dim allConnectionPoints As List(Of ConnectionPoint) = pipeConnectableElements.SelectMany(Function(pce) pce.GetConnectionPoints(ConnectionPoint.Status.Connected, ConnectionPoint.Pairing.Paired)).ToList
        Dim connectionPointsOfSupply As List(Of ConnectionPoint) = allConnectionPoints.Where(Function(cp) cp.PipeFluid = PipeRunningFluid.Undefined).ToList
    End Sub

    <TestMethod> Public Sub ConnectionPointsForSinglePipe_AreInitializedCorrectly()
        TestInitialize()

        Dim frm = TestBed.Current.mainForm
        Dim prjh = CType(TestBed.Current.project, HeatingProject)

        frm.ClickRibbonTab("TabModel")
        Dim pnl = TryCast(frm.FocusedPanel, pnlBuildingModel)

        'Add a manifold
        frm.ClickRibbonButton("ManifoldTool")
        ' Point.GetRandom gives placements that change from run to run, so the steps below do not
        ' depend on fixed coordinates.
        pnl.Editor2dClick(Point.GetRandom(100, 100, 0))
        Dim manifold = CType(Architectural.Tests.Abbreviations.bld.Elements.Last, Manifold)

        'Add a radiator
        frm.ClickRibbonButton("RadiatorTool")
        pnl.Editor2dClick(Point.GetRandom(100, 100, 0))
        Dim radiator = CType(Architectural.Tests.Abbreviations.bld.Elements.Last, Radiator)
        Dim connectionPoints = radiator.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired)

        frm.ClickRibbonButton("LoopPipeTool")

    End Sub

    <TestMethod()> Public Sub ManifoldPoints()
        TestInitialize()

        Abbreviations.frm.ClickBuildingModelRibbonTab()

        Dim manifold = Abbreviations.AddManifold(Nothing)
        Abbreviations.frm.ClickRibbonTool("LoopPipe")
        ' The cast throws if the LoopPipe tool's active tool is not a
        ' VelmeMex.Heating.Tools.PipeTool.
        Dim pipeTool = CType(Abbreviations.pnl.ActiveTool, VelmeMex.Heating.Tools.PipeTool)
        Dim modelConns = pipeTool.AnchorPoints.Cast(Of ConnectionPoint)
        ' With no pipe drawn, every anchor that the loop tool offers on the lone manifold must be
        ' an outlet carrying warm fluid. All is also true when there are no anchors at all.
        Assert.IsTrue(modelConns.All(Function(p) p.FlowDirection = VelmeMex.Piping.Products.ModelConnection.Directions.Outlet AndAlso p.PipeFluid = PipeRunningFluid.Warm))
    End Sub

    <TestMethod> Public Sub InvestigateSecondaryPorts_ElementPortIsNothing()
        Dim frm = TestBed.Current.mainForm
        Dim prjh = CType(TestBed.Current.project, HeatingProject)
        ' The elements are cleared directly rather than reset, then one manifold is placed and
        ' read back as the last element.
        Architectural.Tests.Abbreviations.bld.Elements.Clear()

        frm.ClickRibbonTab("TabModel")
        Dim pnl = TryCast(frm.FocusedPanel, pnlBuildingModel)

        frm.ClickRibbonButton("ManifoldTool")
        pnl.Editor2dClick(3.131, 7.372)
        Dim manifold = CType(Architectural.Tests.Abbreviations.bld.Elements.Last, Manifold)
    End Sub

    <TestMethod> Public Sub DoublePipeToolContextMenu()
        Dim frm = TestBed.Current.mainForm
        Dim prjh = CType(TestBed.Current.project, HeatingProject)
        Architectural.Tests.Abbreviations.bld.Elements.Clear()

        frm.ClickRibbonTab("TabModel")
        Dim pnl = CType(frm.FocusedPanel, pnlBuildingModel)

        frm.ClickRibbonButton("DoublePipeTool")
        Dim cmnuitems = pnl.ContextMenuItems
        ' With no point clicked yet, the double pipe tool's context menu holds 8 items.
        Assert.AreEqual(8, cmnuitems.Count())

        ' Single throws if a name is missing or appears twice, so these four lookups check four of
        ' the eight item names.
        Dim finishContextMenuItem = cmnuitems.Single(Function(i) i.Name = "cmnuFinish")
        Dim cancelCurrentContextMenuItem = cmnuitems.Single(Function(i) i.Name = "cmnuCancelCurrent")
        Dim cancelLastPoint = cmnuitems.Single(Function(i) i.Name = "cmnuCancelLastPoint")
        Dim cancelAndExitContextMenuItem = cmnuitems.Single(Function(i) i.Name = "cmnuCancelAndExit")

    End Sub

    ''' <summary>
    ''' A double pipe that turns 45 degrees to the left: the fittings at the bend give the turn, 45,
    ''' as for a turn to the right, from which the fitting picks its elbow.
    ''' </summary>
    <TestMethod()> Public Sub DoublePipe_LeftTurnOf45Degrees_FittingAngleIs45()
        Dim manifold = Abbreviations.AddManifold(0, 0)
        Abbreviations.ClickDoublePipeTool()
        Dim start = manifold.GetFirstUnconnectedSecondaryPortsPairedPoint
        Architectural.Tests.Abbreviations.Click(start)
        ' Heading 135° after a leg pointing up at 90° is a 45° turn to the left.
        Architectural.Tests.Abbreviations.Click(start.PolarUp(1))
        ' Polar(3π/4, 1) moves 1 at 135° from the end of the upward leg.
        Architectural.Tests.Abbreviations.Click(start.PolarUp(1).Polar(3 * System.Math.PI / 4, 1))
        ' Finish ends the run at the last click without reaching any element. The item is named by
        ' both of its captions.
        Architectural.Tests.Abbreviations.ClickContextMenuItem("Ολοκλήρωση", "Finish")
        ' The supply and return bends lie a metre above the manifold's port; their lines are offset,
        ' so each turns a little more or less than 45.
        Dim bends = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of PipeFitting).Where(Function(f) f.ConnectedPipes.Count = 2 AndAlso f.Point.Y > start.Y + 0.5).ToList
        Assert.AreEqual(2, bends.Count)
        ' Each angle must be within 5 of 45, strictly between 40 and 50. If the assert fails, its
        ' message lists the angles that were found.
        Assert.IsTrue(bends.All(Function(f) System.Math.Abs(f.Angle - 45) < 5), String.Join(", ", bends.Select(Function(f) f.Angle)))
    End Sub

    <TestMethod()> Public Sub SinglePipeSystem3Radiators()
        Tests.Abbreviations.Reset()
        Dim frm = TestBed.Current.mainForm
        frm.ClickRibbonTab("TabModel")
        Dim pnl = CType(frm.FocusedPanel, pnlBuildingModel)

        Assert.AreEqual(0, Architectural.Tests.Abbreviations.bld.Elements.Count)

        pnl.Editor2dSetViewSize(3.35)
        frm.ClickRibbonButton("ManifoldTool")
        ' The radiator tool stays active, so three clicks in a row place RAD1, RAD2 and RAD3.
        pnl.Editor2dClick(1.946, 4.413)
        frm.ClickRibbonButton("RadiatorTool")
        pnl.Editor2dClick(3.704, 5.761)
        pnl.Editor2dClick(4.662, 3.689)
        pnl.Editor2dClick(2.908, 2.947)
        frm.ClickRibbonButton("ArrowTool")
        Assert.AreEqual("MNF1, RAD1, RAD2, RAD3", Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)

        pnl.Editor2dSetViewSize(8)
        frm.ClickRibbonButton("LoopPipeTool")
        ' The loop starts by the manifold, passes each radiator in turn and comes back beside the
        ' manifold. The five clicks give the four pipes SP1 to SP4.
        pnl.Editor2dClick(2.302, 4.435)
        pnl.Editor2dClick(3.661, 5.717)
        pnl.Editor2dClick(4.616, 3.704)
        pnl.Editor2dClick(2.888, 2.967)
        pnl.Editor2dClick(2.297, 4.358)
        frm.ClickRibbonButton("ArrowTool")
        Assert.AreEqual("MNF1, RAD1, RAD2, RAD3, SP1, SP2, SP3, SP4",
                        Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)

        ' Each click with the arrow tool selects the pipe under it, and the first selected item is
        ' cast to ConnectionPipe.
        pnl.Editor2dClick(3.111, 5.199)
        Dim pipe1 = CType(Architectural.Tests.Abbreviations.bld.ActiveFloor.Selection.Item(0), Elements.ConnectionPipe)
        Assert.AreEqual("SP1", pipe1.Name)
        ' The expected flow is RAD1's G divided by 1000 and doubled. Worked example: G = 150 gives
        ' 150 / 1000 × 2 = 0.3, the value every pipe's route must then carry.
        Dim g = CType(Architectural.Tests.Abbreviations.bld.Elements.Single(Function(e) e.Name = "RAD1"), Radiator).G / 1000 * 2
        VelmeMex.Tests.Util.AssertDoublesAreEqual(g, pipe1.PipeRoute.G)

        pnl.Editor2dClick(4.034, 4.872)
        Dim pipe2 = CType(Architectural.Tests.Abbreviations.bld.ActiveFloor.Selection.Item(0), Elements.ConnectionPipe)
        Assert.AreEqual("SP2", pipe2.Name)
        VelmeMex.Tests.Util.AssertDoublesAreEqual(g, pipe2.PipeRoute.G)

        ' This click lies between RAD3 and the manifold and selects SP4, the closing pipe. SP3 is
        ' never clicked and is looked up by name below.
        pnl.Editor2dClick(2.561, 3.685)
        Dim pipe3 = CType(Architectural.Tests.Abbreviations.bld.ActiveFloor.Selection.Item(0), Elements.ConnectionPipe)
        Assert.AreEqual("SP4", pipe3.Name)
        VelmeMex.Tests.Util.AssertDoublesAreEqual(g, pipe3.PipeRoute.G)

        Dim pipe4 = CType(Architectural.Tests.Abbreviations.bld.Elements.Single(Function(l) l.Name = "SP3"), Elements.ConnectionPipe)
        VelmeMex.Tests.Util.AssertDoublesAreEqual(g, pipe4.PipeRoute.G)
        ' All four pipes belong to one route, which is why each of them carries the same value.
        Assert.AreEqual(1, Abbreviations.prjh.PipeRoutes.Count)

        Dim svm = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Manifold).Single
        ' The loop both leaves and returns to the manifold, so one route counts as incoming and
        ' one as outgoing.
        AssertManifold(svm,
                       primaryPortConnectedPoints:=0,
                       secondaryPortConnectedPoints:=1,
                       incomingPipes:=1,
                       outgoingPipes:=1,
                       incomingPipeRoutes:=1,
                       outgoingPipeRoutes:=1)
    End Sub

    <TestMethod()> Public Sub DoublePipeToolAddPipeLeaveUnconnected()
        Tests.Abbreviations.Reset()
        Abbreviations.frm.ClickBuildingModelRibbonTab()
        Architectural.Tests.Abbreviations.pnl.Editor2dSetViewSize(3.35)
        Abbreviations.frm.ClickRibbonButton("ManifoldTool")
        Architectural.Tests.Abbreviations.pnl.Editor2dClick(1.398, 4.936)
        Abbreviations.frm.ClickRibbonButton("DoublePipeTool")
        Architectural.Tests.Abbreviations.pnl.Editor2dClick(1.618, 4.958)
        Architectural.Tests.Abbreviations.pnl.Editor2dClick(1.595, 6.345)
        Architectural.Tests.Abbreviations.pnl.Editor2dClick(6.842, 6.307)
        ' Finish is reached from the context menu after the third click, so the runs stop short of
        ' any element.
        Architectural.Tests.Abbreviations.pnl.ClickContextMenuItem(New String() {"Ολοκλήρωση", "Finish"})

        ' The names E3 and E6 close the two open runs; the list holds no radiator or other end
        ' element.
        Assert.AreEqual("MNF1, F1, P1, F2, P2, P3, E3, F4, P4, F5, P5, P6, E6",
                        Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)
    End Sub

    <TestMethod()> Public Sub SplitPipeAddTee()
        TestInitialize()

        Dim manifold = Abbreviations.AddManifold(0, 0)
        Abbreviations.ClickDoublePipeTool()

        ' Each run rises 2 from the manifold port and then goes 6 to the right before Finish.
        Dim pt = manifold.GetFirstUnconnectedSecondaryPortsPairedPoint()
        Architectural.Tests.Abbreviations.Click(pt)
        Architectural.Tests.Abbreviations.Click(pt.PolarUp(2))
        Architectural.Tests.Abbreviations.Click(pt.PolarUp(2).PolarRight(6))

        Architectural.Tests.Abbreviations.ClickContextMenuItem("Ολοκλήρωση", "Finish")
        Dim radiator As Radiator = Abbreviations.AddRadiator(1, 1)

        ' The two longest first segments are the 6-long horizontal legs of the supply and return
        ' runs. GetMiddleLine gives the line that runs halfway between them.
        Dim segments = Architectural.Tests.Abbreviations.bld.GetPipes.Select(Function(pipe) pipe.Polyline.FirstSegment).OrderByDescending(Function(l) l.Length).Take(2).ToList
        Dim middleLine As Line = Line.GetMiddleLine(segments(0), segments(1))
        Abbreviations.ClickDoublePipeTool()
        Dim rpt = radiator.GetUnconnectedDoublePipeConnectionPoint

        Architectural.Tests.Abbreviations.Click(rpt)
        ' Projecting the radiator point onto the middle line puts the second click between the
        ' twin runs. From there the tool joins both runs.
        Architectural.Tests.Abbreviations.Click(rpt.GetProjection(middleLine))
        Dim s = Architectural.Tests.Abbreviations.bld.GetPipes.Tabulate
        Dim fitS = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of PipeFitting)().Where(Function(fitting) fitting.AccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY).ToList
        ' One tee on each of the two runs gives exactly 2 three-way fittings.
        Assert.AreEqual(2, fitS.Count)
    End Sub

    <TestMethod()> Public Sub HeatPumpPipedToManifoldPrimaryPorts()
        TestInitialize()

        Dim hp = Abbreviations.AddHeatPumpMono(New Point(-3, 0))
        Dim manifold = Abbreviations.AddManifold(0, 0)
        ' The heat pump's first free paired point starts the double pipe that ends at the
        ' manifold's primary ports.
        Dim hpt = hp.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).First
        Abbreviations.ClickDoublePipeTool()
        Architectural.Tests.Abbreviations.Click(hpt)
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedPrimaryPortsPairedPoint)
        Dim radiator = Abbreviations.AddRadiator(3, 4)
        Abbreviations.ClickDoublePipeTool()
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsPairedPoint)
        Architectural.Tests.Abbreviations.Click(radiator.GetUnconnectedDoublePipeConnectionPoint)

        ' The heat pump's route runs to the manifold and carries the manifold's flow.
        Dim hpRoute = Architectural.Tests.Abbreviations.bld.GetPipes.First(Function(p) p.FromElement Is hp).PipeRoute
        ' The route whose pipe leaves the heat pump must end at the manifold.
        Assert.AreSame(manifold, hpRoute.ToElement)
        Assert.IsTrue(radiator.PipeRoute.G > 0)
        ' The radiator's flow must be above zero, and the heat pump route must carry the same flow
        ' within 0.00001.
        Assert.AreEqual(radiator.PipeRoute.G, hpRoute.G, 0.00001)
    End Sub

    <TestMethod()> Public Sub BoilerRoomManifold_TakesAHeatPumpsPipes()
        TestInitialize()

        Dim hp = Abbreviations.AddHeatPumpMono(New Point(-3, 0))
        Architectural.Tests.Abbreviations.ClickTool("MainManifold")
        Architectural.Tests.Abbreviations.Click(New Point(0, 0))
        Dim manifold = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Manifold).Last
        ' The main manifold's primary pair is picked by its MainManifold_PrimaryPorts type. First
        ' throws if no free point of that type exists.
        Dim primary = manifold.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).
            First(Function(p) p.ElementType = VelmeMex.Piping.Products.ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts)
        Abbreviations.ClickDoublePipeTool()
        Architectural.Tests.Abbreviations.Click(hp.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).First)
        Architectural.Tests.Abbreviations.Click(primary)

        ' Passes if any pipe has the manifold at either of its ends.
        Assert.IsTrue(Architectural.Tests.Abbreviations.bld.GetPipes.Any(Function(p) p.ToElement Is manifold OrElse p.FromElement Is manifold))
    End Sub

    <TestMethod()> Public Sub HeatPumpSupplyingAManifold_NoPipeFlowError()
        TestInitialize()

        ' A heat pump joined to a manifold by a double pipe: its supply pipe leaves it and its
        ' return pipe ends at it, which is the right flow.
        Dim hp = Abbreviations.AddHeatPumpMono(New Point(-3, 0))
        Dim manifold = Abbreviations.AddManifold(0, 0)
        Abbreviations.ClickDoublePipeTool()
        Architectural.Tests.Abbreviations.Click(hp.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).First)
        Architectural.Tests.Abbreviations.Click(manifold.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).First)

        Assert.IsTrue(hp.GetOutgoingPipes.Any AndAlso hp.GetIncomingPipes.Any, "supply and return pipe")
        ' The error list must be empty. Its entries are joined into the assert message, so a
        ' failure shows which errors arose.
        Assert.AreEqual(0, hp.ElementErrors.Count, String.Join(", ", hp.ElementErrors.Select(Function(e) e.ToString)))
    End Sub

    <TestMethod()> Public Sub UmbrellaRadiatorNetworkWith4Radiators()
        TestInitialize()

        Dim manifold = Abbreviations.AddManifold(0, 0)
        Abbreviations.ClickDoublePipeTool()

        Dim pt = manifold.GetFirstUnconnectedSecondaryPortsPairedPoint
        Architectural.Tests.Abbreviations.Click(pt)
        Architectural.Tests.Abbreviations.Click(pt.PolarUp(2))
        Architectural.Tests.Abbreviations.Click(pt.PolarUp(2).PolarRight(6))

        Architectural.Tests.Abbreviations.ClickContextMenuItem("Ολοκλήρωση", "Finish")

        ' Range(1, 4) places four radiators, at x = 1, 2, 3 and 4 on y = 1.
        Dim radiators = Enumerable.Range(1, 4).Select(Function(x) Abbreviations.AddRadiator(x, 1)).ToList
        Dim segments = Architectural.Tests.Abbreviations.bld.GetPipes.Select(Function(pipe) pipe.Polyline.FirstSegment).OrderByDescending(Function(l) l.Length).Take(2).ToList
        Dim middleLine As Line = Line.GetMiddleLine(segments(0), segments(1))
        Abbreviations.ClickDoublePipeTool()

        ' The double pipe tool stays active. Each radiator gets two clicks: its free point, then
        ' that point's projection onto the middle line.
        radiators.ForEach(
             Sub(radiator)
                 Dim rpt = radiator.GetUnconnectedDoublePipeConnectionPoint
                 Architectural.Tests.Abbreviations.Click(rpt)
                 Architectural.Tests.Abbreviations.Click(rpt.GetProjection(middleLine))
             End Sub)

        Dim tees = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of PipeFitting)().Where(Function(fitting) fitting.AccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY).ToList
        Dim points = tees.Select(Function(tee) tee.Point).ToList
        ' Four branches each join both runs, which makes 4 × 2 = 8 three-way fittings.
        Assert.AreEqual(8, tees.Count)
    End Sub

    <TestMethod()> Public Sub DoublePipeTool_CheckThatThePipeOrientationPopup_IsUpdatedCorrectly()
        Dim frm = TestBed.Current.mainForm
        Dim prjh = CType(TestBed.Current.project, HeatingProject)

        TestInitialize()
        frm.ClickRibbonTab("TabModel")
        Dim pnl = CType(frm.FocusedPanel, pnlBuildingModel)

        frm.ClickRibbonButton("DoublePipeTool")
        ' The DPipeOrientation tool's caption is read through L with its English and Greek texts.
        ' After DPipeOrientVertical is clicked, the caption must switch from the horizontal text
        ' to the vertical one.
        Dim toolb = frm.GetRibbonTool("DPipeOrientation")

        Assert.AreEqual(toolb.SharedProps.Caption, L("Horizontal", "Οριζόντια"))

        frm.ClickRibbonButton("DPipeOrientVertical")
        Assert.AreEqual(toolb.SharedProps.Caption, L("Vertical", "Κάθετη"))

    End Sub

    <TestMethod()> Public Sub ConnectFCU_ToManifold_OnFloorBelow()

        TestInitialize()
        Architectural.Tests.Abbreviations.ClickBuildingModelRibbonTab()

        Abbreviations.ClickManifoldTool()
        Architectural.Tests.Abbreviations.Click(0.701, 5.223)
        ' The new floor is added after the manifold is placed, and FloorBelow is pressed before
        ' the FCU is put on the floor that is now active.
        Architectural.Tests.Abbreviations.AddFloor()
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("FloorBelow")

        Architectural.Tests.Abbreviations.ClickTool("FCU")
        Architectural.Tests.Abbreviations.Click(2.24, 4.402)
        Architectural.Tests.Abbreviations.pnl.Editor2dSetViewSize(4.82)
        Architectural.Tests.Abbreviations.ClickTool("LoopPipe")

        ' The loop starts beside the manifold, passes the FCU and returns beside the manifold,
        ' which makes SP1 and SP2.
        Architectural.Tests.Abbreviations.Click(0.862, 5.232)
        Architectural.Tests.Abbreviations.Click(2.244, 4.411)
        Architectural.Tests.Abbreviations.Click(0.842, 5.199)

        Assert.AreEqual("MNF1, FCU1, SP1, SP2", Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)

        Dim SP01 = Architectural.Tests.Abbreviations.bld.Elements.Single(Function(e) e.Name = "SP1")
        ' A height span longer than 2 shows that each pipe climbs between the two floors instead
        ' of staying on one floor.
        Assert.IsTrue(SP01.HeightSpan.Length > 2)

        Dim SP02 = Architectural.Tests.Abbreviations.bld.Elements.Single(Function(e) e.Name = "SP2")
        Assert.IsTrue(SP02.HeightSpan.Length > 2)

    End Sub

    <TestMethod()> Public Sub PipeShouldNotTrimSlab_WhenConnectingPlumbingElementsAcrossFloors()
        TestInitialize()

        Dim floor1 = Architectural.Tests.Abbreviations.AddFloor(Architectural.Tests.Abbreviations.SetActiveFloorOptions.ActiveFloorAbove)
        Dim manifold = Abbreviations.AddManifold(0, 0)
        ' The radiator is placed only after floor1 is made active.
        Architectural.Tests.Abbreviations.bld.ActiveFloor = floor1
        Dim radiator2 = Abbreviations.AddRadiator(2, 2)
        Tests.Abbreviations.ClickRibbonButton("FloorBelow")

        Dim pipeTool = Abbreviations.ClickSinglePipeTool()
        Dim pipeToolAnchorPoints = pipeTool.AnchorPoints.Cast(Of ConnectionPoint)().ToList()
        ' Every anchor the single pipe tool offers must lie on its connection vector's FromPoint
        ' in 3-D, within 0.001.
        Assert.IsTrue(pipeToolAnchorPoints.All(Function(p) p.Equals3D(p.ConnectionVector.FromPoint, 0.001)))

        ' The loop uses the manifold's Pairing.Single points: a warm one to start and a cold one
        ' to close.
        Dim manifoldSupplyConnectionPoint = manifold.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single).First(Function(p) p.PipeFluid = PipeRunningFluid.Warm)
        Architectural.Tests.Abbreviations.Click(manifoldSupplyConnectionPoint)

        Dim radiatorConnectionPoint = radiator2.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).ToList()
        ' Single throws unless exactly one of the radiator's free paired points has the Terminal
        ' type.
        Dim radiatorDischargeConnectionPoint = radiator2.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).Single(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.Terminal)
        Architectural.Tests.Abbreviations.Click(radiatorDischargeConnectionPoint)

        Dim manifoldDischargeConnection = manifold.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single).First(Function(p) p.PipeFluid = PipeRunningFluid.Cold)
        Architectural.Tests.Abbreviations.Click(manifoldDischargeConnection)

        ' The limit is the radiator discharge point's Z plus floor1's elevation.
        Dim manifoldZ = radiatorDischargeConnectionPoint.Z + floor1.Elevation
        Dim pipesOfFloor1 = Architectural.Tests.Abbreviations.bld.GetPipes(Nothing).ToList()
        ' Every pipe that GetPipes(Nothing) returns must reach its top strictly below that limit.
        Assert.IsTrue(pipesOfFloor1.All(Function(p) p.HeightSpan.Top < manifoldZ))
    End Sub

    <TestMethod()> Public Sub PumpManifoldRadiatorFCU()
        TestInitialize()

        Dim frm = TestBed.Current.mainForm
        Dim prjh = CType(TestBed.Current.project, HeatingProject)
        Architectural.Tests.Abbreviations.bld.Elements.Clear()

        frm.ClickRibbonTab("TabModel")
        Dim pnl = CType(frm.FocusedPanel, pnlBuildingModel)

        pnl.Editor2dSetViewSize(8.33)

        frm.ClickRibbonButton("HeatPumpMonoTool")
        pnl.Editor2dClick(0.962, 6.804)

        frm.ClickRibbonButton("ManifoldTool")
        pnl.Editor2dClick(3.146, 7.052)

        frm.ClickRibbonButton("RadiatorTool")
        pnl.Editor2dClick(5.27, 7.3)

        frm.ClickRibbonButton("FCUTool")
        pnl.Editor2dClick(3.414, 9.798)

        frm.ClickRibbonButton("DoublePipeTool")
        ' The first click is by the heat pump and the second by the manifold. The next pair goes
        ' from the manifold to the FCU, and the last pair to the radiator.
        pnl.Editor2dClick(1.378, 6.965)
        pnl.Editor2dClick(3.159, 7.038)
        pnl.Editor2dClick(3.3, 7.025)
        pnl.Editor2dClick(3.407, 9.758)
        pnl.Editor2dClick(3.36, 7.032)
        pnl.Editor2dClick(5.203, 7.3)

        Dim expectedElements = "HP1, MNF1, RAD1, FCU1, F1, P1, F2, P2, F3, P3, F4, P4, P5, F5, P6, F6, P7, F7, P8, F8, P9, P10, F9, P11, F10, P12, P13, F11, P14, F12, P15, P16, F13, P17, F14, P18, P19, F15, P20, F16, P21, P22"
        Assert.AreEqual(expectedElements, Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)
        Dim manifold = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Manifold).Single
        ' The heat pump takes one primary pair, and the radiator and the FCU take two secondary
        ' pairs. Three pipes enter the manifold and three leave it, with one route in and two
        ' routes out.
        AssertManifold(manifold,
                       primaryPortConnectedPoints:=1,
                       secondaryPortConnectedPoints:=2,
                       incomingPipes:=3,
                       outgoingPipes:=3,
                       incomingPipeRoutes:=1,
                       outgoingPipeRoutes:=2)
    End Sub

    ''' <summary>
    ''' Checks counts on the manifold's connected paired points, split by port type. The four pipe
    ''' and route counts are nullable, and each is asserted only when a value is passed, so callers
    ''' may leave any of them out.
    ''' </summary>
    Private Sub AssertManifold(manifold As Manifold,
                               primaryPortConnectedPoints As Integer,
                               secondaryPortConnectedPoints As Integer,
                               Optional incomingPipes? As Integer = Nothing,
                               Optional outgoingPipes? As Integer = Nothing,
                               Optional incomingPipeRoutes As Integer? = Nothing,
                               Optional outgoingPipeRoutes? As Integer = Nothing)
        ' A point is counted only when IsConnected has a value and that value is True, on top of
        ' the Connected status filter. A point whose value is Nothing counts as unconnected.
        Dim connectedPoints = manifold.GetConnectionPoints(ConnectionPoint.Status.Connected, ConnectionPoint.Pairing.Paired).Where(Function(pt) pt.IsConnected.HasValue AndAlso pt.IsConnected.Value).ToList
        Assert.AreEqual(primaryPortConnectedPoints, connectedPoints.Where(Function(pt) pt.ElementType = ConnectionPort.ConnectionTypes.Primary).Count)
        Assert.AreEqual(secondaryPortConnectedPoints, connectedPoints.Where(Function(pt) pt.ElementType = ConnectionPort.ConnectionTypes.Secondary).Count)
        If incomingPipes IsNot Nothing Then Assert.AreEqual(incomingPipes.Value, manifold.GetIncomingPipes.Count)
        If outgoingPipes IsNot Nothing Then Assert.AreEqual(outgoingPipes.Value, manifold.GetOutgoingPipes.Count)
        If incomingPipeRoutes IsNot Nothing Then Assert.AreEqual(incomingPipeRoutes.Value, manifold.IncomingPipeRoutes.Count)
        If outgoingPipeRoutes IsNot Nothing Then Assert.AreEqual(outgoingPipeRoutes.Value, manifold.OutgoingPipeRoutes.Count)
    End Sub

    <TestMethod(), Ignore("Temporarily I hope")>
    Public Sub ConnectionVectorsOfConnectionPoints_OfFloorsAboveAndBelow_ShouldHaveTheCorrectZ()
        TestInitialize()

        Dim activeFloor = Architectural.Tests.Abbreviations.bld.ActiveFloor
        Dim floor1 = Architectural.Tests.Abbreviations.AddFloor(Architectural.Tests.Abbreviations.SetActiveFloorOptions.ActiveFloorBelow)
        Dim floor2 = Architectural.Tests.Abbreviations.AddFloor(Architectural.Tests.Abbreviations.SetActiveFloorOptions.ActiveFloorBelow)

        Architectural.Tests.Abbreviations.SelectFloor(activeFloor)
        Dim radiator1 = Abbreviations.AddRadiator(0, 0)

        Architectural.Tests.Abbreviations.SelectFloor(floor1)
        Dim radiator2 = Abbreviations.AddRadiator(0, 0)

        Architectural.Tests.Abbreviations.SelectFloor(floor2)
        Dim radiator3 = Abbreviations.AddRadiator(0, 0)

        Architectural.Tests.Abbreviations.SelectFloor(floor1)

        ' Show 1 floor above and 1 floor below
        Tests.Abbreviations.ClickRibbonButton("FloorBelow")
        Tests.Abbreviations.ClickRibbonButton("FloorAbove")

        ' The active floor elements should have the connection points correctly initialized
        Dim pipeTool = Abbreviations.ClickSinglePipeTool(, Abbreviations.prjh.PipeSettings.DefaultFlexiblePipingSystem)
        Dim pipeToolAnchorPoints = pipeTool.AnchorPoints.Cast(Of ConnectionPoint)().ToList()
        Assert.IsTrue(pipeToolAnchorPoints.All(Function(p) p.Equals3D(p.ConnectionVector.FromPoint, 0.001)))

        Dim p1 = pipeToolAnchorPoints.Where(Function(p) p.TopMostElement Is radiator1).ToList()
        ' radiator1's floor span is shifted by -3 and radiator3's by +3 before each connection
        ' vector's height span is tested against it. radiator2's floor span is used as it is.
        Assert.IsTrue(p1.All(Function(p) activeFloor.HeightSpanRelative.WithAddedZ(-3).Contains(p.ConnectionVector.HeightSpan)))

        Dim p2 = pipeToolAnchorPoints.Where(Function(p) p.TopMostElement Is radiator2).ToList()
        Assert.IsTrue(p2.All(Function(p) floor1.HeightSpanRelative.Contains(p.ConnectionVector.HeightSpan)))

        Dim p3 = pipeToolAnchorPoints.Where(Function(p) p.TopMostElement Is radiator3).ToList()
        Assert.IsTrue(p3.All(Function(p) floor2.HeightSpanRelative.WithAddedZ(3).Contains(p.ConnectionVector.HeightSpan)))
    End Sub

    <TestMethod()>
    Public Sub FlexiblePipeSketch()
        TestInitialize()

        Dim radiator = Abbreviations.AddRadiator(3, 0)
        Dim manifold = Abbreviations.AddManifold(0, 3)

        Dim pipeTool = Abbreviations.ClickSinglePipeTool(, Abbreviations.prjh.PipeSettings.DefaultFlexiblePipingSystem)
        ' Despite the variable name, this picks the warm point of a secondary port. The snap
        ' figures must appear in the preview there, and the click on it starts the pipe.
        Dim manifoldColdConnectionPoint = manifold.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single).First(Function(p) p.PipeFluid = PipeRunningFluid.Warm AndAlso p.Port.ConnectionType = ConnectionPort.ConnectionTypes.Secondary)
        Architectural.Tests.Abbreviations.AssertThatActionDrawFiguresContainSnapToPointFigures(manifoldColdConnectionPoint)
        Architectural.Tests.Abbreviations.Click(manifoldColdConnectionPoint)

        ' Click a point 1d away from the connection point to avoid selecting the manifold
        Architectural.Tests.Abbreviations.AssertThatActionDrawFiguresDoNotContainSnapToPointFigures(manifoldColdConnectionPoint.PolarDown(1))
        ' The preview at a point 1 below the start must not show that point's snap figures.
        Architectural.Tests.Abbreviations.Click(manifoldColdConnectionPoint.PolarDown(1))

        ' The flexible pipe should result in a large number of polyline vertexes
        Dim radiatorColdConnectionPoint = radiator.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).Single()
        Dim swrBefore = Architectural.Tests.Abbreviations.TestActionDraw(radiatorColdConnectionPoint)
        ' SingleOrDefault gives Nothing when no polyline in the preview has more than 20 vertices,
        ' and throws if two of them do.
        Dim newPolylinesBefore = swrBefore.Figures.OfType(Of vdPolyline).Where(Function(p) p.VertexList.Count > 20).SingleOrDefault
        Assert.IsNotNull(newPolylinesBefore)

        Architectural.Tests.Abbreviations.Click(radiatorColdConnectionPoint)

        ' Despite the variable name, this is the cold secondary point that closes the pipe after
        ' the radiator.
        Dim manifoldHotConnectionPoint = manifold.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single).First(Function(p) p.PipeFluid = PipeRunningFluid.Cold AndAlso p.Port.ConnectionType = ConnectionPort.ConnectionTypes.Secondary)
        Architectural.Tests.Abbreviations.Click(manifoldHotConnectionPoint)

        Dim pipes = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().ToList()
        ' Single throws unless the first pipe has exactly one sketch.
        Dim sketch = Architectural.Tests.Abbreviations.pnl.Get2dSketchesOf(pipes.First()).Single()
        Dim pipeDrawFigures = sketch.Figures
        Dim newPolylines = pipeDrawFigures.OfType(Of vdPolyline)().Where(Function(p) p.VertexList.Count > 20).SingleOrDefault
        Assert.IsNotNull(newPolylines)
        ' The sketch's many-vertex polyline must be drawn in DarkRed.
        VelmeMex.Tests.Util.AssertColorsAreEqual(System.Drawing.Color.DarkRed, newPolylines.PenColor.SystemColor)
    End Sub

    <TestMethod()>
    Public Sub FlexibleAirDuct_StartsOnADiffuserSpigot()
        TestInitialize()
        Architectural.Tests.Abbreviations.AddRoom(New Point(-2, -2, 0, -1, -1))
        Abbreviations.ClickAirDiffuserCeilingSupplyTool()
        Architectural.Tests.Abbreviations.Click(0, 0)
        Dim diffuser = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of AirDiffuser).Last
        Architectural.Tests.Abbreviations.ClickTool("FlexibleAirDuct")
        ' The click targets the final port point of the diffuser's first pipe link.
        Architectural.Tests.Abbreviations.Click(diffuser.PipeLinks.First.FinalPort.Point)
        ' The click on the spigot is the duct's first point.
        Assert.AreEqual(1, CType(Abbreviations.pnl.ActiveTool, VelmeMex.Piping.Tools.PipeTool).Points.Count)
    End Sub

    <TestMethod()>
    Public Sub FlexibleAirDuct_FromADiffuserSpigot_IsDrawnToTheCursor()
        TestInitialize()
        Architectural.Tests.Abbreviations.AddRoom(New Point(-2, -2, 0, -1, -1))
        Abbreviations.ClickAirDiffuserCeilingSupplyTool()
        Architectural.Tests.Abbreviations.Click(0, 0)
        Dim diffuser = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of AirDiffuser).Last
        Architectural.Tests.Abbreviations.ClickTool("FlexibleAirDuct")
        Architectural.Tests.Abbreviations.Click(diffuser.PipeLinks.First.FinalPort.Point)
        ' The duct's preview takes the colour of the spigot's air.
        Assert.IsTrue(Architectural.Tests.Abbreviations.TestActionDraw(New Point(1, 1, 0, -1, -1)).Figures.Any)
    End Sub

    <TestMethod()>
    Public Sub FlexibleAirDuct_FromADiffuserSpigotToADuctedFCUSpigot_IsBuiltWithItsDuctModel()
        TestInitialize()
        Architectural.Tests.Abbreviations.AddRoom(New Point(-2, -2, 0, -1, -1))
        Abbreviations.ClickAirDiffuserCeilingReturnTool()
        Architectural.Tests.Abbreviations.Click(0, 0)
        Dim diffuser = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of AirDiffuser).Last
        Abbreviations.ClickDuctedFanCoilTool()
        Architectural.Tests.Abbreviations.Click(1, 2)
        Dim fcu = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of FanCoilUnit).Last
        Architectural.Tests.Abbreviations.ClickTool("FlexibleAirDuct")
        Architectural.Tests.Abbreviations.Click(diffuser.PipeLinks.First.FinalPort.Point)
        Architectural.Tests.Abbreviations.Click(0, 1)
        ' The duct ends on the first inlet spigot of the ducted unit, after a bend at (0, 1).
        Architectural.Tests.Abbreviations.Click(fcu.ConnectionInletSpigots.First.Point)
        ' The return air duct runs from the diffuser to the unit's inlet spigot, with the duct model
        ' of the spigot's size.
        Dim route = CType(TestBed.Current.project, HeatingProject).PipeRoutes.Single
        ' Single throws unless the duct made exactly one route, and that route is named ALFLEX01.
        Assert.AreEqual("ALFLEX01", route.Name)
        Assert.AreSame(fcu, route.ToElement)
        Assert.IsNotNull(route.Model)
    End Sub

    <TestMethod()>
    Public Sub FlexibleAirDuct_FromASupplyDiffuserToADuctedFCU_JoinsItsSupplySpigot()
        TestInitialize()
        Architectural.Tests.Abbreviations.AddRoom(New Point(-2, -2, 0, -1, -1))
        Abbreviations.ClickAirDiffuserCeilingSupplyTool()
        Architectural.Tests.Abbreviations.Click(0, 0)
        Dim diffuser = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of AirDiffuser).Last
        Abbreviations.ClickDuctedFanCoilTool()
        Architectural.Tests.Abbreviations.Click(1, 2)
        Dim fcu = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of FanCoilUnit).Last
        Architectural.Tests.Abbreviations.ClickTool("FlexibleAirDuct")
        Architectural.Tests.Abbreviations.Click(diffuser.PipeLinks.First.FinalPort.Point)
        Architectural.Tests.Abbreviations.Click(0, 1)
        Architectural.Tests.Abbreviations.Click(fcu.ConnectionOutletSpigots.First.Point)
        ' A click on the unit's supply spigot finds that spigot, not a return spigot in the same
        ' plan point: the supply duct runs from it to the diffuser.
        Dim route = CType(TestBed.Current.project, HeatingProject).PipeRoutes.Single
        ' For the supply duct the unit is the route's FromElement, while for the return duct above
        ' it is the ToElement.
        Assert.AreSame(fcu, route.FromElement)
    End Sub

    ''' <summary>
    ''' A ducted unit's return spigots end on its inlet plenum box below the body and its supply
    ''' spigots on its outlet box above, where its 3-D figure draws the two boxes.
    ''' </summary>
    <TestMethod()>
    Public Sub DuctedFCU_SpigotsSitOnTheirPlenumBoxes()
        TestInitialize()
        Abbreviations.ClickDuctedFanCoilTool()
        Architectural.Tests.Abbreviations.Click(1, 2)
        Dim fcu = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of FanCoilUnit).Last
        Dim inletZ = fcu.ConnectionInletSpigots.First.Point.Z
        Dim outletZ = fcu.ConnectionOutletSpigots.First.Point.Z
        ' The unit's height and its two plenum heights are divided by 1000 to match the scale of
        ' the spigot Z values. Worked example: 300 + 100 + 100 gives a limit of 0.5, so the outlet
        ' must sit more than 0.5 above the inlet.
        Assert.IsTrue(outletZ - inletZ > (fcu.Model.Height + fcu.PlenumInletHeight + fcu.PlenumOutletHeight) / 1000, $"inlet {inletZ}, outlet {outletZ}")
    End Sub

    <TestMethod()>
    Public Sub LoopPipe_StartsOnAManifoldsSecondaryPort_AndClosesThroughARadiator()
        TestInitialize()
        Dim manifold = Abbreviations.AddManifold(0, 0)
        Dim radiator = Abbreviations.AddRadiator(3, 0)
        Abbreviations.ClickSinglePipeTool()
        ' The manifold's supply outlet, a bend, the radiator, a bend and back to the manifold.
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsSupplyPoint)
        Architectural.Tests.Abbreviations.Click(1.5, 1)
        Architectural.Tests.Abbreviations.Click(radiator.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).Single.RefSupplyPoint)
        Architectural.Tests.Abbreviations.Click(1.5, -1)
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsReturnPoint)
        Dim route = Abbreviations.prjh.PipeRoutes.Single
        Assert.AreEqual(VelmeMex.Piping.Elements.PipeRoute.RouteTypes.LoopCircuit, route.RouteType)
        ' The template's default system is copper, a rigid one: each leg is drawn in straight
        ' pipes with a fitting at every joint, as the double pipe tool draws them.
        Assert.AreEqual("MNF1, RAD1, F1, SP2, F2, SP3, F3, SP4, F4, SP5, SP6, F5, SP7, F6, SP8, F7, SP9, F8, SP10, F9, SP11, SP12", Architectural.Tests.Abbreviations.bld.TakeSnapshot.ElementNames)
    End Sub

    <TestMethod()>
    Public Sub LoopPipe_ThroughTwoRadiators_CarriesBothLoads_AndFeedsTheSecondWithTheFirstsReturn()
        TestInitialize()
        Dim manifold = Abbreviations.AddManifold(0, 0)
        Dim radiator1 = Abbreviations.AddRadiator(3, 0)
        Dim radiator2 = Abbreviations.AddRadiator(6, 0)
        Abbreviations.ClickSinglePipeTool()
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsSupplyPoint)
        Architectural.Tests.Abbreviations.Click(1.5, 1)
        ' Both radiators are clicked one after the other, so a single run passes through them
        ' before it returns to the manifold.
        Architectural.Tests.Abbreviations.Click(radiator1.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).Single.RefSupplyPoint)
        Architectural.Tests.Abbreviations.Click(radiator2.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).Single.RefSupplyPoint)
        Architectural.Tests.Abbreviations.Click(1.5, -1)
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsReturnPoint)
        ' The one route sizes both radiators in series: it carries both loads, and the second
        ' radiator takes the water the first gives back.
        Dim route = CType(Abbreviations.prjh.PipeRoutes.Single, VelmeMex.Heating.Elements.PipeRoute)
        Assert.AreEqual("RAD1, RAD2", String.Join(", ", route.HeatEmitters.Select(Function(h) h.Name)))
        ' The route's Q must equal the two radiators' Qmin added together, within 0.01.
        Assert.AreEqual(radiator1.Qmin + radiator2.Qmin, route.Q, 0.01)
        ' The first radiator's thita_R must match the second radiator's thita_V within 0.001.
        Assert.AreEqual(radiator1.thita_R, radiator2.thita_V, 0.001)
    End Sub

    <TestMethod()>
    Public Sub BranchOffADoublePipe_TheTrunkEndsAtTheTee_AndCarriesBothRadiators()
        TestInitialize()
        Dim manifold = Abbreviations.AddManifold(0, 0)
        ' Here the supply and return runs from the manifold to the radiator lie parallel, so a click
        ' on one finds its twin.
        Dim radiator1 = Abbreviations.AddRadiator(6.73, -2)
        Abbreviations.ClickDoublePipeTool()
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsPairedPoint)
        Architectural.Tests.Abbreviations.Click(radiator1.GetUnconnectedDoublePipeConnectionPoint)
        Dim trunk = radiator1.PipeRoute
        Dim radiator2 = Abbreviations.AddRadiator(2, 2)
        ' A branch of the loop tool from the trunk's supply pipe through the second radiator back
        ' to its return pipe.
        Abbreviations.ClickSinglePipeTool()
        Abbreviations.ClickRibbonButton("PipeTypeBranch")
        ' The longest horizontal supply pipe and the longest horizontal return pipe of the trunk
        ' are chosen. Their first-segment midpoints are where the branch starts and where it ends.
        Dim supply = trunk.GetPipes(PipeRunningFluid.Supply).Where(Function(p) p.IsHorizontal).OrderByDescending(Function(p) p.Length).First
        Dim [return] = trunk.GetPipes(PipeRunningFluid.Return).Where(Function(p) p.IsHorizontal).OrderByDescending(Function(p) p.Length).First
        Architectural.Tests.Abbreviations.Click(supply.Polyline.FirstSegment.MidPoint)
        Architectural.Tests.Abbreviations.Click(radiator2.GetUnconnectedDoublePipeConnectionPoint)
        Architectural.Tests.Abbreviations.Click([return].Polyline.FirstSegment.MidPoint)
        ' After the branch is drawn, the project holds 3 routes in all.
        Assert.AreEqual(3, Abbreviations.prjh.PipeRoutes.Count)
        ' Every route is recalculated, so the flows read below reflect the new branch.
        Abbreviations.prjh.PipeRoutes.ToList.ForEach(Sub(pr) pr.Calculate())

        ' The trunk now ends at the supply tee and carries both radiators' flow, as does the
        ' manifold; undone, it ends at the first radiator again and carries its flow alone.
        Assert.IsInstanceOfType(trunk.ToElement, GetType(PipeFitting))
        ' After the branch, the trunk must carry both radiators' route flows together, and the
        ' manifold's G must equal the trunk's.
        Assert.AreEqual(radiator1.PipeRoute.G + radiator2.PipeRoute.G, trunk.G, 0.000001)
        Assert.AreEqual(trunk.G, manifold.G, 0.000001)

        ' Undo removes the branch, and the trunk's ToElement returns to the first radiator.
        VelmeMex.Tests.Abbreviations.PressUndoKey()
        Assert.AreSame(radiator1, trunk.ToElement)
        Abbreviations.prjh.PipeRoutes.ToList.ForEach(Sub(pr) pr.Calculate())
        ' trunk.G is converted from the project's water flow rate unit to its circuit water flow
        ' rate unit before it is compared with radiator1.G.
        Assert.AreEqual(radiator1.G, VelmeMex.Units.UnitConverter.ChangeWaterFlowRateToCircuitWaterFlowRate(trunk.G, Abbreviations.prjh.Units.Unit_WaterFlowRate, Abbreviations.prjh.Units.Unit_CircuitWaterFlowRate), 0.000001)
    End Sub
    <TestMethod()>
    Public Sub ProjectValidator_PipeWithoutRoute_KeepsAFittingThatAPipeOfARouteStillUses()
        TestInitialize()
        Dim manifold = Abbreviations.AddManifold(0, 0)
        Dim radiator1 = Abbreviations.AddRadiator(6.73, -2)
        Abbreviations.ClickDoublePipeTool()
        Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsPairedPoint)
        Architectural.Tests.Abbreviations.Click(radiator1.GetUnconnectedDoublePipeConnectionPoint)
        ' One pipe at a fitting of the route loses its route: the validator removes that pipe, and
        ' the fitting stays for the route's other pipe.
        Dim elements = Abbreviations.prjh.Building.Elements
        ' The first fitting with more than one connected pipe is chosen, so the first and last of
        ' its pipes are two different entries.
        Dim fitting = elements.OfType(Of PipeFitting).First(Function(f) f.ConnectedPipes.Count > 1)
        Dim pipeWithoutRoute = fitting.ConnectedPipes.First
        Dim pipeOfRoute = fitting.ConnectedPipes.Last
        ' Only this pipe loses its route. The other pipe at the same fitting keeps its route.
        pipeWithoutRoute.PipeRoute = Nothing
        Dim validator As New VelmeMex.Piping.Validation.ProjectValidator(Abbreviations.prjh)
        ' After Validate, the pipe with no route is gone from the building's elements. The other
        ' pipe and the shared fitting are still there.
        validator.Validate()
        Assert.IsFalse(elements.Contains(pipeWithoutRoute))
        Assert.IsTrue(elements.Contains(pipeOfRoute))
        Assert.IsTrue(elements.Contains(fitting))
    End Sub
End Class
