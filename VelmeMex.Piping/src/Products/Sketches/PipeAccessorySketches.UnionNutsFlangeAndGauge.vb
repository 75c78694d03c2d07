' Builds 3-D solid models of pipe spare parts (a ball valve with thermometer, a safety nut, female
' and male union nuts, a weld neck flange, a hand-wheel mechanism and a dial gauge), each returned
' as a list of vdFigure objects. Most parts follow one pattern: a closed 2-D half-profile is
' stepped out point by point with the Polar helpers and handed to GetPolyfaceFromRevolution
' together with a base radius. Hexagon nuts, cylinders or extrusions are then added, each placed
' by its own local Matrix. After this local placement, most methods apply the caller's matrix m to
' every figure, while the flange passes m straight to its single revolution. When lAssemblyView is
' False, threaded edges get extra points from InsertThreadPointsAcrossSegment_NEW, and the ball
' valve reuses the other builders, including SpareParts_Gauge for its dial; all lengths are in
' metres.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.Reflection
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches
#Region "Pipe_Accessory_Sketches"

    ''' <summary>
    ''' 2-D &amp; 3-D sketch geometries of pipe accessories.
    ''' </summary>
    ''' <remarks>Part 2/x: Spare Parts </remarks>
    Partial Public Class PipeAccessorySketches

