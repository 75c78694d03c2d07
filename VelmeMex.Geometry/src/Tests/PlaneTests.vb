' Unit tests for a Plane built from three points, covering construction, its normal, point
' membership and side, angles to planes and lines, and intersections. Most cases use the z = 0
' plane through (0,0,0), (1,0,0) and (1,1,0), or the tilted plane z = x + y, so the expected
' values can be checked by hand. Angles are compared with Util.AssertDoublesEqual and points with
' a 0.001 tolerance.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VectorDraw.Geometry

Namespace Tests
<TestClass>
Public Class PlaneTests
    <TestMethod>
    Sub ColinearPoints_CannotDefinePlane()
        Dim a As New Point(0, 0, 0)
        Dim b As New Point(1, 0, 0)
        Dim c As New Point(2, 0, 0)
        ' Three points on the x axis span no plane, so the constructor must throw
        ' PlaneColinearPointsException.
        Assert.ThrowsException(Of PlaneColinearPointsException)(Sub()
                                                                    Dim p As New Plane(a, b, c)
                                                                End Sub)
    End Sub

    <TestMethod>
    Sub ZeroZPlane()
        Dim a As New Point(0, 0, 0)
        Dim b As New Point(1, 0, 0)
        Dim c As New Point(1, 1, 0)
        Dim p As New Plane(a, b, c)
        Assert.IsTrue(p.PointA.TogPoint.AreEqual(New gPoint(0, 0, 0)))
        ' (b - a) × (c - a) = (1,0,0) × (1,1,0) = (0,0,1), which is the expected normal for this
        ' point order.
        Assert.IsTrue(p.Normal.AreEqual(0, 0, 1, 0))
    End Sub

    <TestMethod>
    Sub RandomPlane()
        Dim a As Point = Point.GetRandom(10, 10, 10)
        Dim b As Point = Point.GetRandom(10, 10, 10)
        Dim c As Point = Point.GetRandom(10, 10, 10)
        ' There is no assertion: the test passes as long as construction does not throw for these
        ' random points.
        Dim p As New Plane(a, b, c)
    End Sub

    <TestMethod>
    Sub Normal1()
        Dim a As New Point(0, 0, 0)
        Dim b As New Point(0, 1, 0)
        Dim c As New Point(-1, 0, 1)
        Dim p As New Plane(a, b, c)
    End Sub

    <TestMethod>
    Sub PointOnPlane()
        Dim a As New Point(0, 0, 0)
        Dim b As New Point(1, 0, 0)
        Dim c As New Point(1, 1, 0)
        Dim p As New Plane(a, b, c)
        Assert.IsTrue(p.IsOnMe(Point.GetRandom(100, 100, 0)))
        ' Points off z = 0, by 1 above or by 0.5 below, must both be rejected.
        Assert.IsFalse(p.IsOnMe(New Point(0, 0, 1)))
        Assert.IsFalse(p.IsOnMe(New Point(0, 0, -0.5)))
    End Sub

    <TestMethod>
    Sub PointOnPlane1()
        Dim a As New Point(0, 0, 0)
        Dim b As New Point(1, 0, 1)
        Dim c As New Point(1, 1, 2)
        ' The normal (1,0,1) × (1,1,2) = (-1,-1,1) gives the plane z = x + y. The midpoint
        ' (0.5,0,0.5) satisfies it, while (0,0,1) and (0,0,2) do not.
        Dim p As New Plane(a, b, c)
        Assert.IsTrue(p.IsOnMe(a.Middle(b)))
        Assert.IsTrue(p.IsOnMe(New Point(0, 0, 0)))
        Assert.IsFalse(p.IsOnMe(New Point(0, 0, 1)))
        Assert.IsFalse(p.IsOnMe(New Point(0, 0, 2)))
    End Sub

    <TestMethod>
    Sub PointSides()
        Dim a As New Point(0, 0, 0)
        Dim b As New Point(1, 0, 1)
        Dim c As New Point(1, 1, 2)
        Dim p As New Plane(a, b, c)
        ' Relative to z = x + y, the point (0,0,5) lies above along z and (0,0,-5) lies below,
        ' giving Up and Down.
        Assert.AreEqual(Plane.PointSide.Up, p.GetPointSide(New Point(0, 0, 5)))
        Assert.AreEqual(Plane.PointSide.Down, p.GetPointSide(New Point(0, 0, -5)))
    End Sub

    <TestMethod>
    Sub AngleWithPlane45()
        Dim p1 = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(1, 1, 0))
        Dim sq2 = System.Math.Sqrt(2) / 2
        ' p2 is spanned by the y axis and (√2/2, 0, √2/2), which is z = 0 tilted 45° about y.
        Dim p2 = New Plane(New Point(0, 0, 0), New Point(sq2, 0, sq2), New Point(sq2, 1, sq2))
        Dim a = p1.GetAngle(p2)
        Util.AssertDoublesEqual(System.Math.PI / 4, a)
    End Sub

    <TestMethod>
    Sub AngleWithPlane90()
        Dim p1 = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(1, 1, 0))
        Dim p2 = New Plane(New Point(0, 0, 0), New Point(0, 0, 1), New Point(0, 1, 1))
        Dim a = p1.GetAngle(p2)
        Util.AssertDoublesEqual(System.Math.PI / 2, a)
    End Sub

    <TestMethod>
    Sub AngleWithPlane135()
        Dim p1 = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(1, 1, 0))
        Dim sq2 = System.Math.Sqrt(2) / 2
        ' Tilting toward -x instead gives 3π/4, so GetAngle tells 45° from 135° rather than
        ' folding the result to an acute angle.
        Dim p2 = New Plane(New Point(0, 0, 0), New Point(-sq2, 0, sq2), New Point(-sq2, 1, sq2))
        Dim a = p1.GetAngle(p2)
        Util.AssertDoublesEqual(System.Math.PI * 3 / 4, a)
    End Sub

    <TestMethod>
    Sub AngleWithLine45()
        Dim p = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(1, 1, 0))
        Dim sq2 = System.Math.Sqrt(2) / 2
        ' The line direction (√2/2, 0, √2/2) rises 45° out of z = 0.
        Dim l = New Line(New Point(0, 0, 0), New Point(sq2, 0, sq2))
        Dim a = p.GetAngle(l)
        Util.AssertDoublesEqual(System.Math.PI / 4, a)
    End Sub

    <TestMethod>
    Sub AngleWithLine90()
        Dim p1 = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(1, 1, 0))
        Dim l = New Line(New Point(0, 0, 0), New Point(0, 0, 1))
        Dim a = p1.GetAngle(l)
        Util.AssertDoublesEqual(System.Math.PI / 2, a)
    End Sub

    <TestMethod>
    Sub AngleWithLine135()
        Dim p1 = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(1, 1, 0))
        Dim sq2 = System.Math.Sqrt(2) / 2
        Dim p2 = New Plane(New Point(0, 0, 0), New Point(-sq2, 0, sq2), New Point(-sq2, 1, sq2))
        Dim a = p1.GetAngle(p2)
        Util.AssertDoublesEqual(System.Math.PI * 3 / 4, a)
    End Sub

    <TestMethod>
    Sub IntersectionWithPlane()
        Dim p1 = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(0, 1, 0))
        ' p1 is z = 0 and p2 is x = 0, so they meet on the y axis. l and l2 check that swapping
        ' the planes gives the same line.
        Dim p2 = New Plane(New Point(0, 0, 0), New Point(0, 1, 0), New Point(0, 1, 1))
        Dim l = p1.GetIntersection(p2)
        Dim l2 = p2.GetIntersection(p1)
        Assert.IsTrue(l.Equals3d(New Line(New Point(0, 0, 0), New Point(0, 1, 0))))
        Assert.IsTrue(l2.Equals3d(New Line(New Point(0, 0, 0), New Point(0, 1, 0))))
    End Sub

    <TestMethod>
    Sub IntersectionWithPlane2()
        Dim p1 = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(0, 1, 0))
        ' p2 is the vertical plane x = y, so the two planes meet on the diagonal y = x within z =
        ' 0.
        Dim p2 = New Plane(New Point(0, 0, 0), New Point(1, 1, 0), New Point(1, 1, 1))
        Dim l = p1.GetIntersection(p2)
        Assert.IsTrue(l.Equals3d(New Line(New Point(0, 0, 0), New Point(0.5, 0.5, 0))))
    End Sub

    <TestMethod>
    Sub IntersectionWithLine()
        Dim p = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(1, 1, 0))
        ' The line through (1,1,1) and (-1,-1,-1) crosses z = 0 at the origin.
        Dim l = New Line(New Point(1, 1, 1), New Point(-1, -1, -1))
        Dim i = p.GetIntersection(l, False)
        Assert.IsTrue(Point.Zero.Equals3D(i, 0.001))
    End Sub

    <TestMethod>
    Sub IntersectionWithLine2()
        Dim p = New Plane(New Point(0, 0, 0), New Point(1, 0, 0), New Point(0, 1, 0))
        Dim l = New Line(New Point(1, 1, 1), New Point(0, 2, -1))
        ' Going from (1,1,1) to (0,2,-1), z = 1 - 2t is 0 at t = 0.5, which gives x = 0.5 and y =
        ' 1.5.
        Dim i = p.GetIntersection(l, False)
        Assert.IsTrue(New Point(0.5, 1.5, 0).Equals3D(i, 0.001))
    End Sub
End Class
End Namespace
