' Unit tests for the polyline operations of the geometry library: scaling a shape with GetBottom,
' finding self-crossings, area in any plane, finding concave corners, snapping to lines, cutting
' by a line, merging and enclosure. Tests build their input from Box, rectangle or n-gon helpers,
' explicit point lists or a parsed debug string. Each test calls one operation and compares
' coordinates within a small tolerance or through the three-decimal DebugStringN3 text, so the
' expected strings also fix the order of vertices and of result pieces. The cut tests call ToList
' on the result so that enumeration, and any ArgumentException it raises, happens inside the
' asserted lambda.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.TSystem


Namespace Tests
<TestClass()> Public Class PolylineTests

    <TestMethod()>
    Public Sub PolylineBottom()
        ' The cut tests show Box(Point.Zero, 2) with corners at ±2, so this box spans -1 to 1 and
        ' has area 4. With a scale of 1 and no top alignment, GetBottom must return the same
        ' vertices in the same order.
        Dim Polyline = New Box(Point.Zero, 1).ToPolyline
        Dim Bottom = Polyline.GetBottom(1, 1, False)
        For i = 0 To Polyline.Points.Count - 1
            Assert.IsTrue(Polyline.Points(i).Equals2D(Bottom.Points(i), 0.001))
        Next
        AssertAreEqual(Polyline.Area, Bottom.Area)
    End Sub

    <TestMethod()>
    Public Sub PolylineBottomScaleAndAlignTop()
        Dim Polyline = New Box(Point.Zero, 1).ToPolyline
        Dim Soft = 0.1
        ' Soft starts at 0.1 and steps by 0.36, giving 82 factors up to about 29.26. The scale
        ' passed is 1/Soft, so the area must shrink by Soft squared: Soft 0.1 gives factor 10, and
        ' area 4 becomes 400. Because the third argument is True, the top edge must stay where it
        ' was.
        While Soft <= 29.56
            Dim Bottom = Polyline.GetBottom(1, 1 / Soft, True)
            Assert.IsTrue(System.Math.Abs(Polyline.Area / Soft ^ 2 - Bottom.Area) < 0.0000001)
            AssertAreEqual(Polyline.BoundingBox.Top, Bottom.BoundingBox.Top)
            Soft += 0.36
        End While
    End Sub

    <TestMethod()>
    Public Sub PolylineBottomScaleAndAlignTopArbitratyPoint()
        ' Same checks on a box away from the origin, centre (4, 5.43) and size 2.7. Here scaling
        ' about the origin alone would move the top edge, so the alignment is really exercised.
        Dim Box = New Box(New Point(4, 5.43), 2.7).ToPolyline
        Dim Soft = 0.1
        While Soft <= 29.56
            Dim Bottom = Box.GetBottom(1, 1 / Soft, True)
            Assert.IsTrue(System.Math.Abs(Box.Area / Soft ^ 2 - Bottom.Area) < 0.0000001)
            AssertAreEqual(Box.BoundingBox.Top, Bottom.BoundingBox.Top)
            Soft += 0.36
        End While
    End Sub

    ''' <summary>
    ''' Fixed absolute tolerance of 1e-5, used for both area and top comparisons whatever their
    ''' magnitude.
    ''' </summary>
    Private Sub AssertAreEqual(ByVal a As Double, ByVal b As Double)
        Assert.IsTrue(System.Math.Abs(a - b) < 0.00001)
    End Sub

    <TestMethod()>
    Public Sub PolylineBottomWithScaleFactor()
        Dim Polyline = New Box(Point.Zero, 1).ToPolyline
        Dim Soft = 0.1
        While Soft <= 29.56
            Dim Bottom = Polyline.GetBottom(1, 1 / Soft, False)
            For i = 0 To Polyline.Points.Count - 1
                ' Without alignment, each vertex must sit at its original coordinates times
                ' 1/Soft, that is, scaled about the origin. The unit box is centred on the origin,
                ' so the next check can also require the bounding-box centre to stay put.
                Assert.IsTrue(Bottom.Points(i).Equals2D(Polyline.Points(i).X * 1 / Soft, Polyline.Points(i).Y * 1 / Soft, 0.001))
            Next
            Assert.IsTrue(Polyline.BoundingBox.Center.Equals2D(Bottom.BoundingBox.Center, 0.001))
            AssertAreEqual(Polyline.Area / Soft ^ 2, Bottom.Area)
            Soft += 0.36
        End While
    End Sub

    <TestMethod()>
    Sub NotSelfIntersecting()
        ' Up 5, right 10 and down 5 from the origin, closed back to the start, gives a 10 by 5
        ' rectangle whose edges meet only at corners, so no crossing points may be reported.
        Dim poly As Polyline = New Polyline(True, Point.Zero).GoUp(5).GoRight(10).GoDown(5)
        Dim SelfIntersectingPoints As IEnumerable(Of Point) = New List(Of Point)
        Assert.IsFalse(poly.IsSelfIntersecting(SelfIntersectingPoints))
        Assert.IsFalse(SelfIntersectingPoints.Any)
    End Sub

    <TestMethod()>
    Sub SelfIntersecting()
        ' New Integer(1) {} is the pair (0, 0), so the closed outline is (0,0), (10,0), (0,10),
        ' (10,10). Its edges (10,0)-(0,10) and (10,10)-(0,0) cross at (5,5), the single expected
        ' intersection.
        Dim PointsInteger As List(Of Point) = Point.FromIntegerArrayOfArrays({New Integer(1) {}, New Integer(1) {10, 0}, New Integer(1) {0, 10}, New Integer(1) {10, 10}})
        Dim poly As Polyline = New Polyline(True, PointsInteger.ToArray)
        Dim SelfIntersectingPoints As IEnumerable(Of Point) = New List(Of Point)
        Assert.IsTrue(poly.IsSelfIntersecting(SelfIntersectingPoints))
        Assert.IsTrue(SelfIntersectingPoints.Single.Equals2D(5, 5, 0.001))
    End Sub

    <TestMethod()>
    Sub AreaOfVertical()
        ' The rectangle lies in the XZ plane, so its projection onto XY has no area. Expecting 100
        ' (10 by 10) checks that Area is measured in the polygon's own plane.
        Dim poly As Polyline = New Polyline(True, {New Point(0, 0, 0), New Point(10, 0, 0), New Point(10, 0, 10), New Point(0, 0, 10)})
        Assert.IsTrue(TSystem.Double.AreEqual(100, poly.Area, 0.00001))
    End Sub

    <TestMethod()>
    Sub NoCavityPoints_ConvexPolygon()
        ' A regular polygon is convex, so none of its vertices may count as a cavity point.
        Dim Polygon = Polyline.GetNGon(Point.Zero, 7, 8)
        Assert.IsFalse(Polygon.GetCavityPoints.Any)
    End Sub

    <TestMethod()>
    Sub CavityPoints_ConcavePolygon()
        Dim Polygon = Polyline.SampleConcavePolyline
        Dim CavityPoints = Polygon.GetCavityPoints
        Assert.AreEqual(1, CavityPoints.Count)
    End Sub

    <TestMethod()>
    Sub CavityPoints_Cross()
        Dim Cross = Polyline.CrossShape
        Dim CavityPoints = Cross.GetCavityPoints
        ' The expected points are the four inner corners where the arms of the cross meet, at (±1,
        ' ±1), in the order the text fixes.
        Dim CavityPointsString = String.Join(System.Environment.NewLine, CavityPoints.Select(Function(p) p.DebugStringN3))
        Dim Expected = "
