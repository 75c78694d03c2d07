' Exercises the riser-column tool end to end through the building-model panel: placing a riser,
' previewing a double pipe over it, and joining double pipes and manifolds to it on one or more
' floors. Each test resets naming, adds floors, activates a tool and clicks in the 2D editor. It
' then checks the resulting model through element-name snapshots, pipe-route snapshots, height
' spans, debug geometry strings and sketch figures. The tests share whatever state the class
' initializer sets up, and only the three-floor test clears the building's elements first.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports System.Windows.Forms
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Drawings
Imports VelmeMex.vdUtil
Imports VectorDraw.Professional

<TestClass()> Public Class RiserColumnTests

#Region " Initialization "

    ''' <summary>
    ''' Runs once before any test in this class, so every test works against the same test bed.
    ''' </summary>
    <ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

#End Region

    ''' <summary>
    ''' Expected riser table after three manifolds are attached: the original supply/return pair is
    ''' split at 0.000, 3.000 and 6.000 into four storey pairs, eight pipes in all. Trim drops the
    ''' leading line break of the literal so it compares equal to the tabulated output.
    ''' </summary>
    Private expectedPipes As String = "
┌────┬──────┬────────────────┐
│ Nr │ Name │ HeightSpan     │
╞════╪══════╪════════════════╡
│ 1  │ P1   │ -0.500 < 0.000 │
├────┼──────┼────────────────┤
│ 2  │ P2   │ -0.500 < 0.000 │
├────┼──────┼────────────────┤
│ 3  │ P4   │ 0.000 < 3.000  │
├────┼──────┼────────────────┤
│ 4  │ P14  │ 0.000 < 3.000  │
├────┼──────┼────────────────┤
│ 5  │ P16  │ 3.000 < 6.000  │
├────┼──────┼────────────────┤
│ 6  │ P26  │ 3.000 < 6.000  │
├────┼──────┼────────────────┤
│ 7  │ P28  │ 6.000 < 9.000  │
├────┼──────┼────────────────┤
│ 8  │ P38  │ 6.000 < 9.000  │
└────┴──────┴────────────────┘".Trim

    <TestMethod()> Public Sub AddRiserColumn()

        'Arrange
        VelmeMex.Tests.Abbreviations.Reset()

        ' Every riser height below follows from the floors present here: one added floor gives a
        ' riser spanning -0.500 to 6.000.
        AddFloor()
        bld.ActiveFloor = bld.Floors.First

        'Act
        ClickTool("RiserColumn")

        '   Priority: vertical
        Dim tool As Tools.PipeTool = pnl.ActiveTool
        ' The default direction sends supply upward and return downward, which is why P1 later
        ' runs Bottom to Top and P2 Top to Bottom.
        Assert.AreEqual(PipeTool.RiserDirections.HotUpCoolDown, tool.RiserDirection)

        ' A single click places the whole column: a supply pipe at x = -0.025 and a return pipe at
        ' x = +0.025, 50 mm apart around the clicked point.
        Click(0, 0)

        'Assert
        '   Model
        Dim pipes = bld.Elements.OfType(Of Heating.Elements.ConnectionPipe).ToList

        ' Both pipes belong to one route without a twin, as the later snapshot in
        ' ConnectDoublePipeToRiser also shows ("pipes: P1, P2 | twin:").
        Assert.AreEqual(2, pipes.Count)

        Assert.AreEqual(1, prjh.PipeRoutes.Count)
        Assert.IsFalse(prjh.PipeRoutes.Single.HasTwin)

        Assert.AreEqual(1, prjh.RiserColumns.Count)

        '   Properties
        Dim p1 = bld.GetElement(Of Heating.Elements.ConnectionPipe)("P1")
        Dim modelName As String = p1.PipeRoute.Model.Name
        ' Only the first accessory of P1 is checked; Trim makes the name comparison ignore
        ' surrounding spaces in the table text.
        Dim fittingName As String = p1.GetAllAccessories(0).Table.NameEnglish
        Dim fittingModel As String = p1.GetAllAccessories(0).Model.ToString
        Dim fittingManufacturer As String = p1.GetAllAccessories(0).Table.ManufacturerName

        Assert.AreEqual("EN 1057 28 x 1.5", modelName)
        Assert.AreEqual("Adapter soldered - screw female", Trim(fittingName))
        Assert.AreEqual("Ø28 x G 1/2""F", fittingModel)
        Assert.AreEqual("Viega", fittingManufacturer)

        ' Supply is drawn red and return blue, and both the element colour and every 2D figure pen
        ' colour must match.
        Assert.AreEqual(PipeRunningFluid.HeatingWaterSupply, p1.PipeFluid)
        Assert.AreEqual("P1: HeatingWaterSupply from P1.Bottom to P1.Top (-0.025, 0.000, -0.500), (-0.025, 0.000, 6.000)", p1.DebugStringN3)

        Dim polyline As String = p1.GetFinalPolyline3D(True, True).DebugStringN3
        ' The final polyline stops at 5.967, 0.033 short of the 6.000 end point reported by
        ' DebugStringN3, while the bottom end stays at -0.500.
        Assert.AreEqual("(-0.025, 0.000, -0.500), (-0.025, 0.000, 5.967)", polyline)

        '   Drawing
        Dim document = New VectorDraw.Professional.Components.vdDocumentComponent().Document

        Assert.AreEqual(System.Drawing.Color.FromArgb(255, 255, 0, 0), p1.Color)

        '       2D sketch
        Dim figures = p1.GetSketch(document, False, Sketcher2D.SketchType.Normal, Nothing).Figures
        Assert.IsTrue(figures.All(Function(f) f.PenColor.SystemColor = System.Drawing.Color.FromArgb(255, 255, 0, 0)))

        '       3D sketch
        Dim figures3D = p1.GetSketch3D(document, False).Figures

        ' Of the three 3D figures only the first, the pipe body, is checked in detail.
        Assert.AreEqual(3, figures3D.Count)

        Dim upper As vdFigures.vdPolyface = figures3D.First

        Dim upperGeometry As String = VelmeMex.vdUtil.Figures.GetPolyfaceDebugString(upper)
        ' The body is a hexagonal prism of 12 vertices, six per end. The radius of 0.014 matches a
        ' 28 mm tube: around the centre x = -0.025 the corners sit at y = ±0.014, and at x offsets
        ' of ±0.012 (0.014·cos30°) with y = ±0.007 (0.014·sin30°).
        Assert.AreEqual("(-0.025, -0.014, -0.500), (-0.013, -0.007, -0.500), (-0.013, 0.007, -0.500), (-0.025, 0.014, -0.500), (-0.037, 0.007, -0.500), (-0.037, -0.007, -0.500), (-0.025, -0.014, 5.967), (-0.013, -0.007, 5.967), (-0.013, 0.007, 5.967), (-0.025, 0.014, 5.967), (-0.037, 0.007, 5.967), (-0.037, -0.007, 5.967)", upperGeometry)

        Dim p2 = bld.GetElement(Of Heating.Elements.ConnectionPipe)("P2")

        Assert.AreEqual("P2: HeatingWaterReturn from P2.Top to P2.Bottom (0.025, 0.000, 6.000), (0.025, 0.000, -0.500)", p2.DebugStringN3)
        Assert.AreEqual(System.Drawing.Color.FromArgb(255, 0, 0, 255), p2.Color)

        '       2D sketch
        Dim figures2 = p2.GetSketch(document, False, Sketcher2D.SketchType.Normal, Nothing).Figures
        Assert.IsTrue(figures2.All(Function(f) f.PenColor.SystemColor = System.Drawing.Color.FromArgb(255, 0, 0, 255)))

        polyline = p2.GetFinalPolyline3D(True, True).DebugStringN3
        Assert.AreEqual("(0.025, 0.000, 5.967), (0.025, 0.000, -0.500)", polyline)

        '       3D sketch
        Dim figures2_3D = p2.GetSketch3D(document, False).Figures

        Assert.AreEqual(3, figures2_3D.Count)

        Dim upper2 As vdFigures.vdPolyface = figures2_3D.First

        Dim upper2Geometry As String = VelmeMex.vdUtil.Figures.GetPolyfaceDebugString(upper2)
        ' The return pipe lists the 5.967 ring first because it runs from top to bottom.
        Assert.AreEqual("(0.025, -0.014, 5.967), (0.013, -0.007, 5.967), (0.013, 0.007, 5.967), (0.025, 0.014, 5.967), (0.037, 0.007, 5.967), (0.037, -0.007, 5.967), (0.025, -0.014, -0.500), (0.013, -0.007, -0.500), (0.013, 0.007, -0.500), (0.025, 0.014, -0.500), (0.037, 0.007, -0.500), (0.037, -0.007, -0.500)", upper2Geometry)

        AssertFittingSketches(document)
    End Sub

    ''' <summary>
    ''' Counts figures across every fitting in the building rather than per fitting. The Cast throws
    ''' if any 3D figure is not a polyface, and each polyface must have vertices.
    ''' </summary>
    Private Sub AssertFittingSketches(document As vdObjects.vdDocument)
        '   Fittings' sketches
        Dim fittings = bld.Elements.OfType(Of VelmeMex.Piping.Elements.PipeFitting).ToList

        '       2D
        Dim fittingSketches2D = fittings.Select(Function(f) f.GetSketch(document, False, Sketcher2D.SketchType.Normal, Nothing)).SelectMany(Function(s) s.Figures).ToList
        Assert.AreEqual(12, fittingSketches2D.Count)

        '       3D
        Dim fittingSketches3D = fittings.Select(Function(f) f.GetSketch3D(document, False)).SelectMany(Function(s) s.Figures).ToList
        Dim fittingSketches_Polyface = fittingSketches3D.Cast(Of vdFigures.vdPolyface).ToList
        Assert.IsTrue(fittingSketches_Polyface.All(Function(p) p.VertexList.Count > 0))
        Assert.AreEqual(6, fittingSketches3D.Count)
    End Sub

    ''' <summary>
    ''' Checks the preview the double-pipe tool draws while hovering over an existing riser, without
    ''' clicking.
    ''' </summary>
    <TestMethod()> Public Sub RiserColumn_ActionDrawFigures_OfDoublePipeTool()

        'Arrange
        Abbreviations.TestInitialize()

        AddFloor()
        bld.ActiveFloor = bld.Floors.First

        ClickTool("RiserColumn")

        Click(0, 0)
        ClickDoublePipeTool()

        'Act
        Dim actionDrawResult As ActionDrawResult = pnl.TestActionDraw(New Point(0, 0))

        'Assert
        '   Figures
        Assert.AreEqual(3, actionDrawResult.Figures.Count)

        ' Two circles mark the riser's supply and return positions, at x = -0.025 and x = +0.025
        ' within 0.001, and the single text is the only other figure.
        Dim circles = actionDrawResult.Figures.OfType(Of vdFigures.vdCircle).ToList

        Assert.AreEqual(2, circles.Count)

        Assert.IsTrue(New Point(circles(0).Center, 1, -1).Equals2D(-0.025, 0, 0.001))
        Assert.IsTrue(New Point(circles(1).Center, 1, -1).Equals2D(0.025, 0, 0.001))

        Dim texts = actionDrawResult.Figures.OfType(Of vdFigures.vdMText).ToList

        Assert.AreEqual(1, texts.Count)
    End Sub

