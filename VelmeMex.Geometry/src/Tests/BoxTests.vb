' Checks that a 10 by 10 box at the origin yields its corners in the order (0,0), (0,10), (10,10),
' (10,0), each matched in 2D within 0.001.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()> Public Class BoxTests
    <TestMethod()> Public Sub BoxPoints()
        Dim loPoints = New Box(Geometry.Point.Zero, 10, 10).Points.ToList

        Assert.IsTrue(New Geometry.Point(0, 0).Equals2D(loPoints(0), 0.001))
        Assert.IsTrue(New Geometry.Point(0, 10).Equals2D(loPoints(1), 0.001))
        Assert.IsTrue(New Geometry.Point(10, 10).Equals2D(loPoints(2), 0.001))
        Assert.IsTrue(New Geometry.Point(10, 0).Equals2D(loPoints(3), 0.001))
    End Sub
End Class
End Namespace
