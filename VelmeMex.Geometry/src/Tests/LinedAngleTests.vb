' Checks LinedAngle's inner and outer angles in degrees for angles with their vertex at the
' origin; each pair sums to 360, as 6 + 354 and 90 + 270 show.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()> Public Class LinedAngleTests

    <TestMethod()> Public Sub SharpAngle()
        Dim lAngle = New Geometry.LinedAngle(New Geometry.Point(1, 0), Geometry.Point.Zero, New Geometry.Point(1, 0.1))
        ' Direction (1, 0.1) lies atan(0.1) ≈ 5.71° from (1, 0), so comparing with 6 passes only
        ' if InnerAngleDegrees yields a whole number.
        Assert.AreEqual(6, lAngle.InnerAngleDegrees)
        Assert.AreEqual(354, lAngle.OuterAngleDegrees)
    End Sub

    <TestMethod()> Public Sub RightAngle()
        Dim lAngle = New Geometry.LinedAngle(New Geometry.Point(-1, 0), Geometry.Point.Zero, New Geometry.Point(0, 1))
        Assert.AreEqual(90, lAngle.InnerAngleDegrees)
        Assert.AreEqual(270, lAngle.OuterAngleDegrees)
    End Sub

    <TestMethod()> Public Sub RightSideAngle()
        Dim lAngle = New Geometry.LinedAngle(New Geometry.Point(-1, 0), Geometry.Point.Zero, New Geometry.Point(0, -1))
        Dim lRightSideAngle = lAngle.GetRightSideAngle
    End Sub
End Class
End Namespace
