' Drives the roof tool through the UI and checks what it builds. Each test sets slope and offset
' with the ribbon numeric controls and clicks a footprint into the drawing. It then checks the
' resulting Roof: its faces, perimeter, skeleton and ridge lines, grips, bounding box and height
' span, or its skylights and nearby walls. Geometry is compared as text, by joining DebugStringN3
' outputs with newlines and matching them against literal multi-line strings, so both order and
' three-decimal formatting matter. Every test starts from an empty building, ends by undoing
' everything, and returns without asserting when the roof tool is not offered.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Tests
Imports VelmeMex.Tests.Util

Namespace Tests
<TestClass()> Public Class Roofs

    ''' <summary>
    ''' Runs once for the whole class, before any test method.
    ''' </summary>
    <ClassInitialize()>
    Public Shared Sub Initialize(tc As TestContext)
        TestBed.Initialize(tc, True)
    End Sub

    <TestInitialize>
    Public Sub TestInitialize()
        ' Starting each test from an empty building makes LastElement and bld.Elements.Last refer
        ' to what that test drew.
        ClearBuilding()
    End Sub

    <TestCleanup()>
    Public Sub TestCleanup()
        ' Rolls back every edit the test made, pairing with the clearing done in TestInitialize.
        UndoAll()
    End Sub

    <TestMethod()>
    Public Sub RoofBoundingBox()
        ' When the tool is missing, the test returns here and counts as passed.
        If Not RoofsAvailable Then Exit Sub

        ClickRoofTool(RoofType.Skeleton, RoofState.Open)
        ' An offset of 1 widens the 10 by 8 footprint by one unit on every side: (10+2)*(8+2) =
        ' 120, and the probe (-0.5, -0.5) lies inside the -1..11 by -1..9 box.
        SetRibbonNumericUpDownValue("RoofOffset", 1)
        ClickBoxPoints(0, 0, 10, 8, True, True)

        Dim pt = New Point(-0.5, -0.5, 0, -1, -1)
        Dim r = DirectCast(LastElement, Roof)
        AssertDoublesAreEqual(120, r.BoundingBox.Area, 0.001)
        Assert.IsTrue(r.BoundingBox.IsPointInside(pt, 0))

        ' With zero offset the box equals the footprint, 10*8 = 80, and the probe falls outside
        ' because both its coordinates are below 0.
        SetRibbonNumericUpDownValue("RoofOffset", 0)
        ClickBoxPoints(0, 0, 10, 8, True, True)
        Dim r2 = DirectCast(LastElement, Roof)
        AssertDoublesAreEqual(80, r2.BoundingBox.Area, 0.001)
        Assert.IsFalse(r2.BoundingBox.IsPointInside(pt, 0))
    End Sub

    <TestMethod()>
    Public Sub AddRoof_GammaShape_NoOffset()
        If Not RoofsAvailable Then Exit Sub
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)

        SetRibbonNumericUpDownValue("RoofSlope1", 45)
        SetRibbonNumericUpDownValue("RoofOffset", 0)

        ' The expected strings show this footprint as an L with corners (0,5), (0,10), (10,10),
        ' (10,0), (5,0), (5,5), with eaves at z 3.
        Click(RoofPolylines.GammaShapePoints)
        AssertRidgeLines()
        AssertGeometry()
        AssertGrips()

        PressUndoKey()
        PressUndoKey()
    End Sub

    ''' <summary>
    ''' Reads the last element, so it must run right after the roof is drawn; faces, perimeter lines
    ''' and skeleton lines are each compared trimmed.
    ''' </summary>
    Private Sub AssertGeometry()
        Dim roof = DirectCast(bld.Elements.Last, Roof)
        Assert.AreEqual(ExpectedFaces.Trim, roof.DebugStringN3.Trim)
        Dim l1 = String.Join(Environment.NewLine, roof.GetPerimeterLines().Select(Function(l) l.DebugStringN3))
        Assert.AreEqual(ExpectedPerimeterLines.Trim, l1.Trim)
        Dim l2 = String.Join(Environment.NewLine, roof.GetSkeletonLines.Select(Function(l) l.DebugStringN3))
        Assert.AreEqual(ExpectedSkeletonLines.Trim, l2.Trim)
    End Sub

    ''' <summary>
    ''' Reading this property also clicks the Building Model ribbon tab. It is true only when
    ''' RoofTool appears in the toolset debug contents and is visible in the merged toolset.
    ''' </summary>
    Private ReadOnly Property RoofsAvailable() As Boolean
        Get
            ClickBuildingModelRibbonTab()
            Return frm.ToolsetWrapperDebugContents.Contains("RoofTool") AndAlso frm.GetMergedToolset.GetTool("RoofTool").Visible
        End Get
    End Property

    ''' <summary>
    ''' At 45° the rise equals the horizontal distance to the nearest edge. For example, (2.5, 7.5)
    ''' is 2.5 from the edges x=0 and y=10, so it sits at 3 + 2.5 = 5.5.
    ''' </summary>
    Private ReadOnly Property ExpectedFaces() As String
        Get
            Return "
{(2.500, 7.500, 5.500), (0.000, 5.000, 3.000), (0.000, 10.000, 3.000)}
{(2.500, 7.500, 5.500), (7.500, 7.500, 5.500), (5.000, 5.000, 3.000), (0.000, 5.000, 3.000)}
{(7.500, 7.500, 5.500), (7.500, 2.500, 5.500), (5.000, 0.000, 3.000), (5.000, 5.000, 3.000)}
{(7.500, 2.500, 5.500), (10.000, 0.000, 3.000), (5.000, 0.000, 3.000)}
{(7.500, 2.500, 5.500), (7.500, 7.500, 5.500), (10.000, 10.000, 3.000), (10.000, 0.000, 3.000)}
{(7.500, 7.500, 5.500), (2.500, 7.500, 5.500), (0.000, 10.000, 3.000), (10.000, 10.000, 3.000)}"
        End Get
    End Property

    ''' <summary>
    ''' The six footprint corners at eave height come first, then the three interior skeleton nodes
    ''' at 5.5; AssertGrips compares in exactly this order.
    ''' </summary>
    Private ReadOnly Property ExpectedSkeletonGrips() As String
        Get
            Return "
(0.000, 5.000, 3.000)
(0.000, 10.000, 3.000)
(5.000, 5.000, 3.000)
(5.000, 0.000, 3.000)
(10.000, 0.000, 3.000)
(10.000, 10.000, 3.000)
(2.500, 7.500, 5.500)
(7.500, 7.500, 5.500)
(7.500, 2.500, 5.500)"
        End Get
    End Property

    ''' <summary>
    ''' One line per footprint edge, with endpoints in the order GetPerimeterLines reports them.
    ''' </summary>
    Private ReadOnly Property ExpectedPerimeterLines() As String
        Get
            Return "