(1.000, 1.000, 0.000)
(1.000, -1.000, 0.000)
(-1.000, -1.000, 0.000)
(-1.000, 1.000, 0.000)"
        ' Trim drops the leading newline of the literal so both sides begin at the first point.
        Assert.AreEqual(Expected.Trim, CavityPointsString.Trim)
    End Sub

    <TestMethod()>
    Public Sub SnapToLine()
        ' The rectangle has corner (0.1, 0.1), width 2 and height 1. Its bottom edge is 0.1 from
        ' the x-axis line, within the 0.11 tolerance. The expected text shows the whole rectangle
        ' moved down so y runs 0 to 1 with its size unchanged.
        Dim poly = New Polyline(New Point(0.1, 0.1), 2, 1)
        Dim line = New Line(New Point(0, 0), New Point(1, 0), "")
        poly.SnapTo(line, 0.11, Nothing)
        Assert.AreEqual("(0.100, 0.000, 0.000), (0.100, 1.000, 0.000), (2.100, 1.000, 0.000), (2.100, 0.000, 0.000)", poly.DebugStringN3)
    End Sub

    <TestMethod()>
    Public Sub SnapToLines()
        Dim poly = New Polyline(New Point(0.1, 0.1), 2, 1)
        Dim line = New Line(New Point(0, 0), New Point(1, 0), "")
        poly.SnapTo(line, 0.11, Nothing)
        Dim line2 = New Line(New Point(0, 0), New Point(0, 1), "")
        ' The second snap moves x from 0.1 to 0 in the same way and keeps the y values set by the
        ' first snap.
        poly.SnapTo(line2, 0.11, Nothing)
        Assert.AreEqual("(0.000, 0.000, 0.000), (0.000, 1.000, 0.000), (2.000, 1.000, 0.000), (2.000, 0.000, 0.000)", poly.DebugStringN3)
    End Sub

    <TestMethod()>
    Public Sub CutPolyline1()
        Dim Box = New Box(Point.Zero, 2).ToPolyline
        Dim Line1 = New Line(New Point(-10, 0), New Point(10, 0), "")
        ' Cutting the ±2 square by the x-axis yields the lower half first and the upper half
        ' second, each starting at the vertex the expected text shows.
        Dim Result = Box.CutBy(Line1, False)
        Dim q = String.Join(System.Environment.NewLine, Result.Select(Function(p) p.DebugStringN3))
        Dim Expected = "
