' Tests that the polygon detector finds the closed regions, and only those, bounded by a set of
' line segments. Each case builds segments from a box, a polyline or an n-gon, often adds lines
' through a centre point, runs Solve and checks how many polygons come back. A lone segment gives
' none. Each added line through the box's centre splits it further, so the expected count follows
' from the number of sectors those lines cut.
Imports VelmeMex.Geometry
Imports Color = System.Drawing.Color
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.TSystem
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests

    <TestClass()>
    Public Class PolygonDetectionTests

        <TestMethod()> Public Sub Case1()
            Dim pd As New PolygonDetector
            Dim lines As New List(Of Line)

            lines.Add(New Line(New Point(0, 0), New Point(5, 5)))
            Dim list = pd.Solve(lines)

            ' A single open segment bounds no area, so the result is empty rather than Nothing.
            Assert.IsFalse(list.Any)
        End Sub

        <TestMethod()> Public Sub Case2()
            Dim pd As New PolygonDetector
            Dim lines = (New Geometry.Box(Point.Zero, 10, 10)).ToPolyline.LineSegments
            Dim list = pd.Solve(lines, True)

            ' The box's four sides close exactly one region.
            Assert.AreEqual(1, list.Count)
        End Sub

        <TestMethod()> Public Sub Case3()
            Dim pd As New PolygonDetector
            Dim lines = (New Geometry.Box(Point.Zero, 10, 10)).ToPolyline.LineSegments
            ' A horizontal line through the centre splits the box into two regions.
            lines.Add(Line.FromCenter(New Point(5, 5), 10, 0))
            Dim list = pd.Solve(lines)

            Assert.AreEqual(2, list.Count)
        End Sub

        ''' <summary>
        ''' A detector solved a second time finds the same polygons again.
        ''' </summary>
        <TestMethod()> Public Sub Case3SolvedTwice()
            Dim pd As New PolygonDetector
            Dim lines = (New Geometry.Box(Point.Zero, 10, 10)).ToPolyline.LineSegments
            lines.Add(Line.FromCenter(New Point(5, 5), 10, 0))
            ' The first result is thrown away. Only the count from the second Solve on the same
            ' detector is checked.
            pd.Solve(lines)
            Dim list = pd.Solve(lines)

            Assert.AreEqual(2, list.Count)
        End Sub

        <TestMethod()> Public Sub Case4()
            Dim pd As New PolygonDetector
            Dim lines = (New Geometry.Box(Point.Zero, 10, 10)).ToPolyline.LineSegments
            lines.Add(Line.FromCenter(New Point(5, 5), 10, 0))
            ' Adding a vertical line to the horizontal one gives a cross, which cuts the box into
            ' four quarters.
            lines.Add(Line.FromCenter(New Point(5, 5), 10, Math.PI / 2))
            Dim list = pd.Solve(lines)

            Assert.AreEqual(4, list.Count)
        End Sub

        <TestMethod()> Public Sub Case5()
            Dim pd As New PolygonDetector
            Dim n As Integer = 6
            Dim lines = (New Geometry.Box(Point.Zero, 10, 10)).ToPolyline.LineSegments

            For i = 0 To n - 1
                ' The n lines through (5, 5) are 15 long. They reach past the box on every side,
                ' since the half-diagonal is about 7.07. Their loose ends close nothing, so the
                ' count is the 2n sectors: 12 for n = 6.
                lines.Add(Line.FromCenter(New Point(5, 5), 15, i * Math.PI / n))
            Next

            Dim list = pd.Solve(lines)
            Assert.AreEqual(12, list.Count)
        End Sub

        <TestMethod()> Public Sub Case6()
            Dim pd As New PolygonDetector
            Dim n As Integer = 50
            Dim lines = (New Geometry.Box(Point.Zero, 10, 10)).ToPolyline.LineSegments

            For i = 0 To n - 1
                lines.Add(Line.FromCenter(New Point(5, 5), 15, i * Math.PI / n))
            Next

            Dim list = pd.Solve(lines)
            ' The same rule with n = 50 gives 2 × 50 = 100 sectors.
            Assert.AreEqual(100, list.Count)
        End Sub

        <TestMethod()> Public Sub Case7()
            Dim pd As New PolygonDetector
            Dim lines = Polyline.GetNGon(Point.Zero, 10, 5).LineSegments
            Dim n = 10

            For i = 0 To n - 1
                lines.Add(Line.FromCenter(Point.Zero, 15, i * Math.PI / n))
            Next

            ' Ten lines through the n-gon's centre give twenty sectors, whatever the polygon's
            ' side count.
            Dim list = pd.Solve(lines, False)
            Assert.AreEqual(2 * 10, list.Count)
        End Sub

        <TestMethod()> Public Sub PathCount()
            Dim pd As New PolygonDetector
            Dim lines = (New Polyline(Point.Zero, 10, 5) With {.IsClosed = True}).LineSegments
            ' The segment at x = 5 divides the closed outline into two regions.
            lines.Add(New Line(New Point(5, 0), New Point(5, 5)))
            Dim c = pd.Solve(lines, True)
            Assert.AreEqual(2, c.Count)
        End Sub

    End Class

End Namespace