(0.000, 5.000, 3.000), (0.000, 10.000, 3.000)
(5.000, 5.000, 3.000), (0.000, 5.000, 3.000)
(5.000, 0.000, 3.000), (5.000, 5.000, 3.000)
(10.000, 0.000, 3.000), (5.000, 0.000, 3.000)
(10.000, 10.000, 3.000), (10.000, 0.000, 3.000)
(0.000, 10.000, 3.000), (10.000, 10.000, 3.000)"
        End Get
    End Property

    ''' <summary>
    ''' Eight lines: six hips, each joining a footprint corner to a skeleton node, plus the two
    ''' ridge segments between the nodes.
    ''' </summary>
    Private ReadOnly Property ExpectedSkeletonLines() As String
        Get
            Return "
(2.500, 7.500, 5.500), (0.000, 5.000, 3.000)
(0.000, 10.000, 3.000), (2.500, 7.500, 5.500)
(2.500, 7.500, 5.500), (7.500, 7.500, 5.500)
(7.500, 7.500, 5.500), (5.000, 5.000, 3.000)
(7.500, 7.500, 5.500), (7.500, 2.500, 5.500)
(7.500, 2.500, 5.500), (5.000, 0.000, 3.000)
(7.500, 2.500, 5.500), (10.000, 0.000, 3.000)
(7.500, 7.500, 5.500), (10.000, 10.000, 3.000)"
        End Get
    End Property

    Private Sub AssertGrips()
        Dim roof = DirectCast(bld.Elements.Last, Roof)
        ' Only RoofSkeletonPoint grips are kept; grips of any other type do not take part in the
        ' comparison.
        Dim rpts = roof.Grips.Where(Function(p) p.Type = aPoint.PointType.RoofSkeletonPoint).ToList
        Dim rptss = String.Join(Environment.NewLine, rpts.Select(Function(g) g.DebugStringN3))
        Assert.AreEqual(ExpectedSkeletonGrips.Trim, rptss)
    End Sub

    Private Sub AssertRidgeLines()
        Dim roof = DirectCast(bld.Elements.Last, Roof)
        Dim ridgeLines = String.Join(Environment.NewLine, roof.GetRidgeLines().Select(Function(l) l.DebugStringN3))
        ' The ridge lines are the subset of skeleton lines with both ends at the top height of
        ' 5.5.
        Dim expectedRidgeLines = "
