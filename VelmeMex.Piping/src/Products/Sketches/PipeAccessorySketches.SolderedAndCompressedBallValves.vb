' Builds VectorDraw figure lists for four ball-valve bodies: an angle valve with two threaded male
' ports, a straight valve with threads at both ends, one sized from a copper pipe outside
' diameter, and one with hex ends of width L7. Each function traces one or more closed 2D profiles
' from Point.Zero with PolarUp/Left/Right/Down steps and revolves them through
' CommonSketches.GetPolyfaceFromRevolution. It then places hex nuts, a stem cylinder and the
' operating handle with vdMatrix offsets worked out from the same L values as the profile heights.
' Only the two threaded variants read lAssemblyView, which drops thread detail. Each function
' returns an empty list when L0 or L1 is zero.
Option Explicit On
Option Infer On

Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Units
Imports VelmeMex.Drawings
Imports vdMatrix = VectorDraw.Geometry.Matrix
Imports VectorDraw.Professional.vdPrimaries
Imports System.Math
Imports System.Drawing
Imports Point = VelmeMex.Geometry.Point
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Applications
Imports VelmeMex.Piping.Products

Namespace Products.Sketches

    Partial Public Class PipeAccessorySketches

        ''' <summary>
        ''' Builds two separately revolved profiles: a port 2 body shifted along Y, and a port 1
        ''' body placed by a pure Z shift, with the stem and handle between them. L12 = 0 gives one
        ''' hex of size L5; any other L12 adds a collar of size L14 and height L12 above that hex.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_Angle_MaleMale(ByVal doc As vdDocument, ByVal Port1 As ModelConnection, ByVal Port2 As ModelConnection, ByVal handlecolor As PipeAccessoryTable.ColorOfHandle, ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape, ByVal L0 As Double, ByVal L1 As Double, ByVal L2 As Double, ByVal L3 As Double, ByVal L4 As Double, ByVal L5 As Double, ByVal L6 As Double, ByVal L7 As Double, ByVal L8 As Double, ByVal L9 As Double, ByVal L10 As Double, ByVal L11 As Double, ByVal L12 As Double, ByVal L13 As Double, ByVal L14 As Double, ByVal Resolution As Integer, ByVal pColor As Color, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            Dim lFigures As New List(Of vdFigure)
            ' A zero L0 or L1 returns the empty list before any thread lookup is made.
            If L0 = 0 Or L1 = 0 Then Return (lFigures)
            Dim LTh1, DPitch1, DBase1, LTh1More As Double
            Dim LTh2, DPitch2, DBase2, LTh2More As Double

            LTh1 = 0
            LTh1More = 0
            ' The values left in LTh1 and LTh1More after this call feed the thread insertion and
            ' the base diameter below.
            DPitch1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, LTh1, LTh1More, 0, 0, 0)
            ' The base diameter is the pitch diameter less LTh1More on each side, e.g. DPitch1 =
            ' 0.020 and LTh1More = 0.001 give DBase1 = 0.018.
            DBase1 = DPitch1 - 2 * LTh1More

            LTh2 = 0
            LTh2More = 0
            DPitch2 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, LTh2, LTh2More, 0, 0, 0)
            DBase2 = DPitch2 - 2 * LTh2More


            Dim LL2, Lextra As Double
            ' LL2 equals P5's height in both L12 = 0 profiles. The fall from P6 of LL2 * 0.75,
            ' then Lextra, then LL2 * 0.25 - Lextra therefore brings Pini back to P1's height. The
            ' collar branches recompute it for their taller stack.
            LL2 = L0 - L6 - L8
            ' Lextra sizes the corner cut at P8, which moves down and right by the same amount.
            Lextra = 0.002
            Dim P1 As Point

            P1 = Point.Zero

            '''''' First Extrusion

            Dim pLine As New Polyline 'Center line for revolution
            Dim P2, P3, P4, P5, P6, P7, P8, Pini, Pf As Point
            Dim M1 As vdMatrix


            If lAssemblyView = True Then
                If L12 = 0 Then

                    ' The assembly profile starts L8 lower than the non-assembly one, leaving out
                    ' the threaded end, and steps straight out to the hex.
                    P2 = P1.PolarUp(L0 - L8)
                    P3 = P2.PolarLeft((L5 - DBase2) / 2)
                    P5 = P3.PolarDown(L6)
                    P6 = P5.PolarLeft((2 * L2 - L5) / 2)
                    P7 = P6.PolarDown(LL2 * 0.75)

                    P8 = P7.PolarDown(Lextra).PolarRight(Lextra)

                    Pini = P8.PolarDown(LL2 * 0.25 - Lextra)
                    ' The horizontal offsets -(L5 - DBase2)/2 - (2*L2 - L5)/2 + L2 sum to
                    ' DBase2/2. So Pf ends DBase2/2 right of P1 and 0.002 below it, matching the
                    ' DBase2/2 passed to the revolution.
                    Pf = Pini.PolarRight(L2 - Lextra).PolarDown(0.002)

                    pLine = New Polyline(True, {P1, P2, P3, P5, P6, P7, P8, Pini, Pf})
                    M1 = New vdMatrix
                    M1.RotateXMatrix(-PI / 2)
                    ' The body is moved by -(L0 - L3) along Y. The other functions here instead
                    ' keep the body at the origin and move the stem and handle to Y = L0 - L3.
                    M1.TranslateMatrix(0, -(L0 - L3), 0)

                    lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, DBase2 / 2, Resolution, pColor, M1))

                    Dim M2 As New vdMatrix
                    M2.RotateXMatrix(-PI / 2)
                    ' L3 - L6 - L8 is P5's height, L0 - L8 - L6, minus the body shift L0 - L3, so
                    ' the L5 hex sits on the P3-P5 step.
                    M2.TranslateMatrix(0, L3 - L6 - L8, 0)
                    lFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, M2, False, False))
                Else

                    ' With the collar, the stack above P5 is L8 + L8/3 + L12 + 2*L6. LL2 is again
                    ' P5's height, so the outline still closes level with P1.
                    LL2 = L0 - L8 - L8 / 3 - L12 - 2 * L6
                    P2 = P1.PolarUp(L0 - L8)
                    Dim P2est, P2est2, P2pain, P2Base As Point
                    ' LTh2More plus (L14 - DPitch2)/2 equals (L14 - DBase2)/2, so how far P2pain
                    ' reaches from P1 does not depend on the thread depth.
                    P2est = P2.PolarLeft(LTh2More)
                    P2est2 = P2est.PolarDown(L8 / 3)
                    P2pain = P2est2.PolarLeft((L14 - DPitch2) / 2)
                    P2Base = P2pain.PolarDown(L12)
                    P3 = P2Base.PolarRight((L14 - L5) / 2)
                    P5 = P3.PolarDown(L6 * 2)
                    P6 = P5.PolarLeft((2 * L2 - L5) / 2)
                    P7 = P6.PolarDown(LL2 * 0.75)

                    P8 = P7.PolarDown(Lextra).PolarRight(Lextra)

                    Pini = P8.PolarDown(LL2 * 0.25 - Lextra)
                    Pf = Pini.PolarRight(L2 - Lextra).PolarDown(0.002)

                    pLine = New Polyline(True, {P1, P2, P2est, P2est2, P2pain, P2Base, P3, P5, P6, P7, P8, Pini, Pf})
                    M1 = New vdMatrix
                    M1.RotateXMatrix(-PI / 2)
                    M1.TranslateMatrix(0, -(L0 - L3), 0)

                    lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, DBase2 / 2, Resolution, pColor, M1))


                    Dim Mx1, Mx2 As vdMatrix
                    Mx2 = New vdMatrix
                    Mx2.RotateXMatrix(-PI / 2)
                    ' Both nut offsets are profile heights minus L0 - L3. P5 at L0 - L8 - L8/3 -
                    ' L12 - 2*L6 sets the L5 hex, and P3 at L0 - L8 - L8/3 - L12 sets the L14
                    ' collar of height L12.
                    Mx2.TranslateMatrix(0, L3 - L8 - L8 / 3 - L12 - 2 * L6, 0)
                    lFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, Mx2, False, False))

                    Mx1 = New vdMatrix
                    Mx1.RotateXMatrix(-PI / 2)
                    Mx1.TranslateMatrix(0, L3 - L8 - L8 / 3 - L12, 0)
                    lFigures.Add(SpareParts_NutOuterHexagon(doc, L14, L12, Resolution, pColor, Mx1, False, False))

                End If

            Else
                If L12 = 0 Then
                    ' The non-assembly body reaches the full L0 and keeps a threaded length L8
                    ' from P2int down to P2est.
                    P2 = P1.PolarUp(L0)
                    Dim P2int, P2est As Point
                    P2int = P2.PolarLeft(LTh2More)
                    P2est = P2int.PolarDown(L8)
                    ' LTh2More + (L5 - DPitch2)/2 = (L5 - DBase2)/2, so P3 lands at the same
                    ' horizontal place as in assembly view; only the threaded top differs.
                    P3 = P2est.PolarLeft((L5 - DPitch2) / 2)
                    P5 = P3.PolarDown(L6)
                    P6 = P5.PolarLeft((2 * L2 - L5) / 2)
                    P7 = P6.PolarDown(LL2 * 0.75)

                    P8 = P7.PolarDown(Lextra).PolarRight(Lextra)

                    Pini = P8.PolarDown(LL2 * 0.25 - Lextra)
                    Pf = Pini.PolarRight(L2 - Lextra).PolarDown(0.002)


                    ' Vertices go onto the polyline created at its declaration, and IsClosed is
                    ' set afterwards so Pf joins back to P1.
                    pLine.Vertexes.Add(New Vertex(P1))
                    pLine.Vertexes.Add(New Vertex(P2))

                    ' Thread points stand in for the straight P2int-P2est edge and are inserted
                    ' from top to bottom, so the outline keeps running downward.
                    For Each ThreadPoints In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2int, P2est, LTh2)
                        pLine.Vertexes.Add(New Vertex(ThreadPoints))
                    Next


                    pLine.Vertexes.Add(New Vertex(P3))
                    pLine.Vertexes.Add(New Vertex(P5))
                    pLine.Vertexes.Add(New Vertex(P6))
                    pLine.Vertexes.Add(New Vertex(P7))
                    pLine.Vertexes.Add(New Vertex(P8))
                    pLine.Vertexes.Add(New Vertex(Pini))
                    pLine.Vertexes.Add(New Vertex(Pf))
                    pLine.IsClosed = True

                    Dim Mz As New vdMatrix
                    Mz.RotateXMatrix(-PI / 2)
                    Mz.TranslateMatrix(0, -(L0 - L3), 0)
                    lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, DBase2 / 2, Resolution, pColor, Mz))

                    M1 = New vdMatrix
                    M1.RotateXMatrix(-PI / 2)
                    M1.TranslateMatrix(0, L3 - L6 - L8, 0)
                    lFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, M1, False, False))

                Else

                    ' This is the same stack as the assembly collar branch with the L8 thread
                    ' placed above the L8/3 step. P5 ends at the same height, so the nut offsets
                    ' below match.
                    LL2 = L0 - L8 - L8 / 3 - L12 - 2 * L6
                    P2 = P1.PolarUp(L0)
                    Dim P2est, P2est2, P2pain, P2Base As Point
                    P2est = P2.PolarLeft(LTh2More)
                    P2est2 = P2est.PolarDown(L8)
                    P2pain = P2est2.PolarDown(L8 / 3)
                    P2Base = P2pain.PolarLeft((L14 - DPitch2) / 2)
                    P3 = P2Base.PolarDown(L12)
                    ' P4 plays the part that P3 has in the assembly branch, stepping back in by
                    ' (L14 - L5)/2 from the collar width to the hex width.
                    P4 = P3.PolarRight((L14 - L5) / 2)
                    P5 = P4.PolarDown(L6 * 2)
                    P6 = P5.PolarLeft((2 * L2 - L5) / 2)
                    P7 = P6.PolarDown(LL2 * 0.75)

                    P8 = P7.PolarDown(Lextra).PolarRight(Lextra)

                    Pini = P8.PolarDown(LL2 * 0.25 - Lextra)
                    Pf = Pini.PolarRight(L2 - Lextra).PolarDown(0.002)


                    pLine.Vertexes.Add(New Vertex(P1))
                    pLine.Vertexes.Add(New Vertex(P2))
                    For Each ThreadPoints In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2est, P2est2, LTh2)
                        pLine.Vertexes.Add(New Vertex(ThreadPoints))
                    Next
                    pLine.Vertexes.Add(New Vertex(P2pain))
                    pLine.Vertexes.Add(New Vertex(P2Base))
                    pLine.Vertexes.Add(New Vertex(P3))
                    pLine.Vertexes.Add(New Vertex(P4))
                    pLine.Vertexes.Add(New Vertex(P5))
                    pLine.Vertexes.Add(New Vertex(P6))
                    pLine.Vertexes.Add(New Vertex(P7))
                    pLine.Vertexes.Add(New Vertex(P8))
                    pLine.Vertexes.Add(New Vertex(Pini))
                    pLine.Vertexes.Add(New Vertex(Pf))
                    pLine.IsClosed = True

                    Dim Mx, My As vdMatrix

                    Mx = New vdMatrix
                    Mx.RotateXMatrix(-PI / 2)
                    Mx.TranslateMatrix(0, -(L0 - L3), 0)
                    lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, DBase2 / 2, Resolution, pColor, Mx))


                    My = New vdMatrix
                    My.RotateXMatrix(-PI / 2)
                    My.TranslateMatrix(0, L3 - L8 - L8 / 3 - L12 - 2 * L6, 0)
                    lFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, My, False, False))


                    Dim M3 As vdMatrix
                    M3 = New vdMatrix
                    M3.RotateXMatrix(-PI / 2)
                    M3.TranslateMatrix(0, L3 - L8 - L8 / 3 - L12, 0)
                    lFigures.Add(SpareParts_NutOuterHexagon(doc, L14, L12, Resolution, pColor, M3, False, False))


                End If


            End If
            ' The stem starts at Z = DBase2/2. Adding its second size argument, L1 - DBase2/2,
            ' gives L1, the Z offset used for the handle.
            Dim M5 As New vdMatrix
            M5.TranslateMatrix(0, 0, DBase2 / 2)
            lFigures.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - DBase2 / 2, Resolution,
                                             False, pColor, M5))
            Dim M As New vdMatrix
            M.TranslateMatrix(0, 0, L1)
            ' The handle call yields several figures, hence AddRange; L11, L10 and L4 pass through
            ' unchanged.
            lFigures.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, M, Resolution, False))


            ' Emptying the polyline lets the non-assembly branch append the port 1 profile from
            ' nothing; the assembly branch builds a new polyline instead.
            pLine.Vertexes.Clear()

            If lAssemblyView = True Then
                ' In assembly view the port 1 profile is a plain rectangle L8 shorter, and its Z
                ' shift is L8 smaller. P2's height plus the shift therefore comes to -DBase2/2 in
                ' both views.
                P2 = P1.PolarUp(L13 - DBase2 / 2 - L8)
                P3 = P2.PolarLeft((L9 - DBase1) / 2)

                Dim P4pain As Point
                P4pain = P1.PolarLeft((L9 - DBase1) / 2)

                pLine = New Polyline(True, {P1, P2, P3, P4pain})
                Dim M6 As New vdMatrix
                M6.TranslateMatrix(0, 0, -(L13 - L8))
                lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, DBase1 / 2, Resolution, pColor, M6))

                ' M6 is reused, so the L9 hex of height L7 starts where this profile starts.
                lFigures.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, M6, False, False))


            Else

                P2 = P1.PolarUp(L13 - DBase2 / 2)
                P3 = P2.PolarLeft((L9 - DBase1) / 2)
                ' P4 steps in by the thread depth and P5 sits L8 above it; P6 squares the outline
                ' off at P3's X and P5's height.
                P4 = P1.PolarLeft(LTh1More)
                P5 = P4.PolarUp(L8)
                P6 = New Point(P3.X, P5.Y, 0, -1, -1)

                pLine.Vertexes.Add(New Vertex(P1))
                pLine.Vertexes.Add(New Vertex(P2))
                pLine.Vertexes.Add(New Vertex(P3))
                pLine.Vertexes.Add(New Vertex(P6))
                ' Thread points run from P5 down to P4, continuing on from the P3-P6 edge, and
                ' closing returns from there to P1.
                For Each ThreadPoints In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P5, P4, LTh1)
                    pLine.Vertexes.Add(New Vertex(ThreadPoints))
                Next
                pLine.IsClosed = True

                Dim M7 As New vdMatrix
                M7.TranslateMatrix(0, 0, -L13)
                lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, DBase1 / 2, Resolution, pColor, M7))

                Dim M8 As New vdMatrix
                M8.TranslateMatrix(0, 0, -(L13 - L8))
                ' This is the same shift as M6 in assembly view, so the hex position does not
                ' depend on the view.
                lFigures.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, M8, False, False))
            End If


            Return (lFigures)

        End Function

        ''' <summary>
        ''' Builds one revolved profile with threads at both ends, an L9 hex of height L7 at the
        ''' bottom and an L5 hex of height L6 at the top, with the stem and handle at Y = L0 - L3.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_FemaleFemale_SymetricalBody(ByVal doc As vdDocument, ByVal Port1 As ModelConnection, ByVal handlecolor As PipeAccessoryTable.ColorOfHandle, ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape, ByVal L0 As Double, ByVal L1 As Double, ByVal L2 As Double, ByVal L3 As Double, ByVal L4 As Double, ByVal L5 As Double, ByVal L6 As Double, ByVal L7 As Double, ByVal L8 As Double, ByVal L9 As Double, ByVal L10 As Double, ByVal L11 As Double, ByVal L12 As Double, ByVal Resolution As Integer, ByVal pColor As Color, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            Dim lFigures As New List(Of vdFigure)
            If L0 = 0 Or L1 = 0 Then Return (lFigures)
            Dim LTh1, DPitch1 As Double
            LTh1 = 0
            ' Only LTh1 is passed as a variable. DPitch1/2 is the offset given to the revolution
            ' and the start of the stem.
            DPitch1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, LTh1, 0, 0, 0, 0)

            Dim LL2, Lextra, Lextrar As Double
            LL2 = L0 - L6 - L7
            Lextra = 0.002
            ' Lextrar is the straight run kept at each outer end before its 0.002 corner cut.
            Lextrar = 0.004
            Dim P1, P2, P3, P4, P5, P6, Pini, Pf, P8, P9, Pa, Pb, Pc, Pd As Point

            P1 = Point.Zero

            '''''' First Extrusion
            P2 = P1.PolarUp(L7)
            ' P2 and P3 split the inner edge into a bottom run of length L7, a plain middle and a
            ' top run of length L6, ending at P4 at height L0.
            P3 = P2.PolarUp(L0 - L6 - L7)
            P4 = P3.PolarUp(L6)
            P5 = P4.PolarLeft((L5 - DPitch1) / 2)
            P6 = P5.PolarDown(L6)
            ' P8 ends (L5 - DPitch1)/2 + (2*L2 - L5)/2 = L2 - DPitch1/2 left of P1, and Pd below
            ' reaches the same value through L9, so both ends meet one outer wall. E.g. L2 = 0.03
            ' and DPitch1 = 0.02 give 0.02.
            P8 = P6.PolarLeft((2 * L2 - L5) / 2)
            P9 = P8.PolarDown(Lextrar)
            Pa = P9.PolarDown(Lextra).PolarRight(Lextra)

            Pb = P1.PolarLeft((L9 - DPitch1) / 2)
            Pc = Pb.PolarUp(L7)
            Pd = Pc.PolarLeft((2 * L2 - L9) / 2)
            Pini = Pd.PolarUp(Lextrar)
            Pf = Pini.PolarUp(Lextra).PolarRight(Lextra)

            Dim pLine As New Polyline 'Center line for revolution


            If lAssemblyView = True Then
                ' Assembly view draws the inner edge straight from P1 to P4 with no thread points.
                pLine = New Polyline(True, {P1, P4, P5, P6, P8, P9, Pa, Pf, Pini, Pd, Pc, Pb})

            Else
                ' The bottom thread run is inserted first and then the top one, so the outline
                ' climbs P1-P2, skips the plain middle to P3, climbs to P4, then goes round the
                ' outside down to Pb.
                For Each ThreadPoints In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, P2, LTh1)
                    pLine.Vertexes.Add(New Vertex(ThreadPoints))
                Next

                For Each ThreadPoints In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P3, P4, LTh1)
                    pLine.Vertexes.Add(New Vertex(ThreadPoints))
                Next


                pLine.Vertexes.Add(New Vertex(P5))
                pLine.Vertexes.Add(New Vertex(P6))
                pLine.Vertexes.Add(New Vertex(P8))
                pLine.Vertexes.Add(New Vertex(P9))
                pLine.Vertexes.Add(New Vertex(Pa))
                pLine.Vertexes.Add(New Vertex(Pf))
                pLine.Vertexes.Add(New Vertex(Pini))
                pLine.Vertexes.Add(New Vertex(Pd))
                pLine.Vertexes.Add(New Vertex(Pc))
                pLine.Vertexes.Add(New Vertex(Pb))
                pLine.IsClosed = True
            End If


            Dim M1 As New vdMatrix
            M1.RotateXMatrix(-PI / 2)

            lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, DPitch1 / 2, Resolution, pColor, M1))

            Dim M2 As New vdMatrix
            M2.RotateXMatrix(-PI / 2)

            Dim M3 As New vdMatrix
            M3.RotateXMatrix(-PI / 2)
            ' M3 places the top hex at L0 - L6, P3's height, while M2 leaves the bottom hex at the
            ' origin beside the L7 run.
            M3.TranslateMatrix(0, L0 - L6, 0)
            lFigures.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, M2, False, False))
            lFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, M3, False, False))

            Dim M4 As New vdMatrix
            ' The stem starts at Z = DPitch1/2, and its second size argument, L1 - DPitch1/2,
            ' brings it to Z = L1, where M puts the handle.
            M4.TranslateMatrix(0, L0 - L3, DPitch1 / 2)
            lFigures.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - DPitch1 / 2, Resolution,
                                           False, pColor, M4))
            Dim M As New vdMatrix
            M.TranslateMatrix(0, L0 - L3, L1)
            lFigures.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, M, Resolution, False))

            Return (lFigures)

        End Function

        ''' <summary>
        ''' Sizes the inner edge from the copper pipe's outside diameter. The profile has a 0.002
        ''' step at each end, an L5 hex of height L6 above the bottom end, and stepped shoulders
        ''' toward the middle.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_Soldered(ByVal doc As vdDocument, ByVal Port1 As ModelConnection, ByVal handlecolor As PipeAccessoryTable.ColorOfHandle, ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape, ByVal L0 As Double, ByVal L1 As Double, ByVal L2 As Double, ByVal L3 As Double, ByVal L4 As Double, ByVal L5 As Double, ByVal L6 As Double, ByVal L7 As Double, ByVal L8 As Double, ByVal L9 As Double, ByVal L10 As Double, ByVal L11 As Double, ByVal L12 As Double, ByVal Resolution As Integer, ByVal pColor As Color, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            Dim lFigures As New List(Of vdFigure)
            If L0 = 0 Or L1 = 0 Then Return (lFigures)
            Dim DSect2 As Double
            ' The GetPipeCu_OD result is divided by 1000 before it is used alongside the L
            ' lengths.
            DSect2 = ModelConnection.GetPipeCu_OD(Port1.DN_CopperPipe) / 1000

            Dim Lextra As Double
            Lextra = 0.002

            Dim DSect3 As Double
            ' DSect3 adds Lextra on each side, so (DSect3 - DSect2)/2 below is exactly Lextra.
            DSect3 = DSect2 + 2 * Lextra

            Dim LL2 As Double
            LL2 = L0 - L7 - L8

            Dim LongOppositeRing As Double
            ' This is a third of the gap between L2 and DSect3/2, used for the shoulder step and
            ' its corner. E.g. L2 = 0.02 and DSect2 = 0.015 give DSect3 = 0.019, then 0.0105 / 3 =
            ' 0.0035. Abs keeps it positive when L2 is the smaller.
            LongOppositeRing = Abs(L2 - DSect3 / 2) / 3

            Dim P1 As Point
            P1 = Point.Zero

            Dim P2, P3, P3est, P3estP1, P3Base, P4 As Point
            P2 = P1.PolarUp(L0)
            P3 = P2.PolarLeft((DSect3 - DSect2) / 2)
            P3est = P3.PolarDown(L8)
            P3estP1 = P3est.PolarLeft(LongOppositeRing)
            P3Base = P3estP1.PolarDown(LL2 / 4)
            ' When L2 exceeds DSect3/2, P4 and P8est both end 0.002 + 2 * LongOppositeRing left of
            ' P1, so the vertical P4-P8est edge joins the two halves.
            P4 = P3Base.PolarLeft(LongOppositeRing).PolarDown(LongOppositeRing)

            Dim P5, P6, P6pain, P6Base, P7 As Point
            P5 = P1.PolarLeft((DSect3 - DSect2) / 2)
            P6 = P5.PolarUp(L7)
            P6pain = P6.PolarLeft((L5 - DSect3) / 2)
            P6Base = P6pain.PolarUp(L6)
            ' P7 ends L2 - DSect2/2 left of P1: the 0.002 step, plus (L5 - DSect3)/2, plus L2 -
            ' L5/2.
            P7 = P6Base.PolarLeft(L2 - L5 / 2)

            Dim P8, P8est As Point

            P8 = P7.PolarUp(LL2 / 4)
            P8est = P8.PolarRight(LongOppositeRing).PolarUp(LongOppositeRing)

            Dim pLine As New Polyline(True, {P1, P2, P3, P3est, P3estP1, P3Base, P4, P8est, P8, P7, P6Base, P6pain, P6, P5})

            Dim M1 As New vdMatrix
            M1.RotateXMatrix(-PI / 2)
            lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, DSect2 / 2, Resolution, pColor, M1))

            Dim M2 As New vdMatrix
            M2.RotateXMatrix(-PI / 2)
            ' Lifting by L7, P6's height, makes the L5 hex of height L6 cover the P6pain-P6Base
            ' stretch.
            M2.TranslateMatrix(0, L7, 0)
            lFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, M2, False, False))


            Dim M4 As New vdMatrix
            M4.TranslateMatrix(0, L0 - L3, DSect2 / 2)
            lFigures.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - DSect2 / 2, Resolution,
                                           False, pColor, M4))

            Dim M As New vdMatrix
            M.TranslateMatrix(0, L0 - L3, L1)
            lFigures.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, M, Resolution, False))

            Return (lFigures)

        End Function


        ''' <summary>
        ''' Follows the copper-pipe profile, but each end gets a stretch of width L7 with an LH1
        ''' corner cut and a hex of height 2/3 * L8, and the L5 hex sits above the bottom end.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_Compressed(ByVal doc As vdDocument, ByVal Port1 As ModelConnection, ByVal handlecolor As PipeAccessoryTable.ColorOfHandle, ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape, ByVal L0 As Double, ByVal L1 As Double, ByVal L2 As Double, ByVal L3 As Double, ByVal L4 As Double, ByVal L5 As Double, ByVal L6 As Double, ByVal L7 As Double, ByVal L8 As Double, ByVal L9 As Double, ByVal L10 As Double, ByVal L11 As Double, ByVal L12 As Double, ByVal Resolution As Integer, ByVal pColor As Color, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            Dim lFigures As New List(Of vdFigure)
            If L0 = 0 Or L1 = 0 Then Return (lFigures)
            Dim DSect2 As Double
            DSect2 = ModelConnection.GetPipeCu_OD(Port1.DN_CopperPipe) / 1000

            Dim Lextra As Double
            Lextra = 0.002

            Dim DSect3 As Double
            DSect3 = DSect2 + 2 * Lextra

            Dim LH1, LH2, LL2 As Double
            LH1 = L8 / 3
            LH2 = L8 / 3
            ' LL2 is what remains of L0 after the two ends (L8 + LH2 each) and the L6 hex; a
            ' quarter of it forms each shoulder.
            LL2 = L0 - L6 - 2 * L8 - 2 * LH2

            Dim LongOppositeRing As Double
            LongOppositeRing = Abs(L2 - DSect3 / 2) / 3


            Dim P1 As Point
            P1 = Point.Zero

            Dim P2, P3 As Point
            P2 = P1.PolarUp(L0)
            ' P3 stops LH1 short of (L7 - DSect2)/2 so that the LH1 diagonal to P4 completes it.
            ' P5est then sits 0.002 left of P1, since (L7 - DSect2)/2 - (L7 - DSect3)/2 = Lextra.
            P3 = P2.PolarLeft((L7 - DSect2) / 2 - LH1)
            Dim P4, P5 As Point
            P4 = P3.PolarLeft(LH1).PolarDown(LH1)
            P5 = P4.PolarDown(L8 - LH1)

            Dim P5est, P5pain, P5Base As Point
            P5est = P5.PolarRight((L7 - DSect3) / 2)
            P5pain = P5est.PolarDown(LH2)
            P5Base = P5pain.PolarLeft(LongOppositeRing)
            Dim P6, P7 As Point

            P6 = P5Base.PolarDown(LL2 / 4)
            P7 = P6.PolarLeft(LongOppositeRing).PolarDown(LongOppositeRing)


            Dim Pini, P9 As Point
            Pini = P1.PolarLeft((L7 - DSect2) / 2 - LH1)
            ' The bottom end mirrors the top: Pini and P9 match P3 and P4, and Pa sits L8 above P1
            ' just as P5 sits L8 below P2.
            P9 = Pini.PolarLeft(LH1).PolarUp(LH1)
            Dim Pa, Pb As Point
            Pa = P9.PolarUp(L8 - LH1)
            Pb = Pa.PolarRight((L7 - DSect3) / 2)

            Dim Pc, Pd As Point
            Pc = Pb.PolarUp(LH2)
            Pd = Pc.PolarLeft((L5 - DSect3) / 2)
            Dim Pf, Pg As Point
            Pf = Pd.PolarUp(L6)
            Pg = Pf.PolarLeft(L2 - L5 / 2)
            Dim Ph, Pi2 As Point
            Ph = Pg.PolarUp(LL2 / 4)
            Pi2 = Ph.PolarRight(LongOppositeRing).PolarUp(LongOppositeRing)

            Dim pLine As New Polyline(True, {P1, P2, P3, P4, P5, P5est, P5pain, P5Base, P6, P7, Pi2, Ph, Pg, Pf, Pd, Pc, Pb, Pa, P9, Pini})

            Dim M1 As New vdMatrix
            M1.RotateXMatrix(-PI / 2)
            lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, DSect2 / 2, Resolution, pColor, M1))

            Dim M2 As New vdMatrix
            M2.RotateXMatrix(-PI / 2)
            ' The end hexes span L8/3 to L8 and L0 - L8 to L0 - L8/3, beside the straight P9-Pa
            ' and P4-P5 runs.
            M2.TranslateMatrix(0, 1 / 3 * L8, 0)
            lFigures.Add(SpareParts_NutOuterHexagon(doc, L7, 2 / 3 * L8, Resolution, pColor, M2, False, False))

            Dim M3 As New vdMatrix
            M3.RotateXMatrix(-PI / 2)
            M3.TranslateMatrix(0, L0 - L8, 0)
            lFigures.Add(SpareParts_NutOuterHexagon(doc, L7, 2 / 3 * L8, Resolution, pColor, M3, False, False))

            Dim M4 As New vdMatrix
            M4.RotateXMatrix(-PI / 2)
            ' L8 + LH2 is Pc's height, so the L5 hex of height L6 spans Pc to Pf.
            M4.TranslateMatrix(0, L8 + LH2, 0)
            lFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, M4, False, False))

            Dim M5 As New vdMatrix
            ' The stem and handle follow the same layout as the other straight bodies: Y = L0 -
            ' L3, running from Z = DSect2/2 to L1.
            M5.TranslateMatrix(0, L0 - L3, DSect2 / 2)
            lFigures.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - DSect2 / 2, Resolution,
                                           False, pColor, M5))

            Dim M As New vdMatrix
            M.TranslateMatrix(0, L0 - L3, L1)
            lFigures.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, M, Resolution, False))

            Return (lFigures)

        End Function

    End Class


End Namespace
