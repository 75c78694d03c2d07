' These tests check the labels (tags) that the editor draws on heating pipes. Each test places
' equipment in the building held in bld, draws a double pipe route with simulated clicks, and then
' inspects the ConnectionPipe elements that result. The checks cover three things: the tag text
' holds the outer diameter, tag outlines stay clear of visible pipe segments, and the tag can be
' clicked and dragged. Setup runs in a fixed order: the test bed is initialized once for the
' class, and abbreviations are reset before every test.
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Architectural
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Piping.Elements
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Piping

<TestClass()> Public Class PipeTags

    ''' <summary>
    ''' MSTest runs this once, before the first test in the class, so every test shares a single
    ''' test bed.
    ''' </summary>
    <ClassInitialize()>
    Public Shared Sub Init(testContext As TestContext)
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub
    ''' <summary>
    ''' This runs before each test, so abbreviation state from one test does not leak into the tag
    ''' text checked by another.
    ''' </summary>
    <TestInitialize()>
    Public Sub TestInitialize()
        Abbreviations.TestInitialize()
    End Sub

    <TestMethod()>
    Public Sub PipeTag_ShowsTheOuterDiameter()
        Dim m As VelmeMex.Piping.Elements.Manifold = AddManifold(0, 0)
        Dim rad As Heating.Elements.Radiator = AddRadiator(3, 4)
        ' The first click, on the manifold's paired secondary port point, starts the route. The
        ' second click, on the radiator's double pipe connection point, ends it.
        ClickDoublePipeTool()
        Click(m.GetFirstUnconnectedSecondaryPortsPairedPoint, Keys.None)
        Click(rad.GetUnconnectedDoublePipeConnectionPoint, Keys.None)
        ' First throws if the route produced no ConnectionPipe, so the test fails here rather than
        ' at the assert.
        Dim pipe = bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)().First
        ' Only the diameter fragment is matched. For D1 = 16 the text must contain "Ø16x";
        ' anything after the "x" is ignored.
        StringAssert.Contains(pipe.TagText, $"Ø{pipe.PipeRoute.Model.D1}x")
    End Sub

    <TestMethod()>
    Public Sub PipesTagsDoNotCollideWithPipes()

        ' create manifold and radiators
        Dim m As VelmeMex.Piping.Elements.Manifold = AddManifold(0, 0)
        Dim rad As Heating.Elements.Radiator = AddRadiator(2.0, 2.0)

        ' This forces a tag onto every route, so every pipe has a visible tag that the overlap
        ' check can test.
        prjh.PipeSettings.PipeRouteTagEnum = VelmeMex.Piping.PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes

        'connect manifold ports with Supply and Return pipes
        ' make and close pipe route
        ClickDoublePipeTool()
        Dim newpipestart = m.GetFirstUnconnectedSecondaryPortsPairedPoint
        Click(newpipestart, Keys.None)
        ' Seven intermediate vertices are placed 3 units apart. The angle argument steps down by a
        ' quarter of pi on each click, from pi to minus half pi, which yields a route with many
        ' bends and directions for tag placement.
        Dim p2 = newpipestart.Polar(Math.PI, 3.0)
        Click(p2, Keys.None)
        Dim p3 = p2.Polar(3 * Math.PI / 4, 3)
        Click(p3, Keys.None)
        Dim p4 = p3.Polar(Math.PI / 2, 3)
        Click(p4, Keys.None)
        Dim p5 = p4.Polar(Math.PI / 4, 3)
        Click(p5, Keys.None)
        Dim p6 = p5.Polar(0, 3)
        Click(p6, Keys.None)
        Dim p7 = p6.Polar(-Math.PI / 4, 3)
        Click(p7, Keys.None)
        Dim p8 = p7.Polar(-Math.PI / 2, 3)
        Click(p8, Keys.None)

        ' click on Rad
        Click(rad.GetUnconnectedDoublePipeConnectionPoint, Keys.None)

        Dim tagpolylines = (From p As Heating.Elements.ConnectionPipe In bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)() Where p.TagTextVisible Select p.TagPolyline).ToList
        Dim segments = bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)().Where(Function(p) p.TagTextVisible).SelectMany(Function(p) p.Polyline.LineSegments).ToList
        ' Every visible-pipe segment is tested against every tag outline, including the pipe's own
        ' tag. Any part of a segment that lies inside a tag polyline counts as an overlap.
        Dim partsTotaal = segments.SelectMany(Function(l) tagpolylines.SelectMany(Function(p) l.GetPartsInside(p))).ToList

        ' A single overlapping part anywhere in the layout fails the test.
        Assert.IsFalse(partsTotaal.Any)

    End Sub

    <TestMethod()>
    Public Sub HeatPump_PipePairs_TagOnEachSide()

        ' create heat pump and manifold
        Dim wp As Heating.Elements.HeatPump = AddHeatPumpMono(Geometry.Point.Zero())
        Dim m As VelmeMex.Piping.Elements.Manifold = AddManifold(2, 2)

        prjh.PipeSettings.PipeRouteTagEnum = VelmeMex.Piping.PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes

        'connect manifold ports with Supply and Return pipes
        ' make and close pipe route
        ClickDoublePipeTool()
        ' The first paired connection point is used whatever its connection status, which gives
        ' the start point for the pipe pair.
        Dim wp_co = wp.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Paired).First
        Click(wp_co, Keys.None)
        ' This extra vertex, 2 units above the heat pump connection, makes the route bend before
        ' it reaches the manifold.
        Click(wp_co.PolarUp(2.0), Keys.None)
        Dim m_co = m.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Paired).First
        Click(m_co, Keys.None)

        'check if all intersection points 
        Dim tagpolylines = (From p As Heating.Elements.ConnectionPipe In bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)() Where p.TagTextVisible Select p.TagPolyline).ToList
        Dim segments = bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)().Where(Function(p) p.TagTextVisible).SelectMany(Function(p) p.Polyline.LineSegments).ToList
        Dim partsTotaal = segments.SelectMany(Function(l) tagpolylines.SelectMany(Function(p) l.GetPartsInside(p))).ToList

        Assert.IsFalse(partsTotaal.Any)

    End Sub

    ''' <summary>
    ''' This repeats the heat pump check with a buffer tank as the end point. The route leaves the
    ''' heat pump vertically as a pipe pair, and the pair's tags must not cover the pipes.
    ''' </summary>
    <TestMethod()>
    Public Sub VerticalPipePair_TagsShouldNotOverlap()

        ' create heat pump and buffer tank
        Dim wp As Heating.Elements.HeatPump = AddHeatPumpMono(Geometry.Point.Zero())
        Dim bt As Heating.Elements.BufferTank = AddBufferTank(2, 2)

        prjh.PipeSettings.PipeRouteTagEnum = VelmeMex.Piping.PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes

        ' make and close pipe route
        ClickDoublePipeTool()
        Dim wp_co = wp.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Paired).First
        Click(wp_co, Keys.None)
        Click(wp_co.PolarUp(2.0), Keys.None)
        Dim bt_co = bt.GetConnectionPoints(ConnectionPoint.Status.Indifferent, ConnectionPoint.Pairing.Paired).First
        Click(bt_co, Keys.None)

        'check if all intersection points 
        Dim tagpolylines = (From p As Heating.Elements.ConnectionPipe In bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)() Where p.TagTextVisible Select p.TagPolyline).ToList
        Dim segments = bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)().Where(Function(p) p.TagTextVisible).SelectMany(Function(p) p.Polyline.LineSegments).ToList
        Dim partsTotaal = segments.SelectMany(Function(l) tagpolylines.SelectMany(Function(p) l.GetPartsInside(p))).ToList

        Assert.IsFalse(partsTotaal.Any)

    End Sub


    <TestMethod()>
    Public Sub ClickOnPipeTag_SelectPipe()

        'add radiator
        Dim r1 = AddRadiator(3, 3)

        'connect manifold ports with Supply and Return pipes

        '   add manifold
        Dim m As VelmeMex.Piping.Elements.Manifold = AddManifold(0, 0)

        ' make and close pipe route
        ClickDoublePipeTool()
        Click(m.GetFirstUnconnectedSecondaryPortsPairedPoint, Keys.None)
        Click(r1.ConnectionPortInlet.Point, Keys.None)


        'find a long horizontal pipe
        Dim pipe = (From p As Heating.Elements.ConnectionPipe In bld.Elements.OfType(Of Heating.Elements.ConnectionPipe) Where p.IsHorizontal AndAlso p.Length > 2).FirstOrDefault

        Assert.IsTrue(pipe IsNot Nothing)

        ClickArrowTool()

        ' The click lands 0.05 above the tag point, which hits the tag rather than the pipe line,
        ' and should still select the pipe.
        Click(pipe.TagPoint.PolarUp(0.05), Keys.None)
        Assert.AreEqual(SelectedElement, pipe)

        'click and drag Tag
        Dim tagPointSave As Geometry.Point = New Geometry.Point(pipe.TagPoint)
        ClickAndDrag(pipe.TagPoint, pipe.TagPoint.PolarUp(2), Keys.None)

        'check if dragged with cursor
        Dim originalToCurrent = tagPointSave.PolarUp(2).Distance2D(pipe.TagPoint)

        ' A dragged tag should end up within 0.01 of the point 2 units above its old position.
        Assert.IsTrue(originalToCurrent < 0.01)


        'deselect
        Click(10, 10)
        Assert.IsTrue(SelectedElements.Count = 0)

        ' The tag is clicked again at its new position to show that it is still selectable after
        ' the move.
        Click(pipe.TagPoint.PolarUp(0.05), Keys.None)
        Assert.AreEqual(SelectedElement, pipe)

    End Sub

End Class