(2.500, 7.500, 5.500), (7.500, 7.500, 5.500)
(7.500, 7.500, 5.500), (7.500, 2.500, 5.500)"
        Assert.AreEqual(expectedRidgeLines.Trim, ridgeLines.Trim)
    End Sub

    <TestMethod()>
    Public Sub AddAndMoveRoof()
        If Not RoofsAvailable Then Exit Sub
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)

        SetRibbonNumericUpDownValue("RoofSlope1", 45)
        SetRibbonNumericUpDownValue("RoofOffset", 1)
        ' The rectangle 1..8 by 1..3 with offset 1 becomes 0..9 by 0..4. A depth of 4 puts the
        ' ridge 2 in from the long edges, so at 45° it rises from z 3 to 5.
        Click({1, 1}, {8, 1}, {8, 3}, {1, 3}, {1, 1})

        Dim roof = DirectCast(bld.Elements.Last, Roof)
        ' Slopes are captured as N3 strings before the move, so the later comparison shows that
        ' moving keeps every face slope.
        Dim origSlopes = String.Join(", ", roof.Faces.Select(Function(f) f.Edge.FaceSlope.ToString("N3")))
        Dim origRoofDebugString = roof.DebugStringN3
        ClickArrowTool()
        ' Dragging from (1.5, 1.5), a point on the roof, to (2.5, 2.5) shifts it by (1, 1). That
        ' gives the expected x 1..10, y 1..5 and the ridge from (3,3) to (8,3).
        ClickAndDrag(1.5, 1.5, 2.5, 2.5)

        Dim expectedDebugString = "
{(3.000, 3.000, 5.000), (8.000, 3.000, 5.000), (10.000, 1.000, 3.000), (1.000, 1.000, 3.000)}
{(8.000, 3.000, 5.000), (10.000, 5.000, 3.000), (10.000, 1.000, 3.000)}
{(8.000, 3.000, 5.000), (3.000, 3.000, 5.000), (1.000, 5.000, 3.000), (10.000, 5.000, 3.000)}
{(3.000, 3.000, 5.000), (1.000, 1.000, 3.000), (1.000, 5.000, 3.000)}"
        Assert.AreEqual(expectedDebugString.Trim, roof.DebugStringN3.Trim)

        Dim newSlopes = String.Join(", ", roof.Faces.Select(Function(f) f.Edge.FaceSlope.ToString("N3")))
        Assert.AreEqual(origSlopes, newSlopes)

        ' A single undo must bring the same roof object back to the geometry recorded before the
        ' move.
        PressUndoKey()
        Assert.AreEqual(origRoofDebugString.Trim, roof.DebugStringN3.Trim)
    End Sub

    <TestMethod()>
    Public Sub AddRoof_MoveSkeletonPoint()
        If Not RoofsAvailable Then Exit Sub
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)

        SetRibbonNumericUpDownValue("RoofSlope1", 45)
        SetRibbonNumericUpDownValue("RoofOffset", 0)

        ClickBoxPoints(0, 0, 10, 5, True, True)
        Dim r = DirectCast(bld.Elements.Last, Roof)

        ClickArrowTool()
        ' A click at (0.5, 0.5), inside the roof, selects it.
        Click(0.5, 0.5)
        Assert.AreEqual(SelectedElement, r)

        ' The first skeleton-point grip in Grips order is dragged one unit at angle π/2. Nothing
        ' is asserted after the drag; the test passes if the drag and both undos complete.
        Dim p = r.Grips.Where(Function(g) g.Type = aPoint.PointType.RoofSkeletonPoint).First
        Dim pol = p.Polar(Math.PI / 2, 1)
        ClickAndDrag(p, pol, Keys.None)

        PressUndoKey()
        PressUndoKey()
    End Sub

    <TestMethod()>
    Public Sub AddRoofWithSkylight()
        If Not RoofsAvailable Then Exit Sub
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)

        SetRibbonNumericUpDownValue("RoofSlope1", 45)
        SetRibbonNumericUpDownValue("RoofOffset", 0)

        Click({0, 0}, {10, 0}, {10, 5}, {0, 5}, {0, 0})
        Dim r = DirectCast(bld.Elements.Last, Roof)

        ClickRibbonButton("AddRoofSkylight")
        ' With AddRoofSkylight active, this click places a skylight on the roof.
        Click(New VelmeMex.Geometry.Point(3, 1, 0, -1, -1), Keys.None)

        Dim origSlopes1 = r.Faces.Select(Function(f) f.Edge.FaceSlope).ToList
        ClickArrowTool()
        ' A click at (5, 1) is expected to select the roof; the following drag then moves it one
        ' unit along x.
        Click(5, 1)
        Assert.AreEqual(r, SelectedElement)
        ClickAndDrag(5, 1, 6, 1)

        Dim origSlopes2 = r.Faces.Select(Function(f) f.Edge.FaceSlope).ToList
    End Sub

    <TestMethod()>
    Public Sub ThreeSkylights()
        If Not RoofsAvailable Then Exit Sub
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)

        SetRibbonNumericUpDownValue("RoofSlope1", 45)
        SetRibbonNumericUpDownValue("RoofOffset", 0)

        Click({0, 0}, {10, 0}, {10, 5}, {0, 5}, {0, 0})

        ClickRibbonButton("AddRoofSkylight")
        ' Three clicks with the skylight tool still active each place a skylight; they lie further
        ' apart than the pair in SkylightCollision.
        Click(New Point(3, 1, 0, -1, -1), Keys.None)
        Click(New Point(5, 1, 0, -1, -1), Keys.None)
        Click(New Point(8, 1, 0, -1, -1), Keys.None)
        Dim sls = bld.Elements.OfType(Of Skylight).ToList
        Assert.AreEqual(3, sls.Count)
    End Sub

    <TestMethod()>
    Public Sub SkylightCollision()
        If Not RoofsAvailable Then Exit Sub
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)

        SetRibbonNumericUpDownValue("RoofSlope1", 45)
        SetRibbonNumericUpDownValue("RoofOffset", 0)

        Click({0, 0}, {10, 0}, {10, 5}, {0, 5}, {0, 0})

        ClickRibbonButton("AddRoofSkylight")
        Click(New Point(3, 1, 0, -1, -1), Keys.None)
        ' The second point is only 0.1 from the first, so only one of the two skylights is
        ' expected to remain.
        Click(New Point(3.1, 1, 0, -1, -1), Keys.None)
        Dim sls = bld.Elements.OfType(Of Skylight).ToList
        Assert.AreEqual(1, sls.Count)
    End Sub

    <TestMethod()>
    Public Sub TetrisRoof()
        If Not RoofsAvailable Then Exit Sub
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)

        SetRibbonNumericUpDownValue("RoofSlope1", 45)
        SetRibbonNumericUpDownValue("RoofOffset", 0)

        Click(RoofPolylines.TetrisBrickShape.Points.ToArray)
        ' An extra click at the origin follows the brick points; the finished roof must pass
        ' ValidateFaces.
        Click(0.0, 0.0)
        Dim r = DirectCast(bld.Elements.Last, Roof)
        Assert.IsTrue(r.ValidateFaces)
    End Sub

    <TestMethod()>
    Public Sub InvalidInput()
        If Not RoofsAvailable Then Exit Sub
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)

        ' The expected message and title are both built by passing English and Greek texts to
        ' SimpleLocalization.L, so they follow the language the application runs in.
        Dim s1 As String = "Ο αλγόριθμος υπολογισμού της στέγης απέτυχε να υπολογίσει τη στέγη βάσει της δοθείσας πολυγραμμής. Είναι πιθανό η δοθείσα πολυγραμμή να μην είναι έγκυρη."
        Dim s2 As String = "The roof calculation algorithm failed to produce a roof based on the given polyline. It is possible that the given polyline is invalid."
        Dim s3 As String = VelmeMex.Applications.SimpleLocalization.L(s2, s1)
        Dim s4 As String = "Roof calculation algorithm"
        Dim s5 As String = "Αλγόριθμος υπολογισμού στέγης"
        Dim s6 As String = VelmeMex.Applications.SimpleLocalization.L(s4, s5)
        Dim pols() As Geometry.Polyline = {RoofPolylines.Invalid, RoofPolylines.SelfIntersecting}
        For Each pol In pols
            ' The mock is armed before each drawing because each invalid polyline is expected to
            ' raise one error box with these texts, the OK button and the error icon. The box is
            ' answered with OK.
            VelmeMex.WindowsForms.MessageBoxService.AssertThenMock(s3, s6, MessageBoxButtons.OK, MessageBoxIcon.Error, System.Windows.Forms.DialogResult.OK)
            Click(pol.Points.ToArray)
            ' Clicking the first point again closes the polyline, which starts the roof
            ' calculation.
            Click(pol.Points.First, Keys.None)
        Next
    End Sub

    <TestMethod()>
    Public Sub MovingGrip()
        If Not RoofsAvailable Then Exit Sub

        ' A roof is built on a polygon around the origin, then selected at (0, 0) and dragged by
        ' (1, 1). Nothing is asserted; the test passes if the grip drag completes.
        Dim pol = Geometry.Polyline.GetNGon(Point.Zero, 5, 5)
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)
        Click(pol.Points.ToArray)
        Click(pol.Points.First, Keys.None)

        ClickArrowTool()
        Click(0.0, 0.0)
        ClickAndDrag(0, 0, 1, 1)
    End Sub

    <TestMethod()>
    Public Sub RoofOverWalls()
        If Not RoofsAvailable Then Exit Sub

        ' The asserted spans show the stacking: pilotis slab 0–0.3, wall 0.3–3, upper slab 3–3.3,
        ' upper wall 3.3–6. The roof must start on top of the upper walls, at 6.
        ClickSlabTool_Pilotis()
        ClickBoxPoints(0, 0, 8, 5, True, True)
        Assert.AreEqual("0.000 < 0.300", DirectCast(LastElement, Slab).HeightSpan.ToString)

        ClickWallTool()
        ClickBoxPoints(0, 0, 8, 5, True, True)
        Assert.AreEqual("0.300 < 3.000", DirectCast(LastElement, Wall).HeightSpan.ToString)

        ' Making the new floor active puts the following slab and wall on it.
        AddFloor(SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
        ClickSlabTool(Nothing)
        ClickBoxPoints(0, 0, 8, 5, True, True)
        Assert.AreEqual("3.000 < 3.300", DirectCast(LastElement, Slab).HeightSpan.ToString)

        ClickWallTool()
        ClickBoxPoints(0, 0, 8, 5, True, True)
        Assert.AreEqual("3.300 < 6.000", DirectCast(LastElement, Wall).HeightSpan.ToString)

        ClickRoofTool(RoofType.Skeleton, RoofState.Open)
        ClickBoxPoints(0, 0, 8, 5, True, True)
        AssertDoublesAreEqual(6, DirectCast(LastElement, Roof).HeightSpan.Bottom, 0.001)
    End Sub

    <TestMethod()>
    Public Sub StartRoofButCancel()
        If Not RoofsAvailable Then Exit Sub

        ClickRoofTool(RoofType.Skeleton, RoofState.Open)
        Click(0.0, 0.0)
        Click(3.0, 3.0)
        Assert.AreEqual("RoofTool", GetActiveTool.Name)
        ' The menu item is given in both languages so it is found whatever the UI language.
        ' Cancelling returns to the arrow tool and leaves no roof.
        ClickContextMenuItem({"Ακύρωση και έξοδος", "Cancel and exit"})
        Assert.AreEqual("ArrowTool", GetActiveTool.Name)
        Assert.IsFalse(bld.Elements.OfType(Of Roof).Any)
    End Sub

    <TestMethod()>
    Public Sub RoofElevation()
        If Not RoofsAvailable Then Exit Sub

        ClickSlabTool(Nothing)
        ClickBoxPoints(0, 0, 10, 10, True, True)
        ClickWallTool()
        ClickBoxPoints(1, 1, 8, 8, True, True)
        AddFloor(SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
        ClickSlabTool(Nothing)
        ClickBoxPoints(0, 0, 10, 10, True, True)
        ClickWallTool()
        ClickBoxPoints(1, 1, 8, 8, True, True)

        ClickRoofTool(RoofType.Skeleton, RoofState.Open)
        ' A single click at (5, 5), inside the 1..8 wall box on the upper floor, is expected to
        ' produce a roof.
        Click(5.0, 5.0)
        Dim roof = DirectCast(LastElement, Roof)
        ' The expected elevation is the top of the merged height spans of every element except the
        ' roof.
        Dim elevation = HeightSpan.Merge(bld.Elements.Except(New Element() {roof}).Select(Function(e) e.HeightSpan)).Top
        AssertDoublesAreEqual(elevation, roof.HeightSpan.Bottom, 0.001)
    End Sub

    <TestMethod()>
    Public Sub RoofSlope()
        If Not RoofsAvailable Then Exit Sub

        ClickRoofTool(RoofType.Skeleton, RoofState.Open)
        SetRibbonNumericUpDownValue("RoofSlope1", 35)
        SetRibbonNumericUpDownValue("RoofOffset", 1)

        Click({1, 1}, {8, 1}, {8, 3}, {1, 3}, {1, 1})
        Dim r = DirectCast(bld.Elements.Last, Roof)

        ClickArrowTool()
        ClickAndDrag(1.5, 1.5, 2.5, 2.5)
        ' Dragging leaves the roof selected, so the property grid describes it. Slope 35 is
        ' checked both on the object and in the grid text, using the localized label.
        Assert.AreEqual(SelectedElement, r)
        AssertDoublesAreEqual(35, r.SlopeDegrees, 0.001)

        Dim s As String = GetPropertyGridTextualRepresentation(VelmeMex.WindowsForms.Infragistics.PropertyGridStringificationOptions.FullDetails())
        Dim SlopeStr As String = VelmeMex.Applications.SimpleLocalization.L("Slope (°): 35", "Κλίση (°): 35")
        Assert.IsTrue(s.Contains(SlopeStr))
    End Sub

    <TestMethod()>
    Public Sub SingleRoofOverWalls()
        If Not RoofsAvailable Then Exit Sub

        ClickWallTool()
        ClickBoxPoints(0, 0, 8, 5, True, True)
        ClickRoofTool(RoofType.Single, RoofState.Open)
        ClickBoxPoints(0, 0, 8, 5, True, True)
        ' The box plus one more click at (8, 3) must result in exactly one single-slope roof.
        Click(8.0, 3.0)
        Assert.AreEqual(1, bld.Elements.OfType(Of Roof).Count)
    End Sub

    <TestMethod()>
    Public Sub DoubleRoofOverWalls()
        If Not RoofsAvailable Then Exit Sub

        ClickWallTool()
        ClickBoxPoints(0, 0, 8, 4, True, True)
        ClickRoofTool(RoofType.Double, RoofState.Open)
        ' Four clicks define the double roof; besides producing one roof, every wall must have
        ' gained extra parts.
        Click(2.0, 2.0)
        Click(0.0, 2.0)
        Click(8.0, 2.0)
        Click(0.0, 4.0)
        Assert.AreEqual(1, bld.Elements.OfType(Of Roof).Count)
        Assert.IsTrue(bld.Elements.OfType(Of Wall).All(Function(w) w.ExtraParts.Any))
    End Sub

    <TestMethod()>
    Public Sub AvoidDuplicateDeletions()
        If Not RoofsAvailable Then Exit Sub
        ClickRoofTool(RoofType.Skeleton, RoofState.Open)

        SetRibbonNumericUpDownValue("RoofSlope1", 45)
        SetRibbonNumericUpDownValue("RoofOffset", 0)

        Click({0, 0}, {10, 0}, {10, 5}, {0, 5}, {0, 0})

        ClickRibbonButton("AddRoofSkylight")
        Click(New Point(3, 1, 0, -1, -1), Keys.None)
        ClickArrowTool()
        ' A window from (-5, -5) to (20, 20) selects the roof and its skylight together, and the
        ' delete must then complete with both selected.
        ClickAndDrag(-5, -5, 20, 20)
        PressDeleteKey()
    End Sub
End Class
End Namespace
