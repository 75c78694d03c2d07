' Builds reusable shapes for drawings: 2D polylines (line-segment arcs, U shapes, rounded
' rectangles, vertical n-gons) and VectorDraw 3D figures (bowls, barrels, extruded polyfaces,
' vertical faces). Curves are approximated by straight segments whose count comes from a
' resolution argument, and GetLinedCurve supplies each rounded-rectangle corner. The 3D builders
' either stack rings or raised copies of a base outline and stitch them with faces, or move
' finished figures into place with VectorDraw matrices. All members are stateless shared
' functions, and the vdDocument passed in is handed to each created figure.
Imports System.Math
Imports Color = System.Drawing.Color
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Drawings

Public Class CommonShapes

#Region "Curves"

    ''' <summary>
    ''' Approximates an arc by an open polyline of numberOfLineSegments+1 vertexes evenly spaced in
    ''' angle; e.g. 4 segments from 0 to PI/2 give vertexes at 0, PI/8, PI/4, 3PI/8 and PI/2.
    ''' </summary>
    Public Shared Function GetLinedCurve(ByVal center As Point, ByVal radius As Double, ByVal startAngle As Double, ByVal endAngle As Double,
                                         ByVal numberOfLineSegments As Integer) As Polyline

        Dim vertexes As New List(Of Point)

        ' Runs to numberOfLineSegments inclusive, so the last vertex lands exactly on endAngle.
        For i As Integer = 0 To numberOfLineSegments

            Dim v As Point = center.Polar(startAngle + i * (endAngle - startAngle) / numberOfLineSegments, radius)
            vertexes.Add(v)

        Next

        Return New Polyline(vertexes, False)

    End Function

#End Region

#Region "Special Polylines"

    ''' <summary>
    ''' Vertex order is the second antenna point, then the arc around coreLine's end point, then the
    ''' first antenna point; closed optionally joins the ends.
    ''' </summary>
    Public Shared Function GetU(ByVal coreLine As Line, ByVal radius As Double, ByVal curveResolution As Integer,
                                Optional ByVal closed As Boolean = False) As Polyline
        ' The three arc points lie at distance radius from ToPoint: to the right of the line,
        ' straight ahead along it, and to the left, so the arc caps the line's end.
        Dim c1a As Point = coreLine.ToPoint.Polar(coreLine.Angle - PI / 2, radius)
        Dim c1 As Point = coreLine.ToPoint.Polar(coreLine.Angle, radius)
        Dim c1b As Point = coreLine.ToPoint.Polar(coreLine.Angle + PI / 2, radius)
        Dim arc1 As New Arc(c1a, c1, c1b)

        ' The antenna lines are flattened into one point list and only entries 0 and 1 are used.
        Dim antennas As List(Of Point) = coreLine.GetAntennas(radius * 2).SelectMany(Function(l) l.Points).ToList

        Dim u As New Polyline(closed)
        u.AddVertexes(antennas(1))
        u.AddVertexes(arc1.GetSegmentedPoints(curveResolution).ToArray)
        u.AddVertexes(antennas(0))
        Return u
    End Function

#End Region

