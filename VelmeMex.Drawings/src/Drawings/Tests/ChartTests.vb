Imports VectorDraw.Professional.vdFigures
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Test = Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Drawings.Tests
<Test.TestClass()>
Public Class ChartTests

    ''' <summary>
    ''' A pie chart has a legend but no axes, which Draw allows.
    ''' </summary>
    <Test.TestMethod>
    Public Sub PieChartAllFiguresWithoutAxes()
        Dim chart As New Charts.PieChart("Pie")
        Assert.AreEqual(0, chart.AllFigures.Count)
    End Sub

    ''' <summary>
    ''' From 5 to 30 the grid goes on into the next decade: lines at 20 and 30.
    ''' </summary>
    <Test.TestMethod>
    Public Sub LogAxesGridReachesNextDecade()
        Dim axes As New Charts.LogAxes(nXMin:=5, nXMax:=30, nYMin:=1, nYMax:=10)
        axes.Draw(New Document())
        Dim xs = axes.FiguresGroup.FigureObjects.OfType(Of vdLine).
            Where(Function(l) l.StartPoint.x = l.EndPoint.x).Select(Function(l) l.StartPoint.x).ToList
        Assert.IsTrue(xs.Any(Function(x) System.Math.Abs(x - axes.TransformX(20)) < 0.000001))
        Assert.IsTrue(xs.Any(Function(x) System.Math.Abs(x - axes.TransformX(30)) < 0.000001))
    End Sub

    ''' <summary>
    ''' A legend set to AutoSelect is drawn where AutoSelect's fallback puts it: top right.
    ''' </summary>
    <Test.TestMethod>
    Public Sub LegendAutoSelectDrawsTopRight()
        Dim chart As New Charts.LineChart()
        chart.AddPolyline(New Geometry.Polyline(New List(Of Geometry.Point) From {New Geometry.Point(0, 0), New Geometry.Point(100, 100)}, False), "Series")
        chart.Legend.Placement = Charts.Legend.Placements.InsideTopRight
        chart.Draw(New Document())
        Dim expected = chart.Legend.FiguresGroup.GetBoundingBox(True)
        chart.Legend.Placement = Charts.Legend.Placements.AutoSelect
        chart.Draw(New Document())
        Dim box = chart.Legend.FiguresGroup.GetBoundingBox(True)
        Assert.AreEqual(expected.Right, box.Right, 0.000001)
        Assert.AreEqual(expected.Top, box.Top, 0.000001)
    End Sub

    ''' <summary>
    ''' The humidity curves and the saturation curve are open: none closes back to its start.
    ''' </summary>
    <Test.TestMethod>
    Public Sub PsychrometricCurvesAreOpen()
        Dim chart As New Charts.PsychrometricChart(0, True, False, False, False, "", 200, 200, "Tdb", -10, 50, 60, "N0", True,
                                                   "W", 0, 30, 30, "N0", True)
        chart.Draw(New Document())
        Dim plines = chart.Axes.FiguresGroup.FigureObjects.OfType(Of vdPolyline).ToList
        Assert.AreEqual(11, plines.Count)
        Assert.IsFalse(plines.Any(Function(p) p.IsClosed))
    End Sub

    <Test.TestMethod>
    Public Sub RemoveFigureRecursiveTwoLevelsDown()
        Dim root As New FiguresGroup("root"), child As New FiguresGroup("child"), grandchild As New FiguresGroup("grandchild")
        Dim line As New vdLine()
        grandchild.AddFigure(line)
        child.AddSubGroup(grandchild)
        root.AddSubGroup(child)
        Assert.IsTrue(root.RemoveFigureRecursive(line))
        Assert.AreEqual(0, root.FigureObjects.Count)
    End Sub

End Class
End Namespace
