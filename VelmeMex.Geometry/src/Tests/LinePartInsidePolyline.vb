' Checks how Line.GetPartsInside clips a line against a closed polyline, using a box 10 wide (x)
' and 5 high (y) and concave shapes. Each TestCase bundles a polyline, a line and the expected
' pieces; LinePartTestCases runs every case's Assert, and the ignored ViewTestCases tiles every
' case's figures into a PDF to view them.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VectorDraw.Professional.vdPrimaries

Namespace Tests
<TestClass()> Public Class LinePartInsidePolyline
    ''' <summary>
    ''' ExpectedParts defaults to an empty list, so a case that sets none, such as outside, expects
    ''' GetPartsInside to return no pieces.
    ''' </summary>
    Public Class TestCase
        Public Polyline As Geometry.Polyline
        Public Line As Geometry.Line
        Public ExpectedParts As IEnumerable(Of Geometry.Line) = New List(Of Geometry.Line)

        ''' <summary>
        ''' Adds the polyline in blue, then any inside pieces in pink, then the whole line in cyan.
        ''' </summary>
        Public Function GetFigures() As IEnumerable(Of vdFigure)
            Dim loRetVal = New List(Of vdFigure)

            loRetVal.Add(Polyline.ToVdPolyline(, Drawing.Color.Blue))

            Dim loParts = Line.GetPartsInside(Polyline)

            If loParts.Any Then
                loRetVal.AddRange(loParts.Select(Function(p) p.ToVdline(, Drawing.Color.Pink, 100)))
            End If

            loRetVal.Add(Line.ToVdline(, Drawing.Color.Cyan, 0))

            Return loRetVal
        End Function

        Public Sub Assert()
            Dim laParts1 = Line.GetPartsInside(Polyline).ToList
            Dim laParts2 = ExpectedParts.ToList

            Microsoft.VisualStudio.TestTools.UnitTesting.Assert.AreEqual(laParts2.Count, laParts1.Count)
            For i = 0 To ExpectedParts.Count - 1
                ' Pieces are matched by index, so GetPartsInside must yield them in the expected
                ' order, each within 0.001.
                Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(laParts2(i).Equals2d(laParts1(i), True, 1 / 1000))
            Next
        End Sub
    End Class

    Private fromPointInsideToPointOutside As New TestCase With {
        .Polyline = New Box(Geometry.Point.Zero, 10, 5).ToPolyline,
        .Line = New Geometry.Line(New Geometry.Point(3, 3), New Geometry.Point(3, 20)),
        .ExpectedParts = {New Geometry.Line(New Geometry.Point(3, 3), New Geometry.Point(3, 5))}
    }

    ''' <summary>
    ''' The line y = x enters at the corner (0,0) and leaves through the top edge y = 5, so the
    ''' inside piece is (0,0)-(5,5).
    ''' </summary>
    Private intersectsVertex As New TestCase With {
        .Polyline = New Box(Geometry.Point.Zero, 10, 5).ToPolyline,
        .Line = New Geometry.Line(New Geometry.Point(-1, -1), New Geometry.Point(7, 7)),
        .ExpectedParts = {New Geometry.Line(New Geometry.Point(0, 0), New Geometry.Point(5, 5))}
    }

    Private intersectsVertex1PointInside As New TestCase With {
        .Polyline = New Box(Geometry.Point.Zero, 10, 5).ToPolyline,
        .Line = New Geometry.Line(New Geometry.Point(-1, -1), New Geometry.Point(3, 3)),
        .ExpectedParts = {New Geometry.Line(New Geometry.Point(0, 0), New Geometry.Point(3, 3))}
    }

    Private allInclusive As New TestCase With {
        .Polyline = New Box(Geometry.Point.Zero, 10, 5).ToPolyline,
        .Line = New Geometry.Line(New Geometry.Point(1, 1), New Geometry.Point(2, 2)),
        .ExpectedParts = {New Geometry.Line(New Geometry.Point(1, 1), New Geometry.Point(2, 2))}
    }

    Private outside As New TestCase With {
        .Polyline = New Box(Geometry.Point.Zero, 10, 5).ToPolyline,
        .Line = New Geometry.Line(New Geometry.Point(-2, -2), New Geometry.Point(-1, -1))
    }

    ''' <summary>
    ''' Line x = 3 crosses the bottom edge y = 0 and the top edge y = 5; the expected piece is
    ''' written from (3,5) to (3,0).
    ''' </summary>
    Private intersectsTwoSegments As New TestCase With {
        .Polyline = New Box(Geometry.Point.Zero, 10, 5).ToPolyline,
        .Line = New Geometry.Line(New Geometry.Point(3, -1), New Geometry.Point(3, 10)),
        .ExpectedParts = {New Geometry.Line(New Geometry.Point(3, 5), New Geometry.Point(3, 0))}
    }

    Private intersectsOneSegment As New TestCase With {
        .Polyline = New Box(Geometry.Point.Zero, 10, 5).ToPolyline,
        .Line = New Geometry.Line(New Geometry.Point(3, -1), New Geometry.Point(3, 3)),
        .ExpectedParts = {New Geometry.Line(New Geometry.Point(3, 0), New Geometry.Point(3, 3))}
    }

    ''' <summary>
    ''' A line lying along the bottom edge counts as inside, so boundary points are kept.
    ''' </summary>
    Private bothPointsOnPolyline As New TestCase With {
        .Polyline = New Box(Geometry.Point.Zero, 10, 5).ToPolyline,
        .Line = New Geometry.Line(New Geometry.Point(0, 0), New Geometry.Point(5, 0)),
        .ExpectedParts = {New Geometry.Line(New Geometry.Point(0, 0), New Geometry.Point(5, 0))}
    }

    ''' <summary>
    ''' The line y = 8 - 12(x + 1)/11 passes through the concave shape twice; at x = 3 it gives 8 -
    ''' 48/11 ≈ 3.63636, the end of the first piece.
    ''' </summary>
    Private concave1 As New TestCase With {
        .Polyline = Geometry.Polyline.GetGammaShape(New Geometry.Point(0, 5), 3),
        .Line = New Geometry.Line(New Geometry.Point(-1, 8), New Geometry.Point(10, -4)),
        .ExpectedParts = {
            New Geometry.Line(New Geometry.Point(1.75, 5), New Geometry.Point(3, 3.63636)),
            New Geometry.Line(New Geometry.Point(4.5, 2), New Geometry.Point(6, 0.36364))
        }
    }

    ''' <summary>
    ''' The line starts inside at (2,4), leaves at (3,3) and comes back in at (4,2), giving two
    ''' pieces.
    ''' </summary>
    Private concave2 As New TestCase With {
        .Polyline = Geometry.Polyline.GetGammaShape(New Geometry.Point(0, 5), 3),
        .Line = New Geometry.Line(New Geometry.Point(2, 4), New Geometry.Point(5, 1)),
        .ExpectedParts = {
            New Geometry.Line(New Geometry.Point(2, 4), New Geometry.Point(3, 3)),
            New Geometry.Line(New Geometry.Point(4, 2), New Geometry.Point(5, 1))
        }
    }

    ''' <summary>
    ''' A vertical line at x = 2 is expected to give three pieces, listed top down: y 5 to 4, 3 to 2
    ''' and 1 to 0.
    ''' </summary>
    Private concave3 As New TestCase With {
        .Polyline = Geometry.Polyline.GetEpsilonShape(New Geometry.Point(0, 5), 1),
        .Line = New Geometry.Line(New Geometry.Point(2, 6), New Geometry.Point(2, -1)),
        .ExpectedParts = {
            New Geometry.Line(New Geometry.Point(2, 5), New Geometry.Point(2, 4)),
            New Geometry.Line(New Geometry.Point(2, 3), New Geometry.Point(2, 2)),
            New Geometry.Line(New Geometry.Point(2, 1), New Geometry.Point(2, 0))
        }
    }

    Private Function GetTestCases() As IEnumerable(Of TestCase)
        Return {
            fromPointInsideToPointOutside,
            intersectsVertex,
            intersectsVertex1PointInside,
            allInclusive,
            outside,
            intersectsTwoSegments,
            intersectsOneSegment,
            bothPointsOnPolyline,
            concave1,
            concave2,
            concave3
        }
    End Function

    <TestMethod()> Public Sub LinePartTestCases()
        Dim laTestCases = GetTestCases.ToList

        ' Cases run in the order GetTestCases lists them; the first failing Assert stops the
        ' ForEach, so later cases go unchecked.
        laTestCases.ForEach(Sub(t) t.Assert())
    End Sub

    <TestMethod()> <Ignore("Debug purposes only")>
    Public Sub ViewTestCases()
        Dim loTiler = New FiguresTiler

        For Each ltTCase In GetTestCases()
            loTiler.AddGroup(ltTCase.GetFigures())
        Next

        loTiler.ViewPdf()
    End Sub
End Class
End Namespace
