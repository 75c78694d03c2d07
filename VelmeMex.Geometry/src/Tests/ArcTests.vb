Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
''' <summary>
''' Builds an arc through three points and splits it; ToList runs the whole segmentation.
''' </summary>
<TestClass()> Public Class ArcTests
    <TestMethod()> Public Sub ThreePoints()
        Dim la = New Point(1, 0)
        Dim lb = New Point(0, 0)
        Dim lc = New Point(-2, 1)

        Dim loArc = New Arc(la, lb, lc)

        Dim loSegments = loArc.GetSegmented(4).ToList
    End Sub

    <TestMethod()> Public Sub ArcsAcrossAngleZero()
        ' A quarter arc from 270° to 0° bulges by tan(22.5°).
        Dim quarter = New Arc(Point.Zero, 1, 3 * System.Math.PI / 2, 0)
        Assert.AreEqual(System.Math.Tan(System.Math.PI / 8), quarter.Bulge, 0.000001)
        ' A third of a turn from 300° to 60° holds 20° but not 80°.
        Dim third = New Arc(Point.Zero, 1, 5 * System.Math.PI / 3, System.Math.PI / 3)
        Assert.IsTrue(third.IsPointOnArcLine(Point.Zero.Polar(System.Math.PI / 9, 1)))
        Assert.IsFalse(third.IsPointOnArcLine(Point.Zero.Polar(4 * System.Math.PI / 9, 1)))
        ' Nearly a full turn, from 100° to 90°, holds 180°.
        Dim wide = New Arc(Point.Zero, 1, 5 * System.Math.PI / 9, System.Math.PI / 2)
        Assert.IsNotNull(wide.GetProjection(New Point(-2, 0)))
    End Sub
End Class
End Namespace
