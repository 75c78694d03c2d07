' Builds 3D models of pipe accessories (a pressure gauge on a stem, steel, aluminium and butterfly
' valve handles, an arrow mark, a cylinder foot, solar collector support bases and collector
' panels) as lists of VectorDraw figures for a caller to add to a document. Each method lays out
' 2D profile points around the origin with the Point helpers. It turns them into solids through
' the CommonSketches revolution, extrusion and face-connecting helpers. Handle methods add a
' safety nut only when Resolution is at least 16. The caller's matrix m is applied last, either by
' transforming every figure or, for the arrow mark and cylinder foot, by passing it to the
' extrusion.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Drawings.CommonSketches

Namespace Products.Sketches
    
    Partial Public Class PipeAccessorySketches
        
        Public Shared Function SpareParts_Gauge_With_Stem(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal GaugeDiam As Double, ByVal GaugeHeight As Double, _
                    ByVal StemDiam As Double, ByVal StemHeight As Double, ByVal Resolution As Integer, _
                    ByVal m As VectorDraw.Geometry.Matrix, Optional ByVal myText As String = "C") As System.Collections.Generic.List(Of vdFigure)
            
            ' Gauge body profile: up the stem at half StemDiam, out by Offset to the gauge radius,
            ' up GaugeHeight, then a lip of 0.003 across and 0.002 down. With GaugeDiam 0.05 and
            ' StemDiam 0.01, Offset is (0.05 - 0.01) / 2 = 0.02.
            Dim l As List(Of vdFigure) = New List(Of vdFigure)
            Dim pt0 As Point = Point.Zero
            Dim pt0a As Point = pt0.PolarLeft(StemDiam / 2)
            Dim pt1 As Point = pt0a.PolarUp(StemHeight)
            Dim Offset As Double = (GaugeDiam - StemDiam) / 2
            Dim pt2 As Point = pt1.PolarLeft(Offset)
            Dim pt3 As Point = pt2.PolarUp(GaugeHeight)
            Dim pt4 As Point = pt3.PolarRight(0.003)
            Dim pt5 As Point = pt4.PolarDown(0.002)
            Dim pt6 As Point = pt5.PolarDown(0.002)
            ' pt7 sits 0.002 and pt8 0.004 below the top. These match pt5 and pt6 in height, so
            ' the dial face meets the body lip.
            Dim pt7 As Point = pt0.PolarUp(GaugeHeight + StemHeight - 0.002)
            Dim pt8 As Point = pt7.PolarDown(0.002)
            
            ' Open profile revolved into the grey body with the stem and outer rim.
            Dim pl As Polyline = New Polyline(False, New Point() {pt0, pt0a, pt1, pt2, pt3, pt4, pt5})
            l.Add(CommonSketches.GetPolyfaceFromRevolution(doc, pl, 0.0001, Resolution, System.Drawing.Color.DarkGray))
            
            ' Second revolved profile forms the recessed dial face, coloured separately from the
            ' body.
            Dim pl2 As Polyline = New Polyline(False, New Point() {pt8, pt6, pt5, pt7})
            l.Add(CommonSketches.GetPolyfaceFromRevolution(doc, pl2, 0.0001, Resolution, System.Drawing.Color.AntiqueWhite))
            
            'engraved arrows:
            Dim arrlen As Double = 0.35 * GaugeDiam
            ' The mark bar runs radially from 0.35 to 0.45 of GaugeDiam. The needle triangle is
            ' arrlen long with a base of 2*arrlen0.
            Dim arrw As Double = 0.35 * GaugeDiam
            Dim arrwid As Double = 0.45 * GaugeDiam
            Dim arrlen0 As Double = GaugeDiam / 20
            Dim arrwid0 As Double = GaugeDiam / 40
            
            ' The point variables are reused as flat dial coordinates. pt1-pt3 make the needle
            ' triangle and pt5-pt8 the rectangular mark.
            pt1 = New Point(-arrlen0, 0, 0)
            pt3 = New Point(arrlen0, 0, 0)
            pt2 = New Point(0, arrlen, 0)
            pt7 = New Point(-arrwid0 / 2, arrw, 0)
            pt8 = New Point(arrwid0 / 2, arrw, 0)
            pt5 = New Point(-arrwid0 / 2, arrwid, 0)
            pt6 = New Point(arrwid0 / 2, arrwid, 0)
            
            Dim m2 As New Matrix
            ' Needle and marks are 0.001 thick, lifted so their bottom sits 0.001 below the gauge
            ' top, on the dial.
            m2.TranslateMatrix(0, 0, GaugeHeight + StemHeight - 0.001)
            l.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt1, pt2, pt3}), 0.001, True, System.Drawing.Color.Red, m2))
            l.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt6, pt8, pt7, pt5}), 0.001, True, System.Drawing.Color.Black, m2))
            
            'small marks:
            Dim da2 As Double = 0.5890486225480862
            ' Each pass adds one mark turned by +i*da2 and one by -i*da2. With the unrotated mark
            ' from m2, the dial carries nine black marks.
            For i As Integer = 1 To 4
                Dim m3 As New Matrix
                m3.RotateZMatrix(i * da2)
                m3.TranslateMatrix(0, 0, GaugeHeight + StemHeight - 0.001)
                l.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt6, pt8, pt7, pt5}), 0.001, True, System.Drawing.Color.Black, m3))
                Dim m2b As New Matrix
                m2b.RotateZMatrix(-i * da2)
                m2b.TranslateMatrix(0, 0, GaugeHeight + StemHeight - 0.001)
                l.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt6, pt8, pt7, pt5}), 0.001, True, System.Drawing.Color.Black, m2b))
            Next
            
            'top text:
            Dim mt3 As New Matrix
            ' Text height is GaugeDiam/6, centred on a point a quarter diameter below the dial
            ' centre.
            mt3.TranslateMatrix(0, -GaugeDiam / 2, GaugeHeight + StemHeight - 0.001)
            pt1 = New Point(0, -GaugeDiam / 4)
            Dim t = vdUtil.Figures.GetVDText(doc, myText, GaugeDiam / 6, pt1, System.Drawing.Color.Black, VdConstHorJust.VdTextHCenter, VdConstVerJust.VdTextVCtrVert)
            t.Thickness = 0.001
            ' The text uses the same lift as the needle, so it lies on the dial before m is
            ' applied.
            t.Transformby(m2)
            l.Add(t)
            ' Every figure is modelled at the origin and placed by the caller's matrix only at the
            ' end.
            l.ForEach(Sub(fig) fig.Transformby(m))
            Return l
        End Function
        
        Public Shared Function SpareParts_SteelLeverHandle(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal HadleColor As System.Drawing.Color, _
                    ByVal Height As Double, ByVal Length As Double, ByVal StemDiameter As Double, _
                    ByVal m As VectorDraw.Geometry.Matrix, _
                    ByVal Resolution As Integer) As System.Collections.Generic.List(Of vdFigure)
            
            Dim l As List(Of vdFigure) = New List(Of vdFigure)
            ' The lever plate width is 1.2 times the stem diameter.
            Dim w0 As Double = 1.2 * StemDiameter
            
            Dim s1 As Double = 0.003
            Dim s2 As Double = 0.004
            ' s2 is later passed to the safety nut: 0.004 for lever lengths up to 0.1, 0.005
            ' beyond.
            If Length > 0.1 Then
                s1 = 0.005
                s2 = 0.005
            End If
            s1 = 0.005
            Dim l1 As Double = 0.0005
            ' The profile climbs 45 degrees (equal left and up offsets of l2), then runs straight
            ' for l3. l3 is chosen so the far end reaches exactly Length. For Height 0.03, Length
            ' 0.12 and Stem 0.01: w0 = 0.012, l2 = 0.025, l3 = 0.12 - 0.025 - 0.006 = 0.089, and
            ' pt4 height = 0.006 + 0.025 + 0.089 = 0.12.
            Dim l2 As Double = Height - s1
            Dim l3 As Double = Length - l2 - w0 / 2
            ' The grip strip is s1 + 2*l1 thick, so it overhangs the steel plate by l1 on each
            ' face.
            Dim l4 As Double = s1 + 2 * l1
            
            Dim pt0 As Point = Point.Zero
            Dim pt1 As Point = pt0.PolarUp(w0 / 2)
            Dim pt2 As Point = pt1.PolarLeft(l2) _
                .PolarUp(l2)
            Dim pt3 As Point = pt2.PolarRight(l1)
            Dim pt4 As Point = pt3.PolarUp(l3)
            Dim pt5 As Point = pt4.PolarLeft(l4)
            Dim pt6 As Point = pt3.PolarLeft(l4)
            
            ' pt7-pt9 shift the bent plate outline by the plate thickness s1 to close it.
            Dim pt7 As Point = pt2.PolarLeft(s1)
            Dim pt8 As Point = pt1.PolarLeft(s1)
            Dim pt9 As Point = pt0.PolarLeft(s1)
            
            Dim vector As Matrix = New Matrix
            ' The plate is extruded by w0 and shifted back by half of it, so it is centred on the
            ' stem axis.
            vector.TranslateMatrix(0, 0, -w0 / 2)
            vector.RotateYMatrix(System.Math.PI / 2)
            
            'First surface
            l.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt0, pt1, pt2, pt7, pt8, pt9}), w0, True, System.Drawing.Color.Silver, vector))
            'Second surface
            vector = New Matrix
            vector.RotateZMatrix(System.Math.PI)
            ' A half-turn semi-cylinder of width w0 and size s1 rounds the plate around the stem.
            l.Add(CommonSketches.GetSemiCylinderPolyface(doc, w0, s1, Resolution, True, System.Drawing.Color.Silver, vector))
            'Third surface
            vector = New Matrix
            ' The grip extrusion is w0 + 4*l1 wide and shifted back by half of that. It stands
            ' 2*l1 proud of the plate on both sides.
            vector.TranslateMatrix(0, 0, -w0 / 2 - 2 * l1)
            vector.RotateYMatrix(System.Math.PI / 2)
            l.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt3, pt4, pt5, pt6}), w0 + 4 * l1, True, HadleColor, vector))
            
            ' Low resolutions skip the safety nut to keep the model light.
            If Resolution >= 16 Then
                'safety nut:
                Dim m49 As New Matrix
                m49.TranslateMatrix(0, 0, s1)
                l.AddRange(SpareParts_SafetyNut(doc, StemDiameter / 2, s2, 0.002, System.Drawing.Color.Silver, m49, Resolution))
            End If
            l.ForEach(Sub(fig) fig.Transformby(m))
            Return l
        End Function
        
        Public Shared Function SpareParts_AluminiumLeverHandle(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal HadleColor As System.Drawing.Color, _
                    ByVal Height As Double, ByVal Length As Double, ByVal StemDiameter As Double, _
                    ByVal m As VectorDraw.Geometry.Matrix, _
                    ByVal Resolution As Integer) As System.Collections.Generic.List(Of vdFigure)
            
            Dim l As List(Of vdFigure) = New List(Of vdFigure)
            
            Dim w0, w1, w2, w3, w4, w5, w6 As Double
            ' VB takes the first matching Case, so overlapping bounds go to the lower band. Length
            ' 0.08 uses the first row and 0.1 uses the second. Anything above 0.24, or a NaN, uses
            ' Case Else.
            Select Case Length
                Case Is <= 0.08
                    w0 = 24
                    w1 = 15.5
                    w2 = 3
                    w3 = 4.5
                    w4 = 1.5
                    w5 = 11
                    w6 = 7
                Case 0.08 To 0.1
                    w0 = 26.5
                    w1 = 16
                    w2 = 3
                    w3 = 4.5
                    w4 = 1.5
                    w5 = 11
                    w6 = 8
                Case 0.1 To 0.12
                    w0 = 32.5
                    w1 = 18
                    w2 = 4
                    w3 = 6
                    w4 = 2
                    w5 = 14
                    w6 = 9
                Case 0.12 To 0.15
                    w0 = 38
                    w1 = 21.5
                    w2 = 5
                    w3 = 8
                    w4 = 2.5
                    w5 = 19
                    w6 = 12
                Case 0.15 To 0.24
                    w0 = 51
                    w1 = 25.0
                    w2 = 8
                    w3 = 8
                    w4 = 2.5
                    w5 = 19
                    w6 = 17
                Case Else
                    w0 = 70
                    w1 = 32
                    w2 = 8
                    w3 = 9
                    w4 = 3
                    w5 = 21
                    w6 = 20
            End Select
            
            ' Table values are in thousandths of the model unit. For example, 24 becomes 0.024.
            w0 = w0 / 1000
            w1 = w1 / 1000
            w2 = w2 / 1000
            w3 = w3 / 1000
            w4 = w4 / 1000
            w5 = w5 / 1000
            w6 = w6 / 1000
            
            Dim pt0 As Point = Point.Zero
            ' The revolved hub profile has radius w0/2, straight height w1, and a w2 by w2 chamfer
            ' up to the top at w1 + w2.
            Dim pt1 As Point = pt0.PolarLeft(w0 / 2)
            Dim pt2 As Point = pt1.PolarUp(w1)
            Dim pt3 As Point = pt2.PolarUp(w2).PolarRight(w2)
            Dim pt4 As Point = New Point(0, w1 + w2)
            l.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, New Point() {pt0, pt1, pt2, pt3, pt4}), 0.0001, Resolution, HadleColor))
            
            ' The arm rises at 45 degrees by Height - w6 in both directions, then runs Length -
            ' Height further. pt3 and pt4 give it a thickness of w6. For Length 0.1 (w6 = 0.008)
            ' and Height 0.03, the bend is at 0.022 and the straight part is 0.07 long.
            pt1 = pt0.PolarUp(Height - w6).PolarLeft(Height - w6)
            pt2 = pt1.PolarUp(Length - Height)
            pt3 = pt2.PolarLeft(w6)
            pt4 = pt1.PolarLeft(w6).PolarDown(w6)
            Dim pt5 As Point = pt0.PolarLeft(w1 / 2)
            
            Dim vector As Matrix = New Matrix
            ' Both arm pieces are extruded w6 wide, centred on the axis by the -w6/2 shift.
            vector.TranslateMatrix(0, 0, -w6 / 2)
            vector.RotateYMatrix(System.Math.PI / 2)
            ' This quad bridges the hub (pt0 to pt5 at half w1) and the start of the inclined arm.
            l.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt0, pt1, pt4, pt5}), w6, True, HadleColor, vector))
            
            'part1:
            l.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt1, pt2, pt3, pt4}), w6, True, HadleColor, vector))
            
            If Resolution >= 16 Then
                'safety nut:
                Dim m49 As New Matrix
                ' The nut sits on top of the hub chamfer at height w1 + w2, using table sizes
                ' rather than the stem diameter.
                m49.TranslateMatrix(0, 0, w1 + w2)
                l.AddRange(SpareParts_SafetyNut(doc, w5, w3, w4, System.Drawing.Color.Silver, m49, Resolution))
            End If
            
            For Each f As vdFigure In l
                f.Transformby(m)
            Next
            
            Return l
        End Function

        
        Public Shared Function SpareParts_ArrowMark(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, _
                                                    ByVal HadleColor As System.Drawing.Color, ByVal H As Double, _
                                                    ByVal Thickness As Double, _
                                                    ByVal m As VectorDraw.Geometry.Matrix) As List(Of vdFigure)
            Dim lst As List(Of vdFigure) = New List(Of vdFigure)
            ' Symmetric arrow outline: a shaft half H wide up to height H/2, shoulders out by H/4
            ' more, and the tip at (0, H).
            Dim pt0 As Point = New Point(H / 4, 0)
            Dim pt1 As Point = pt0.PolarUp(H / 2)
            Dim pt2 As Point = pt1.PolarRight(H / 4)
            Dim pt3 As Point = New Point(0, H)
            Dim pt4 As Point = New Point(-H / 4, 0)
            Dim pt5 As Point = pt4.PolarUp(H / 2)
            Dim pt6 As Point = pt5.PolarLeft(H / 4)
            ' The caller's matrix goes straight to the extrusion, so no later transform is
            ' applied.
            lst.Add(GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt0, pt1, pt2, pt3, pt6, pt5, pt4}), Thickness, True, HadleColor, m))
            Return lst
        End Function

        Public Shared Function SpareParts_CylinderFoot(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, _
                    ByVal phi_deg As Double, ByVal CylinderDiameter As Double, _
                    ByVal FootLength As Double, ByVal FootThickness As Double, _
                    ByVal pColor As System.Drawing.Color, _
                    ByVal m As VectorDraw.Geometry.Matrix) As List(Of vdFigure)
            Dim lst As List(Of vdFigure) = New List(Of vdFigure)
            Dim ro As Double = CylinderDiameter / 2
            ' alfa is half the contact angle. pt0 and pt3 are where the chord meets a cylinder
            ' resting on y = 0, lifted ro*(1 - cos alfa). For phi 90 and diameter 0.2, alfa is 45
            ' degrees and the points are at x = ±0.0707, y = 0.0293.
            Dim alfa As Double = Angle.DToR(phi_deg / 2, False)
            Dim pt0 As Point = New Point(ro * System.Math.Sin(alfa), ro * (1 - System.Math.Cos(alfa)))
            Dim pt1 As Point = New Point(FootLength / 2, 0)
            Dim pt2 As Point = New Point(-FootLength / 2, 0)
            Dim pt3 As Point = New Point(-ro * System.Math.Sin(alfa), ro * (1 - System.Math.Cos(alfa)))
            ' The open outline runs chord end, foot ends, chord end. It is extruded by
            ' FootThickness and placed by m.
            lst.Add(GetPolyfaceFromExtrusion(doc, New Polyline(False, New Point() {pt0, pt1, pt2, pt3}), FootThickness, True, pColor, m))
            Return lst
        End Function
        
        Public Shared Function SpareParts_SolarCollectorSupportBase_Flat_Surface(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, _
                    ByVal phi_deg As Double, ByVal Hyp As Double, ByVal D2 As Double, _
                    ByVal offset As Double, ByVal Thickness As Double, _
                    ByVal pColor As System.Drawing.Color, _
                    ByVal m As VectorDraw.Geometry.Matrix) As List(Of vdFigure)
            
            Dim l As List(Of vdFigure) = New List(Of vdFigure)
            
            ' The side view is a trapezoid: height Hyp*sin(phi), top width D2, and bottom width D2
            ' + Hyp*cos(phi). For phi 30, Hyp 1 and D2 0.5, it is 0.5 high with a bottom of 1.366.
            Dim a As Double = Angle.DToR(phi_deg, False)
            
            Dim pt0 As Point = Point.Zero
            Dim pt1 As Point = pt0.PolarUp(Hyp * System.Math.Sin(a))
            Dim pt2 As Point = pt1.PolarRight(D2)
            Dim pt3 As Point = pt0.PolarRight(D2 + Hyp * System.Math.Cos(a))
            Dim pl As Polyline = New Polyline(True, New Point() {pt0, pt1, pt2, pt3})
            ' A copy raised by Thickness gives the back face, so the frame has depth.
            Dim plz As Polyline = New Polyline(True, New Point() {pt0, pt1, pt2, pt3}) With {.Z = Thickness}
            
            'internal polyline
            Dim pt5 As Point = pt0.PolarUp(offset).PolarRight(offset)
            Dim pt6 As Point = pt1.PolarDown(offset).PolarRight(offset)
            Dim pt7 As Point = pt6.PolarRight(D2 - 2 * offset)
            Dim pt8 As Point = pt3.PolarLeft(offset)
            
            Dim plI As Polyline = New Polyline(True, New Point() {pt5, pt6, pt7, pt8})
            Dim plIz As Polyline = New Polyline(True, New Point() {pt5, pt6, pt7, pt8}) With {.Z = Thickness}
            
            'faces:
            l.AddRange(CommonSketches.GetFacesFromConnectingPolylines(doc, plI, pl, plz, plIz, pColor))
            l.ForEach(Sub(fig) fig.Transformby(m))
            Return l
        End Function
        
        Public Shared Function SpareParts_SolarCollectorSupportBase_Inclined_Surface(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, _
                    ByVal phi_deg As Double, ByVal H As Double, ByVal D2 As Double, _
                    ByVal offset As Double, ByVal Thickness As Double, _
                    ByVal pColor As System.Drawing.Color, _
                    ByVal Mat As VectorDraw.Geometry.Matrix) As List(Of vdFigure)
            
            Dim a As Double = Angle.DToR(phi_deg, False)
            
            ' The inclined profile is open: the top edge of length D2 at height H*sin(phi), then
            ' down the slope to the ground at H*cos(phi) + D2.
            Dim pt0 As Point = New Point(0, H * System.Math.Sin(a))
            Dim pt1 As Point = pt0.PolarRight(D2)
            Dim pt2 As Point = New Point(H * System.Math.Cos(a) + D2, 0)
            Dim pl As Polyline = New Polyline(False, New Point() {pt0, pt1, pt2})
            Dim plz As Polyline = New Polyline(False, New Point() {pt0, pt1, pt2}) With {.Z = Thickness}
            
            'internal polyline
            Dim pt3 As Point = pt0.PolarDown(offset)
            Dim pt4 As Point = pt3.PolarRight(D2 - offset)
            Dim pt5 As Point = pt2.PolarLeft(offset)
            Dim plI As Polyline = New Polyline(False, New Point() {pt3, pt4, pt5})
            Dim plIz As Polyline = New Polyline(False, New Point() {pt3, pt4, pt5}) With {.Z = Thickness}
            Dim lst As List(Of vdFigure) = CommonSketches.GetFacesFromConnectingPolylines(doc, plI, pl, plz, plIz, pColor)
            lst.ForEach(Sub(fig) fig.Transformby(Mat))
            Return lst
        End Function
        
        Public Shared Function SpareParts_SolarCollectorModules(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, _
                    ByVal N As Integer, ByVal H As Double, ByVal W As Double, _
                    ByVal D As Double, ByVal Clearance As Double, _
                    ByVal pColor As System.Drawing.Color, _
                    ByVal m As VectorDraw.Geometry.Matrix) As List(Of vdFigure)
            
            Dim l As List(Of vdFigure) = New List(Of vdFigure)
            ' Hid is half the total row width, so the row is centred on the origin. For N = 3, W =
            ' 1 and Clearance 0.1, Hid = 1.6. Modules start at x = -1.6, -0.5 and 0.6, and the
            ' last one ends at 1.6. When N is 0 the loop does not run and the list comes back
            ' empty.
            Dim Hid As Double = (N * W + (N - 1) * Clearance) / 2
            Dim pt0 As Point = Point.Zero
            Dim pt1 As Point = pt0.Polar(System.Math.PI, Hid)
            ' Fixed frame border width, independent of module size.
            Dim offset As Double = 0.04
            
            'middle:
            For i As Integer = 1 To N
                Dim pt2 As Point = pt1
                Dim pt3 As Point = pt2.Polar(System.Math.PI / 2, H)
                Dim pt4 As Point = pt3.Polar(0, W)
                Dim pt5 As Point = pt4.Polar(-System.Math.PI / 2, H)
                ' Front outline at depth 0 and back outline at depth D form the module's sides.
                Dim plz As Polyline = New Polyline(True, New Point() {pt2, pt5, pt4, pt3})
                Dim plzb As Polyline = New Polyline(True, New Point() {pt2, pt5, pt4, pt3}) With {.Z = D}
                
                'internal polyline
                Dim plI As Polyline = plz.OffsetSimpleInside(offset)
                plI.AddZ(D)
                
                'faces:
                l.AddRange(CommonSketches.GetFacesFromConnectingPolylines(doc, plz, plzb, pColor))
                l.AddRange(CommonSketches.GetFacesFromConnectingPolylines(doc, plzb, plI, pColor))
                ' The depth-0 panel is filled dark blue and the inset area yellow.
                l.AddRange(plz.To3DFaces(doc, System.Drawing.Color.DarkBlue))
                l.AddRange(plI.To3DFaces(doc, System.Drawing.Color.Yellow))

                ' Steps right by one module width plus clearance.
                pt1 = pt1.Polar(0, (W + Clearance))
            Next
            
            l.ForEach(Sub(fig) fig.Transformby(m))
            Return l
        End Function
        
        Public Shared Function SpareParts_AluminiumButterflyHandle_Type1(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, _
                    ByVal HadleColor As System.Drawing.Color, ByVal H As Double, _
                    ByVal L As Double, ByVal StemDiameter As Double, _
                    ByVal m As VectorDraw.Geometry.Matrix, _
                    ByVal Resolution As Integer) As System.Collections.Generic.List(Of vdFigure)
            
            Dim lst As List(Of vdFigure) = New List(Of vdFigure)
            ' The hub radius is wc = 0.2*L and each wing extends a further 0.3*L. The tip-to-tip
            ' span is therefore exactly L. For example, L = 0.1 gives wc = 0.02 and wing tips at
            ' ±0.05.
            Dim wc As Double = 0.2 * L
            Dim hc As Double = H / 3
            ' ec steps the middle third of the hub profile in by 0.002 between heights hc and H -
            ' hc.
            Dim ec As Double = 0.002
            
            Dim eh As Double = 0.004
            
            Dim pt0 As Point = Point.Zero
            Dim pt1 As Point = pt0.PolarUp(hc)
            Dim pt2 As Point = pt1.PolarLeft(wc - ec)
            Dim pt3 As Point = pt2.PolarUp(H - hc - hc)
            Dim pt4 As Point = pt3.PolarLeft(ec)
            Dim pt5 As Point = pt0.PolarLeft(wc)
            Dim pt6 As Point = pt5.PolarUp(H)
            Dim pt7 As Point = pt6.PolarLeft(0.3 * L)
            ' The wing quad is full height H at the hub and H/2 at the tip.
            Dim pt8 As Point = pt7.PolarDown(H / 2)
            
            lst.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, New Point() {pt0, pt1, pt2, pt3, pt4, pt5}), 0.0001, _
            Resolution, HadleColor))
            
            Dim vector As Matrix = New Matrix
            ' Each wing is a 0.004 plate, centred on its plane by the -eh/2 shift and stood
            ' upright by the X rotation.
            vector.TranslateMatrix(0, 0, -eh / 2)
            vector.RotateXMatrix(System.Math.PI / 2)
            vector.RotateZMatrix(System.Math.PI / 2)
            'First surface
            lst.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt5, pt6, pt7, pt8}), eh, True, _
            HadleColor, vector))
            
            vector = New Matrix
            vector.TranslateMatrix(0, 0, -eh / 2)
            vector.RotateXMatrix(System.Math.PI / 2)
            ' The second wing differs from the first only by a half turn about Z, so it points to
            ' the opposite side of the hub.
            vector.RotateZMatrix(3 * System.Math.PI / 2)
            'Second surface
            lst.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt5, pt6, pt7, pt8}), eh, True, _
            HadleColor, vector))
            
            If Resolution >= 16 Then
                'safety nut:
                Dim m49 As New Matrix
                ' The nut sits at hc, the top of the lower hub section.
                m49.TranslateMatrix(0, 0, hc)
                lst.AddRange(SpareParts_SafetyNut(doc, StemDiameter / 2, 0.004, 0.002, System.Drawing.Color.Silver, m49, Resolution))
            End If
            lst.ForEach(Sub(fig) fig.Transformby(m))
            Return lst
        End Function

        
        Public Shared Function SpareParts_AluminiumButterflyHandle_Type4(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, _
                    ByVal HadleColor As System.Drawing.Color, ByVal H As Double, _
                    ByVal L As Double, ByVal StemDiameter As Double, _
                    ByVal m As VectorDraw.Geometry.Matrix, _
                    ByVal Resolution As Integer) As System.Collections.Generic.List(Of vdFigure)
            
            Dim lst As List(Of vdFigure) = New List(Of vdFigure)
            ' Same proportions as Type1: wings from radius 0.2*L out by 0.3*L, giving a span of L.
            Dim wc As Double = 0.2 * L
            Dim hc As Double = H / 3
            Dim ec As Double = 0.002
            
            Dim eh As Double = 0.004
            
            Dim pt0 As Point = Point.Zero
            Dim pt1 As Point = pt0.PolarLeft(wc)
            Dim pt2 As Point = pt1.PolarUp(H / 3)
            ' pt2-pt3 run from H/3 to H at the hub, so the wings cover only the upper two thirds.
            Dim pt3 As Point = pt2.PolarUp(2 * H / 3)
            Dim pt4 As Point = pt3.PolarLeft(0.3 * L)
            Dim pt5 As Point = pt4.PolarDown(H / 2)
            
            ' Type4 uses a plain cylinder hub, diameter 2*wc and height H, instead of a stepped
            ' revolved profile.
            lst.Add(CommonSketches.GetCylinderPolyface(doc, 2 * wc, H, Resolution, True, HadleColor))
            
            Dim vector As Matrix = New Matrix
            vector.TranslateMatrix(0, 0, -eh / 2)
            vector.RotateXMatrix(System.Math.PI / 2)
            vector.RotateZMatrix(System.Math.PI / 2)
            lst.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt2, pt3, pt4, pt5}), eh, True, _
            HadleColor, vector))
            
            vector = New Matrix
            vector.TranslateMatrix(0, 0, -eh / 2)
            vector.RotateXMatrix(System.Math.PI / 2)
            vector.RotateZMatrix(3 * System.Math.PI / 2)
            ' The mirror wing is made the same way as in Type1, a half turn about Z from the
            ' first.
            lst.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, New Point() {pt2, pt3, pt4, pt5}), eh, True, _
            HadleColor, vector))
            
            If Resolution >= 16 Then
                'safety nut:
                Dim m49 As New Matrix
                ' The nut goes on top of the full-height hub, at H.
                m49.TranslateMatrix(0, 0, H)
                lst.AddRange(SpareParts_SafetyNut(doc, StemDiameter / 2, 0.004, 0.002, System.Drawing.Color.Silver, m49, Resolution))
            End If
            lst.ForEach(Sub(fig) fig.Transformby(m))
            Return lst
        End Function
        
    End Class
    
End Namespace
