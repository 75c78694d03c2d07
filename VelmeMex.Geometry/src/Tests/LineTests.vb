' Unit tests for the Line type. Each test builds lines from Point values, calls one Line
' operation, and in most cases asserts the result within an explicit tolerance. The operations
' covered are point-on-line, shortening, snapping, intersection, parallelism, side of line and
' bounding box. Some tests turn Line and Circle into VectorDraw vdLine and vdCircle through a
' vdDocumentComponent, which they dispose at the end, so the library's intersection and matrix
' transforms act on the project's geometry. The tests share no state.
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.Tools

Namespace Tests
<TestClass()> Public Class LineTests

    <TestMethod()> Public Sub PointOnLine()
        Dim L As New Line(New Point(0, 0), New Point(1, 1))
        ' The expected point lies 0.5 from FromPoint along the 45° direction (0.5/√2 ≈ 0.3535 on
        ' each axis), so the argument acts as a distance, not a fraction of the 1.414 length.
        Dim P As Point = L.GetPointOnLine(0.5)
        Assert.IsTrue(P.IsNear(New Point(0.3535, 0.3535), 0.1))
    End Sub

    <TestMethod()> Public Sub PointOnLineRoundingError()
        ' The two points differ only in their last digits, about 2e-19 in X and 1e-17 in Y, and
        ' PointOnLine with its default tolerance must still accept P1.
        Dim P As New Point(0.0009773347604878824, 0.05599147092875796)
        Dim P1 As New Point(0.0009773347604878826, 0.05599147092875797)
        Dim L As New Line(Point.Zero, P)
        Assert.IsTrue(L.ToPoint.Equals2D(P1, 0.001))
        Assert.IsTrue(L.PointOnLine(P1))
    End Sub

    <TestMethod()> Public Sub InclinationAngle()
        Dim L As New Line(New Point(0, 0), New Point(1, 1))
        ' Both ends have Z = 0, so the line lies in the XY plane, and the test expects an
        ' inclination of zero even though the line runs at 45° within that plane.
        Assert.IsTrue(Math.Abs(L.InclinationAngle) < 0.000001)
    End Sub

    <TestMethod()> Public Sub Shorten()
        Dim L As New Line(New Point(0, 0), New Point(1, 0))
        ' Only ToPoint is expected to move, from (1,0) to (0.5,0), so the given length comes off
        ' the end and FromPoint stays.
        Dim ShortenedL As Line = L.ShortenBy(0.5)

        Assert.IsTrue(ShortenedL.ToPoint.Equals3D(New Point(0.5, 0), 0.001))
    End Sub

    <TestMethod()> Public Sub ShortenSphere()
        For I As Integer = 0 To 10

            For J As Integer = 0 To 10

                ' The angles step by 2π/10 up to and including 2π, giving 121 end points with some
                ' directions repeated, and the check must hold for each one.
                Dim BasePoint As Point = Point.Zero.Spherical(1, I * 2 * Math.PI / 10, J * 2 * Math.PI / 10)
                Dim L1 As New Line(Point.Zero, BasePoint)
                Dim L2 As Line = L1.ShortenBy(0.1)
                ' Comparing 3D lengths keeps the check independent of direction: every shortened
                ' line must be 0.1 shorter, within 1e-5.
                Dim pointDistance = (L1.Length3D - L2.Length3D)
                Dim isNear As Boolean = Math.Abs(pointDistance - 0.1) < 0.00001

                Assert.IsTrue(isNear)
            Next
        Next
    End Sub

    <TestMethod()> Public Sub LineIntersectsCircle()
        Dim Doc = New vdDocumentComponent
        ' vdLine and vdCircle are created for a document, hence the vdDocumentComponent that is
        ' disposed at the end.
        Dim L As vdLine = New Line(Point.Zero, New Point(1, 0)).ToVdline(Doc.Document)
        Dim C As vdCircle = New Circle(Point.Zero, 0.5).ToVdCircle(Doc.Document)

        Dim IntersetionPoints As New VectorDraw.Geometry.gPoints
        Dim Intersects As Boolean = L.IntersectWith(C, VdConstInters.VdIntOnBothOperands, IntersetionPoints)
        Assert.IsTrue(Intersects)
        ' The radius 0.5 circle meets the X axis at (-0.5,0) and (0.5,0). VdIntOnBothOperands
        ' keeps only points on the segment from 0 to 1, so exactly one point is expected.
        Assert.AreEqual(1, IntersetionPoints.Count)
        Doc.Dispose()
    End Sub

    <TestMethod()> Public Sub RotateWithMatrix()
        Dim Doc = New vdDocumentComponent
        Dim L As vdLine = New Line(Point.Zero, New Point(1, 0)).ToVdline(Doc.Document)
        Dim Translation As New VectorDraw.Geometry.Matrix()
        ' The expected values hold for rotation before translation: (0,0) stays and (1,0) turns to
        ' (0,1), then both shift by (5,5) to give (5,5) and (5,6).
        Translation.RotateZMatrix(Math.PI / 2)
        Translation.TranslateMatrix(New Point(5, 5).TogPoint)
        L.Transformby(Translation)
        Dim S As New Line(Point.Zero, New Point(0, 1))
        Assert.IsTrue(Math.Abs(L.StartPoint.x - (S.FromPoint.X + 5)) < 0.000001)
        Assert.IsTrue(Math.Abs(L.StartPoint.y - (S.FromPoint.Y + 5)) < 0.000001)
        Assert.IsTrue(Math.Abs(L.EndPoint.x - (S.ToPoint.X + 5)) < 0.000001)
        Assert.IsTrue(Math.Abs(L.EndPoint.y - (S.ToPoint.Y + 5)) < 0.000001)
        Doc.Dispose()
    End Sub

    <TestMethod()> Public Sub Parallel()
        Dim cutter As New Line(0, 0, 1, 1)
        ' The direction (1,1) is laid from the new start, so (1,1) plus (1,1) gives the expected
        ' end (2,2).
        Dim result = cutter.GetParallelStartingAt(New Point(1, 1))

        Assert.IsTrue(result.FromPoint.Equals2D(1, 1, 0.001))
        Assert.IsTrue(result.ToPoint.Equals2D(2, 2, 0.001))
    End Sub

    <TestMethod()> Public Sub BoxIncludesPoint()
        Dim L As New Line(1, 0, 0, 0)
        Dim P As New Point(0.5, 0.001)
        ' The line is horizontal, so its box has zero height; P, 0.001 above it, is included only
        ' because of the 0.2 tolerance.
        Dim B As Box = L.BoundingBox
        Dim IsOn As Boolean = B.Includes(P, 0.2)
        Assert.IsTrue(IsOn)
    End Sub

    <TestMethod()> Public Sub MiddleZ()
        Dim M As New Line(New Point(0, 0, 0), New Point(0, 0, 1))
        ' MiddleZ is the mean of the end Z values: (0+1)/2 = 0.5, (1-1)/2 = 0 and (-1-2)/2 = -1.5,
        ' covering a sign change and a line wholly below zero.
        Assert.IsTrue(Math.Abs(M.MiddleZ - 0.5) < 0.000001)
        Dim M1 As New Line(New Point(0, 0, 1), New Point(0, 0, -1))
        Assert.IsTrue(Math.Abs(M1.MiddleZ - 0) < 0.000001)
        Dim M2 As New Line(New Point(0, 0, -1), New Point(0, 0, -2))
        Assert.IsTrue(Math.Abs(M2.MiddleZ - (-1.5)) < 0.000001)
    End Sub

    <TestMethod()> Public Sub PointOnLineThreshold()
        ' The X values differ only past the seventh decimal, so the line is nearly vertical, and
        ' the middle point must count as on it with the default tolerance.
        Dim P1 As New Point(14.060000124868338, 7.415334268609836)
        Dim P2 As New Point(14.060000152203344, 2.699999588533501)
        Dim PointOnLine As New Point(14.060000138201397, 5.615358966685144)
        Dim L1 As New Line(P1, P2)
        Assert.IsTrue(L1.PointOnLine(PointOnLine))
    End Sub


    <TestMethod()> Public Sub PointSides()
        Dim L As New Line(New Point(0, 0), New Point(5, 5))
        Dim RightPoint As New Point(3, 1)
        Dim LeftPoint As New Point(3, 7)
        ' With direction (5,5), the cross product is 5·1−5·3 = −10 for (3,1) and 5·7−5·3 = 20 for
        ' (3,7). The expected sides follow its sign: Right below the line, Left above it.
        Dim RPointResult = L.GetPointSide(RightPoint)
        Assert.AreEqual(Line.PointSide.Right, RPointResult)
        Dim LPointResult = L.GetPointSide(LeftPoint)
        Assert.AreEqual(Line.PointSide.Left, LPointResult)
    End Sub

    ''' <summary>
    ''' When debugging this test you can draw the Lines and inspect them visually.
    ''' </summary>
    <TestMethod()> Public Sub IntersectionWithTolerance()
        Dim L As New Line(New Point(0, 0), New Point(5, 0.1))
        L.DebugDraw(Color.Yellow)
        Dim L2 As New Line(New Point(1, 0), New Point(2, 0))
        L2.DebugDraw(Color.Green)
        ' The infinite lines meet at the origin, outside L2's X span of 1 to 2. Over that span L
        ' lies at Y 0.02 to 0.04, inside 0.05, so an intersection is still expected.
        Dim IntersectOnTolerance = L.LineIntersection(L2, 0.05)
        Assert.IsNotNull(IntersectOnTolerance)
    End Sub

    <TestMethod()> Public Sub SnapFromPoint()
        Dim L1 As New Line(New Point(0, 0), New Point(5, 0))
        Dim PointToSnap As New Point(0.1, 0.1)

        ' (0.1,0.1) is about 0.141 from FromPoint, within 0.2. Both ends are expected to shift by
        ' (0.1,0.1), so the line is moved, not stretched.
        Dim IsSuccessful = L1.SnapTo(PointToSnap, 0.2)
        Assert.IsTrue(IsSuccessful)
        Assert.IsTrue(L1.FromPoint.Equals2D(PointToSnap, 0.001))
        Assert.IsTrue(L1.ToPoint.Equals2D(New Point(5.1, 0.1), 0.001))
    End Sub

    <TestMethod()> Public Sub SnapToPoint()
        Dim L1 As New Line(New Point(0, 0), New Point(5, 0))
        Dim PointToSnap As New Point(5.1, -0.1)

        ' Here the nearest end is ToPoint (5,0), and the offset (0.1,−0.1) is applied to both
        ' ends.
        Dim IsSuccessful = L1.SnapTo(PointToSnap, 0.2)
        Assert.IsTrue(IsSuccessful)
        Assert.IsTrue(L1.FromPoint.Equals2D(New Point(0.1, -0.1), 0.001))
        Assert.IsTrue(L1.ToPoint.Equals2D(New Point(5.1, -0.1), 0.001))
    End Sub

    <TestMethod()> Public Sub SnapToLine1()
        Dim L1 As New Line(New Point(0, 0), New Point(5, 0))
        Dim L2 As New Line(New Point(0, 0.1), New Point(1, 0.1))

        ' L2 lies 0.1 above L1, within 0.2, so it should drop onto Y = 0 with its X values kept.
        Dim IsSuccessful = L2.SnapTo(L1, 0.2, Nothing, Line.SnapType.PointsThenLine, Nothing)
        Assert.IsTrue(IsSuccessful)
        Assert.IsTrue(L2.FromPoint.Equals2D(New Point(0, 0), 0.001))
        Assert.IsTrue(L2.ToPoint.Equals2D(New Point(1, 0), 0.001))
    End Sub

    <TestMethod()> Public Sub SnapToLine2()
        Dim L1 As New Line(New Point(0, 0), New Point(5, 0))
        Dim L2 As New Line(New Point(0, 0.1), New Point(1, 0.1))

        ' At tolerance 0.05 the 0.1 gap is too wide: SnapTo returns False and L2 must be
        ' unchanged.
        Dim IsSuccessful = L2.SnapTo(L1, 0.05, Nothing, Line.SnapType.PointsThenLine, Nothing)
        Assert.IsFalse(IsSuccessful)
        Assert.IsTrue(L2.FromPoint.Equals2D(New Point(0, 0.1), 0.001))
        Assert.IsTrue(L2.ToPoint.Equals2D(New Point(1, 0.1), 0.001))
    End Sub

    ''' <summary>
    ''' Kijelölt pont esetén derült ki, hogy kerekítési hiba van a koordinátákban, de azért továbbra is meg kell felelnie...
    ''' </summary>
    <TestMethod()> Public Sub PointOnLine_RoundingError()
        Const Y As Double = 3.8517286795529655
        Dim Line As New Line(New Point(16.55766996, Y), New Point(15.357669959999997, Y))
        ' The point lies within the line's X range but about 8.3e-7 off its Y, so it must fail at
        ' 1e-7 and pass at 1e-6.
        Dim PointOnLine As New Point(16.35767099515133, 3.8517295101767903)
        Const Tolerance As Double = 0.0000001
        Assert.IsFalse(Line.PointOnLine(PointOnLine, Tolerance))
        Assert.IsTrue(Line.PointOnLine(PointOnLine, Tolerance * 10))
    End Sub

    <TestMethod()> Public Sub PointOnLine_RoundingError2()
        Dim L As New Line(New Point(0, 0), New Point(1, 0))
        Dim P As New Point(0.5, 1)
        Dim Results As New List(Of Boolean)

        ' Each pass divides Y by 10, bringing the point from 0.1 down to 1e-10 above the line.
        For i As Integer = 1 To 10
            P.Y /= 10
            Results.Add(L.PointOnLine(P))
        Next
    End Sub

    <TestMethod()> Public Sub Parallely()
        Dim L = New Line(New Point(-25.3115, 51.335, 2.8), New Point(-25.3021, 46.9849, 2.8))
        Dim L2 = New Line(New Point(-25.2521, 46.9849, 2.8), New Point(-25.2615, 51.285, 2.8))
        ' The lines run in opposite directions and differ in length, and all four pairings with
        ' inverted lines must pass, so ParallelTo ignores direction.
        Assert.IsTrue(L.ParallelTo(L2, 0.001))
        Assert.IsTrue(L.ParallelTo(L2.GetInverted(), 0.001))
        Assert.IsTrue(L.GetInverted().ParallelTo(L2, 0.001))
        Assert.IsTrue(L.GetInverted().ParallelTo(L2.GetInverted(), 0.001))
    End Sub

    <TestMethod()> Public Sub LineIntersection()
        Dim L1 = New Line(New Point(5.63367, 1.07542), New Point(5.21567, 1.11632))
        Dim L2 = New Line(New Point(9.49677, 0.76898), New Point(5.21567, 1.11632))

        ' The lines share the end (5.21567, 1.11632), and the result must not depend on which line
        ' the call is made on.
        Dim P11 = L1.LineIntersection(L2)
        Dim P21 = L2.LineIntersection(L1)

        Assert.IsTrue(P11.SameWith(P21))

    End Sub

    <TestMethod()> Public Sub ParallelLinesOfEqualLength()
        ' Two 2 m lines 1 m apart, and a line running nearly the opposite way.
        Dim L = New Line(New Point(0, 0), New Point(2, 0))
        Assert.AreEqual(1.0, L.Distance2d(New Line(New Point(0, 1), New Point(2, 1))), 0.000001)
        ' The line runs back from X 2 to 0 and rises 0.00001 over 2, about 5e-6 radians, well
        ' inside 0.001.
        Assert.IsTrue(L.ParallelTo(New Line(New Point(2, 1), New Point(0, 1.00001)), 0.001))
    End Sub

    <TestMethod()> Public Sub SubtractCoveringCutter()
        ' The cutter reaches past both ends of the line, so nothing is left of it.
        Dim L = New Line(New Point(1, 0), New Point(2, 0))
        Assert.AreEqual(0, L.Subtract(New Point(0, 0), New Point(3, 0)).Count)
    End Sub
End Class
End Namespace