#Region "SPARE PARTS"

        ''' <summary>
        ''' Spare part: Ball Valve (with thermometer).
        ''' <para></para>
        ''' </summary>
        ''' <param name="doc"></param>
        ''' <param name="pColor"></param>
        ''' <param name="ButterFlyColor"></param>
        ''' <param name="Port1"></param>
        ''' <param name="L0"></param>
        ''' <param name="L1"></param>
        ''' <param name="L2"></param>
        ''' <param name="L3"></param>
        ''' <param name="L4"></param>
        ''' <param name="L5"></param>
        ''' <param name="L6"></param>
        ''' <param name="L7"></param>
        ''' <param name="L8"></param>
        ''' <param name="L9"></param>
        ''' <param name="L10"></param>
        ''' <param name="m"></param>
        ''' <param name="Resolution"></param>
        ''' <param name="lAssemblyView">
        ''' If True, Assembly View sketch is generated.
        ''' <para></para>If False, Object View sketch is generated.
        ''' </param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SpareParts_BallValve_WithThermometer(doc As vdDocument, pColor As Color, ButterFlyColor As Color, Port1 As ModelConnection,
                                                       L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L8 As Double, L9 As Double, L10 As Double,
                                                       m As Matrix, Resolution As Integer,
                                                       lAssemblyView As Boolean) As List(Of vdFigure)
            '
            Dim list As New List(Of vdFigure)

            ' Builds the valve body as a revolved profile and adds two hexagon nuts and a gasket
            ' along its axis. It then adds a side stem that carries the butterfly handle and a
            ' second branch that carries the gauge. If any of L0 to L4 is zero, an empty list is
            ' returned at once and no figure is built or transformed.
            If (L0 = 0) Or (L1 = 0) Or (L2 = 0) Or
               (L3 = 0) Or (L4 = 0) Then Return list

            Dim pThreadGenericLength As Double = 0
            Dim pThreadLength As Double = 0
            ' d5 comes from Port1's thread data; pThreadGenericLength and pThreadLength are passed
            ' along with it and later set the spacing of thread points and the step between d5 and
            ' d4.
            Dim d5 As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, pThreadGenericLength, pThreadLength, 0, 0, 0)
            ' d4 is d5 less twice pThreadLength; with d5 = 0.02 and pThreadLength = 0.001, d4 =
            ' 0.018. d4 / 2 becomes the base radius of the revolved body and the side offset of
            ' the stem and the gauge branch.
            Dim d4 As Double = d5 - 2 * pThreadLength

            Dim L11 As Double = 0.002                                          ' [m] given based on geometrical imagination
            ' pL5 is the height left after three L6 bands and the L11 gap; with L0 = 0.1, L6 =
            ' 0.01 and L11 = 0.002 it is 0.068, and a third of it (about 0.0227) sets how high
            ' pts17 rises above pts15.
            Dim pL5 As Double = L0 - 3 * L6 - L11                              ' [m]
            Dim L12 As Double = 0.002                                          ' [m] given based on geometrical imagination
            ' L13 is the mean of L7 and d5, e.g. L7 = 0.04 and d5 = 0.02 give 0.03; it sizes the
            ' step out near the top of the body and the gasket.
            Dim L13 As Double = (L7 + d5) / 2                                  ' [m] given based on geometrical imagination
            '
            Dim pts0 As Point = Point.Zero
            '
            Dim pts13A As Point = Point.Zero
            Dim pts3A As Point = Point.Zero
            '
            Dim Segments3D As New Polyline
            '
            If lAssemblyView Then
                '
                Dim pts0AA As Point = pts0.PolarUp((L0 - L8 - L11))
                ' The outline climbs from the origin to height L0 − L8 − L11, the same height the
                ' gasket is moved to below, before stepping out.
                Dim pts6AA As Point = pts0AA.PolarLeft(((L13 - d4) / 2))
                ' pts5AA and then pts12AA each drop by L6, so pts12AA ends at L0 − L8 − L11 −
                ' 2·L6, the height the L7 nut is translated to below.
                Dim pts5AA As Point = pts6AA.PolarDown(L6)
                '
                Dim pts10AA As Point = pts5AA.PolarLeft(((L7 - d5) / 4))
                Dim pts12AA As Point = pts10AA.PolarDown(L6)
                '
                Dim pts139AA As Point = pts0.PolarLeft(((L5 - d4) / 2))
                ' pts139AA lies on the base line at the outer edge of the bottom band, which the
                ' L5 nut covers; the outline reaches it from pts15 by stepping in L12 and dropping
                ' L6, then closes back to the origin.
                Dim pts14AA As Point = pts139AA.PolarUp(L6)
                Dim pts15AA As Point = pts14AA.PolarRight(L12)
                '
                Dim pts17AA As Point = pts15AA.PolarUp(pL5 / 3)
                ' Polar at 3π/4 with length L12 / 0.707 (about 1.414·L12) moves L12 left and L12
                ' up, a 45° chamfer; with L12 = 0.002 the length is about 0.00283.
                Dim pts22AA As Point = pts17AA.Polar(3 * Math.PI / 4, L12 / 0.707)
                ' pts21 takes its X from pts22 and its Y from pts12AA, so the outline drops
                ' straight from the chamfer to the lower edge of the second nut band.
                Dim pts21AA As New Point(pts22AA.X, pts12AA.Y, 0, -1, -1)
                '
                Segments3D = New Polyline(True, {pts0, pts0AA, pts6AA, pts5AA, pts10AA, pts12AA, pts21AA, pts22AA, pts17AA, pts15AA, pts14AA, pts139AA})
                '
            Else

                ' In object view the outline runs to the full height L0 at pts02, and the bottom
                ' band from the origin up to L6 is threaded.
                Dim pts01 As Point = pts0.PolarUp(L6)
                Dim pts02 As Point = pts01.PolarUp(L0 - L6)
                '
                Dim pts7A As Point = pts02.PolarLeft(pThreadLength)
                ' pts7A to pts7B is a second threaded edge, L8 + L11 long, hanging down from the
                ' top and set pThreadLength in from pts02.
                Dim pts7B As Point = pts7A.PolarDown(L8 + L11)
                Dim pts6A As Point = pts7B.PolarLeft(((L13 - d5) / 2))
                Dim pts10A As Point = pts6A.PolarDown(L6)
                Dim pts10B As Point = pts10A.PolarLeft(((L7 - d5) / 4))
                Dim pts12 As Point = pts10B.PolarDown(L6)
                '
                Dim pts139 As Point = pts0.PolarLeft(((L5 - d4) / 2))
                Dim pts14 As Point = pts139.PolarUp(L6)
                Dim pts15 As Point = pts14.PolarRight(L12)
                '
                Dim pts17 As Point = pts15.PolarUp(pL5 / 3)
                Dim pts22 As Point = pts17.Polar(3 * Math.PI / 4, L12 / 0.707)
                Dim pts21 As New Point(pts22.X, pts12.Y, 0, -1, -1)

                ' Thread points replace the plain edge from pts0 to pts01, spaced by
                ' pThreadGenericLength, and are appended in the order returned so the outline
                ' still runs upward before reaching pts02.
                For Each pt As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(pts0, pts01, pThreadGenericLength)
                    Segments3D.Vertexes.Add(New Vertex(pt, 0))
                Next
                Segments3D.Vertexes.Add(New Vertex(pts02, 0))

                ' Same for the edge from pts7A to pts7B; after it the outline passes through
                ' corners that match the assembly view's, in the same order.
                For Each pt As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(pts7A, pts7B, pThreadGenericLength)
                    Segments3D.Vertexes.Add(New Vertex(pt, 0))
                Next
                Segments3D.Vertexes.Add(New Vertex(pts6A, 0))

                Segments3D.Vertexes.Add(New Vertex(pts10A, 0))
                Segments3D.Vertexes.Add(New Vertex(pts10B, 0))
                Segments3D.Vertexes.Add(New Vertex(pts12, 0))
                Segments3D.Vertexes.Add(New Vertex(pts21, 0))
                Segments3D.Vertexes.Add(New Vertex(pts22, 0))
                Segments3D.Vertexes.Add(New Vertex(pts17, 0))
                Segments3D.Vertexes.Add(New Vertex(pts15, 0))
                Segments3D.Vertexes.Add(New Vertex(pts14, 0))
                Segments3D.Vertexes.Add(New Vertex(pts139, 0))

            End If

            ' The assembly branch already built a closed Polyline, but the object branch only
            ' appended vertexes, so closing here keeps both profiles closed for the revolution.
            Segments3D.IsClosed = True
            Dim mRev As New Matrix
            ' The same −π/2 turn about X is given to the body, both nuts and the gasket, so their
            ' offsets along Y after the turn all measure along one shared axis.
            mRev.RotateXMatrix(-Math.PI / 2)
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Segments3D, d4 / 2, Resolution, pColor, mRev))
            '
            Dim m2 As New Matrix
            m2.RotateXMatrix(-Math.PI / 2)
            ' With no translation the L5 nut sits at the base, over the L6 band that ends at
            ' pts139.
            list.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m2, False, False))
            '
            Dim m1B As New Matrix
            m1B.RotateXMatrix(-Math.PI / 2)
            ' The translation follows the rotation, and swapping the two calls changes where the
            ' nut lands. With L0 = 0.1, L6 = 0.01, L8 = 0.015 and L11 = 0.002 the offset is 0.063.
            m1B.TranslateMatrix(0, (L0 - 2 * L6 - L8 - L11), 0)
            list.Add(SpareParts_NutOuterHexagon(doc, L7, L6, Resolution, pColor, m1B, False, False))
            '
            Dim m1C As New Matrix
            m1C.RotateXMatrix(-Math.PI / 2)
            ' The gasket goes to L0 − L8 − L11, where the assembly outline steps out at pts0AA,
            ' and is given L11, the 0.002 gap also taken out of pL5.
            m1C.TranslateMatrix(0, (L0 - L8 - L11), 0)
            list.Add(SpareParts_SelfSealingGasket(doc, L13, d5, L11, Color.Black, Resolution, m1C))
            '
            Dim pCm = 0.025
            ' The stem cross-section is a Resolution-sided polygon of radius pCm / 2 = 0.0125
            ' around the origin, reused for both extrusions below.
            Dim pts As Polyline = Polyline.GetNGon(Point.Zero, Resolution, pCm / 2)
            '
            Dim m3 As New Matrix
            ' Starting at Z = d4 / 2 and extruding L2 − d4 / 2 ends the stem at Z = L2; with L2 =
            ' 0.06 and d4 = 0.018 it starts at 0.009 and is 0.051 long, sitting at L3 along Y.
            m3.TranslateMatrix(0, L3, d4 / 2)
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, pts, (L2 - d4 / 2), True, pColor, m3))
            '
            Dim m3A As New Matrix
            ' The handle is placed at (0, L3, L2), the top end of the stem.
            m3A.TranslateMatrix(0, L3, L2)
            list.AddRange(SpareParts_AluminiumButterflyHandle_Type1(doc, ButterFlyColor, 0.015, 0.073, 0, m3A, Resolution))
            '
            Dim m3B As New Matrix
            ' Order matters: the d4 / 2 shift along Z comes before the quarter turn about Y, which
            ' carries it and the extrusion onto X, and only then is the branch moved L3 / 2 along
            ' Y, so the branch ends at X = L2 where the gauge goes.
            m3B.TranslateMatrix(0, 0, d4 / 2)
            m3B.RotateYMatrix(Math.PI / 2)
            m3B.TranslateMatrix(0, (L3 / 2), 0)
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, pts, (L2 - d4 / 2), True, pColor, m3B))
            '
            Dim m5 As New Matrix
            ' The Y turn points the gauge's height along the branch toward X, and the Z turn
            ' before it sets how the dial face is spun. The translation then puts the gauge, 0.04
            ' across and 0.02 high, at (L2, L3 / 2, 0), the end of the branch.
            m5.RotateZMatrix(Math.PI / 2)
            m5.RotateYMatrix(Math.PI / 2)
            m5.TranslateMatrix(L2, (L3 / 2), 0)
            list.AddRange(SpareParts_Gauge(doc, 0.04, 0.02, Resolution, m5, "C"))
            '
            '
            '
            list.ForEach(Sub(d) d.Transform(m))
            '
            '
            '
            Return list
            '
        End Function

        ''' <summary>
        ''' Spare part: Safety Nut for Sterile Valve.
        ''' </summary>
        ''' <param name="doc"></param>
        ''' <param name="D1">Diameter across flats [m].</param>
        ''' <param name="H1">Height [m].</param>
        ''' <param name="H2">Height of larger diameter cylinder segment [m].</param>
        ''' <param name="pColor"></param>
        ''' <param name="m"></param>
        ''' <param name="Resolution"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SpareParts_SafetyNut(doc As vdDocument, D1 As Double, H1 As Double, H2 As Double, pColor As Color,
                                                    m As Matrix, Resolution As Integer) As List(Of vdFigure)
            '
            Dim list As New List(Of vdFigure)
            '
            list.Add(VelmeMex.Drawings.CommonSketches.GetHexagonPolyface(doc, D1, H1, True, pColor, Nothing))
            '
            If H2 > 0 Then
                '
                Dim m1 As New Matrix
                ' Adds a hexagon D1 across flats and H1 high with no local matrix. A cylinder is
                ' stacked on top, starting at Z = H1, only when H2 > 0. The caller's m is then
                ' applied to whichever figures were made.
                m1.TranslateMatrix(0, 0, H1)
                ' The cylinder is sized by 0.8·D1, so D1 = 0.03 gives 0.024.
                list.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, 0.8 * D1, H2, Resolution, True, pColor, m1))
                '
            End If
            '
            '
            '
            list.ForEach(Sub(d) d.Transform(m))
            '
            '
            '
            Return list
            '
        End Function

        ''' <summary>
        ''' Spare part: Nut Union (Female End).
        ''' </summary>
        ''' <param name="doc"></param>
        ''' <param name="pColor"></param>
        ''' <param name="Port1"></param>
        ''' <param name="Port2"></param>
        ''' <param name="L0"></param>
        ''' <param name="L1"></param>
        ''' <param name="L2"></param>
        ''' <param name="L5"></param>
        ''' <param name="L6"></param>
        ''' <param name="m"></param>
        ''' <param name="Resolution"></param>
        ''' <param name="lAssemblyView">
        ''' If True, Assembly View sketch is generated.
        ''' <para></para>If False, Object View sketch is generated.
        ''' </param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SpareParts_NutUnionFemale(doc As vdDocument, pColor As Color, Port1 As ModelConnection, Port2 As ModelConnection,
                                                       L0 As Double, L1 As Double, L2 As Double, L5 As Double, L6 As Double,
                                                       m As Matrix, Resolution As Integer,
                                                       lAssemblyView As Boolean) As List(Of vdFigure)
            '
            If Resolution = 0 Then Resolution = 6
            ' Builds the union nut body for the female end: Port1 gives the tube size and Port2
            ' the thread, and the revolved profile is topped by an L5 hexagon L6 high. A
            ' Resolution of 0 was replaced by 6 just above.
            Dim list As New List(Of vdFigure)
            '
            Dim pTube_OD As Double = 0
            ' The tube's outer diameter comes from the copper/steel or PEX table and is divided by
            ' 1000 (e.g. 22 → 0.022); for any other DNViewUnits it stays 0, which shifts every
            ' offset below and the revolution radius.
            Select Case Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                    pTube_OD = ModelConnection.GetPipeCu_OD(Port1.DN_CopperPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.PEX
                    pTube_OD = ModelConnection.GetPipePEX_OD(Port1.DN_PEXPipe) / 1000
            End Select
            '
            Dim pThreadGenericLength As Double = 0
            ' d5 comes from Port2, and pThreadGenericLength sets the spacing of the thread points.
            Dim d5 As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, pThreadGenericLength, 0, 0, 0, 0)

            Dim pts707 As Point = Point.Zero
            Dim pts786 As Point = pts707.PolarUp(L0 - L6)
            ' Horizontal steps are half-differences of diameters measured from pTube_OD, whose
            ' half is also passed as the revolution radius; (d5 − pTube_OD) / 2, e.g. (0.03 −
            ' 0.022) / 2 = 0.004, moves the outline out to diameter d5.
            Dim pts78 As Point = pts786.PolarLeft(((d5 - pTube_OD) / 2))
            ' pts78 to pts708 is the L6-high band at diameter d5 at the top; the object view
            ' threads it and the hexagon is placed over it.
            Dim pts708 As Point = pts78.PolarUp(L6)
            Dim pts709 As Point = pts708.PolarLeft(((L5 - d5) / 2))

            ' pts327 and pts328 are at diameter L1, so the wall below the top band is set by L1,
            ' while pts329 shares pts78's height at diameter L5.
            Dim pts327 As Point = pts707.PolarLeft(((L1 - pTube_OD) / 2))
            Dim pts328 As Point = pts786.PolarLeft(((L1 - pTube_OD) / 2))
            Dim pts329 As Point = pts78.PolarLeft(((L5 - d5) / 2))
            '
            Dim Segments3D As New Polyline
            '
            If lAssemblyView Then
                Segments3D = New Polyline(True, {pts707, pts786, pts78, pts708, pts709, pts329, pts328, pts327})
            Else
                ' Vertexes are appended one by one so the thread points can replace the edge from
                ' pts78 to pts708, and the polyline is closed explicitly afterwards.
                Segments3D.Vertexes.Add(New Vertex(pts707, 0))
                Segments3D.Vertexes.Add(New Vertex(pts786, 0))
                For Each pt As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(pts78, pts708, pThreadGenericLength)
                    Segments3D.Vertexes.Add(New Vertex(pt, 0))
                Next
                Segments3D.Vertexes.Add(New Vertex(pts709, 0))
                Segments3D.Vertexes.Add(New Vertex(pts329, 0))
                Segments3D.Vertexes.Add(New Vertex(pts328, 0))
                Segments3D.Vertexes.Add(New Vertex(pts327, 0))
                Segments3D.IsClosed = True
            End If
            '
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Segments3D, pTube_OD / 2, Resolution, pColor, Nothing))
            '
            Dim m7 As New Matrix
            ' Z = L0 − L6 matches the height of pts786 and pts78, so the L6-high hexagon covers
            ' the top band.
            m7.TranslateMatrix(0, 0, L0 - L6)
            list.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m7, False, False))
            '
            '
            '
            list.ForEach(Sub(d) d.Transform(m))
            '
            '
            '
            Return list
            '
        End Function

        ''' <summary>
        ''' Spare part: Nut Union (Male End).
        ''' </summary>
        ''' <param name="doc"></param>
        ''' <param name="pColor"></param>
        ''' <param name="Port1"></param>
        ''' <param name="Port2"></param>
        ''' <param name="L0"></param>
        ''' <param name="L1"></param>
        ''' <param name="L2"></param>
        ''' <param name="L5"></param>
        ''' <param name="L6"></param>
        ''' <param name="L8"></param>
        ''' <param name="m"></param>
        ''' <param name="Resolution"></param>
        ''' <param name="lAssemblyView">
        ''' If True, Assembly View sketch is generated.
        ''' <para></para>If False, Object View sketch is generated.
        ''' </param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SpareParts_NutUnionMale(doc As vdDocument, pColor As Color, Port1 As ModelConnection, Port2 As ModelConnection,
                                                       L0 As Double, L1 As Double, L2 As Double, L5 As Double, L6 As Double, L8 As Double,
                                                       m As Matrix, Resolution As Integer,
                                                       lAssemblyView As Boolean) As List(Of vdFigure)
            '
            If Resolution = 0 Then Resolution = 6
            ' Builds the union nut body for the male end, like the female version, except that the
            ' L8-high thread sits on the outside at the top and the L5 hexagon sits at the base.
            Dim list As New List(Of vdFigure)
            '
            Dim pTube_OD As Double = 0
            Select Case Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                    pTube_OD = ModelConnection.GetPipeCu_OD(Port1.DN_CopperPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.PEX
                    pTube_OD = ModelConnection.GetPipePEX_OD(Port1.DN_PEXPipe) / 1000
            End Select
            '
            Dim pThreadGenericLength As Double = 0
            Dim pThreadLength As Double = 0
            Dim d5 As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, pThreadGenericLength, pThreadLength, 0, 0, 0)
            ' d4 = d5 − 2·pThreadLength, e.g. 0.03 − 2·0.0015 = 0.027, is the diameter of the body
            ' below the thread.
            Dim d4 As Double = d5 - 2 * pThreadLength

            Dim pts707 As Point = Point.Zero
            Dim pts786 As Point = pts707.PolarUp(L6)
            ' From the tube's outer diameter the outline steps out to d4, rises to L0 − L8 at
            ' pts708, then to the full height L0 at pts709.
            Dim pts78 As Point = pts786.PolarLeft(((d4 - pTube_OD) / 2))
            Dim pts708 As Point = pts78.PolarUp((L0 - L6 - L8))
            Dim pts709 As Point = pts708.PolarUp(L8)
            ' pts710 and pts711 run back down the L8 thread band at diameter d5, so pts711 is at
            ' height L0 − L8 beside pts708.
            Dim pts710 As Point = pts709.PolarLeft(((d5 - d4) / 2))
            Dim pts711 As Point = pts710.PolarDown(L8)

            Dim pts3291 As Point = pts707.PolarLeft(((L5 - pTube_OD) / 2))
            Dim pts3292 As Point = pts3291.PolarUp(L6)
            ' pts3293 takes pts711's X and pts3292's Y, a shoulder at diameter d5 and height L6
            ' above the L5 base band.
            Dim pts3293 As New Point(pts711.X, pts3292.Y, 0, -1, -1)
            '
            Dim Segments3D As New Polyline
            '
            If lAssemblyView Then
                ' The assembly outline goes from pts708 straight across to pts711 and leaves out
                ' the L8 band above L0 − L8.
                Segments3D = New Polyline(True, {pts707, pts786, pts78, pts708, pts711, pts3293, pts3292, pts3291})
            Else
                Segments3D.Vertexes.Add(New Vertex(pts707, 0))
                Segments3D.Vertexes.Add(New Vertex(pts786, 0))
                Segments3D.Vertexes.Add(New Vertex(pts78, 0))
                ' The object view goes from pts78 straight to pts709 (pts708 lies on that same
                ' vertical edge), then threads the edge from pts710 down to pts711.
                Segments3D.Vertexes.Add(New Vertex(pts709, 0))
                For Each pt As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(pts710, pts711, pThreadGenericLength)
                    Segments3D.Vertexes.Add(New Vertex(pt, 0))
                Next
                Segments3D.Vertexes.Add(New Vertex(pts3293, 0))
                Segments3D.Vertexes.Add(New Vertex(pts3292, 0))
                Segments3D.Vertexes.Add(New Vertex(pts3291, 0))
                Segments3D.IsClosed = True

            End If
            '
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Segments3D, pTube_OD / 2, Resolution, pColor, Nothing))
            '
            Dim m7 As New Matrix
            ' A zero translation leaves the hexagon at the base, over the band from pts3291 to
            ' pts3292.
            m7.TranslateMatrix(0, 0, 0)
            list.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m7, False, False))
            '
            '
            '
            list.ForEach(Sub(d) d.Transform(m))
            '
            '
            '
            Return list
            '
        End Function

        ''' <summary>
        ''' Spare part: Weld Neck Flange.
        ''' </summary>
        ''' <param name="doc"></param>
        ''' <param name="pColor"></param>
        ''' <param name="L0"></param>
        ''' <param name="L1"></param>
        ''' <param name="L2"></param>
        ''' <param name="L3"></param>
        ''' <param name="L4"></param>
        ''' <param name="L5"></param>
        ''' <param name="L6"></param>
        ''' <param name="L7"></param>
        ''' <param name="L8"></param>
        ''' <param name="L9"></param>
        ''' <param name="L10"></param>
        ''' <param name="m"></param>
        ''' <param name="Resolution"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SpareParts_WeldNeckFlange(doc As vdDocument, pColor As Color,
                                                         L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L8 As Double,
                                                         L9 As Double, L10 As Double, m As Matrix, Resolution As Integer) As List(Of vdFigure)
            '
            If Resolution = 0 Then Resolution = 6
            ' Builds one revolved flange body; m goes to the revolution itself, and Resolution 0
            ' became 6 above.
            Dim list As New List(Of vdFigure)
            '
            Dim pts0 As Point = Point.Zero
            Dim pts1 As Point = Point.Zero
            Dim pts2 As Point = Point.Zero
            Dim pts3 As Point = Point.Zero
            Dim pts4 As Point = Point.Zero
            Dim pts5 As Point = Point.Zero
            Dim pts6 As Point = Point.Zero
            Dim pts7 As Point = Point.Zero
            Dim pts8 As Point = Point.Zero
            '
            Dim Resl04 As Double = L5 / 2 - L4
            ' pts1 to pts2 is the top face, L4 wide, at height L0; pts3 drops L10 from its outer
            ' end, and the edge from pts3 to pts4 is the outline's one slanted edge.
            pts1 = pts0.PolarUp(L0)
            pts2 = pts1.PolarLeft(L4)
            pts3 = pts2.PolarDown(L10)
            ' pts8 at diameter L3 and pts7 L8 above it bound the base; pts6 steps out to diameter
            ' L1, pts5 rises to height L9, and pts4 steps back in to diameter L6, from which the
            ' outline slants up to pts3.
            pts8 = pts0.PolarLeft((L3 / 2 - Resl04))
            pts7 = pts8.PolarUp(L8)
            pts6 = pts7.PolarLeft(((L1 - L3) / 2))
            pts5 = pts6.PolarUp((L9 - L8))
            pts4 = pts5.PolarRight(((L1 - L6) / 2))
            '
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, New Point() {pts0, pts1, pts2, pts3, pts4, pts5, pts6, pts7, pts8}), Resl04, Resolution, pColor, m))
            '
            '
            '
            Return list
            '
        End Function

        ''' <summary>
        ''' Gives the geometry of the Hand Wheel handle that is used to drive the vertical shaft of a regulation valve. 
        ''' </summary>
        ''' <param name="doc"></param>
        ''' <param name="pColor"></param>
        ''' <param name="Height"></param>
        ''' <param name="WheelDiameter"></param>
        ''' <param name="L7"></param>
        ''' <param name="L8"></param>
        ''' <param name="L9"></param>
        ''' <param name="L10"></param>
        ''' <param name="L11"></param>
        ''' <param name="L12"></param>
        ''' <param name="L13"></param>
        ''' <param name="L14"></param>
        ''' <param name="L15"></param>
        ''' <param name="L16"></param>
        ''' <param name="m"></param>
        ''' <param name="Resolution"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SpareParts_HandWheelMechanism(doc As vdDocument, pColor As Color, Height As Double, WheelDiameter As Double,
                                                             L7 As Double, L8 As Double, L9 As Double, L10 As Double, L11 As Double, L12 As Double, L13 As Double, L14 As Double, L15 As Double, L16 As Double,
                                                             Resolution As Integer, Optional m As Matrix = Nothing) As List(Of vdFigure)
            '
            Dim list As New List(Of vdFigure)
            '
            Dim pL14 As Double = Height - L7 / 2 - L14 - L15 - L16
            '
            Dim pL15 As Double = pL14 / 2
            ' Height is split into the fixed bands L7 / 2, L14, L15 and L16, and the remainder
            ' pL14 is shared evenly by pL15 and pL16. With Height = 0.2, L7 = 0.04, L14 = 0.02,
            ' L15 = 0.03 and L16 = 0.01, pL14 = 0.12 and each half is 0.06. The shaft gets three
            ' hexagon nuts and two rings and is moved by m only when m is given.
            Dim pL16 As Double = pL14 / 2
            '
            Dim pts0 As Point = Point.Zero
            ' The shaft outline starts on the axis (revolution radius only 0.0001), reaches
            ' Height, and steps down through diameters L7, L10, L9, L11 and L8 to L12 at the base.
            Dim pts1 As Point = pts0.PolarUp(Height)
            Dim pts2 As Point = pts1.PolarLeft(L7 / 2)
            Dim pts3 As Point = pts2.PolarDown(L7 / 2)
            Dim pts4 As Point = pts3.PolarRight(((L7 - L10) / 2))
            Dim pts5 As Point = pts4.PolarDown(pL15)
            Dim pts6 As Point = pts5.PolarLeft(((L9 - L10) / 2))
            Dim pts7 As Point = pts6.PolarDown(L14)
            Dim pts8 As Point = pts7.PolarRight(((L9 - L11) / 2))
            ' After pL15, L14 and pL16 below Height − L7 / 2, pts9 ends at height L15 + L16, which
            ' is 0.04 with the example numbers.
            Dim pts9 As Point = pts8.PolarDown(pL16)
            Dim pts10 As Point = pts9.PolarLeft(((L8 - L11) / 2))
            Dim pts11 As Point = pts0.PolarLeft(L12 / 2)
            Dim pts12 As Point = pts11.PolarUp(L16)
            ' pts13 takes pts10's X and pts12's Y, closing the L8-wide band between heights L16
            ' and L16 + L15.
            Dim pts13 As New Point(pts10.X, pts12.Y, 0, -1, -1)

            Dim Segments As New Polyline(True, New Point() {pts0, pts1, pts2, pts3, pts4, pts5, pts6, pts7, pts8, pts9, pts10, pts13, pts12, pts11})
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Segments, 0.0001, Resolution, pColor, Nothing))
            '
            Dim m7 As New Matrix
            ' Each nut matches one band of the outline: L8 across from L16 up by L15, L9 across
            ' from L16 + L15 + pL16 up by L14, and L7 across over the top cap.
            m7.TranslateMatrix(0, 0, L16)
            list.Add(SpareParts_NutOuterHexagon(doc, L8, L15, Resolution, pColor, m7, False, False))
            '
            Dim m8 As New Matrix
            m8.TranslateMatrix(0, 0, (L16 + L15 + pL16))
            list.Add(SpareParts_NutOuterHexagon(doc, L9, L14, Resolution, pColor, m8, False, False))
            '
            Dim m9 As New Matrix
            m9.TranslateMatrix(0, 0, (Height - L7 / 2))
            list.Add(SpareParts_NutOuterHexagon(doc, L7, L7 / 2, Resolution, pColor, m9, False, False))
            '
            pts0 = Point.Zero
            pts1 = pts0.PolarUp(L13)
            pts2 = pts1.PolarLeft(L13 / 2)
            pts5 = pts2.PolarDown(L13)

            Dim Segments2 As New Polyline(True, New Point() {pts0, pts1, pts2, pts5})
            Dim m10 As New Matrix
            ' Both rings end at Height − L7 / 2, the bottom of the top cap; one is revolved at
            ' radius WheelDiameter / 2 − L13 and one at L10 / 2 around the shaft.
            m10.TranslateMatrix(0, 0, (Height - L7 / 2 - L13))
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Segments2, WheelDiameter / 2 - L13, Resolution, System.Drawing.Color.Crimson, m10))
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Segments2, L10 / 2, Resolution, System.Drawing.Color.Crimson, m10))
            '
            If Not m Is Nothing Then
                ' When m is Nothing the figures stay in their local frame.
                list.ForEach(Sub(d) d.Transform(m))
            End If
            '
            '
            '
            Return list
            '
        End Function

        ''' <summary>
        ''' Diameters in [m] and heights in [m].
        ''' </summary>
        ''' <param name="doc"></param>
        ''' <param name="Diam"></param>
        ''' <param name="Height"></param>
        ''' <param name="Resolution"></param>
        ''' <param name="m"></param>
        ''' <param name="myText"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SpareParts_Gauge(doc As vdDocument, Diam As Double, Height As Double, Resolution As Integer,
                                                m As Matrix, Optional myText As String = "C") As List(Of vdFigure)
            '
            Dim list As New List(Of vdFigure)
            '
            Const L1 As Double = 0.003                                     ' [m] special dimension
            ' Builds a gauge of diameter Diam and height Height along Z: a dark grey case, an
            ' antique-white dial, a needle and nine tick marks, then applies m to them all. L1 is
            ' the width of the case's top lip and L2 the depth of each step below it.
            Const L2 As Double = 0.002                                     ' [m] special dimension
            '
            Dim pts0 As Point = Point.Zero
            ' The case outline goes out to radius Diam / 2, up to Height, in by L1 to the lip,
            ' then down L2 to pts4; pts5 is a further L2 below.
            Dim pts1 As Point = pts0.PolarLeft(Diam / 2)
            Dim pts2 As Point = pts1.PolarUp(Height)
            '
            Dim pts3 As Point = pts2.PolarRight(L1)
            Dim pts4 As Point = pts3.PolarDown(L2)
            Dim pts5 As Point = pts4.PolarDown(L2)
            Dim pts0L As Point = pts0.PolarUp((Height - L2))
            Dim pts1L As Point = pts0L.PolarDown(L2)

            ' Both outlines here are open (False), unlike the closed profiles elsewhere, and are
            ' revolved at a near-zero radius of 0.0001.
            Dim Segments1 As New Polyline(False, New Point() {pts0, pts1, pts2, pts3, pts4})
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Segments1, 0.0001, Resolution, System.Drawing.Color.DarkGray, Nothing))
            '
            Dim Segments2 As New Polyline(False, New Point() {pts1L, pts5, pts4, pts0L})
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Segments2, 0.0001, Resolution, System.Drawing.Color.AntiqueWhite, Nothing))
            '
            Dim L As Double = 0.35 * Diam
            ' Needle and tick sizes scale with Diam; for Diam = 0.04, L = X = 0.014, Y = 0.018, a
            ' = 0.002 and b = 0.001.
            Dim X As Double = 0.35 * Diam
            Dim Y As Double = 0.45 * Diam
            Dim a As Double = Diam / 20
            Dim b As Double = Diam / 40
            '
            pts0 = New Point(-a, 0, 0, -1, -1)
            ' The needle is a triangle with a base 2a wide on X and its tip at L on Y; each tick
            ' is a quad b wide running from X to Y along Y.
            pts2 = New Point(a, 0, 0, -1, -1)
            pts1 = New Point(0, L, 0, -1, -1)
            pts0L = New Point(-b / 2, X, 0, -1, -1)
            pts1L = New Point(b / 2, X, 0, -1, -1)
            pts4 = New Point(-b / 2, Y, 0, -1, -1)
            pts5 = New Point(b / 2, Y, 0, -1, -1)
            '
            Dim m2 As New Matrix
            ' Needle and ticks are extruded 0.001 from Z = Height − 0.001, so they end at Height.
            m2.TranslateMatrix(0, 0, (Height - 0.001))
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pts0, pts1, pts2}), 0.001, True, System.Drawing.Color.Black, m2))
            list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pts5, pts1L, pts0L, pts4}), 0.001, True, System.Drawing.Color.Black, m2))
            '
            Dim Step_ As Double = 0.5890486225480862
            ' Each pass adds one tick rotated by +i·Step_ and one by −i·Step_ about Z, giving
            ' eight around the unrotated one; the outermost lie at ±4·0.589 ≈ ±2.356 rad.
            For i = 1 To 4
                Dim m3 As New Matrix
                m3.RotateZMatrix((i * Step_))
                m3.TranslateMatrix(0, 0, (Height - 0.001))
                list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pts5, pts1L, pts0L, pts4}), 0.001, True, System.Drawing.Color.Black, m3))
                '
                Dim m4 As New Matrix
                m4.RotateZMatrix((-i * Step_))
                m4.TranslateMatrix(0, 0, (Height - 0.001))
                list.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pts5, pts1L, pts0L, pts4}), 0.001, True, System.Drawing.Color.Black, m4))
            Next
            '
            '
            '
            list.ForEach(Sub(d) d.Transform(m))
            '
            '
            '
            Return list
            '
        End Function

#End Region    ' SPARE PARTS

    End Class

#End Region    ' Pipe_Accessory_Sketches

End Namespace
