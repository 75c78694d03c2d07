' Builds arrow figures for VectorDraw documents by laying out a closed 2D profile with Polar steps
' and revolving it through Drawings.CommonSketches.GetPolyfaceFromRevolution. The line-based
' DirectionArrow turns a line into a matrix and a height for the matrix-based overload.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Serialize
Imports VelmeMex.Drawings.Text
Imports VelmeMex.Geometry

Namespace Sketches
Partial Public Class CommonSketches

    Public Shared Function Arrow(doc As vdDocument, Diameter As Double, Height As Double, MyColor As Color, Optional mat1 As Matrix = Nothing, Optional CurveResolution As Integer = 12) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)

        Dim pA As New Point(0, 0, 0)
        Dim ptBottom As New Point(0, Height, 0)
        ' With Diameter 10 and Height 20 the profile runs (0,0), (0,20), (-10,10), (-5,10),
        ' (-5,0): narrow up to half height, then wider and tapering to the tip.
        Dim p1 As Point = pA.Polar(LEFT, Diameter / 2)
        Dim p2 As Point = p1.Polar(UP, Height / 2)
        Dim p3 As Point = p2.Polar(LEFT, Diameter / 2)

        Dim polyl As New Polyline(True, pA, ptBottom, p3, p2, p1)
        Dim BoltShape As VectorDraw.Professional.vdFigures.vdPolyface = Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, polyl, 0.0001, CurveResolution, Nothing, Nothing)
        Dim RotateMatrixPartial As New VectorDraw.Geometry.Matrix
        ' The revolution gets no matrix or color, so the quarter turn about X, then mat1, then the
        ' pen color are all applied here.
        RotateMatrixPartial.RotateXMatrix(-Math.PI / 2)
        BoltShape.Transformby(RotateMatrixPartial)
        If mat1 IsNot Nothing Then
            BoltShape.Transformby(mat1)
        End If
        BoltShape.PenColor.SystemColor = MyColor
        figures.Add(BoltShape)
        Return figures
    End Function

    Public Shared Function DirectionArrow(doc As vdDocument, line As Line, myColor As Color, d As Double, curveResolution As Integer) As List(Of vdFigure)
        Dim pt As Point = line.FromPoint
        Dim vec As New VectorDraw.Geometry.Vector(line.FromPoint.TogPoint, line.ToPoint.TogPoint)
        Dim vecP As New VectorDraw.Geometry.Vector(New VectorDraw.Geometry.gPoint(0, 0, 1))
        ' The matrix is built from the line direction, the Z axis and the start point, and the
        ' line length becomes the arrow height.
        Dim mat As Matrix = MatrixUtil.GetTransformationMatrixFromRotation(vec, vecP, pt.TogPoint)

        Return DirectionArrow(doc, mat, myColor, d, line.Length, curveResolution)
    End Function

    Public Shared Function DirectionArrow(doc As vdDocument, mat As VectorDraw.Geometry.Matrix, color As Color, D As Double, H As Double, curveResolution As Integer) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        Dim delta As Double = 0.001
        Dim pBottom As New Point(0, 0, 0)
        Dim pTop As Point = pBottom.Polar(UP, H)
        ' A resolution of zero returns only the open segment from the origin to (0,H), without any
        ' revolution.
        If curveResolution = 0 Then 'Two line arrow
            Dim pl As New Polyline(False, pBottom, pTop)
            figures.Add(pl.ToVdPolyline(doc, color))
            Return figures
        End If 'Three-arrow shape
        ' Every point sits delta left of the axis; with H 10 and D 2 the head reaches x -1.001 at
        ' y 4.5 and closes at y 5.5.
        Dim p1m As Point = pBottom.Polar(LEFT, delta)
        Dim p1 As Point = p1m.Polar(UP, H * 0.45)
        Dim p2 As Point = p1.Polar(LEFT, D / 2)
        Dim p3 As Point = p1.Polar(UP, H * 0.1)
        Dim p4m As Point = pTop.Polar(LEFT, delta)

        figures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc,
        New Polyline(True, p1m, p1, p2, p3, p4m),
        delta,
        curveResolution,
        color,
        mat))
        Return figures
    End Function

End Class
End Namespace
