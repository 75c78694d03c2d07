' Draws eleven random pairs of lines sharing a vertex and converts the angle between them from
' radians to degrees, with no assertions; the runner ignores this test.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VDrawBaseControl

Namespace Tests
<TestClass()> Public Class VectorTests
    <TestMethod()> <Ignore> Public Sub AngleBetweenTwoPoints()
        For i = 0 To 10
            Dim lV0 = Geometry.Point.GetRandom(100, 100)
            Dim lV = Geometry.Point.GetRandom(100, 100)
            Dim lV1 = Geometry.Point.GetRandom(100, 100)

            Dim lLine = New Geometry.Line(lV, lV0)
            Dim lLine1 = New Geometry.Line(lV, lV1)

            lLine.DebugDraw()
            lLine1.DebugDraw()

            Dim laAngle = Geometry.Angle.RToD(Geometry.Angle.FromThreePoints(lV0, lV, lV1), False)
            Dim lb = 1
        Next
    End Sub
End Class
End Namespace