(2.000, -2.000, 0.000), (2.000, 0.000, 0.000), (-2.000, 0.000, 0.000), (-2.000, -2.000, 0.000)
(2.000, 0.000, 0.000), (2.000, 2.000, 0.000), (-2.000, 2.000, 0.000), (-2.000, 0.000, 0.000)"
        Assert.AreEqual(Expected.Trim, q.Trim)
    End Sub

    <TestMethod()>
    Public Sub CutPolyline2()
        Dim Box = New Box(Point.Zero, 2).ToPolyline
        ' The line falls 2 over 20, a slope of -0.1, so it meets x = 2 at y = -0.2 and x = -2 at y
        ' = 0.2. These are the new vertices in both pieces.
        Dim Line1 = New Line(New Point(-10, 1), New Point(10, -1), "")
        Dim Result = Box.CutBy(Line1, False).ToList
        Dim Actual = String.Join(System.Environment.NewLine, Result.Select(Function(p) p.DebugStringN3))
        Dim Expected = "
(2.000, -2.000, 0.000), (2.000, -0.200, 0.000), (-2.000, 0.200, 0.000), (-2.000, -2.000, 0.000)
(2.000, 2.000, 0.000), (-2.000, 2.000, 0.000), (-2.000, 0.200, 0.000), (2.000, -0.200, 0.000)"
        Assert.AreEqual(Expected.Trim, Actual.Trim)
    End Sub

    <TestMethod()>
    Public Sub CutPolylinesDoNotHaveDuplicateVertexes()
        ' Cutting the 10 by 10 square at x = 5 gives two 5 by 10 rectangles. Requiring exactly 4
        ' vertexes in each rules out a repeated cut point in either piece.
        Dim Box = New Polyline(True, {New Vertex(0, 0, 0, 0, 801), New Vertex(10, 0, 0, 0, 801), New Vertex(10, 10, 0, 0, 801), New Vertex(0, 10, 0, 0, 801)})
        Dim Line1 = New Line(New Point(5, -1), New Point(5, 11), "")
        Dim Result = Box.CutBy(Line1, False).ToList
        Assert.IsTrue(Result.All(Function(p) p.Vertexes.Count = 4))
    End Sub

    <TestMethod()>
    Public Sub CutPolylineWithSameZAxis()
        ' WithExtraZ(3) lifts the box to z = 3, matching the line, so the pieces equal the flat
        ' case with z set to 3.
        Dim Box = New Box(Point.Zero, 2).ToPolyline.WithExtraZ(3)
        Dim Line1 = New Line(New Point(-10, 1, 3), New Point(10, -1, 3), "")
        Dim Result = Box.CutBy(Line1, False).ToList
        Dim Actual = String.Join(System.Environment.NewLine, Result.Select(Function(p) p.DebugStringN3))
        Dim Expected = "