#Region "Rounded Rectangle"

    ''' <summary>
    ''' Top radii go to corner indexes 0 and 1 and bottom radii to 2 and 3, the order the array
    ''' overload expects.
    ''' </summary>
    Public Shared Function GetRoundRectangle(ByVal center As Point, ByVal width As Double, ByVal height As Double,
                                             ByVal curveResolution As Integer, ByVal topCornersRadius As Double,
                                             ByVal bottomCornersRadius As Double) As Polyline

        Return GetRoundRectangle(center, width, height, curveResolution,
                                 {topCornersRadius, topCornersRadius, bottomCornersRadius, bottomCornersRadius})
    End Function

    Public Shared Function GetRoundRectangle(ByVal center As Point, ByVal width As Double, ByVal height As Double,
                                             ByVal curveResolution As Integer, ByVal cornerRadius As Double) As Polyline

        Return GetRoundRectangle(center, width, height, curveResolution, {cornerRadius, cornerRadius, cornerRadius, cornerRadius})
    End Function

    ''' <summary>
    ''' Walks the quadrants counterclockwise, one radius per corner: index 0 is (+width/2,
    ''' +height/2) with angles 0..PI/2, then top-left, bottom-left, bottom-right; each extra entry
    ''' adds another quarter turn.
    ''' </summary>
    Public Shared Function GetRoundRectangle(ByVal center As Point, ByVal width As Double, ByVal height As Double,
                                             ByVal curveResolution As Integer, ByVal radii As Double()) As Polyline

        Dim vertexes As List(Of Point) = radii.SelectMany(Function(cornerRadius As Double, ByVal index As Integer)
                                                              Dim startAngle As Double = index * PI / 2
                                                              Dim endAngle As Double = startAngle + PI / 2
                                                              ' Width and height swap on odd indexes because the
                                                              ' first polar step follows startAngle, which points
                                                              ' along Y there; e.g. index 1 steps height/2 up then
                                                              ' width/2 left to reach (-width/2, height/2).
                                                              Dim x As Double = IIf(index Mod 2 = 0, width, height)
                                                              Dim y As Double = IIf(index Mod 2 = 0, height, width)

                                                              ' A zero radius yields the sharp corner as a single
                                                              ' vertex instead of an arc.
                                                              If cornerRadius = 0 Then
                                                                  Return {center.Polar(startAngle, x / 2).Polar(endAngle, y / 2)}.ToList
                                                              Else
                                                                  ' The arc center is inset by the radius on both
                                                                  ' axes; e.g. width 10, height 4, radius 1, index 0
                                                                  ' gives center (4, 1) and an arc from (5, 1) to (4,
                                                                  ' 2) with curveResolution+1 vertexes.
                                                                  Dim newCenter As Point = center.Polar(startAngle, (x / 2) - cornerRadius).Polar(endAngle, (y / 2) - cornerRadius)
                                                                  Return GetLinedCurve(newCenter, cornerRadius, startAngle, endAngle, curveResolution).Points
                                                              End If
                                                          End Function).ToList

        Return New Polyline(vertexes, True)

    End Function

#End Region

#Region "Bowl & Barel"

    ''' <summary>
    ''' Builds a bowl as a stack of horizontal n-gon rings from z=0 to height, each ring's diameter
    ''' scaled by easingFunction, with consecutive rings stitched into faces.
    ''' </summary>
    Public Shared Function GetBowl(ByVal document As vdDocument, ByVal topDiameter As Double, ByVal height As Double,
                                   ByVal bulgeSteps As Integer, ByVal curveResolution As Integer, ByVal color As Color,
                                   ByVal easingFunction As Func(Of Double, Double)) As List(Of vdFigure)

        ' Both sets are built with bulgeSteps, so a ring's z and its diameter factor share one
        ' index.
        Dim zArr As DiscreetDoubleSet = New DiscreetDoubleSet(0, height, bulgeSteps)

        ' Eased factors are mapped through Transform(0.2, 1) and then used as fractions of
        ' topDiameter.
        Dim diametersArr As DiscreetDoubleSet = New DiscreetDoubleSet(0, 1, bulgeSteps).MultiplyWith(
            easingFunction).Transform(0.2, 1)

        Dim loops As List(Of Polyline) = zArr.Values.Select(Function(z As Double, index As Integer) Polyline.GetNGon(Point.Zero.WithZ(z), curveResolution, topDiameter * diametersArr(index) / 2)).ToList

        Dim figures As New List(Of vdFigure)

        ' Stops one short of the end because each pass joins ring i with ring i+1.
        For i As Integer = 0 To loops.Count - 2
            figures.AddRange(CommonSketches.GetFacesFromConnectingPolylines(document, loops(i), loops(i + 1), color))
        Next

        Return figures
    End Function

    ''' <summary>
    ''' Assembles a cylinder capped by two bowls, or by a flat n-gon disc at the bottom when
    ''' flatBottom is set; bowlsHeight is the fraction of total height the two bowl ends share.
    ''' </summary>
    Public Shared Function GetBarrel(ByVal document As vdDocument, ByVal diameter As Double, ByVal height As Double,
                                     ByVal color As Color, Optional ByVal curveResolution As Integer = 10,
                                     Optional ByVal bowlsHeight As Double = 0.1, Optional ByVal easingFunction As Func(Of Double, Double) = Nothing,
                                     Optional ByVal flatBottom As Boolean = False) As List(Of vdFigure)

        If easingFunction Is Nothing Then easingFunction = EasingFunctions.EaseOutCircle

        ' Example: height 10, bowlsHeight 0.1 gives a cylinder of 9 and bowls of 0.5 each; with a
        ' flat bottom the cylinder also takes the bottom bowl's 0.5 and is 9.5 tall.
        Dim cylinderHeight As Double = height * (1 - bowlsHeight)

        If flatBottom Then cylinderHeight += bowlsHeight * height / 2

        Dim cylinder As List(Of vdFigure) = CommonSketches.GetCylinderFigures(document, diameter, cylinderHeight, color,
                                                               Nothing, curveResolution, CommonSketches.KapakiaStyles.No)

        Dim bowlHeight As Double = height * bowlsHeight / 2

        Dim bottomBowl As List(Of vdFigure)

        If flatBottom Then
            bottomBowl = New List(Of vdFigure) From {Polyline.GetNGon(Point.Zero, curveResolution, diameter / 2).ToVdPolyline(document, color, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, color)}
        Else
            ' curveResolution is reused as the bowl's step count, so ring count and vertexes per
            ' ring are equal.
            bottomBowl = GetBowl(document, diameter, bowlHeight, curveResolution, curveResolution, color, easingFunction)
        End If

        ' The cylinder starts at z=0, so it is lifted by one bowl height onto the bottom bowl; in
        ' the example it spans 0.5 to 9.5, the same top as the flat-bottom case.
        If Not flatBottom Then
            ' translate cylinder
            Dim m1 As New VectorDraw.Geometry.Matrix
            m1.TranslateMatrix(0, 0, height * bowlsHeight / 2)
            cylinder.ForEach(Sub(b) b.Transformby(m1))
        End If

        Dim topBowl As List(Of vdFigure) = GetBowl(document, diameter, bowlHeight, curveResolution, curveResolution, color, easingFunction)

        Dim m2 As New VectorDraw.Geometry.Matrix
        ' Rotating PI about X flips the bowl into negative z; the translation then puts its z=0
        ' ring at full height and its last ring at height minus bowlHeight, where the cylinder
        ' ends.
        m2.RotateXMatrix(PI)
        m2.TranslateMatrix(0, 0, height)
        topBowl.ForEach(Sub(f) f.Transformby(m2))

        Dim figures As New List(Of vdFigure)
        figures.AddRange(cylinder)
        figures.AddRange(bottomBowl)
        figures.AddRange(topBowl)

        Return figures

    End Function

#End Region

#Region "Special Polyfaces"

    ''' <summary>
    ''' Diameter equals the line length: the polygon is built flat at the origin, stood upright
    ''' about X, turned about Z to the line's angle and moved to its midpoint, in that order.
    ''' </summary>
    Public Shared Function GetVerticalNGon(ByVal line As Line, ByVal nrOfVertexes As Integer) As Polyline
        Dim ngon As Polyline = Polyline.GetNGon(Point.Zero, nrOfVertexes, line.Length / 2)
        Dim m As VectorDraw.Geometry.Matrix
        m = New VectorDraw.Geometry.Matrix
        m.RotateXMatrix(PI / 2)
        m.RotateZMatrix(line.Angle)
        m.TranslateMatrix(line.MidPoint.TogPoint)
        ngon.TransformBy(m)
        Return ngon
    End Function

    Public Shared Function GetBox(ByVal document As vdDocument, ByVal width As Double, ByVal length As Double,
                                  ByVal height As Double, Optional ByVal color As Nullable(Of Color) = Nothing) As vdPolyface

        Dim punt As Polyline = (New Box(Point.Zero, width, length)).ToPolyline
        Return GetPolyfaceFromBase(document, punt, height, color)
    End Function

    ''' <summary>
    ''' Face indexes are fixed, so only four-vertex bases give a closed solid: polyface vertexes 1-4
    ''' are the base and 5-8 the copy raised by height.
    ''' </summary>
    Public Shared Function GetPolyfaceFromBase(ByVal document As vdDocument, ByVal polyline As Polyline,
                                               ByVal height As Double, Optional ByVal color As Nullable(Of Color) = Nothing) As vdPolyface

        Dim polyface As New vdPolyface(document)
        If color IsNot Nothing Then polyface.PenColor.SystemColor = color

        ' add vertexes to the created polyface
        polyline.Vertexes.ToList.ForEach(Sub(v As Vertex) polyface.VertexList.Add(DirectCast(v, Point).TogPoint))

        ' The top is a copy at Z + height, so the caller's polyline is left unchanged.
        Dim polyline2 As Polyline = New Polyline(polyline).WithZ(polyline.Z + height)

        polyline2.Vertexes.ToList.ForEach(Sub(v As Vertex) polyface.VertexList.Add(DirectCast(v, Point).TogPoint))

        ' Indexes are 1-based; faces are bottom, top, then four sides, each pairing a base edge
        ' with its raised twin.
        polyface.AddFaceItem(1, 2, 3, 4, -1)
        polyface.AddFaceItem(5, 6, 7, 8, -1)
        polyface.AddFaceItem(1, 2, 6, 5, -1)
        polyface.AddFaceItem(2, 3, 7, 6, -1)
        polyface.AddFaceItem(3, 4, 8, 7, -1)
        polyface.AddFaceItem(4, 1, 5, 8, -1)

        Return polyface
    End Function

    ''' <summary>
    ''' Generalizes the extrusion to n vertexes: caps are fans from vertex 1, sides are quads
    ''' between each base edge and its raised copy, with base vertex k matched to top vertex k+n.
    ''' </summary>
    Public Shared Function GetPolyfaceFromBaseNew(ByVal document As vdDocument, ByVal polyline As Polyline, ByVal height As Double,
                                                  Optional ByVal color As Nullable(Of Color) = Nothing) As vdPolyface

        Dim polyface As New vdPolyface(document)
        If color IsNot Nothing Then polyface.PenColor.SystemColor = color

        ' add vertexes to the created polyface
        polyline.Vertexes.ToList.ForEach(Sub(v As Vertex) polyface.VertexList.Add(DirectCast(v, Point).TogPoint))
        Dim pl2 As Polyline = New Polyline(polyline).WithZ(polyline.Z + height)
        pl2.Vertexes.ToList.ForEach(Sub(v As Vertex) polyface.VertexList.Add(DirectCast(v, Point).TogPoint))

        ' number of vertexes in each polyline
        Dim n = polyline.Points.Count
        ' here add the faces
        For i = 1 To n - 1
            ' Each cap triangle is given as a quad with its last index repeated; e.g. n=4 gives
            ' (1,1,2,2), (1,2,3,3), (1,3,4,4) and the same offset by 4 on top.
            polyface.AddFaceItem(1, i, i + 1, i + 1, -1)
            polyface.AddFaceItem(1 + n, i + n, i + n + 1, i + n + 1, -1)
        Next
        For i = 1 To n
            If i < n Then
                polyface.AddFaceItem(i, i + 1, i + n + 1, i + n, -1)
            ElseIf i = n Then
                ' The closing side joins the last vertex back to the first; for n=4 it is
                ' (4,1,5,8).
                polyface.AddFaceItem(i, 1, i + 1, 2 * i, -1)
            End If
        Next
        Return polyface
    End Function

#End Region

#Region "Special 3D Faces"

    ''' <summary>
    ''' Corners go from and to at elevation, then to and from at elevation + height, so the
    ''' rectangle's outline runs around without crossing.
    ''' </summary>
    Public Shared Function GetVDFaceFromLine(ByVal doc As vdDocument, ByVal baseline As Line, ByVal elevation As Double,
                                             ByVal height As Double, Optional ByVal color As Color = Nothing) As VectorDraw.Professional.vdFigures.vd3DFace

        Dim vdface As New vd3DFace(doc)

        vdface.VertexList.Item(0) = baseline.FromPoint.TogPoint
        ' The line's own z is replaced by elevation.
        vdface.VertexList.Item(0).z = elevation

        vdface.VertexList.Item(1) = baseline.ToPoint.TogPoint
        vdface.VertexList.Item(1).z = elevation

        Dim gp As VectorDraw.Geometry.gPoint = baseline.ToPoint.TogPoint
        gp.z = elevation + height
        vdface.VertexList.Item(2) = gp

        Dim gp_ As VectorDraw.Geometry.gPoint = baseline.FromPoint.TogPoint
        gp_.z = elevation + height
        vdface.VertexList.Item(3) = gp_

        ' Color is a structure, so Nothing is its default value; the pen color is set only when a
        ' different color is passed.
        If Not color = Nothing Then vdface.PenColor.SystemColor = color

        Return vdface

    End Function

#End Region

End Class

End Namespace
