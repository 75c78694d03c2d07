' Checks Polyline.SubtractN, which removes several polylines from a base one and returns the
' leftover pieces, by rendering each piece with DebugStringN3 and comparing the joined text. The
' expected strings show each piece as a closed rectangle whose last point repeats its first,
' listed in strips from bottom to top.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()> Public Class PolylineSubtractionTests
    <TestMethod()> Public Sub SubtractN()
        ' Arrange
        Dim loBase As Polyline = Polyline.FromDebugStringN3("(13.500, 12.965, 6.000), (28.700, 12.965, 6.000), (28.700, 1.290, 6.000), (13.500, 1.290, 6.000)", True)
        ' The left rectangle ends at x = 21.394 while the right ones start at 21.494, a 0.1 gap;
        ' the right ones also leave 0.1 gaps at y 6.291-6.391 and 12.428-12.528.
        Dim loLeft As Polyline = Polyline.FromDebugStringN3("(13.5, 1.29, 6.0), (13.5, 12.965, 6.0), (21.394, 12.965, 6.0), (21.394, 1.29, 6.0)", True)
        Dim loTop As Polyline = Polyline.FromDebugStringN3("(21.494, 12.528, 6.000), (21.494, 12.965, 6.000), (28.700, 12.965, 6.000), (28.700, 12.528, 6.000)", True)
        Dim loMiddle As Polyline = Polyline.FromDebugStringN3("(21.494, 6.391, 6.000), (21.494, 12.428, 6.000), (28.700, 12.428, 6.000), (28.700, 6.391, 6.000)", True)
        Dim loBottom As Polyline = Polyline.FromDebugStringN3("(21.494, 1.290, 6.000), (21.494, 6.291, 6.000), (28.700, 6.291, 6.000), (28.700, 1.290, 6.000)", True)

        ' Act
        Dim loResult = loBase.SubtractN({loLeft, loTop, loMiddle, loBottom})

        Dim lsResult = String.Join(Environment.NewLine, loResult.Select(Function(p) p.DebugStringN3))

        ' Assert
        Dim lsExpected = "
(21.494, 1.290, 6.000), (21.394, 1.290, 6.000), (21.394, 6.291, 6.000), (21.494, 6.291, 6.000), (21.494, 1.290, 6.000)
(28.700, 6.291, 6.000), (21.394, 6.291, 6.000), (21.394, 6.391, 6.000), (28.700, 6.391, 6.000), (28.700, 6.291, 6.000)
(21.494, 6.391, 6.000), (21.394, 6.391, 6.000), (21.394, 12.428, 6.000), (21.494, 12.428, 6.000), (21.494, 6.391, 6.000)
(28.700, 12.428, 6.000), (21.394, 12.428, 6.000), (21.394, 12.528, 6.000), (28.700, 12.528, 6.000), (28.700, 12.428, 6.000)
(21.494, 12.528, 6.000), (21.394, 12.528, 6.000), (21.394, 12.965, 6.000), (21.494, 12.965, 6.000), (21.494, 12.528, 6.000)"

        ' The leftover gaps come back as five rectangles alternating between the vertical strip
        ' and the horizontal strips, split where they meet; both texts are trimmed to drop the
        ' literal's leading line break.
        Assert.AreEqual(lsExpected.Trim, lsResult.Trim)
    End Sub

    <TestMethod()> Public Sub SubtractN1()
        ' Arrange
        Dim loBase As New Polyline(Point.Zero, 10, 8)
        ' Holes of 1 by 1 at (1,1) and (3,3) and 2 by 2 at (5,5) inside a 10 by 8 base.
        Dim loLeft As New Polyline(New Point(1, 1), 1, 1)
        Dim loTop As New Polyline(New Point(3, 3), 1, 1)
        Dim loMiddle As New Polyline(New Point(5, 5), 2, 2)

        ' Act
        Dim loResult = loBase.SubtractN({loLeft, loTop, loMiddle})

        ' Assert
        Assert.AreEqual(10, loResult.Count)

        Dim lsResult = String.Join(Environment.NewLine, loResult.Select(Function(p) p.DebugStringN3))

        Dim lsExpected = "
(10.000, 0.000, 0.000), (0.000, 0.000, 0.000), (0.000, 1.000, 0.000), (10.000, 1.000, 0.000), (10.000, 0.000, 0.000)
(10.000, 1.000, 0.000), (2.000, 1.000, 0.000), (2.000, 2.000, 0.000), (10.000, 2.000, 0.000), (10.000, 1.000, 0.000)
(1.000, 1.000, 0.000), (0.000, 1.000, 0.000), (0.000, 2.000, 0.000), (1.000, 2.000, 0.000), (1.000, 1.000, 0.000)
(10.000, 2.000, 0.000), (0.000, 2.000, 0.000), (0.000, 3.000, 0.000), (10.000, 3.000, 0.000), (10.000, 2.000, 0.000)
(10.000, 3.000, 0.000), (4.000, 3.000, 0.000), (4.000, 4.000, 0.000), (10.000, 4.000, 0.000), (10.000, 3.000, 0.000)
(3.000, 3.000, 0.000), (0.000, 3.000, 0.000), (0.000, 4.000, 0.000), (3.000, 4.000, 0.000), (3.000, 3.000, 0.000)
(10.000, 4.000, 0.000), (0.000, 4.000, 0.000), (0.000, 5.000, 0.000), (10.000, 5.000, 0.000), (10.000, 4.000, 0.000)
(10.000, 5.000, 0.000), (7.000, 5.000, 0.000), (7.000, 7.000, 0.000), (10.000, 7.000, 0.000), (10.000, 5.000, 0.000)
(5.000, 5.000, 0.000), (0.000, 5.000, 0.000), (0.000, 7.000, 0.000), (5.000, 7.000, 0.000), (5.000, 5.000, 0.000)
(10.000, 7.000, 0.000), (0.000, 7.000, 0.000), (0.000, 8.000, 0.000), (10.000, 8.000, 0.000), (10.000, 7.000, 0.000)"

        Assert.AreEqual(lsExpected.Trim, lsResult.Trim)
    End Sub
End Class
End Namespace