#Region " RiserColumn.3Floors_3Manifolds "

    ''' <summary>
    ''' Builds three floors with a manifold on each, with a double pipe routed from the manifold
    ''' back to the riser.
    ''' </summary>
    <TestMethod()> Public Sub RiserColumn_3Floors_3Manifolds()
        'Arrange
        VelmeMex.Tests.Abbreviations.Reset()

        Dim mainForm As frmProjectMain = VelmeMex.Tests.TestBed.Current.mainForm
        Dim project As HeatingProject = VelmeMex.Tests.TestBed.Current.project
        project.Building.Elements.Clear()

        mainForm.ClickRibbonTab("TabModel")
        Dim panel As pnlBuildingModel = mainForm.FocusedPanel
        mainForm.ClickRibbonTab("TabModel")
        mainForm.ClickRibbonButton("AddFloor")
        mainForm.ClickRibbonButton("AddFloor")
        project.Building.ActiveFloor = project.Building.Floors.First
        ' View size and click coordinates are in editor units. Later clicks near (2.002, 5.901)
        ' land within a few millimetres of the riser placed at (2.001, 5.906).
        panel.Editor2dSetViewSize(8.33)

        'Act
        '   Riser column
        mainForm.ClickRibbonButton("RiserColumnTool")
        panel.Editor2dClick(2.001, 5.906, MouseButtons.Left, Keys.None)

        Dim pipes = project.Building.Elements.OfType(Of Heating.Elements.ConnectionPipe).ToList
        Assert.AreEqual(2, pipes.Count)
        ' A length of 9.5 equals a span from -0.5 to 9.0, one 3.0 storey above the 6.000 top seen
        ' in the single-AddFloor tests.
        VelmeMex.Tests.Util.AssertDoublesAreEqual(9.5, pipes(0).Length, 0.001)
        VelmeMex.Tests.Util.AssertDoublesAreEqual(9.5, pipes(1).Length, 0.001)

        Dim fittings = bld.Elements.OfType(Of PipeFitting).ToList
        ' Right after placement the riser has four fittings, one at each end of each pipe
        ' (P1.Bottom, P1.Top, P2.Top, P2.Bottom).
        Assert.AreEqual(4, fittings.Count)

        Assert.AreEqual("P1, P1.Bottom, P1.Top, P2, P2.Top, P2.Bottom", bld.TakeSnapshot.ElementNames)

        '   A manifold on each floor, connected to the riser column
        project.Building.Floors.ToList.ForEach(
            Sub(floor)
                project.Building.ActiveFloor = floor
                mainForm.ClickRibbonButton("ManifoldTool")
                panel.Editor2dClick(3.67, 4.523, MouseButtons.Left, Keys.None)
                panel.Editor2dSetViewSize(4.82)
                mainForm.ClickRibbonButton("DoublePipeTool")
                ' The first click starts near the manifold, the next two turn the route, and the
                ' last ends on the riser without a Finish command.
                panel.Editor2dClick(3.672, 4.502, MouseButtons.Left, Keys.None)
                panel.Editor2dClick(3.701, 6.608, MouseButtons.Left, Keys.None)
                panel.Editor2dClick(2.015, 6.608, MouseButtons.Left, Keys.None)
                panel.Editor2dClick(2.002, 5.901, MouseButtons.Left, Keys.None)
            End Sub)

        'Assert
        Assert.AreEqual("P1, P1.Bottom, P1.Top, P2, P2.Top, P2.Bottom, MNF1, F5, P3, F6, P4, F7, P5, F8, P6, F9, P7, P8, F10, P9, F11, P10, F12, P11, F13, P12, P13, F14, P14, MNF2, F15, P15, F16, P16, F17, P17, F18, P18, F19, P19, P20, F20, P21, F21, P22, F22, P23, F23, P24, P25, F24, P26, MNF3, F25, P27, F26, P28, F27, P29, F28, P30, F29, P31, P32, F30, P33, F31, P34, F32, P35, F33, P36, P37, F34, P38", bld.TakeSnapshot.ElementNames)

        pnl.ExtraTools.UpdateProjectTree()
        Dim projectTree As String = WindowsForms.Treeview.GetTextualRepresentation(pnl.ExtraTools.ProjectTree, Nothing)
        Dim hydronicTree As String = project.HydronicTree.GetTextualRepresentation

        fittings = bld.Elements.OfType(Of PipeFitting).ToList
        Dim tees = fittings.Where(Function(fitting) fitting.AccessoryTable.Ways = VelmeMex.Piping.Products.PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY).ToList
        ' Six three-way fittings means one tee per riser pipe on each of the three floors, where
        ' each branch joins.
        Assert.AreEqual(6, tees.Count)

        Dim riserPipes As String = bld.GetRiserPipesTabulated
        Assert.AreEqual(expectedPipes, riserPipes)
    End Sub

