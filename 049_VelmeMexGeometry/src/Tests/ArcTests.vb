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
End Class
End Namespace
