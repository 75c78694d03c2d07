' Unit tests for Point helpers: rotation about a centre, spherical and polar placement, grids,
' mirroring and duplicate removal. Most results are compared in 2D or 3D within 0.001.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VectorDraw.Geometry

Namespace Tests
<TestClass>
Public Class PointTests
    <TestMethod>
    Sub Rotate()
        ' A positive angle turns counterclockwise in XY. For example, (1,0) rotated by π/4 about
        ' the origin lands on (√2/2, √2/2).
        Assert.IsTrue(New Point(1, 0, 0).GetRotatedAround(Point.Zero(), System.Math.PI / 4).Equals2D(New Point(System.Math.Sqrt(2) / 2, System.Math.Sqrt(2) / 2, 0), 0.001))
        Assert.IsTrue(New Point(2, 0, 0).GetRotatedAround(Point.Zero(), System.Math.PI / 4).Equals2D(New Point(System.Math.Sqrt(2), System.Math.Sqrt(2), 0), 0.001))
        Assert.IsTrue(New Point(2, 0, 0).GetRotatedAround(New Point(1, 0, 0), System.Math.PI / 4).Equals2D(New Point(System.Math.Sqrt(2) / 2 + 1, System.Math.Sqrt(2) / 2, 0), 0.001))
        Assert.IsTrue(New Point(1, 0, 0).GetRotatedAround(Point.Zero(), System.Math.PI / 2).Equals2D(New Point(0, 1, 0), 0.001))
        Assert.IsTrue(New Point(1, 0, 0).GetRotatedAround(Point.Zero(), System.Math.PI).Equals2D(New Point(-1, 0, 0), 0.001))
        Assert.IsTrue(New Point(1, 1, 0).GetRotatedAround(Point.Zero(), System.Math.PI).Equals2D(New Point(-1, -1, 0), 0.001))
        ' About (0,1), the point (1,1) sits 1 to the right, so a half turn puts it 1 to the left
        ' at (-1,1).
        Assert.IsTrue(New Point(1, 1, 0).GetRotatedAround(New Point(0, 1, 0), System.Math.PI).Equals2D(New Point(-1, 1, 0), 0.001))
    End Sub

    <TestMethod>
    Sub gPointsCast()
        Dim gps As New gPoints()
    End Sub

    <TestMethod>
    Sub WeirdBehavior_QuestionMark()
        Dim p = New Point(0, 0, 1)
        ' With a third argument of 0 the expected result is (0,0,1) whatever the second argument
        ' is. Together with Spherical and Spherical1, this fits a reading of radius, angle in XY
        ' from x, and angle from z.
        Assert.IsTrue(p.Equals3D(Point.Zero().Spherical(1, System.Math.PI / 20, 0), 0.001))

    End Sub

    <TestMethod>
    Sub Spherical()
        Dim p = New Point(1, 0, 0)
        Assert.IsTrue(p.Equals3D(Point.Zero().Spherical(1, 0, System.Math.PI / 2), 0.001))
    End Sub

    <TestMethod>
    Sub Spherical1()
        Dim p = New Point(0, 1, 0)
        Assert.IsTrue(p.Equals3D(Point.Zero().Spherical(1, System.Math.PI / 2, System.Math.PI / 2), 0.001))
    End Sub

    <TestMethod>
    Sub PolarTowards()
        Dim p1 = New Point(1, 1, 0)
        Dim p2 = New Point(2, 2, 0)
        ' (2,2) is √2 from (1,1) in the same direction, so moving that far lands exactly on it.
        Dim p3 = p1.PolarTowards(p2, System.Math.Sqrt(2), 0)
        Assert.IsTrue(p2.Equals2D(p3, 0.001))
    End Sub

    <TestMethod>
    Sub SphericalTowards()
        Dim p1 = Point.Zero.SphericalTowards(New Point(1, 1, 1), 1)
        ' Unit length toward (1,1,1) gives each coordinate 1/√3 ≈ 0.577.
        Assert.IsTrue(p1.Equals3D(New Point(0.577, 0.577, 0.577), 0.001))
    End Sub

    <TestMethod()>
    Sub PointsGrid()
        Dim p = Point.GetGrid(Point.Zero, 4, 10, 1, 1.5)
        ' A grid of 4 by 10 yields 40 points.
        Assert.AreEqual(CInt(40), CInt(p.Length))
    End Sub

    <TestMethod>
    Sub MirrorOnBeyondAxisEnd()
        ' The axis is taken as a whole line, so a point past the segment's end is mirrored too.
        Dim p = New Point(5, 2).MirrorOn(New Line(Point.Zero, New Point(1, 0)))
        Assert.IsTrue(p.Equals2D(New Point(5, -2), 0.001))
    End Sub

    <TestMethod()>
    Sub RemoveDuplicatesAcrossRounding()
        ' The two points lie 0.0002 apart, on either side of x 2.5.
        Dim pts As New List(Of Point) From {New Point(2.4999, 1, 0), New Point(2.5001, 1, 0)}
        Point.RemoveDuplicates(pts)
        ' A count of 1 means RemoveDuplicates edits the list in place and treats points 0.0002
        ' apart as one point.
        Assert.AreEqual(1, pts.Count)
    End Sub

End Class
End Namespace
