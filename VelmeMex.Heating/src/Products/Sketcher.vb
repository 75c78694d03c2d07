' Builds VectorDraw figure lists for a 3D outdoor unit: a box whose footprint has a notch cut from
' one front corner, extruded to height H1, carrying fans either on its top or on its front face.
' Both unit builders get the footprint and the strip outlines from GetFilletedPolylineOutDoorUnit,
' pick a cap style from the render mode, extrude the footprint, and then place fans from
' GetFanCircle3DFigures. The top-fan builder also extrudes the two gray strip outlines. Each fan
' is drawn at the origin in the XY plane, and a matrix moves it into place; for front fans the
' matrix also turns it upright. Each call returns a new list.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings.CommonSketches
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects

Namespace Products

    Public Class Sketcher

        Private document As vdDocument
        ''' <summary>
        ''' Me.Document resolves to the private field, because VB names are case-insensitive; the
        ''' builders use their own Document parameter instead.
        ''' </summary>
        Sub New(document As vdDocument)
            Me.Document = document
        End Sub

        Public Function GetOutDoorUnitWithTopSideFans3DFigures(Document As vdDocument, H1 As Double, W1 As Double, D1 As Double, NoOfFans As Integer, pColor As Color, RenderMode As VelmeMex.Drawings.ViewTypes3D) As List(Of vdFigure)
            Dim l As New List(Of vdFigure)
            Dim p0 As Point = Point.Zero
            Dim CBF1 As New Polyline
            Dim CBF2 As New Polyline
            ' The footprint is centered on the origin with angle 0, and CBF1 and CBF2 are filled
            ' through ByRef with the strip outlines.
            Dim pl70 As Polyline = GetFilletedPolylineOutDoorUnit(Point.Zero, H1, W1, D1, 0, CBF1, CBF2)
            ' Solid and any other mode keep Cube.
            Dim KapakiaStyle As VelmeMex.Drawings.CommonSketches.KapakiaStyles = KapakiaStyles.Faces
            Select Case RenderMode
                Case ViewTypes3D.Render
                    KapakiaStyle = KapakiaStyles.No
                Case ViewTypes3D.Wireframe
                    KapakiaStyle = KapakiaStyles.EmptyPolylines
            End Select
            pl70.EnsureAntiClockwise()
            l.AddRange(GetExtruded3DPolyline(Document, pl70, H1, pColor, KapakiaStyle))
            ' The strip along the notch and front edge rises to H1 - 0.2, and the second strip's
            ' outline already starts at H1/2.
            l.Add(GetPolyfaceFromExtrusion(Document, CBF1, H1 - 0.2, False, System.Drawing.Color.Gray))
            l.Add(GetPolyfaceFromExtrusion(Document, CBF2, H1 / 2 - 0.1, False, System.Drawing.Color.Gray))
            ' Any count other than 1, including 0, draws two fans.
            If NoOfFans = 1 Then
                ' The value is passed as a diameter, so one top fan has radius (W1 - 0.3)/2.
                Dim r As Double = W1 - 0.3
                ' The fan sits 0.01 above the top face at H1.
                Dim p02b2 As New Point(p0) : p02b2.Z += H1 + 0.01
                Dim mat2 As New VectorDraw.Geometry.Matrix
                mat2.TranslateMatrix(p02b2.TogPoint)
                l.AddRange(GetFanCircle3DFigures(Document, r, RenderMode, mat2))
            Else

                ' The two centers are D1/4 either side of the origin, so they are D1/2 apart; a
                ' diameter of at most D1/2 - 0.3 leaves a 0.3 gap between the fans. With W1 = 1
                ' and D1 = 2, the diameter is 0.7.
                Dim r As Double = Math.Min(W1, D1 / 2) - 0.3
                Dim p02b1 As New Point(p0)
                p02b1 = p02b1.Polar(-Math.PI / 2, D1 / 4)
                p02b1.Z += H1 + 0.01
                Dim mat1 As New VectorDraw.Geometry.Matrix
                mat1.TranslateMatrix(p02b1.TogPoint)
                l.AddRange(GetFanCircle3DFigures(Document, r, RenderMode, mat1))

                Dim p02b2 As New Point(p0)
                p02b2 = p02b2.Polar(Math.PI / 2, D1 / 4)
                p02b2.Z += H1 + 0.01
                Dim mat2 As New VectorDraw.Geometry.Matrix
                mat2.TranslateMatrix(p02b2.TogPoint)
                l.AddRange(GetFanCircle3DFigures(Document, r, RenderMode, mat2))
            End If
            Return l
        End Function


        Public Function GetOutDoorUnitWithFrontSideFans3DFigures(Document As vdDocument, H1 As Double, W1 As Double, D1 As Double, NoOfFans As Integer, pColor As Color, RenderMode As VelmeMex.Drawings.ViewTypes3D) As List(Of vdFigure)
            Dim l As New List(Of vdFigure)
            Dim p0 As Point = Point.Zero
            Dim CBF1 As New Polyline
            Dim CBF2 As New Polyline
            Dim pl70 As Polyline = GetFilletedPolylineOutDoorUnit(p0, H1, W1, D1, 0, CBF1, CBF2)
            ' These vertices are read before EnsureAntiClockwise runs, so indexes 4 and 5 follow
            ' the build order and are p9F5 and p9F6, the ends of the front edge.
            Dim QuadeP04 As Point = pl70.Vertexes.Item(4)
            Dim QuadeP05 As Point = pl70.Vertexes.Item(5)
            Dim KapakiaStyle As VelmeMex.Drawings.CommonSketches.KapakiaStyles = KapakiaStyles.Faces
            Select Case RenderMode
                Case ViewTypes3D.Render
                    KapakiaStyle = KapakiaStyles.No
                Case ViewTypes3D.Wireframe
                    KapakiaStyle = KapakiaStyles.EmptyPolylines
            End Select
            pl70.EnsureAntiClockwise()
            l.AddRange(GetExtruded3DPolyline(Document, pl70, H1, pColor, KapakiaStyle))
            ' This is the diameter, so front fans have radius 0.25.
            Dim r As Double = 0.5
            If NoOfFans = 1 Then
                Dim m As New Matrix
                ' Turning about X by -90° stands the flat disc up in the XZ plane, facing the
                ' front (-Y) side.
                m.RotateXMatrix(-Math.PI / 2)
                m.RotateZMatrix(0)
                Dim l07 As Line = New Line(QuadeP04, QuadeP05)
                Dim p07F01 As Point = l07.MidPoint
                ' Moving 0.001 toward -Y keeps the fan just in front of the front face.
                p07F01 = p07F01.Polar(-Math.PI / 2, 0.001)
                p07F01.Z += H1 / 2

                m.TranslateMatrix(p07F01.TogPoint)
                l.AddRange(GetFanCircle3DFigures(Document, r, RenderMode, m))
            Else
                ' The centers come out at H1/4 and 3H1/4, because dd + r/2 = H1/4. With H1 = 2, dd
                ' = 0.25, so the fans are centered at Z = 0.5 and Z = 1.5.
                Dim dd As Double = (H1 - (2 * r)) / 4
                Dim l07 As Line = New Line(QuadeP04, QuadeP05)
                Dim p07F01 As Point = l07.MidPoint
                p07F01 = p07F01.Polar(-Math.PI / 2, 0.001)
                p07F01.Z += dd + r / 2
                Dim m As New Matrix
                m.RotateXMatrix(-Math.PI / 2)
                m.RotateZMatrix(0)
                m.TranslateMatrix(p07F01.TogPoint)
                l.AddRange(GetFanCircle3DFigures(Document, r, RenderMode, m))
                Dim l11 As Line = New Line(QuadeP04, QuadeP05)
                Dim p07F02 As Point = l11.MidPoint
                p07F02 = p07F02.Polar(-Math.PI / 2, 0.001)
                p07F02.Z += 3 * dd + 3 * r / 2
                Dim mat As New Matrix
                mat.RotateXMatrix(-Math.PI / 2)
                mat.RotateZMatrix(0)
                mat.TranslateMatrix(p07F02.TogPoint)
                l.AddRange(GetFanCircle3DFigures(Document, r, RenderMode, mat))
            End If

            Return l
        End Function


        ''' <summary>
        ''' Render and Wireframe give one gray circle of radius Diameter/2. Solid gives a 20-sided
        ''' polygon turned into beige faces. Any other mode gives an empty list, which the matrix
        ''' step then skips.
        ''' </summary>
        Public Function GetFanCircle3DFigures(Document As vdDocument, Diameter As Double, RenderMode As VelmeMex.Drawings.ViewTypes3D, Optional mat As VectorDraw.Geometry.Matrix = Nothing) As List(Of vdFigure)
            Dim l As New List(Of vdFigure)
            Select Case RenderMode
                Case ViewTypes3D.Render
                    Dim c1 As New vdCircle(Document, New VectorDraw.Geometry.gPoint(0, 0), Diameter / 2)
                    c1.PenColor.SystemColor = Color.Gray
                    l.Add(c1)
                Case ViewTypes3D.Solid
                    Dim pl1 As Polyline = Polyline.GetNGon(New Point(0, 0, 0), 20, Diameter / 2)
                    l.AddRange(pl1.To3DFaces(Document, Color.FromArgb(186, 180, 154)))
                Case ViewTypes3D.Wireframe
                    Dim c1 As New vdCircle(Document, New VectorDraw.Geometry.gPoint(0, 0), Diameter / 2)
                    c1.PenColor.SystemColor = Color.Gray
                    l.Add(c1)
            End Select
            ' Without a matrix, the figures stay at the origin in the XY plane.
            If mat IsNot Nothing Then
                For Each f As vdFigure In l
                    f.Transformby(mat)
                Next
            End If
            Return l
        End Function


        ''' <summary>
        ''' Traces a W1 by D1 rectangle with a 0.2W1 by 0.1D1 notch cut from one front corner. With
        ''' p0 at the origin, angle 0, W1 = 1 and D1 = 2, the points are (-0.5,1), (0.5,1),
        ''' (0.5,-0.8), (0.3,-0.8), (0.3,-1) and (-0.5,-1).
        ''' </summary>
        Public Function GetFilletedPolylineOutDoorUnit(p0 As Point, H1 As Double, W1 As Double, D1 As Double, Angle As Double, ByRef ControlBaseFace As Polyline, ByRef ControlBaseFace2 As Polyline) As Polyline
            Dim pl140 As New Polyline
            Dim p9F1 As Point = p0.Polar((Math.PI / 2) + Angle, D1 / 2)
            p9F1 = p9F1.Polar(Math.PI + Angle, W1 / 2)
            Dim p9F2 As Point = p9F1.Polar(Angle, W1)
            Dim p9F3 As Point = p9F2.Polar(Angle - (Math.PI / 2), 0.9 * D1)
            Dim p9F4 As Point = p9F3.Polar(Angle + Math.PI, 0.2 * W1)
            Dim p9F5 As Point = p9F4.Polar(Angle - (Math.PI / 2), 0.1 * D1)
            Dim p9F6 As Point = p9F5.Polar(Angle + Math.PI, 0.8 * W1)
            pl140 = New Polyline(True, {p9F1, p9F2, p9F3, p9F4, p9F5, p9F6})
            ' The notch edges and the front edge, p9F3 to p9F6, are each pushed 0.001 toward the
            ' front so that the extruded strip sits just outside the body.
            ControlBaseFace = New Polyline
            For Each p9F03 As Point In New List(Of Point) From {p9F3, p9F4, p9F5, p9F6}
                Dim p9F03b1 As Point = p9F03.Polar(Angle - (Math.PI / 2), 0.001)
                ControlBaseFace.Vertexes.Add(New VelmeMex.Geometry.Vertex(p9F03b1))
            Next
            ControlBaseFace2 = New Polyline
            ' The front edge p9F5-p9F6, 0.1 in from each end, pushed 0.001 out and raised to H1/2:
            ' the caller extrudes it by H1/2 - 0.1, so this strip spans Z = H1/2 to H1 - 0.1.
            For Each p9F03 As Point In New List(Of Point) From {p9F5.Polar(Angle + Math.PI, 0.1), p9F6.Polar(Angle, 0.1)}
                Dim p9F03b1 As Point = p9F03.Polar(Angle - (Math.PI / 2), 0.001)
                p9F03b1.Z += H1 / 2
                ControlBaseFace2.Vertexes.Add(New VelmeMex.Geometry.Vertex(p9F03b1))
            Next
            Return pl140
        End Function
    End Class

End Namespace