(2.000, -2.000, 3.000), (2.000, -0.200, 3.000), (-2.000, 0.200, 3.000), (-2.000, -2.000, 3.000)
(2.000, 2.000, 3.000), (-2.000, 2.000, 3.000), (-2.000, 0.200, 3.000), (2.000, -0.200, 3.000)"
        Assert.AreEqual(Expected.Trim, Actual.Trim)
    End Sub

    <TestMethod()>
    Public Sub CutPolylineWithDifferentZAxis()
        Dim Box = New Box(Point.Zero, 2).ToPolyline()
        Dim Line1 = New Line(New Point(-10, 1, 3), New Point(10, -1, 3), "")
        ' A box at z = 0 against a line at z = 3, and a box at z = 3 against a line at z = 0, must
        ' both be rejected.
        Assert.ThrowsException(Of ArgumentException)(Sub() Box.CutBy(Line1, False).ToList)
        Dim Box2 = New Box(Point.Zero, 2).ToPolyline.WithExtraZ(3)
        Dim Line2 = New Line(New Point(-10, 1, 0), New Point(10, -1, 0), "")
        Assert.ThrowsException(Of ArgumentException)(Sub() Box2.CutBy(Line2, False).ToList)
    End Sub
    <TestMethod()>
    Public Sub CutPolyline_NonXyPlane()
        ' This triangle rises in z, so it does not lie in a plane parallel to XY and must be
        ' rejected.
        Dim Polyline = New Polyline(True, {
                                     New Point(0, 0, 0),
                                     New Point(1, 1, 0),
                                     New Point(1, 1, 1)
                                     }
                                     )
        Dim Line = New Line(New Point(-10, 1, 0), New Point(10, -1, 0), "")
        Assert.ThrowsException(Of ArgumentException)(Sub() Polyline.CutBy(Line, False).ToList)
        Dim Polyline2 = New Polyline(True, {
                                     New Point(0, 0, 0),
                                     New Point(1, 0, 0),
                                     New Point(1, 1, 0)
                                     }
                                     )
        ' This polyline is flat at z = 0, but the line's endpoints differ in z, which must also be
        ' rejected.
        Dim Line2 = New Line(New Point(-10, 1, 1), New Point(10, -1, 0), "")
        Assert.ThrowsException(Of ArgumentException)(Sub() Polyline2.CutBy(Line2, False).ToList)
    End Sub
    <TestMethod()>
    Public Sub CutPolyline_NotClosed()
        ' False makes the polyline open, and CutBy must reject it even though all its points are
        ' flat at z = 0.
        Dim Polyline = New Polyline(False, {
                                     New Point(0, 0, 0),
                                     New Point(1, 0, 0),
                                     New Point(1, 1, 0)
                                     }
                                     )
        Dim Line = New Line(New Point(-10, 1, 0), New Point(10, -1, 0), "")
        Assert.ThrowsException(Of ArgumentException)(Sub() Polyline.CutBy(Line, False).ToList)
    End Sub
    <TestMethod()>
    Public Sub Merge()
        Dim a = Polyline.GetRectangle(New Point(0, 0, 0), 4, 2)
        Dim b = Polyline.GetRectangle(New Point(2, 2, 0), 4, 2)
        ' No assertion follows, so this test passes whenever Merge finishes without throwing on
        ' these two rectangles.
        Dim c = Polyline.Merge({a, b})
    End Sub

    <TestMethod()>
    Public Sub Area()
        ' Each line holds the x, y, z of one vertex, and x is constant to within 1e-11. In (y, z),
        ' the first three points share y 3.73, giving a triangle of base 4.35 and height about
        ' 2.03 on a 4.35 by 0.13 strip. That is about 4.41 + 0.57 = 4.98, hence the check of 5 ±
        ' 0.1.
        Dim PolylineStr="7.55945508011618,3.73000000625849,3
7.55945508011618,3.73000000625849,3.12989230036488
7.55945508011618,3.73000000625849,5.15833060750236
7.55945508011744,8.07999999374151,3.12989230036488
7.55945508011744,8.07999999374151,3"
        Dim Polyline As Polyline = Polyline.FromDetailedDebugString(PolylineStr)
        Assert.IsTrue(TSystem.Double.AreEqual(Polyline.Area, 5.0, 0.1))
    End Sub

    <TestMethod()>
    Public Sub Encloses_CornerCase()
        ' A 10 by 10 square with a notch 4 wide and 3 deep cut into its top between x = 3 and x =
        ' 7. It shares its outer edges with the plain square below.
        Dim Polyline = New Polyline(True, {
            New Point(0, 0, 0),
            New Point(10, 0, 0),
            New Point(10, 10, 0),
            New Point(7, 10, 0),
            New Point(7, 7, 0),
            New Point(3, 7, 0),
            New Point(3, 10, 0),
            New Point(0, 10, 0)
            })
        Dim Polyline2 = New Polyline(True, {
            New Point(0, 0, 0),
            New Point(10, 0, 0),
            New Point(10, 10, 0),
            New Point(0, 10, 0)
            })
        ' The notch leaves part of the plain square outside the notched shape, so it is not
        ' enclosed. The plain square still encloses the notched shape even though they touch along
        ' shared edges, within the 0.0001 tolerance.
        Assert.IsFalse(Polyline.Encloses(Polyline2, 0.0001))
        Assert.IsTrue(Polyline2.Encloses(Polyline, 0.0001))
    End Sub
End Class
End Namespace
