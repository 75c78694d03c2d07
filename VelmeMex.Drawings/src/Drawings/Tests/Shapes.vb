' Unit tests for geometry helpers that return point lists and figures: rounded rectangles, arcs
' approximated by straight segments, bowls, U shapes, a fat arrow sketch and evenly spaced value
' sets. Most tests check point counts or exact end points within a tolerance. The Bowl, UShape and
' TestEasings tests only check that the calls run without throwing.
Imports VelmeMex.Geometry
Imports System.Math
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Test = Microsoft.VisualStudio.TestTools.UnitTesting


Namespace Drawings.Tests
<Test.TestClass()>
Public Class Shapes

    ''' <summary>
    ''' A round rectangle approximation. Will always yield 4*<paramref name="bendingPointsNumber"></paramref> points + 4 (4* (1+<paramref name="bendingPointsNumber"></paramref>) points)
    ''' </summary>
    <Test.TestMethod>
    Public Sub RoundRectangle()
        ' With 4 bending points the summary's rule gives 4*4+4 = 20 points, whatever corner radii
        ' are passed.
        Dim shape As Polyline = CommonShapes.GetRoundRectangle(Point.Zero, 10, 5, 4, {1, 2, 0.5, 1.5})
        Assert.AreEqual(20, shape.Points.Count)
    End Sub


    <Test.TestMethod>
    Public Sub LinedCurve()
        ' A unit radius from angle 0 to PI with last argument 2 gives 3 points at angles 0, PI/2
        ' and PI, that is (1,0), (0,1) and (-1,0).
        Dim shape As Polyline = CommonShapes.GetLinedCurve(Point.Zero, 1, 0, PI, 2)
        Assert.AreEqual(3, shape.Points.Count)
        Assert.IsTrue(shape.Points(0).Equals2D(New Point(1, 0), 0.001))
        Assert.IsTrue(shape.Points(1).Equals2D(New Point(0, 1), 0.001))
        Assert.IsTrue(shape.Points(2).Equals2D(New Point(-1, 0), 0.001))

    End Sub

    <Test.TestMethod>
    Public Sub LinedCurveManyPoints()
        ' With last argument 10 the same half circle gets 11 points, and only the ends are checked
        ' against (1,0) and (-1,0).
        Dim shape As Polyline = CommonShapes.GetLinedCurve(Point.Zero, 1, 0, PI, 10)
        Assert.AreEqual(11, shape.Points.Count)
        Assert.IsTrue(shape.Points.First.Equals2D(New Point(1, 0), 0.001))
        Assert.IsTrue(shape.Points.Last.Equals2D(New Point(-1, 0), 0.001))
    End Sub

    <Test.TestMethod>
    Public Sub Bowl()
        ' A Nothing document is passed, so this only shows the bowl can be built without one.
        Dim shape As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = CommonShapes.GetBowl(Nothing, 3, 1, 10, 10, Color.Red, EasingFunctions.EaseOutCircle)
    End Sub

    <Test.TestMethod>
    Public Sub UShape()
        Dim line As New Line(New Point(0, 0, 0), New Point(1, 1, 0), "")
        Dim shape As Geometry.Polyline = CommonShapes.GetU(line, 0.2, 12, True)
    End Sub

    <Test.TestMethod>
    Public Sub TestEasings()
        ' Eleven values spread from 0 to 1 step by 0.1 before the easing is applied to them.
        Dim [set] As Math.DiscreetDoubleSet = New Math.DiscreetDoubleSet(0, 1, 11)
        [set].MultiplyWith(EasingFunctions.EaseInCircle)
        Dim i As Integer = 1
    End Sub

    <Test.TestMethod>
    Public Sub TestDiscreetSets()
        ' Five values from 0 to 1 include both ends, so the step is (1-0)/(5-1) = 0.25, which
        ' gives 0, 0.25, 0.5, 0.75 and 1.
        Dim [set] As Math.DiscreetDoubleSet = New Math.DiscreetDoubleSet(0, 1, 5)
        Assert.IsTrue([set].Values(0) < 0.0001)
        Assert.IsTrue(System.Math.Abs([set].Values(1) - 0.25) < 0.000001)
        Assert.IsTrue(System.Math.Abs([set].Values(2) - 0.5) < 0.000001)
        Assert.IsTrue(System.Math.Abs([set].Values(3) - 0.75) < 0.000001)
        Assert.IsTrue(System.Math.Abs([set].Values(4) - 1) < 0.000001)
    End Sub

    <Test.TestMethod>
    Public Sub TestArrow()
        ' The fat arrow outline is expected to have 7 vertexes.
        Dim shape As Geometry.Polyline = CommonSketches.GetFatArrow(New Point(2, 3, 0), 2, 1, 4, 0.8)
        Assert.AreEqual(7, shape.Vertexes.Count)
    End Sub
End Class
End Namespace
