' Exercises HeightSpan stacking and intersection: touching or overlapping spans merge into one
' stack, and an intersection gives the shared length, or Nothing when spans only touch or lie
' apart.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()> Public Class HeightSpanTests
    <TestMethod()> Public Sub ConstructSpans()
        Dim ls1 = New HeightSpan(0, 1, True)
        Dim ls2 = New HeightSpan(1, 2, True)
        Dim ls3 = New HeightSpan(3, 4, True)
        Dim ls4 = New HeightSpan(0, 1, True)
        Dim ls5 = New HeightSpan(1, 2, True)

        Dim laSpans = HeightSpan.ConstructStacks({ls1, ls2, ls3, ls4, ls5}).ToList

        ' Duplicate spans are not collapsed: each copy of 0-1 joins its own 1-2 at the shared
        ' height 1, so two identical 0-2 stacks come before 3-4.
        Assert.AreEqual(New HeightSpan(0, 2, True), laSpans(0))
        Assert.AreEqual(New HeightSpan(0, 2, True), laSpans(1))
        Assert.AreEqual(New HeightSpan(3, 4, True), laSpans(2))
    End Sub

    <TestMethod()> Public Sub Intersection1()
        Dim ls1 = New HeightSpan(0, 5, True)
        Dim ls2 = New HeightSpan(4.3, 7.1, True)

        Dim ls3 = ls1.Intersection(ls2)

        ' The overlap of 0-5 and 4.3-7.1 runs from 4.3 to 5, a length of 0.7.
        Util.AssertDoublesEqual(ls3.Length, 0.7)
    End Sub

    <TestMethod()> Public Sub Intersection2()
        Dim ls1 = New HeightSpan(0, 5, True)
        Dim ls2 = New HeightSpan(5.3, 9, True)

        Dim ls3 = ls1.Intersection(ls2)

        Assert.IsNull(ls3)
    End Sub

    <TestMethod()> Public Sub Intersection3()
        Dim ls1 = New HeightSpan(0, 5, True)
        Dim ls2 = New HeightSpan(5, 10, True)

        Dim ls3 = ls1.Intersection(ls2)

        Assert.IsNull(ls3)
    End Sub
End Class
End Namespace
