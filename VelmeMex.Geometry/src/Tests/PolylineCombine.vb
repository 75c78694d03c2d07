' Unit tests for Polyline.CombineHorizontal and Polyline.CombineVertical. They check that faces in
' the same plane that touch or overlap come back as a single outline, and that detached or
' non-coplanar faces come back separately. Each test builds closed faces from explicit points,
' serialized strings, GetNGon or GetFaceFromBaseLine, passes them to one combine method, then
' checks the count, the serialized outline or the total area. Horizontal cases lie in a constant-z
' plane, and vertical cases lie in upright planes such as x = y or y = 3. Several tests repeat one
' call with the inputs permuted, so the result must not depend on input order.
Imports System.Drawing
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()> Public Class PolylineCombine
    <TestMethod()> Public Sub NotCoplanar_DoesntCombine()
        ' The z values rise with y, so f1 is a tilted plane and f2 tilts at a different slope.
        ' Along their shared line y = 3, f1 sits at z = 4 and f2 at z = 3, so they never meet.
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 3), New Point(0, 3, 4), New Point(3, 3, 4), New Point(3, 0, 3)}).Close()
        Dim f2 As Polyline = New Polyline({New Point(0, 3, 3), New Point(0, 4, 5), New Point(2, 4, 5), New Point(2, 3, 3)}).Close()
        Dim faces As Polyline() = {f1, f2}
        ' CollectionAssert.AreEqual compares element by element in order, so the combine call must
        ' return the same faces, unchanged and in input order.
        CollectionAssert.AreEqual(faces, Polyline.CombineHorizontal(faces).ToList)
        ' A tilted plane is neither horizontal nor vertical, so CombineVertical must also leave
        ' the pair alone.
        CollectionAssert.AreEqual(faces, Polyline.CombineVertical(faces).ToList)
    End Sub

    <TestMethod()> Public Sub ParallelPlanes_NotCoplanar_DoesntCombine()
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 1), New Point(0, 3, 1), New Point(3, 3, 1), New Point(3, 0, 1)}).Close()
        ' In xy the footprints overlap in the strip y 2..3, so the only thing keeping them apart
        ' is the z difference of 1 against 3.
        Dim f2 As Polyline = New Polyline({New Point(0, 2, 3), New Point(0, 4, 3), New Point(2, 4, 3), New Point(2, 2, 3)}).Close()
        Dim faces As Polyline() = {f1, f2}
        CollectionAssert.AreEqual(faces, Polyline.CombineHorizontal(faces).ToList)
    End Sub

    <TestMethod()> Public Sub HorizontalTwoTouchingPolylines()
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 3), New Point(0, 3, 3), New Point(3, 3, 3), New Point(3, 0, 3)}).Close()
        ' f2 spans x 0..2, y 3..4 and shares part of f1's edge y = 3. The union is an L shape of
        ' area 9 + 2 = 11.
        Dim f2 As Polyline = New Polyline({New Point(0, 3, 3), New Point(0, 4, 3), New Point(2, 4, 3), New Point(2, 3, 3)}).Close()
        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineHorizontal({f1, f2})
        ' Serialize is compared as a string, so vertex order, starting vertex and winding all
        ' matter. The output runs (0,0)→(3,0), the opposite winding of f1's input, and (0,3) is
        ' dropped because it lies inside the merged outline.
        Assert.AreEqual("0,0,3;3,0,3;3,3,3;2,3,3;2,4,3;0,4,3", plines.Single.Serialize)
        AssertAreEqual(f1.Area + f2.Area, plines.Single.Area)
    End Sub

    <TestMethod()> Public Sub HorizontalTwoOverlappingPolylines()
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 3), New Point(0, 3, 3), New Point(3, 3, 3), New Point(3, 0, 3)}).Close()
        ' f2 now spans y 2..4 and overlaps f1 in the strip y 2..3. The union is the same L shape
        ' as in the touching case, hence the identical expected string.
        Dim f2 As Polyline = New Polyline({New Point(0, 2, 3), New Point(0, 4, 3), New Point(2, 4, 3), New Point(2, 2, 3)}).Close()
        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineHorizontal({f1, f2})
        Assert.AreEqual("0,0,3;3,0,3;3,3,3;2,3,3;2,4,3;0,4,3", plines.Single.Serialize)
    End Sub

    <TestMethod()> Public Sub HorizontalTwoOverlappingPolylinesCase2()
        Dim polylines As String = "1.414,3,0;5.657,3,0;5.657,6,0;1.414,6,0" & vbCrLf & "0,3,0;4.243,3,0;4.243,5,0;0,5,0"
        Dim plines() As Polyline = Polyline.DeserializeList(polylines, True)

        plines.ToList.ForEach(Sub(p) p.DebugDraw(Color.Gray))
        Dim faces As IEnumerable(Of Polyline) = Polyline.CombineHorizontal(plines.ToArray)
        faces.ToList.ForEach(Sub(p) p.DebugDraw(Color.Red))
    End Sub

    <TestMethod()> Public Sub HorizontalTwoDetachedPolylines()
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 3), New Point(0, 3, 3), New Point(3, 3, 3), New Point(3, 0, 3)}).Close()
        ' f2 starts at y = 5, leaving a gap of 2 above f1's top edge at y = 3, so no merge is
        ' expected.
        Dim f2 As Polyline = New Polyline({New Point(0, 5, 3), New Point(0, 7, 3), New Point(2, 7, 3), New Point(2, 5, 3)}).Close()
        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineHorizontal({f1, f2})
        Assert.IsTrue(plines.Count = 2)
    End Sub

    <TestMethod()> Public Sub HorizontalFourTouchingPolylines()
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 3), New Point(0, 3, 3), New Point(3, 3, 3), New Point(3, 0, 3)}).Close()
        Dim f2 As Polyline = New Polyline({New Point(0, 3, 3), New Point(0, 4, 3), New Point(2, 4, 3), New Point(2, 3, 3)}).Close()
        ' f3 spans x -2..2, y -2..0 and touches f1 only along y = 0. f4 spans x -1..1, y 4..6 and
        ' touches f2 only along y = 4. The expected total area is 9 + 2 + 8 + 4 = 23.
        Dim f3 As Polyline = New Polyline({New Point(2, 0, 3), New Point(2, -2, 3), New Point(-2, -2, 3), New Point(-2, 0, 3)}).Close()
        Dim f4 As Polyline = New Polyline({New Point(1, 4, 3), New Point(-1, 4, 3), New Point(-1, 6, 3), New Point(1, 6, 3)}).Close()

        Dim tiles As List(Of List(Of Polyline)) = New List(Of List(Of Polyline))
        tiles.Add(Polyline.CombineHorizontal({f1, f2, f3, f4}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f2, f1, f4, f3}).ToList)
        ' In this order f4 and f3 come first but share no edge with each other. A single outline
        ' can only result if they are joined later through f2 and f1.
        tiles.Add(Polyline.CombineHorizontal({f4, f3, f2, f1}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f2, f3, f4, f1}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f3, f4, f2, f1}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f3, f2, f1, f4}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f4, f2, f3, f1}).ToList)

        Assert.IsTrue(tiles.All(Function(c) c.Count = 1))

        For Each tile As List(Of Polyline) In tiles
            ' Each permutation must give the full area of 23. This also shows that no overlap is
            ' counted twice, because the touching faces share only edges.
            AssertAreEqual(f1.Area + f2.Area + f3.Area + f4.Area, tile.Single.Area)
        Next
    End Sub

    <TestMethod()> Public Sub HorizontalFourOverlappingPolylines()
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 3), New Point(0, 3, 3), New Point(3, 3, 3), New Point(3, 0, 3)}).Close()
        ' The pieces overlap each other. f2 (y 2..5) overlaps f1 in y 2..3. f3 (y -2..1) overlaps
        ' f1 in x 0..2, y 0..1. f4 overlaps f2 in x 0..1, y 4..5.
        Dim f2 As Polyline = New Polyline({New Point(0, 2, 3), New Point(0, 5, 3), New Point(2, 5, 3), New Point(2, 2, 3)}).Close()
        Dim f3 As Polyline = New Polyline({New Point(2, 1, 3), New Point(2, -2, 3), New Point(-2, -2, 3), New Point(-2, 1, 3)}).Close()
        Dim f4 As Polyline = New Polyline({New Point(1, 4, 3), New Point(-1, 4, 3), New Point(-1, 6, 3), New Point(1, 6, 3)}).Close()

        Dim tiles As List(Of List(Of Polyline)) = New List(Of List(Of Polyline))
        tiles.Add(Polyline.CombineHorizontal({f1, f2, f3, f4}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f2, f1, f4, f3}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f4, f3, f2, f1}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f2, f3, f4, f1}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f3, f4, f2, f1}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f3, f2, f1, f4}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f4, f2, f3, f1}).ToList)

        Assert.IsTrue(tiles.All(Function(c) c.Count = 1))
    End Sub

    <TestMethod()> Public Sub HorizontalFourDetachedPolylines()
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 3), New Point(0, 3, 3), New Point(3, 3, 3), New Point(3, 0, 3)}).Close()
        ' The layout mirrors the touching case, but each neighbour is moved 1 unit away: f2 at y
        ' 4..5, f3 at y -2..-1, f4 at y 6..8. All four must stay separate in every order.
        Dim f2 As Polyline = New Polyline({New Point(0, 4, 3), New Point(0, 5, 3), New Point(2, 5, 3), New Point(2, 4, 3)}).Close()
        Dim f3 As Polyline = New Polyline({New Point(2, -1, 3), New Point(2, -2, 3), New Point(-2, -2, 3), New Point(-2, -1, 3)}).Close()
        Dim f4 As Polyline = New Polyline({New Point(1, 6, 3), New Point(-1, 6, 3), New Point(-1, 8, 3), New Point(1, 8, 3)}).Close()

        Dim tiles As List(Of List(Of Polyline)) = New List(Of List(Of Polyline))
        tiles.Add(Polyline.CombineHorizontal({f1, f2, f3, f4}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f2, f1, f4, f3}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f4, f3, f2, f1}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f2, f3, f4, f1}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f3, f4, f2, f1}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f3, f2, f1, f4}).ToList)
        tiles.Add(Polyline.CombineHorizontal({f4, f2, f3, f1}).ToList)

        Assert.IsTrue(tiles.All(Function(c) c.Count = 4))
    End Sub

    <TestMethod()> Public Sub FiveHorizontalNgons()
        Dim f1 As Polyline = Polyline.GetNGon(New Point(0, 10, 0), 5, 4)
        ' All centres lie on z = 0 along y = 0, except f1 at y = 10. The expected count of three
        ' depends on the sizes GetNGon produces for these arguments.
        Dim f2 As Polyline = Polyline.GetNGon(Point.Zero, 6, 4)
        Dim f3 As Polyline = Polyline.GetNGon(New Point(5, 0, 0), 6, 4)
        Dim f4 As Polyline = Polyline.GetNGon(New Point(10, 0, 0), 6, 4)
        Dim f5 As Polyline = Polyline.GetNGon(New Point(19, 0, 0), 6, 4)

        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineHorizontal({f1, f2, f3, f4, f5})
        Assert.AreEqual(3, plines.Count)
    End Sub


    <TestMethod()> Public Sub VerticalTwoTouchingPolylines()
        Dim f1 As Polyline = Polyline.Deserialize("9.69999999374151,4.69999999374151,0;0.300000006258488,4.69999999374151,0;0.300000006258488,4.69999999374151,3;9.69999999374151,4.69999999374151,3", True)
        ' Both faces lie in the plane y ≈ 4.7, and f2 starts on f1's top edge z = 3. Two of f2's y
        ' values differ from f1's only in the last digits. Getting one result therefore requires
        ' near-equal coordinates to be treated as the same.
        Dim f2 As Polyline = Polyline.Deserialize("9.69999999374151,4.69999999374151,3;0.300000006258488,4.69999999374145,3;0.300000006258488,4.69999999374145,3.13813210022398;9.69999999374151,4.69999999374151,3.13813210022398", True)

        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineVertical({f1, f2})
        Assert.IsTrue(plines.Count = 1)
        ' f1 is about 9.4 × 3 ≈ 28.2 and f2 about 9.4 × 0.138 ≈ 1.30, so the merged area should be
        ' about 29.5, within AssertAreEqual's tolerance.
        AssertAreEqual(f1.Area + f2.Area, plines.Single.Area)
    End Sub

    <TestMethod()> Public Sub VerticalTwoOverlappingPolylines()
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 3), New Point(3, 3, 3), New Point(3, 3, 5), New Point(0, 0, 5)}).Close()
        ' Both faces lie in the plane x = y. f1 runs from (0,0) to (3,3) with z 3..5, and f2 from
        ' (1,1) to (4,4) with z 3..6. They overlap over the diagonal stretch (1,1)-(3,3) and z
        ' 3..5.
        Dim f2 As Polyline = New Polyline({New Point(1, 1, 3), New Point(4, 4, 3), New Point(4, 4, 6), New Point(1, 1, 6)}).Close()

        Dim plines1 As IEnumerable(Of Polyline) = Polyline.CombineVertical({f1, f2})
        Dim plines2 As IEnumerable(Of Polyline) = Polyline.CombineVertical({f2, f1}) 'The order should not matter
        Assert.AreEqual(1, plines1.Count)
        Assert.AreEqual(1, plines2.Count)
        ' Only consistency between the two orders is checked. Worked by hand, the union is 6√2 +
        ' 9√2 − 4√2 = 11√2 ≈ 15.56.
        AssertAreEqual(plines1.Single.Area, plines2.Single.Area)
    End Sub

    <TestMethod()> Public Sub VerticalTwoOverlappingPolylines2()
        Dim f1 As Polyline = Polyline.GetFaceFromBaseLine(New Line(New Point(-2, -1, 0), New Point(10, 5, 0)), 0, 4)
        ' (4,2) lies on the first base line y = x/2, and both lines have slope 1/2. The two base
        ' lines are therefore collinear and the faces share one vertical plane.
        Dim f2 As Polyline = Polyline.GetFaceFromBaseLine(New Line(New Point(4, 2, 0), New Point(14, 7, 0)), 3, 6)

        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineVertical({f1, f2})
        Assert.IsTrue(plines.Count = 1)
    End Sub

    <TestMethod()> Public Sub VerticalTwoDetachedPolylines()
        Dim f1 As Polyline = New Polyline({New Point(0, 0, 3), New Point(3, 3, 3), New Point(3, 3, 6), New Point(0, 0, 6)}).Close()
        ' In the plane x = y, f1 ends at (3,3) and f2 starts at (5,5). That leaves a gap along the
        ' base, even though their z ranges 3..6 and 4..8 overlap.
        Dim f2 As Polyline = New Polyline({New Point(5, 5, 4), New Point(8, 8, 4), New Point(8, 8, 8), New Point(5, 5, 8)}).Close()

        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineVertical({f1, f2})
        Assert.AreEqual(2, plines.Count)
    End Sub

    <TestMethod(), Ignore()> Public Sub VerticalFourTouchingPolylines()
        Dim f1 As Polyline = Polyline.Deserialize("9.69,0.3,0;9.69,4.69,0;9.69,4.69,3;9.69,0.3,3", True)
        Dim f2 As Polyline = Polyline.Deserialize("9.69,0.3,3;9.69,2.5,3;9.69,2.5,4.16;9.69,0.3,3.13", True)
        Dim f3 As Polyline = Polyline.Deserialize("9.69,2.5,3;9.69,4.69,3;9.69,4.69,3.13;9.69,2.5,3.13", True)
        Dim f4 As Polyline = Polyline.Deserialize("9.69,2.5,3.13;9.69,4.69,3.13;9.69,2.5,4.16", True)
        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineVertical({f1, f2, f3, f4})
        AssertAreEqual(f1.Area + f2.Area + f3.Area + f4.Area, plines.Single.Area)
    End Sub

    <TestMethod(), Ignore()> Public Sub InvestigateThis()
        Dim f1 As Polyline = Polyline.Deserialize("0,3,0;0,9.86076131526265E-32,0;4.39999998748302,2.6131017485446E-29,-4.2632564145606E-13;4.39999998748302,3,-4.2632564145606E-13;2.19999999374151,3,-2.1316282072803E-13;2.19999999374151,3.13813210022398,7.105427357601E-15;4.39999998748302,3.13813210022398,-2.06057393370429E-13;2.19999999374151,4.1640089452466,-2.1316282072803E-13;0,3.13813210022398,0;0,3,0", True)
        Dim f2 As Polyline = Polyline.Deserialize("2.19999999374151,3,-2.1316282072803E-13;4.39999998748302,3,-2.06057393370429E-13;4.39999998748302,3.13813210022398,-2.06057393370429E-13;2.19999999374151,3.13813210022398,-2.1316282072803E-13", True)
        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineHorizontal({f1, f2})
        Assert.IsTrue(plines.Count = 1)
    End Sub

    <TestMethod()> Public Sub VerticalFourOverlappingPolylines()
        ' The vertical counterpart of HorizontalFourOverlappingPolylines: the same rectangles laid
        ' in the plane y = 3, with z taking the place of y.
        Dim f1 As Polyline = New Polyline({New Point(0, 3, 0), New Point(0, 3, 3), New Point(3, 3, 3), New Point(3, 3, 0)}).Close()
        Dim f2 As Polyline = New Polyline({New Point(0, 3, 2), New Point(0, 3, 5), New Point(2, 3, 5), New Point(2, 3, 2)}).Close()
        Dim f3 As Polyline = New Polyline({New Point(2, 3, 1), New Point(2, 3, -2), New Point(-2, 3, -2), New Point(-2, 3, 1)}).Close()
        Dim f4 As Polyline = New Polyline({New Point(1, 3, 4), New Point(-1, 3, 4), New Point(-1, 3, 6), New Point(1, 3, 6)}).Close()

        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineVertical({f1, f2, f3, f4})
        Assert.IsTrue(plines.Count = 1)
    End Sub

    <TestMethod()> Public Sub VerticalFourDetachedPolylines()
        Dim f1 As Polyline = New Polyline({New Point(0, 3, 0), New Point(0, 3, 3), New Point(3, 3, 3), New Point(3, 3, 0)}).Close()
        ' Each face is moved 1 unit in z from its neighbour (f2 z 4..5, f3 z -2..-1, f4 z 6..8),
        ' so the count must stay four.
        Dim f2 As Polyline = New Polyline({New Point(0, 3, 4), New Point(0, 3, 5), New Point(2, 3, 5), New Point(2, 3, 4)}).Close()
        Dim f3 As Polyline = New Polyline({New Point(2, 3, -1), New Point(2, 3, -2), New Point(-2, 3, -2), New Point(-2, 3, -1)}).Close()
        Dim f4 As Polyline = New Polyline({New Point(1, 3, 6), New Point(-1, 3, 6), New Point(-1, 3, 8), New Point(1, 3, 8)}).Close()

        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineVertical({f1, f2, f3, f4})
        Assert.IsTrue(plines.Count = 4)
    End Sub


    <TestMethod()> Public Sub PolylineCombineVertical_PerpendicularOnX()
        Dim f1 As Polyline = Polyline.GetFaceFromBaseLine(New Line(New Point(0, 0, 0), New Point(0, 10, 0)), -1, 5)
        ' Both base lines lie on x = 0, and (0,1)-(0,8) falls within (0,0)-(0,10). The faces share
        ' the plane x = 0.
        Dim f2 As Polyline = Polyline.GetFaceFromBaseLine(New Line(New Point(0, 1, 0), New Point(0, 8, 0)), 3, 7)

        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineVertical({f1, f2})
        Assert.IsTrue(plines.Count = 1)
    End Sub

    <TestMethod()> Public Sub PolylineCombineVertical_Angle()
        Dim f1 As Polyline = Polyline.GetFaceFromBaseLine(New Line(New Point(0, 2, 0), New Point(10, 12, 0)), -1, 5)
        ' Both base lines satisfy y = x + 2: (0,2), (10,12), (1,3) and (8,10) all lie on it. The
        ' faces are therefore coplanar even though the plane is at 45 degrees.
        Dim f2 As Polyline = Polyline.GetFaceFromBaseLine(New Line(New Point(1, 3, 0), New Point(8, 10, 0)), 3, 7)

        Dim plines As IEnumerable(Of Polyline) = Polyline.CombineVertical({f1, f2})
        Assert.IsTrue(plines.Count = 1)
    End Sub

    <TestMethod()> Public Sub PolylineCombineVertical_DifferentPlane()
        Dim f1 As Polyline = Polyline.GetFaceFromBaseLine(New Line(New Point(0, 0, 0), New Point(10, 10, 0)), -1, 5)
        ' The first base line is y = x and the second is y = x + 1. The faces stand in parallel
        ' vertical planes 1 unit apart, so neither method may merge them.
        Dim f2 As Polyline = Polyline.GetFaceFromBaseLine(New Line(New Point(1, 2, 0), New Point(8, 9, 0)), 3, 7)

        Dim faces As Polyline() = {f1, f2}
        CollectionAssert.AreEqual(faces, Polyline.CombineHorizontal(faces).ToList)
        CollectionAssert.AreEqual(faces, Polyline.CombineVertical(faces).ToList)
    End Sub


    Private Shared Sub AssertAreEqual(a As Double, b As Double)
        ' An absolute tolerance of 0.001 is used rather than exact equality. For example, 23
        ' against 23.0004 passes, while 23 against 23.002 fails.
        Assert.IsTrue(System.Math.Abs(a - b) < 0.001)
    End Sub
End Class
End Namespace
