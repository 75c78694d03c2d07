' Unit tests for compass lookups: angles near 0 and 360, including -1, must fall in the N sector,
' and 91 must fall in E.
Imports Microsoft.VisualStudio.TestTools.UnitTesting


Namespace Tests
<TestClass>
Public Class Orientations
    <TestMethod>
    Sub TestOrientation8Points()
        Assert.AreEqual(Orientation8Points.N, Coordinates.GetOrientation8Points(0))
        Assert.AreEqual(Orientation8Points.N, Coordinates.GetOrientation8Points(1))
        Assert.AreEqual(Orientation8Points.N, Coordinates.GetOrientation8Points(-1))
        ' 359 and -1 both give N, so the lookup wraps around the full turn.
        Assert.AreEqual(Orientation8Points.N, Coordinates.GetOrientation8Points(359))
        Assert.AreEqual(Orientation8Points.N, Coordinates.GetOrientation8Points(358))
        ' 91 is 1 past east's 90, which is inside the E sector.
        Assert.AreEqual(Orientation8Points.E, Coordinates.GetOrientation8Points(91))
    End Sub

    <TestMethod>
    Sub NormalizedOrientationNearFullTurn()
        ' With north at 0, 355 lies 5 from N and 17.5 from NNE's 337.5.
        Assert.AreEqual(Coordinates.Orientations.N, Coordinates.GetNormalizedOrientation(355, 0))
    End Sub

End Class
End Namespace