#End Region

    ''' <summary>
    ''' Joins a double pipe to the riser on the last floor and checks that both riser pipes are
    ''' split at the junction height.
    ''' </summary>
    <TestMethod()> Public Sub ConnectDoublePipeToRiser()
        'Arrange
        VelmeMex.Tests.Abbreviations.Reset()

        AddFloor()
        bld.ActiveFloor = bld.Floors.First

        'Act
        '   Priority: vertical
        ClickTool("RiserColumn")

        Dim tool As Tools.PipeTool = pnl.ActiveTool
        Assert.AreEqual(PipeTool.RiserDirections.HotUpCoolDown, tool.RiserDirection)

        Click(0, 0)

        '       Model
        Dim expected = "--------------------------------------------------
Element names
--------------------------------------------------
P1, P1.Bottom, P1.Top, P2, P2.Top, P2.Bottom

--------------------------------------------------
Pipe routes
--------------------------------------------------
R01 | HeatingWaterSupply | from C1.P1.Bottom to C1.P1.Top | pipes: P1, P2 | twin:  | G = 0.00 l/h

--------------------------------------------------
Connection pipes
--------------------------------------------------
P1: HeatingWaterSupply from P1.Bottom to P1.Top (-0.025, 0.000, -0.500), (-0.025, 0.000, 6.000)
P2: HeatingWaterReturn from P2.Top to P2.Bottom (0.025, 0.000, 6.000), (0.025, 0.000, -0.500)
"
        Assert.AreEqual(New Geometry.HeightSpan(-0.5, 6.0, True), bld.GetElement(Of Heating.Elements.ConnectionPipe)("P1").HeightSpan)
        Assert.AreEqual(New Geometry.HeightSpan(-0.5, 6.0, True), bld.GetElement(Of Heating.Elements.ConnectionPipe)("P2").HeightSpan)

        ' Before the join, the single route R01 still runs from the column's bottom to its top.
        Assert.AreEqual(expected, prjh.TakeSnapshot.ToString)

        '   Connect twin pipe to riser column
        bld.ActiveFloor = bld.Floors.Last

        ClickDoublePipeTool()

        ' Path (0,0)→(0,2)→(2,2): the pair is laid 25 mm to either side, so supply runs at y =
        ' 2.025 and return at y = 1.975.
        Click(0, 0)
        Click(0, 2)
        Click(2, 2)
        ' The Finish item is given by its English and its Greek caption.
        ClickContextMenuItem("Finish", "Ολοκλήρωση")

        expected = "--------------------------------------------------
