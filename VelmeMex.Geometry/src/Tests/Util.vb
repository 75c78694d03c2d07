' Test helper asserting that two doubles differ by less than 1e-7, an absolute rather than
' relative tolerance.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VectorDraw.Geometry

Namespace Tests
Friend Class Util
    Public Shared Sub AssertDoublesEqual(a As Double, b As Double)
        Dim d = System.Math.Abs(a - b)
        Assert.IsTrue(d < 0.0000001)
    End Sub
End Class
End Namespace
