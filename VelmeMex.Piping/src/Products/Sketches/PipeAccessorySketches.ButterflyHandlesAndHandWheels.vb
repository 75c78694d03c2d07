' Builds 3D figures for valve spare parts (two butterfly handles, four hand wheels and a test
' plug) as lists of VectorDraw figures for one document. Each method either draws a 2D profile and
' has CommonSketches revolve it into a polyface, or draws a closed outline and extrudes it; the
' butterfly handles do both. The butterfly handles also add a safety nut from SpareParts_SafetyNut
' when Resolution exceeds 15. Methods that combine several parts build them in local coordinates
' and apply the caller's matrix m to every figure at the end, while the single-figure hand wheels
' pass m straight to the extrusion or revolution call. The hand-wheel outlines are coordinate
' tables, divided by 1000 and mirrored across the X axis to close the shape.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdObjects
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches

    Partial Public Class PipeAccessorySketches

        ''' <summary>
        ''' Szerelő készlet - alumínium keréktárcsa fogantyúval 2. típus - .
        ''' </summary>
        Public Shared Function SpareParts_AluminiumButterflyHandle_Type2(ByVal doc As vdDocument, ByVal HadleColor As Color,
                                                                    ByVal H As Double, ByVal L As Double, ByVal D As Double, ByVal m As Matrix,
                                                                    ByVal Resolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Collects the hub, the plate and the optional nut, so all of them receive the same
            ' final transform.
            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Horizontal step from P out to P1, which gives the hub wall its thickness.
            Dim t As Double = 0.002

            ' h1 equals the first rise H/3, so the hub profile tops out at 2H/3; for H = 0.06 both
            ' rises are 0.02 and the top is at 0.04.
            Dim h1 As Double = 2 * H / 6
            Dim P As New Point(-D / 2, 0)
            Dim P1 As Point = P.PolarLeft(t)
            Dim P2 As Point = P1.PolarUp(H / 3)
            ' The step right by h1/1.732 (about h1·tan 30°) narrows the upper part as it rises;
            ' for h1 = 0.02 the step is about 0.01155.
            Dim P3 As Point = P2.PolarUp(h1).PolarRight(h1 / 1.732)
            ' P4 lies on X = 0 at P3's height, and the closed polyline then returns from P4
            ' straight to P.
            Dim P4 As New Point(0, P3.Y)

            ' The hub is revolved with no matrix, so it stays in local coordinates until m is
            ' applied at the end.
            Figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, P, P1, P2, P3, P4), 0.0001, Resolution, HadleColor, Nothing))

            ' tc1 is the plate thickness, passed below as the extrusion depth.
            Dim tc1 As Double = 0.004
            P = Point.Zero
            ' The plate outline is symmetric about the Y axis: P1–P4 form the right half and P5–P8
            ' repeat it with X negated. For L = 0.1 and H = 0.06: P1 (0.05, 0), P2 (0.05, 0.04),
            ' P3 (0.03, 0.04), P4 (0.01, 0.02).
            P1 = P.PolarRight(L / 2)
            P2 = P1.PolarUp(2 * H / 3)
            P3 = P2.PolarLeft(L / 5)
            ' The drop to P4 uses L/5, not H, so when L/5 exceeds 2H/3 the notch reaches below the
            ' base line.
            P4 = P3.PolarLeft(L / 5).PolarDown(L / 5)
            Dim P5 As New Point(-P4.X, P4.Y)
            Dim P6 As New Point(-P3.X, P3.Y)
            Dim P7 As New Point(-P2.X, P2.Y)
            Dim P8 As New Point(-P1.X, P1.Y)

            ' The shift of -tc1/2 along Z comes before the two quarter turns that stand the plate
            ' up. The last step lifts the plate by H/3, the height of P2 in the hub profile.
            Dim m1 As New Matrix
            m1.TranslateMatrix(0, 0, -tc1 / 2)
            m1.RotateXMatrix(Math.PI / 2)
            m1.RotateZMatrix(Math.PI / 2)
            m1.TranslateMatrix(0, 0, H / 3)
            Figures.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, P1, P2, P3, P4, P5, P6, P7, P8), tc1, True, HadleColor, m1))

            ' Coarse resolutions (15 and below) leave the nut out.
            If Resolution > 15 Then
                Dim m2 As New Matrix
                ' H/3 + h1 is the top of the hub profile (P3 and P4), so the nut starts where the
                ' hub ends; for H = 0.06 that is 0.04.
                m2.TranslateMatrix(0, 0, H / 3 + h1)
                ' The nut size comes from D/2, so it follows the hub's inner dimension; 0.003 and
                ' 0 are passed through unchanged.
                Figures.AddRange(SpareParts_SafetyNut(doc, D / 2, 0.003, 0, Color.Silver, m2, Resolution))
            End If

            ' m is applied last and to every figure, including the hub revolved with no matrix; a
            ' figure added after this line would stay in local coordinates.
            Figures.ForEach(Sub(f) f.TransformBy(m))

            Return Figures
        End Function

        ''' <summary>
        ''' Szerelő készlet - alumínium keréktárcsa fogantyúval 3. típus 
        ''' </summary>
        Public Shared Function SpareParts_AluminiumButterflyHandle_Type3(ByVal doc As vdDocument, ByVal HadleColor As Color,
                                                                    ByVal H As Double, ByVal L As Double, ByVal D As Double, ByVal m As Matrix,
                                                                    ByVal Resolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Compared with Type2 the wall is thicker, and the proportions change: the straight
            ' rise is H/2 and h1 is H/5, so the hub profile tops out at 0.7H. For H = 0.05 that is
            ' 0.025 + 0.01 = 0.035.
            Dim t As Double = 0.003

            Dim h1 As Double = H / 5
            Dim P As New Point(-D / 2, 0)
            Dim P1 As Point = P.PolarLeft(t)
            Dim P2 As Point = P1.PolarUp(H / 2)
            ' h1/0.577 is about 1.733·h1, three times Type2's step, so the taper is much
            ' shallower. For h1 = 0.01 the step is about 0.01733. If the step exceeds D/2 + t, P3
            ' ends up on the positive X side.
            Dim P3 As Point = P2.PolarUp(h1).PolarRight(h1 / 0.577)
            Dim P4 As New Point(0, P3.Y)

            Figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, P, P1, P2, P3, P4), 0.0001, Resolution, HadleColor, Nothing))

            Dim tc1 As Double = 0.004
            P = Point.Zero
            P1 = P.PolarRight(L / 2)
            ' The plate here rises the full H, not 2H/3 as in Type2.
            P2 = P1.PolarUp(H)
            P3 = P2.PolarLeft(L / 5)
            P4 = P3.PolarLeft(L / 5).PolarDown(L / 5)
            Dim P5 As New Point(-P4.X, P4.Y)
            Dim P6 As New Point(-P3.X, P3.Y)
            Dim P7 As New Point(-P2.X, P2.Y)
            Dim P8 As New Point(-P1.X, P1.Y)

            ' Only the two quarter turns are applied; there is no half-thickness shift and no
            ' lift, so the plate starts at the hub's base.
            Dim m1 As New Matrix
            m1.RotateXMatrix(Math.PI / 2)
            m1.RotateZMatrix(Math.PI / 2)
            Figures.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, P1, P2, P3, P4, P5, P6, P7, P8), tc1, True, HadleColor, m1))

            If Resolution > 15 Then
                Dim m2 As New Matrix
                ' H/2 + h1 again matches the top of the hub profile.
                m2.TranslateMatrix(0, 0, H / 2 + h1)
                ' The nut dimensions are fixed and do not follow D, unlike Type2.
                Figures.AddRange(SpareParts_SafetyNut(doc, 0.011, 0.005, 0.002, Color.Silver, m2, Resolution))
            End If

            Figures.ForEach(Sub(f) f.TransformBy(m))

            Return Figures
        End Function

        ''' <summary>
        ''' Szerelő készlet - Danfoss keréktárcsa fogantyúval típus 995 - .
        ''' </summary>
        Public Shared Function SpareParts_Danfoss_HandWheel(ByVal doc As vdDocument, ByVal HadleColor As Color, ByVal Height As Double, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Half outline in thousandths of the drawing unit (each value is divided by 1000
            ' below). It runs from P1 (29, 0) over positive Y to P21 (-17.1, 0), and both end
            ' points lie on Y = 0.
            Dim P1 As New Point(29, 0)
            Dim P2 As New Point(28.67, 2)
            Dim P3 As New Point(27.5, 4)
            Dim P4 As New Point(24.45, 6)
            Dim P5 As New Point(18, 8)
            Dim P6 As New Point(14.79, 8.23)
            Dim P7 As New Point(11.9, 12)
            Dim P8 As New Point(5.79, 16)
            Dim P9 As New Point(-0.04, 20.08)
            Dim P10 As New Point(-2.19, 22)
            Dim P11 As New Point(-4.89, 24)
            Dim P12 As New Point(-7.07, 24)
            Dim P13 As New Point(-9.56, 22)
            Dim P14 As New Point(-10.03, 20)
            Dim P15 As New Point(-10.52, 18)
            Dim P16 As New Point(-11.1, 16)
            Dim P17 As New Point(-11.85, 14)
            Dim P18 As New Point(-13.84, 10)
            Dim P19 As New Point(-16, 6)
            Dim P20 As New Point(-16.96, 2)
            Dim P21 As New Point(-17.1, 0)

            Dim p As New Polyline

            ' Every vertex is scaled by 1/1000, and the remaining three Vertex arguments are the
            ' same for all vertices.
            p.Vertexes.Add(New Vertex(P1.X / 1000, P1.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P2.X / 1000, P2.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P3.X / 1000, P3.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P4.X / 1000, P4.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P5.X / 1000, P5.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P6.X / 1000, P6.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P7.X / 1000, P7.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P8.X / 1000, P8.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P9.X / 1000, P9.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P10.X / 1000, P10.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P11.X / 1000, P11.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P12.X / 1000, P12.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P13.X / 1000, P13.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P14.X / 1000, P14.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P15.X / 1000, P15.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P16.X / 1000, P16.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P17.X / 1000, P17.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P18.X / 1000, P18.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P19.X / 1000, P19.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P20.X / 1000, P20.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P21.X / 1000, P21.Y / 1000, 0, 0, 801))
            ' The mirror pass walks back from P20 to P2 with Y negated. P21 and P1 sit on Y = 0
            ' and are not repeated, so the outline has 21 + 19 = 40 vertices, and IsClosed joins
            ' the last one back to P1.
            p.Vertexes.Add(New Vertex(P20.X / 1000, -P20.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P19.X / 1000, -P19.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P18.X / 1000, -P18.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P17.X / 1000, -P17.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P16.X / 1000, -P16.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P15.X / 1000, -P15.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P14.X / 1000, -P14.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P13.X / 1000, -P13.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P12.X / 1000, -P12.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P11.X / 1000, -P11.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P10.X / 1000, -P10.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P9.X / 1000, -P9.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P8.X / 1000, -P8.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P7.X / 1000, -P7.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P6.X / 1000, -P6.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P5.X / 1000, -P5.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P4.X / 1000, -P4.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P3.X / 1000, -P3.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P2.X / 1000, -P2.Y / 1000, 0, 0, 801))
            p.IsClosed = True

            ' m goes directly into the extrusion, so the wheel is placed in a single step, with
            ' Height as the depth.
            Figures.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, p, Height, True, HadleColor, m))

            Return Figures
        End Function

        ''' <summary>
        ''' Szerelő készlet - COMAP keréktárcsa fogantyúval - .
        ''' </summary>
        Public Shared Function SpareParts_Comap_HandWheel(ByVal doc As vdDocument, ByVal HadleColor As Color, ByVal Height As Double, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' h3 and h4 stack on top of the straight height h2, so the three sum to Height; a
            ' Height below 0.013 makes h2 negative.
            Dim d1 As Double = 0.003
            Dim d2 As Double = 0.05
            Dim d3 As Double = 0.02
            Dim d4 As Double = 0.045
            Dim h3 As Double = 0.01
            Dim h4 As Double = 0.003
            Dim h2 As Double = Height - h3 - h4

            Dim O As Point = Point.Zero
            ' For Height = 0.04: h2 = 0.027, P2 = (-0.0085, 0.027), P3 = (-0.021, 0.037), P4 =
            ' (-0.021, 0.04), P5 = (-0.0235, 0), P6 = (-0.0235, 0.04).
            Dim P1 As Point = O.PolarUp(h2) 'P1 a felső pontja
            Dim P2 As Point = P1.PolarLeft((d3 - d1) / 2)  'P2 a belső domborulat felső pontja
            Dim P3 As Point = P2.PolarLeft((d4 - d3) / 2).PolarUp(h3) 'P3 a belső domborulat alsó pontja
            Dim P4 As Point = P3.PolarUp(h4)  'P4 az alsó pontja
            ' Horizontal offsets are half-differences from d1, so P5 lies (d2 - d1)/2 = 0.0235
            ' left of O.
            Dim P5 As Point = O.PolarLeft((d2 - d1) / 2) 'P5 a külső domborulat alsó pontja
            Dim P6 As Point = P5.PolarUp(Height) 'P6 a külső domborulat felső pontja

            ' P6 comes before P5 in the vertex list, so the outline crosses the top to the outer
            ' edge, runs down the outer wall and closes back to O. The caller's m is passed here
            ' directly.
            Figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, O, P1, P2, P3, P4, P6, P5), d1 / 2, Resolution, HadleColor, m))

            Return Figures
        End Function

        ''' <summary>
        ''' Szerelő készlet - Giacomini keréktárcsa fogantyúval - .
        ''' </summary>
        Public Shared Function SpareParts_Giacomini_HandWheel(ByVal doc As vdDocument, ByVal HadleColor As Color, ByVal Height As Double, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Half outline in thousandths of the drawing unit, spanning X from 32 to -32. Point
            ' pairs mirror each other across the diagonal, for example (30.9, 8) and (8, 30.9),
            ' and the left side repeats the right with X negated.
            Dim P1 As New Point(32, 0)
            Dim P2 As New Point(30.9, 8)
            Dim P3 As New Point(16.5, 11.2)
            Dim P4 As New Point(11.2, 16.5)
            Dim P5 As New Point(8, 30.9)
            Dim P6 As New Point(0, 32)
            Dim P7 As New Point(-8, 30.9)

            Dim P8 As New Point(-11.2, 16.5)
            Dim P9 As New Point(-16.5, 11.2)
            Dim P10 As New Point(-30.9, 8)
            Dim P11 As New Point(-32, 0)

            Dim p As New Polyline

            ' Eleven vertices over positive Y and ten mirrored back with Y negated, 21 in all; P11
            ' and P1 on Y = 0 are not duplicated.
            p.Vertexes.Add(New Vertex(P1.X / 1000, P1.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P2.X / 1000, P2.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P3.X / 1000, P3.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P4.X / 1000, P4.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P5.X / 1000, P5.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P6.X / 1000, P6.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P7.X / 1000, P7.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P8.X / 1000, P8.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P9.X / 1000, P9.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P10.X / 1000, P10.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P11.X / 1000, P11.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P10.X / 1000, -P10.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P9.X / 1000, -P9.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P8.X / 1000, -P8.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P7.X / 1000, -P7.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P6.X / 1000, -P6.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P5.X / 1000, -P5.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P4.X / 1000, -P4.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P3.X / 1000, -P3.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P2.X / 1000, -P2.Y / 1000, 0, 0, 801))
            p.IsClosed = True

            Figures.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, p, Height, True, HadleColor, m))

            Return Figures
        End Function

        ''' <summary>
        ''' Szerelő készlet - IMI keréktárcsa fogantyúval - .
        ''' </summary>
        Public Shared Function SpareParts_IMI_HandWheel(ByVal doc As vdDocument, ByVal HadleColor As Color, ByVal Height As Double, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Half outline in thousandths of the drawing unit; it is not left–right symmetric,
            ' since it starts at X = 35 and ends at -32.5, and P9 and P10 do not mirror P3.
            Dim P1 As New Point(35, 0)
            Dim P2 As New Point(34.5, 6)
            Dim P3 As New Point(14, 14.4)
            Dim P4 As New Point(8, 18.3)
            Dim P5 As New Point(5, 32.1)
            Dim P6 As New Point(0, 32.5)
            Dim P7 As New Point(-5, 32.1)

            Dim P8 As New Point(-8, 18.3)
            Dim P9 As New Point(-13.5, 14.75)
            Dim P10 As New Point(-17.5, 9.6)
            Dim P11 As New Point(-31.9, 6)
            Dim P12 As New Point(-32.5, 0)

            Dim p As New Polyline

            ' Twelve vertices over positive Y plus eleven mirrored with Y negated, 23 in all,
            ' closed back to P1 by IsClosed.
            p.Vertexes.Add(New Vertex(P1.X / 1000, P1.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P2.X / 1000, P2.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P3.X / 1000, P3.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P4.X / 1000, P4.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P5.X / 1000, P5.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P6.X / 1000, P6.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P7.X / 1000, P7.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P8.X / 1000, P8.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P9.X / 1000, P9.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P10.X / 1000, P10.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P11.X / 1000, P11.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P12.X / 1000, P12.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P11.X / 1000, -P11.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P10.X / 1000, -P10.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P9.X / 1000, -P9.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P8.X / 1000, -P8.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P7.X / 1000, -P7.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P6.X / 1000, -P6.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P5.X / 1000, -P5.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P4.X / 1000, -P4.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P3.X / 1000, -P3.Y / 1000, 0, 0, 801))
            p.Vertexes.Add(New Vertex(P2.X / 1000, -P2.Y / 1000, 0, 0, 801))
            p.IsClosed = True

            Figures.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, p, Height, True, HadleColor, m))

            Return Figures
        End Function

        ''' <summary>
        ''' Szerelő készlet - Tömítésvizsgáló dugó - .
        ''' </summary>
        Public Shared Function SpareParts_Valves_Test_Plug(ByVal doc As vdDocument, ByVal H As Double, ByVal CapColor As Color, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' The straight lower height h2 is what remains of H after h3 and h4, that is H -
            ' 0.032, which is negative for H below 0.032.
            Dim d1 As Double = 0.003
            Dim d2 As Double = 0.018
            Dim d3 As Double = 0.0125
            Dim h3 As Double = 0.022
            Dim h4 As Double = 0.01
            Dim h2 As Double = H - h3 - h4


            Dim O As Point = Point.Zero
            ' P1 is at h2 + h3 = H - h4, so the revolved body stops exactly where the hexagon
            ' begins.
            Dim P1 As Point = O.PolarUp(h2 + h3) 'P1 a felső pontja
            Dim P2 As Point = P1.PolarLeft((d3 - d1) / 2)  'P2 a felső henger pontja
            Dim P3 As Point = O.PolarLeft((d2 - d1) / 2) 'P3 a belső 
            Dim P4 As Point = P3.PolarUp(h2) 'P4 a belső 
            ' P5.X = P4.X + (d2 - d3)/2 equals P2.X, so P5 lies directly under P2 and the profile
            ' steps from the wider d2 section to the narrower d3 one. For H = 0.05: P3 (-0.0075,
            ' 0), P4 (-0.0075, 0.018), P5 (-0.00475, 0.018), P2 (-0.00475, 0.04).
            Dim P5 As Point = P4.PolarRight((d2 - d3) / 2)

            ' The body colour is fixed to Goldenrod, and CapColor is used only for the hexagon. No
            ' matrix is passed here; m is applied at the end.
            Figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, O, P1, P2, P5, P4, P3), d1 / 2, Resolution, Color.Goldenrod, Nothing))


            Dim m2 As New Matrix
            ' The hexagon starts at H - h4 and is h4 tall, so its top is at H; 0.014 is passed as
            ' its size.
            m2.TranslateMatrix(0, 0, H - h4)
            Figures.Add(CommonSketches.GetHexagonPolyface(doc, 0.014, h4, True, CapColor, m2))

            ' Applies m to the body and the hexagon together, so the hexagon keeps its place on
            ' top of the body.
            Figures.ForEach(Sub(f) f.TransformBy(m))

            Return Figures
        End Function

    End Class

End Namespace