Element names
--------------------------------------------------
P1, P1.Bottom, P1.Top, P2, P2.Top, P2.Bottom, F5, P3, F6, P4, P5, E7, F8, P6, P7, F9, P8, E10

--------------------------------------------------
Pipe routes
--------------------------------------------------
R01 | HeatingWaterSupply | from C1.P1.Bottom to C1.F6 | pipes: P1, P2 | twin:  | G = 0.00 l/h
R02 | HeatingWaterSupply | from C1.F6 to E7 | pipes: P3, P5, P6, P7 | twin:  | G = 0.00 l/h
R03 | HeatingWaterSupply | from C1.F6 to C1.P1.Top | pipes: P4, P8 | twin:  | G = 0.00 l/h

--------------------------------------------------
Connection pipes
--------------------------------------------------
P1: HeatingWaterSupply from P1.Bottom to F6 (-0.025, 0.000, -0.500), (-0.025, 0.000, 3.000)
P2: HeatingWaterReturn from F9 to P2.Bottom (0.025, 0.000, 3.000), (0.025, 0.000, -0.500)
P3: HeatingWaterSupply from F6 to F5 (-0.025, 0.000, 0.000), (-0.025, 2.025, 0.000)
P4: HeatingWaterSupply from F6 to P1.Top (-0.025, 0.000, 0.000), (-0.025, 0.000, 3.000)
P5: HeatingWaterSupply from F5 to E7 (-0.025, 2.025, 0.000), (2.000, 2.025, 0.000)
P6: HeatingWaterReturn from E10 to F8 (2.000, 1.975, 0.000), (0.025, 1.975, 0.000)
P7: HeatingWaterReturn from F8 to F9 (0.025, 1.975, 0.000), (0.025, 0.000, 0.000)
P8: HeatingWaterReturn from P2.Top to F9 (0.025, 0.000, 3.000), (0.025, 0.000, 0.000)
"
        ' After the join, R01 ends at tee F6, R02 branches from F6 along the new supply and
        ' return, and R03 carries the upper riser part (P4, P8) from F6 to the top.
        Assert.AreEqual(expected, prjh.TakeSnapshot.ToString)

        ' The lower halves keep their -0.5 bottom but now stop at 3.0, the junction height.
        Assert.AreEqual(New Geometry.HeightSpan(-0.5, 3.0, True), bld.GetElement(Of Heating.Elements.ConnectionPipe)("P1").HeightSpan)
        Assert.AreEqual(New Geometry.HeightSpan(-0.5, 3.0, True), bld.GetElement(Of Heating.Elements.ConnectionPipe)("P2").HeightSpan)

        ' The upper halves P4 and P8 take over the 3.0 to 6.0 span that P1 and P2 used to cover.
        Assert.AreEqual(New Geometry.HeightSpan(3, 6.0, True), bld.GetElement(Of Heating.Elements.ConnectionPipe)("P4").HeightSpan)
        Assert.AreEqual(New Geometry.HeightSpan(3, 6.0, True), bld.GetElement(Of Heating.Elements.ConnectionPipe)("P8").HeightSpan)
    End Sub

End Class
