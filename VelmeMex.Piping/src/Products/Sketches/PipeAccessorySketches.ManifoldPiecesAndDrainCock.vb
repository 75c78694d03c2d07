' Builds 3-D polyface geometry for manifold end pieces, male manifold plugs, a drain cock with its
' hose tail, and a female–female ball valve. Each builder draws a 2-D half-profile as a closed
' polyline from chained PolarUp/Down/Left/Right steps. It then revolves or extrudes that profile
' through shared CommonSketches helpers, giving each piece its own local matrix. Thread sizes come
' from the port via Thread_Pitch_Diameter_AND_More. Outside assembly view the threaded segments
' are filled with points from InsertThreadPointsAcrossSegment_NEW, while assembly view keeps plain
' segments and zeroes some heights. The list builders apply the caller's matrix m to the collected
' figures last; the ball valve does so only when m is given.
Imports VelmeMex
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.PipeAccessoryTable
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches
    Partial Public Class PipeAccessorySketches

        ''' <summary>
        ''' Builds a manifold end piece from three parts: a revolved body whose lower end follows
        ''' Port2 and upper end Port3, a cap sized from the mean of the body's outer diameters, and
        ''' a self-sealing gasket sized from Port1. Returns an empty list when L0 or L1 is zero.
        ''' </summary>
        Public Shared Function SpareParts_ManifoldEndPiece(ByVal doc As vdDocument, ByVal Port1 As ModelConnection, ByVal Port2 As ModelConnection, ByVal Port3 As ModelConnection, ByVal L0 As Double, ByVal L1 As Double, ByVal L2 As Double, ByVal L8 As Double, ByVal m As Matrix, ByVal Resolution As Integer, ByVal pColor As Color, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            Dim result As New List(Of vdFigure)
            If L0 = 0.0 Or L1 = 0.0 Then Return result
            Dim d10A As Double = 0.0
            Dim d101 As Double = 0.0
            ' h101 and the variables d10A and d101 are read back after the call. dn is h101
            ' reduced by d101 on each side, and it serves as the cap's bore and revolution radius
            ' in the full view.
            Dim h101 As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, d10A, d101)
            Dim dn As Double = h101 - (2.0 * d101)
            Dim d21A As Double = 0.0
            Dim d221 As Double = 0.0
            Dim d201 As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, d21A, d221)
            ' Outer diameter of each body end is the returned diameter widened by the second
            ' read-back value on each side: Port2 sets the lower end, Port3 the upper.
            Dim D_1ext As Double = d201 + (2.0 * d221)
            Dim d31A As Double = 0.0
            Dim d301 As Double = 0.0
            Dim d321 As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port3, d31A, d301)
            Dim D_2ext As Double = d321 + (2.0 * d301)
            ' l11 = L1/6 is the height of each end zone, and the middle span p2→p3 takes the
            ' remaining L1 − 2·l11. For L1 = 0.06 that gives zones of 0.01 and a middle of 0.04,
            ' which add up to L1.
            Dim l11 As Double = L1 / 6.0
            ' Ldiff is the equal up and sideways step of the 45° chamfers at p7 and p9, a quarter
            ' of the outer-diameter difference. When both ends match it is zero and each chamfer
            ' collapses onto its start point.
            Dim Ldiff As Double = Math.Abs(D_1ext - D_2ext) / 4.0
            ' th = 0.002 is the gasket thickness, shared by the cap placement and the gasket call
            ' below.
            Dim th As Double = 2.0 / 1000.0
            Dim p1 As New Point(0.0, 0.0)
            Dim pol As New Polyline()
            If lAssemblyView Then
                ' L8 is ByVal, so zeroing it only removes the spigot height from this call's body
                ' and gasket offsets.
                L8 = 0.0
                Dim p2 As Point = p1.PolarUp(l11)
                ' p3 steps sideways by half the difference of the two thread diameters so the
                ' upper thread sits at its own size; most sideways steps here are halved diameter
                ' differences, i.e. wall widths.
                Dim p3 As Point = p2.PolarRight((d201 - d321) / 2.0).PolarUp(L1 - (2.0 * l11))
                Dim p4 As Point = p3.PolarUp(l11)
                Dim p5 As Point = p4.PolarLeft((D_2ext - d321) / 2.0)
                Dim p6 As Point = p5.PolarDown(L1 / 6.0)
                Dim p7 As Point = p6.PolarDown(Ldiff).PolarLeft(Ldiff)
                ' Outer side: the lower wall starts (D_1ext − d201)/2 left of p1 and rises L1/3 to
                ' p10 before the chamfer to p9, while the upper wall drops L1/6 from p5 and then
                ' chamfers to p7.
                Dim p1L As Point = p1.PolarLeft((D_1ext - d201) / 2.0)
                Dim p10 As Point = p1L.PolarUp((1.0 / 3.0) * L1)
                Dim p9 As Point = p10.PolarUp(Ldiff).PolarRight(Ldiff)
                pol = New Polyline(True, {p1, p2, p3, p4, p5, p6, p7, p9, p10, p1L})
            Else
                Dim p2 As Point = p1.PolarUp(l11)
                Dim p3 As Point = p2.PolarRight((d201 - d321) / 2.0).PolarUp(L1 - (2.0 * l11))
                Dim p4 As Point = p3.PolarUp(l11)
                Dim p5 As Point = p4.PolarLeft((D_2ext - d321) / 2.0)
                Dim p6 As Point = p5.PolarDown(L1 / 6.0)
                Dim p7 As Point = p6.PolarDown(Ldiff).PolarLeft(Ldiff)
                Dim p1L As Point = p1.PolarLeft((D_1ext - d201) / 2.0)
                Dim p10 As Point = p1L.PolarUp((1.0 / 3.0) * L1)
                Dim p9 As Point = p10.PolarUp(Ldiff).PolarRight(Ldiff)
                ' The thread helper supplies the vertices along p1–p2 (with d21A) and p3–p4 (with
                ' d31A); p3 is added between the two runs and the order otherwise matches the
                ' plain polyline above.
                Dim l_2_Points = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p1, p2, d21A)
                Dim l_3_Points = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p3, p4, d31A)
                For Each pp As Point In l_2_Points
                    pol.Vertexes.Add(New Vertex(pp))
                Next
                pol.Vertexes.Add(New Vertex(p3))
                For Each pp As Point In l_3_Points
                    pol.Vertexes.Add(New Vertex(pp))
                Next
                pol.Vertexes.Add(New Vertex(p5))
                pol.Vertexes.Add(New Vertex(p6))
                pol.Vertexes.Add(New Vertex(p7))
                pol.Vertexes.Add(New Vertex(p9))
                pol.Vertexes.Add(New Vertex(p10))
                pol.Vertexes.Add(New Vertex(p1L))
                ' Needed because this polyline was built with the parameterless constructor,
                ' unlike the assembly branch.
                pol.IsClosed = True
            End If
            Dim mp2 As New Matrix()
            ' Lifts the body above the cap and spigot (L8 + L0) and shifts it −L1/2 in Z; with L8
            ' zeroed in assembly view it starts at height L0.
            mp2.TranslateMatrix(0.0, L8 + L0, -L1 / 2.0)
            ' The radius argument is d201/2, the lower end's thread diameter.
            result.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pol, d201 / 2.0, Resolution, pColor, mp2))

            ' The cap's outer size is the mean of the two body outer diameters, and its inner size
            ' D_tb is 0.005 smaller, so the step at p3dh is 0.0025 wide.
            Dim D_sb As Double = (D_1ext + D_2ext) / 2.0
            Dim D_tb As Double = D_sb - 0.005
            ' Assembly cap is a stepped ring of height L0 whose thin part ends at L0/6 (5/6·L0
            ' below the top). From there it slopes out to a base of width up to L2 and height th,
            ' and it is translated by th after the rotation.
            If lAssemblyView Then
                Dim p1dh As Point = Point.Zero
                Dim p2dh As Point = p1dh.PolarUp(L0)
                Dim p3dh As Point = p2dh.PolarLeft((D_sb - D_tb) / 2.0)
                Dim p4dh As Point = p3dh.PolarDown((5.0 / 6.0) * L0)
                Dim p5dh As Point = p1dh.PolarLeft((L2 - D_tb) / 2.0)
                Dim p6dh As Point = p5dh.PolarUp(th)
                Dim polexC0 As New Polyline(True, {p1dh, p2dh, p3dh, p4dh, p6dh, p5dh})
                Dim mexC0 As New Matrix()
                mexC0.RotateXMatrix(-Math.PI / 2.0)
                mexC0.TranslateMatrix(0.0, th, 0.0)
                result.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, polexC0, D_tb / 2.0, Resolution, pColor, mexC0))
            Else
                ' Full cap starts with a spigot of height L8 and bore dn. Its flange runs from L8
                ' + th to L8 + 2·th, just above the gasket at L8 with thickness th. The Port1
                ' thread, from p2dc down to p1dc, is appended last so closing returns to p1dh.
                Dim p1dh As Point = Point.Zero
                Dim p2dh As Point = p1dh.PolarUp(L8)
                Dim p3dh As Point = p2dh.PolarRight((dn - D_tb) / 2.0)
                Dim p4dh As Point = p3dh.PolarUp(L0)
                Dim p5dh As Point = p4dh.PolarLeft((D_sb - D_tb) / 2.0)
                Dim p6dh As Point = p5dh.PolarDown((5.0 / 6.0) * L0)
                Dim p1dc As Point = p1dh.PolarLeft((h101 - dn) / 2.0)
                Dim p2dc As Point = p1dc.PolarUp(L8 + th)
                Dim p3dc As Point = p2dc.PolarLeft((L2 - h101) / 2.0)
                Dim p4dc As Point = p3dc.PolarUp(th)
                Dim polexC0 As New Polyline(True, {p1dh, p2dh, p3dh, p4dh, p5dh, p6dh, p4dc, p3dc})
                Dim l_3_Points = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p2dc, p1dc, d10A)
                For Each pp As Point In l_3_Points
                    polexC0.Vertexes.Add(New Vertex(pp))
                Next
                polexC0.IsClosed = True
                Dim mexC0lr As New Matrix()
                mexC0lr.RotateXMatrix(-Math.PI / 2.0)
                ' No translation here, because the profile already carries the L8 height; the
                ' assembly cap instead gets the th shift.
                result.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, polexC0, dn / 2.0, Resolution, pColor, mexC0lr))
            End If

            Dim mex_sg As New Matrix
            mex_sg.RotateXMatrix(-Math.PI / 2.0)
            mex_sg.TranslateMatrix(0.0, L8, 0.0)
            ' The gasket sits at height L8 with sizes L2, h101 and thickness th, and is always
            ' drawn black regardless of pColor.
            result.Add(SpareParts_SelfSealingGasket(doc, L2, h101, th, System.Drawing.Color.Black, Resolution, mex_sg))

            ' m is applied after every local matrix, so the caller positions the whole assembly in
            ' one step.
            result.ForEach(Sub(ff) ff.ApplyTransform(m))
            Return result
        End Function

        ''' <summary>
        ''' Builds a male manifold plug: a threaded spigot (a plain disc in assembly view), a
        ''' hexagon head and the self-sealing gasket. The head height L0 is split 30/70, with l03
        ''' for the round collar and l04 for the hexagon stacked on it. Unlike the other builders it
        ''' has no early return on zero sizes.
        ''' </summary>
        Public Shared Function SpareParts_ManifoldPlugMale(ByVal doc As vdDocument, ByVal Port1 As ModelConnection, ByVal L0 As Double, ByVal L1 As Double, ByVal L2 As Double, ByVal L8 As Double, ByVal m As Matrix, ByVal Resolution As Integer, ByVal pColor As Color, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            Dim result As New List(Of vdFigure)
            Dim d10A As Double = 0.0
            Dim d101 As Double = 0.0
            Dim h101 As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, d10A, d101)
            Dim dn As Double = h101 - (2.0 * d101)

            Dim th As Double = 2.0 / 1000
            Dim l03 As Double = 0.3 * L0
            Dim l04 As Double = 0.7 * L0

            Dim p1 As Point = Point.Zero
            Dim pol As Polyline

            ' Assembly view keeps only a collar of width L2/2 and height l03. It is revolved with
            ' radius 0.0001 to make a near-solid disc and lifted th to clear the gasket.
            If lAssemblyView Then
                p1 = Point.Zero
                Dim p2 As Point = p1.PolarUp(l03)
                Dim p3 As Point = p1.PolarLeft(L2 / 2.0)
                Dim p4 As Point = p3.PolarUp(l03)
                pol = New Polyline(True, {p1, p2, p4, p3})

                Dim mex_2cm As New Matrix()
                mex_2cm.RotateXMatrix(-Math.PI / 2.0)
                mex_2cm.TranslateMatrix(0.0, th, 0.0)
                result.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pol, 0.0001, Resolution, pColor, mex_2cm))

                ' L8 is zeroed only after the disc is built, so the hexagon and gasket offsets
                ' below then start at l03 and 0.
                L8 = 0.0
            Else
                Dim p2 As Point = p1.PolarUp(L8)
                Dim p3 As Point = p2.PolarRight(dn / 2.0)
                ' p4dc ends up (L2 − dn)/2 left of p1, so p5 = p4dc + L2/2 lands at dn/2, straight
                ' above p3. For example, L2 = 0.04 and dn = 0.02 give p4dc at −0.01 and p5 at
                ' 0.01.
                Dim p1dc As Point = p1.PolarLeft((h101 - dn) / 2.0)
                Dim p2dc As Point = p1dc.PolarUp(L8 + th)
                Dim p3dc As Point = p2dc.PolarLeft((L2 - h101) / 2.0)
                Dim p4dc As Point = p3dc.PolarUp(l03)
                Dim p5 As Point = p4dc.PolarRight(L2 / 2.0)
                pol = New Polyline(True, {p1, p2, p3, p5, p4dc, p3dc})

                ' The Port1 thread runs from p2dc back down to p1dc, so closing the polygon
                ' returns to p1.
                Dim l_3_Points = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p2dc, p1dc, d10A)
                For Each pp As Point In l_3_Points
                    pol.Vertexes.Add(New Vertex(pp))
                Next

                Dim mex_h101 As New Matrix()
                mex_h101.RotateXMatrix(-Math.PI / 2.0)
                result.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pol, dn / 2.0, Resolution, pColor, mex_h101))
            End If

            Dim mex_cildru As New Matrix()
            mex_cildru.RotateXMatrix(-Math.PI / 2.0)
            ' The hexagon starts at L8 + l03, on top of the collar, and is l04 tall, so the head
            ' ends at L8 + L0; its size argument is L2/2.
            mex_cildru.TranslateMatrix(0.0, L8 + l03, 0.0)
            result.Add(Drawings.CommonSketches.GetHexagonPolyface(doc, L2 / 2.0, l04, True, pColor, mex_cildru))

            Dim mex_sg As New Matrix
            mex_sg.RotateXMatrix(-Math.PI / 2.0)
            mex_sg.TranslateMatrix(0.0, L8, 0.0)
            result.Add(SpareParts_SelfSealingGasket(doc, L2, h101, th, System.Drawing.Color.Black, Resolution, mex_sg))

            result.ForEach(Sub(ff) ff.ApplyTransform(m))
            Return result
        End Function

        ''' <summary>
        ''' Builds a barbed hose tail on a nut collar as one revolved polyface placed directly by m
        ''' rather than by a later ApplyTransform. The top HoseHeight is cut into four steps of
        ''' HoseHeight/4, and the shank is held Clearance off the hose radius.
        ''' </summary>
        Public Shared Function SpareParts_HoseConnection(ByVal doc As vdDocument, ByVal NutDiameter As Double, ByVal HoseDiameter As Double, ByVal NutHeight As Double, ByVal HoseHeight As Double, ByVal m As Matrix, ByVal Resolution As Integer, ByVal pColor As Color) As vdPolyface
            Dim Clearance As Double = 1.0 / 1000.0
            Dim hDH As Double = HoseHeight / 4.0
            Dim TaperDH As Double = 1.0 / 1000.0

            Dim p1 As Point = Point.Zero
            Dim p2 As Point = p1.PolarUp(NutHeight + HoseHeight)
            Dim p3 As Point = p2.PolarLeft(Clearance)
            Dim p4 As Point = p3.PolarDown(hDH)
            Dim p5 As Point = p4.PolarDown(hDH)
            Dim p6 As Point = p5.PolarDown(hDH)
            ' p7 lands at height NutHeight, where the collar begins. For example, HoseHeight 0.02
            ' and NutHeight 0.007 give steps of 0.005 from 0.027 down to 0.007.
            Dim p7 As Point = p6.PolarDown(hDH)
            ' Each barb runs from a point TaperDH (0.001) sideways back to its step point, giving
            ' a saw-tooth edge through p3, p4T, p4, p5T, p5, p6T, p6.
            Dim p4T As Point = p4.PolarLeft(TaperDH)
            Dim p5T As Point = p5.PolarLeft(TaperDH)
            Dim p6T As Point = p6.PolarLeft(TaperDH)
            ' The collar width is half the difference of the nut and hose diameters, and p9 brings
            ' the profile back to height 0 before it closes to p1.
            Dim p8 As Point = p7.PolarLeft((NutDiameter - HoseDiameter) / 2.0)
            Dim p9 As Point = p8.PolarDown(NutHeight)
            Dim pol As New Polyline(True, {p1, p2, p3, p4T, p4, p5T, p5, p6T, p6, p7, p8, p9})

            ' The radius argument is HoseDiameter/2 − Clearance; for the drain cock's hose
            ' diameter of 0.015 this is 0.0065.
            Dim res As vdPolyface = Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pol, (HoseDiameter / 2.0 - Clearance), Resolution, pColor, m)
            Return res
        End Function

        ''' <summary>
        ''' Builds a drain cock: a revolved body threaded for Port1, a hose tail and hexagon outer
        ''' cap placed at stacked Z offsets, and a side spout extruded from an n-gon. Returns an
        ''' empty list when L0 or L1 is zero.
        ''' </summary>
        Public Shared Function SpareParts_DrainCockValve(ByVal doc As vdDocument, ByVal Port1 As ModelConnection, ByVal L0 As Double, ByVal L1 As Double, ByVal L2 As Double, ByVal L3 As Double, ByVal L4 As Double, ByVal L5 As Double, ByVal L6 As Double, ByVal L7 As Double, ByVal L8 As Double, ByVal L9 As Double, ByVal m As Matrix, ByVal Resolution As Integer, ByVal pColor As Color, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            Dim result As New List(Of vdFigure)
            If L0 = 0.0 Or L1 = 0.0 Then Return result
            Dim d10A As Double = 0.0
            Dim d101 As Double = 0.0
            Dim hG As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, d10A, d101)
            Dim d1ec As Double = hG - (2.0 * d101)
            Dim L05 As Double = Math.Abs((L2 - (L5 / 2.0)) / 2.0)
            ' l22 is what remains of L0 after L6 to L9, and it sets both the body's upper length
            ' and, halved, the spout radius. For example, L0 = 0.1 with L6 to L9 at 0.01 each
            ' gives 0.06.
            Dim l22 As Double = L0 - L6 - L7 - L8 - L9
            Dim p1 As Point = Point.Zero
            Dim pol As Polyline

            If lAssemblyView Then
                ' L3 is reduced by L8 before L8 is zeroed, so the spout moves by the same L8 as
                ' the hose and cap offsets.
                L3 -= L8
                L8 = 0.0
                Dim p2 As Point = p1.PolarUp(l22 + L7)
                Dim p5 As Point = p1.PolarLeft((L5 - d1ec) / 2.0)
                Dim p3 As Point = p5.PolarUp(l22 + L7)
                pol = New Polyline(True, {p1, p2, p3, p5})
            Else
                ' Full profile: p2 spans L8 + L7 + l22 and the Port1 thread covers the lowest L8
                ' from p4 down to p5. Above it the wall steps out to p6 and rises l22 + L7 to p3.
                Dim p2 As Point = p1.PolarUp(l22 + L7 + L8)
                ' Both branches reach the same outer offset (L5 − d1ec)/2, here as (hG − d1ec)/2 +
                ' (L5 − hG)/2.
                Dim p5 As Point = p1.PolarLeft((hG - d1ec) / 2.0)
                Dim p4 As Point = p5.PolarUp(L8)
                Dim p6 As Point = p4.PolarLeft((L5 - hG) / 2.0)
                Dim p3 As Point = p6.PolarUp(l22 + L7)
                pol = New Polyline(True, {p1, p2, p3, p6})

                Dim l_2_Points = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p4, p5, d10A)
                For Each pp As Point In l_2_Points
                    pol.Vertexes.Add(New Vertex(pp))
                Next
            End If
            ' Set after the branch because the full-view polyline gains its thread vertices after
            ' construction.
            pol.IsClosed = True

            Dim m1_1rotx180 As New Matrix()
            m1_1rotx180.RotateXMatrix(Math.PI)
            result.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pol, d1ec / 2.0, Resolution, pColor, m1_1rotx180))

            Dim mex_Mostra = New Matrix()
            mex_Mostra.RotateXMatrix(Math.PI)
            ' The hose tail sits at Z −(L8 + L7 + l22) with the same 180° X flip as the body. Its
            ' nut and hose sizes are fixed (0.025, 0.015, 0.007, 0.02) and do not come from the
            ' port.
            mex_Mostra.TranslateMatrix(0.0, 0.0, -L8 - L7 - l22)
            result.Add(SpareParts_HoseConnection(doc, 2.5 / 100.0, 1.5 / 100.0, (0.7 / 100.0), (2.0 / 100.0), mex_Mostra, Resolution, pColor))

            Dim mexOuterCap As New Matrix()
            ' The outer hexagon cap has width L5 and height L7 and is placed at Z −(L8 + L7).
            mexOuterCap.TranslateMatrix(0.0, 0.0, -L8 - L7)
            result.Add(SpareParts_NutOuterHexagon(doc, L5, L7, Resolution, pColor, mexOuterCap, False, False))

            Dim RadiusEC As Double = l22
            ' The spout cross-section is a Resolution-sided polygon of radius l22/2.
            Dim pEC As Polyline = Polyline.GetNGon(Point.Zero, Resolution, (RadiusEC / 2.0))
            Dim m_z_l3 As New Matrix()
            ' The matrix shifts −L5/4 in Z, turns 90° about Y, then shifts −L3 in Z. The extrusion
            ' length L1 + L5/4 adds back that first shift; for example, L5 = 0.04 and L1 = 0.05
            ' give a shift of 0.01 and a length of 0.06.
            m_z_l3.TranslateMatrix(0.0, 0.0, -L5 / 4.0)
            m_z_l3.RotateYMatrix(Math.PI / 2.0)
            m_z_l3.TranslateMatrix(0.0, 0.0, -L3)
            result.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, pEC, L1 + (L5 / 4.0), True, pColor, m_z_l3))

            result.ForEach(Sub(ff) ff.ApplyTransform(m))
            Return result
        End Function

        ''' <summary>
        ''' Builds a female–female ball valve with unequal ends: a revolved body, two hexagon nuts,
        ''' a stem cylinder and the operating handle, plus optional drain caps and a probe holder.
        ''' Returns an empty list when L0 or L1 is zero; m is optional.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_FemaleFemale_NonSymetricalBody(ByVal doc As vdDocument,
                                                                                   ByVal Port1 As ModelConnection,
                                                                                   ByVal handlecolor As ColorOfHandle,
                                                                                   ByVal OperationHandle As OperationHandleShape,
                                                                                   ByVal L0 As Double,
                                                                                   ByVal L1 As Double,
                                                                                   ByVal L2 As Double,
                                                                                   ByVal L3 As Double,
                                                                                   ByVal L4 As Double,
                                                                                   ByVal L5 As Double,
                                                                                   ByVal L6 As Double,
                                                                                   ByVal L7 As Double,
                                                                                   ByVal L8 As Double,
                                                                                   ByVal L9 As Double,
                                                                                   ByVal L10 As Double,
                                                                                   ByVal L11 As Double,
                                                                                   ByVal L12 As Double,
                                                                                   ByVal L13 As Double,
                                                                                   ByVal L14 As Double,
                                                                                   ByVal Resolution As Integer,
                                                                                   ByVal pColor As Color,
                                                                                   ByVal lAssemblyView As Boolean,
                                                                                   ByVal lAddDrainTap As Boolean,
                                                                                   ByVal lAddProbeHolder As Boolean,
                                                                                   Optional ByVal m As Matrix = Nothing) As List(Of vdFigure)

            Dim result As New List(Of vdFigure)
            If L0 = 0.0 Or L1 = 0.0 Then Return result

            Dim d10A As Double = 0.0
            ' Only one value is read back here: p1SC0 sets the bore and revolution radius, and
            ' d10A feeds both thread runs.
            Dim p1SC0 As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, d10A)

            ' L05 is the step of each 45° bevel (p6→p7 and p8→p9), and lC24 is the body length
            ' between the L7 zone at the bottom and the L6 zone at the top.
            Dim L05 As Double = Math.Abs((L2 - (L5 / 2.0)) / 2.0)
            Dim lC24 As Double = L0 - L6 - L7

            Dim p1 As Point = Point.Zero
            ' Heights run p2 at L7, p3 at L0 − L6 and p4 at L0. For example, L0 = 0.1 and L6 = L7
            ' = 0.02 give lC24 = 0.06 and put p6 at 0.1 − 0.02 − 0.015 = 0.065.
            Dim p2 As Point = p1.PolarUp(L7)
            Dim p3 As Point = p2.PolarUp(L0 - L6 - L7)
            Dim p4 As Point = p3.PolarUp(L6)
            Dim p5 As Point = p4.PolarLeft((L5 - p1SC0) / 2.0)
            Dim p6 As Point = p5.PolarDown(L6 + (lC24 / 4.0))
            Dim p7 As Point = p6.PolarDown(L05).PolarLeft(L05)
            Dim p8 As Point = p7.PolarDown(lC24 / 2.0)
            ' When L2 ≥ L5/2 the two bevels step out 2·L05 = L2 − L5/2, the same step p12 makes
            ' from p11, so p9 lies straight above p12 when L9 equals L5.
            Dim p9 As Point = p8.PolarDown(L05).PolarLeft(L05)
            Dim p10 As Point = p1.PolarLeft((L9 - p1SC0) / 2.0)
            Dim p11 As Point = p10.PolarUp(L7)
            Dim p12 As Point = p11.PolarLeft(L2 - (L5 / 2.0))
            Dim pol As New Polyline()

            If lAssemblyView Then
                ' Assembly view leaves out p2 and p3, so both threaded zones become plain
                ' segments.
                pol = New Polyline(True, {p1, p4, p5, p6, p7, p8, p9, p12, p11, p10})
            Else
                ' Both thread runs use the same d10A because both ends come from Port1, and the
                ' parameterless polyline needs IsClosed set at the end.
                For Each pp As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p1, p2, d10A)
                    pol.Vertexes.Add(New Vertex(pp))
                Next
                For Each pp As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p3, p4, d10A)
                    pol.Vertexes.Add(New Vertex(pp))
                Next
                pol.Vertexes.Add(New Vertex(p5))
                pol.Vertexes.Add(New Vertex(p6))
                pol.Vertexes.Add(New Vertex(p7))
                pol.Vertexes.Add(New Vertex(p8))
                pol.Vertexes.Add(New Vertex(p9))
                pol.Vertexes.Add(New Vertex(p12))
                pol.Vertexes.Add(New Vertex(p11))
                pol.Vertexes.Add(New Vertex(p10))
                pol.IsClosed = True
            End If
            Dim m_pol_rotx180 As New Matrix()
            ' This is the same −90° X rotation the nuts use; the upper nut is then moved to L0 −
            ' L6, where the top threaded zone starts.
            m_pol_rotx180.RotateXMatrix(-Math.PI / 2.0)
            result.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pol, p1SC0 / 2.0, Resolution, pColor, m_pol_rotx180))

            Dim m_dx1din_p = New Matrix()
            m_dx1din_p.RotateXMatrix(-Math.PI / 2.0)
            Dim m_sx1din_p = New Matrix()
            m_sx1din_p.RotateXMatrix(-Math.PI / 2.0)
            m_sx1din_p.TranslateMatrix(0.0, L0 - L6, 0.0)
            ' The lower nut (width L9, height L7) covers the p1–p2 thread and the upper nut (width
            ' L5, height L6) covers p3–p4.
            result.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, m_dx1din_p, False, False)) 'DX1DIN960001 nut
            result.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m_sx1din_p, False, False)) 'DX1DIN960001 nut

            Dim m_cyl_rot0_plane_a = New Matrix
            ' The stem starts at Z = p1SC0/2, height L0 − L3, and is L1 − p1SC0/2 long, so it ends
            ' at Z = L1 where the handle is placed. L4 is its size argument and is also passed to
            ' the handle.
            m_cyl_rot0_plane_a.TranslateMatrix(0.0, L0 - L3, p1SC0 / 2.0)
            result.Add(Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - (p1SC0 / 2.0), Resolution, False, pColor, m_cyl_rot0_plane_a)) 'Cylinder

            If lAddDrainTap = True Then
                ' The drain caps use fixed sizes (15, 8, 10, 2, 4 thousandths of a unit). One goes
                ' on each side at ±p1SC0/2 in X, turned ±90° about Y, at the upper nut height L0 −
                ' L6.
                Dim ThreadedHoleDiameter, ThreadedHoleDepth, HoleCachDepth, ballcachdepth, diaball As Double
                ThreadedHoleDiameter = 15.0 / 1000.0
                ThreadedHoleDepth = 8.0 / 1000.0
                HoleCachDepth = 10.0 / 1000.0
                ballcachdepth = 2.0 / 1000.0
                diaball = 4.0 / 1000.0
                Dim m_cyl_rot90_plane_yz = New Matrix
                m_cyl_rot90_plane_yz.RotateYMatrix(Math.PI / 2.0)
                m_cyl_rot90_plane_yz.TranslateMatrix(p1SC0 / 2.0, L0 - L6, 0.0)
                result.AddRange(SpareParts_DrainCap(doc, ThreadedHoleDiameter, ThreadedHoleDepth, HoleCachDepth, ballcachdepth, diaball, pColor, Resolution, m_cyl_rot90_plane_yz))

                Dim m_cyl_rot270_plane_yz = New Matrix
                m_cyl_rot270_plane_yz.RotateYMatrix(-Math.PI / 2.0)
                m_cyl_rot270_plane_yz.TranslateMatrix(-p1SC0 / 2.0, L0 - L6, 0.0)
                result.AddRange(SpareParts_DrainCap(doc, ThreadedHoleDiameter, ThreadedHoleDepth, HoleCachDepth, ballcachdepth, diaball, pColor, Resolution, m_cyl_rot270_plane_yz))
            End If

            If lAddProbeHolder = True Then
                ' The probe holder uses the same helper with fixed sizes (12, 8, 12, 2, 3
                ' thousandths). It is turned 180° about Y and set at Z = −p1SC0/2, opposite the
                ' stem, at the stem height L0 − L3.
                Dim ThreadedHoleDiameter, ThreadedHoleDepth, HoleCachDepth, ballcachdepth, diaball As Double
                ThreadedHoleDiameter = 12.0 / 1000.0
                ThreadedHoleDepth = 8.0 / 1000.0
                HoleCachDepth = 12.0 / 1000.0
                ballcachdepth = 2.0 / 1000.0
                diaball = 3.0 / 1000.0
                Dim m_cyl_rot180_plane_yz_theta_p = New Matrix
                m_cyl_rot180_plane_yz_theta_p.RotateYMatrix(Math.PI)
                m_cyl_rot180_plane_yz_theta_p.TranslateMatrix(0.0, L0 - L3, -p1SC0 / 2.0)
                result.AddRange(SpareParts_DrainCap(doc, ThreadedHoleDiameter, ThreadedHoleDepth, HoleCachDepth, ballcachdepth, diaball, pColor, Resolution, m_cyl_rot180_plane_yz_theta_p))
            End If

            Dim m_SS_BV_OH = New Matrix
            ' The handle sits at the stem end (0, L0 − L3, L1); L11, L10 and L4 give its sizes,
            ' and handlecolor and OperationHandle set its look.
            m_SS_BV_OH.TranslateMatrix(0, L0 - L3, L1)
            result.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, m_SS_BV_OH, Resolution, False))

            ' m is applied after all local matrices; when it is Nothing the figures stay in the
            ' valve's own frame.
            If Not m Is Nothing Then result.ForEach(Sub(ff) ff.ApplyTransform(m))
            Return result
        End Function


    End Class
End Namespace
