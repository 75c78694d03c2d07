' Builds the solid figures for a non-symmetrical male-female ball valve and for straight and angle
' radiator valves, each returned as a list of VectorDraw figures for the given document. Each
' function reads thread data from its two port connections, traces a closed half-profile by
' chaining point offsets from the origin, and revolves it into a polyface. It then adds hexagon
' nuts, a stem cylinder and a handle, hand wheel or thermostatic head, each placed by its own
' translation matrix. The lAssemblyView flag selects a plain profile without thread teeth, and in
' the ball valve every later placement is lowered by the same L8 the profile loses. The functions
' share no state, and a zero L0 or L1 yields an empty list.
Option Strict Off
Option Explicit On 

Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Utilities
Imports VectorDraw.Render
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings.Layers
Imports VelmeMex.Drawings
Imports VelmeMex.Piping.Products.PipeAccessoryTable
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Piping.Products.Estimation
Imports VelmeMex.Products.Sketches
Imports VelmeMex.Math.Util
Imports VelmeMex.FileSystem

Namespace Products.Sketches
    Partial Public Class PipeAccessorySketches

#Region "Valves"


#Region "Lift, Swing, Siding Check Valves"


        ''' <summary>
        ''' Returns the revolved valve body, then two or three hexagon nuts, then a stem cylinder,
        ''' then the operating handle figures, in that order. An L12 of zero selects the two-nut
        ''' shape. A non-zero L12 adds a section of height L12 and a third nut sized by L14 and L12.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_MaleFemale_NonSymetricalBody(doc As vdDocument, Port1 As VelmeMex.Piping.Products.ModelConnection, Port2 As VelmeMex.Piping.Products.ModelConnection, handlecolor As ColorOfHandle, OperationHandle As OperationHandleShape, L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L8 As Double, L9 As Double, L10 As Double, L11 As Double, L12 As Double, L13 As Double, L14 As Double, Resolution As Integer, pColor As System.Drawing.Color, lAssemblyView As Boolean) As List(Of vdFigure)
            Dim listFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim ThreadPitch1 As Double
            Dim ThreadDepth1 As Double
            Dim ThreadPitchDiameter1 As Double
            Dim ThreadMinorDiameter1 As Double

            Dim ThreadPitch2 As Double
            Dim ThreadPitchDiameter2 As Double
            Dim LBody As Double

            Dim Hp As Double

            ' A zero L0 or L1 returns the still-empty list, so callers get no figures at all for
            ' this valve.
            If L0 = 0 Or L1 = 0 Then Return listFigures

            ' Both values start at zero before the lookup. Afterwards ThreadPitch1 spaces the port
            ' 1 thread teeth and ThreadDepth1 turns the pitch diameter into the minor diameter.
            ThreadPitch1 = 0
            ThreadDepth1 = 0

            ThreadPitchDiameter1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, ThreadPitch1, ThreadDepth1, 0, 0, 0)
            ' The minor diameter is the pitch diameter less twice the depth, e.g. 20 - 2 * 1.5 =
            ' 17. Half of it is the revolution value for the body and the stem's starting Z.
            ThreadMinorDiameter1 = (ThreadPitchDiameter1 - 2 * ThreadDepth1)

            ThreadPitch2 = 0

            ' Port 2 is looked up with a literal 0 in the depth position, so only its pitch and
            ' pitch diameter are taken from it.
            ThreadPitchDiameter2 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, ThreadPitch2, 0, 0, 0, 0)

            ' The body length is what remains of L0 after L6, L7 and L8, e.g. L0 = 100, L6 = 10,
            ' L7 = 12, L8 = 15 gives 63. Half and a quarter of it size the sections between the
            ' diagonal steps.
            LBody = L0 - L6 - L7 - L8
            ' A positive L12 also removes a second L7, L12 itself and a third of L8. With L12 = 8
            ' and the numbers above this gives 100 - 10 - 12 - 12 - 8 - 15 - 5 = 38.
            If L12 > 0 Then
                LBody = L0 - L6 - L7 - L7 - L12 - L8 - (L8 / 3)
            End If

            ' Hp sizes each diagonal step, which moves Hp down and Hp left. It is half the gap
            ' between L2 and half of L5, e.g. L2 = 30, L5 = 20 gives 10. Abs keeps it positive, so
            ' L2 = 5, L5 = 20 gives 2.5.
            Hp = System.Math.Abs((L2 - L5 / 2) / 2)

            ' Every profile point is an offset from an earlier one, so changing one step moves all
            ' points derived after it.
            Dim P1 = Point.Zero

            ' The assembly branches replace this polyline outright, while the other branches fill
            ' it vertex by vertex.
            Dim part = New Polyline

            ' Assembly view draws the outline with no thread teeth. Its top point P2 sits at L0 -
            ' L8 rather than at L0.
            If (lAssemblyView) Then
                If (L12 = 0) Then
                    '                 /|13
                    '                / |
                    '            2__/10|
                    '               |  |
                    '               |  \
                    '               |   \
                    '               |12__\14
                    '               |  |
                    '            3__/10|
                    '                \ |
                    '                 \|11
                    '       4_____8_____________7
                    '       |
                    ' 1____6|
                    '_____9_|_________ 0=0
                    '
                    '               |<___ ___>| |
                    '                     5     |2
                    '                      ____ |
                    '                      <___| | 3
                    '                           |_|
                    '
                    Dim P2 = P1.PolarUp(L0 - L8)
                    ' From the top the outline steps in by half of L5 less the minor diameter. It
                    ' then drops L6 plus a quarter of the body, takes the first Hp diagonal, drops
                    ' half the body, and takes the second diagonal.
                    Dim P3 = P2.PolarLeft((L5 - ThreadMinorDiameter1) / 2)
                    Dim P4 = P3.PolarDown(L6 + LBody / 4)
                    Dim P5 = P4.PolarDown(Hp).PolarLeft(Hp)
                    Dim P6 = P5.PolarDown(LBody / 2)
                    Dim P7 = P6.PolarDown(Hp).PolarLeft(Hp)
                    ' The lower shoulder starts half of L9 less the minor diameter from the origin
                    ' and rises L7. It then extends L2 - L5 / 2, which equals twice Hp whenever L2
                    ' exceeds L5 / 2.
                    Dim P8 = P1.PolarLeft((L9 - ThreadMinorDiameter1) / 2)
                    Dim P10 = P8.PolarUp(L7)
                    Dim P9 = P10.PolarLeft(L2 - L5 / 2)

                    ' The point order is not numeric. After the second diagonal the outline goes
                    ' to P9, then P10, then down to P8, so the closed polyline returns to P1 along
                    ' the base.
                    part = New Polyline(True, {P1, P2, P3, P4, P5, P6, P7, P9, P10, P8})

                Else
                    '           /|12
                    '          / |
                    '        2/ |13|14
                    '         |  |  |_
                    '         |  |    |
                    '         |  |    |
                    '         |  |  |-|
                    '         |  |  |
                    '         |  |  |
                    '      3_/___|__|___4
                    'P6  \ 11|  |  |
                    ' 1___6 |  |  |
                    '______9|__|__|____ 0=0
                    '               |<___ ___>| |
                    '                     5     |2



                    Dim P2 = P1.PolarUp(L0 - L8)
                    Dim P3 = P2.PolarLeft((L5 - ThreadMinorDiameter1) / 2)
                    Dim P4 = P3.PolarDown(L6 + LBody / 4)
                    Dim P5 = P4.PolarDown(Hp).PolarLeft(Hp)
                    Dim P6 = P5.PolarDown(LBody / 2)
                    Dim P7 = P6.PolarDown(Hp).PolarLeft(Hp)

                    ' With an L12 section, the base first steps by half the gap between the port 1
                    ' pitch and minor diameters. It then rises a third of L8 and widens out to
                    ' half of L9 less the pitch diameter.
                    Dim P8 = P1.PolarLeft((ThreadPitchDiameter1 - ThreadMinorDiameter1) / 2)
                    Dim P9 = P8.PolarUp(L8 / 3)

                    Dim P10 = P9.PolarLeft((L9 - ThreadPitchDiameter1) / 2)

                    Dim P11 = P10.PolarUp(L12)
                    ' The L12 section is followed by two L7 steps that go in by (L9 - L5) / 2 and
                    ' back out by the same amount. The final shoulder is half of 2 * L2 - L9.
                    Dim P12 = P11.PolarRight((L9 - L5) / 2)

                    Dim P13 = P12.PolarUp(L7)
                    Dim P14 = P13.PolarLeft((L9 - L5) / 2)

                    Dim P15 = P14.PolarUp(L7)
                    Dim P16 = P15.PolarLeft((L2 * 2 - L9) / 2)

                    ' As in the two-nut branch, the outline descends the upper profile to P7,
                    ' jumps to the outermost P16, and walks back down the steps to P8 before
                    ' closing.
                    part = New Polyline(True, {P1, P2, P3, P4, P5, P6, P7, P16, P15, P14, P13, P12, P11, P10, P9, P8})
                End If
            Else
                ' The non-assembly profiles include thread teeth on both ports and start at full
                ' height, with P4 reaching L0.
                If (L12 = 0) Then
                    '                /|14
                    '               |/| 0=0
                    '                13|/
                    '                 /|
                    '             3__/12|
                    '                \|
                    '                12|\
                    '          2______| | \11
                    '              |  | |
                    '           4__/12| |
                    '                \ |
                    '                 \|7
                    '                 6|   9_________8
                    '             5____|___|
                    '______1____|______0_____|_____________
                    '         |
                    '______10_|
                    '
                    Dim P2 = P1.PolarUp(L0 - L6)
                    ' The top is set back by half the difference between the port 2 pitch diameter
                    ' and the port 1 minor diameter. The port 2 thread then rises L6 from P3 to
                    ' P4.
                    Dim P3 = P2.PolarLeft((ThreadPitchDiameter2 - ThreadMinorDiameter1) / 2)
                    Dim P4 = P3.PolarUp(L6)
                    Dim P5 = P4.PolarLeft((L5 - ThreadPitchDiameter2) / 2)
                    Dim P6 = P5.PolarDown(L6 + LBody / 4)
                    Dim P7 = P6.PolarDown(Hp).PolarLeft(Hp)
                    Dim P8 = P7.PolarDown(LBody / 2)
                    Dim P9 = P8.PolarDown(Hp).PolarLeft(Hp)
                    ' The base is offset by half the port 1 pitch-to-minor gap. P10 to P11 is the
                    ' port 1 thread, L8 long, and P12 widens the base to half of L9 less the pitch
                    ' diameter.
                    Dim P10 = P1.PolarLeft((ThreadPitchDiameter1 - ThreadMinorDiameter1) / 2)
                    Dim P11 = P10.PolarUp(L8)
                    Dim P12 = P11.PolarLeft((L9 - ThreadPitchDiameter1) / 2)
                    Dim P13 = P12.PolarUp(L7)
                    Dim P14 = P13.PolarLeft((L2 * 2 - L5) / 2)

                    ' Vertices are added one at a time so that thread points can be spliced
                    ' between the outline corners. Each vertex is built with a second argument of
                    ' 0.
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P1, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P2, 0))

                    ' The straight edge from P3 to P4 is replaced by the points returned for it at
                    ' the port 2 pitch. P3 and P4 are never added on their own here.
                    For Each Pv As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P3, P4, ThreadPitch2)
                        part.Vertexes.Add(New VelmeMex.Geometry.Vertex(Pv, 0))
                    Next

                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P5, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P6, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P7, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P8, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P9, 0))
                    ' After the second diagonal the outline jumps to the outer shoulder at P14. It
                    ' then walks back through P13 and P12 toward the port 1 thread.
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P14, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P13, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P12, 0))
                    ' The port 1 thread is traced downward from P11 to P10, so the outline ends
                    ' beside the origin where it began.
                    For Each Pv As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P11, P10, ThreadPitch1)
                        part.Vertexes.Add(New VelmeMex.Geometry.Vertex(Pv, 0))
                    Next
                Else
                    '                /|14
                    '               |/| 0=0
                    '                13|/
                    '                 /|
                    '             3__/12|
                    '                \|
                    '                12|\
                    '          2______| | \11
                    '              |  | |
                    '           4__/12| |
                    '     15_____13\ | |
                    '        \ |    \ |         10
                    '         \|16   \|7_______9|/ 11
                    '         4|      6|15  8_|_|/
                    '_______1 |______0_|___|__|________
                    '         |
                    '______10_|
                    '
                    Dim P2 = P1.PolarUp(L0 - L6)
                    ' The upper profile down to P9 matches the two-nut branch, and the L12 section
                    ' is built below it.
                    Dim P3 = P2.PolarLeft((ThreadPitchDiameter2 - ThreadMinorDiameter1) / 2)
                    Dim P4 = P3.PolarUp(L6)
                    Dim P5 = P4.PolarLeft((L5 - ThreadPitchDiameter2) / 2)
                    Dim P6 = P5.PolarDown(L6 + LBody / 4)
                    Dim P7 = P6.PolarDown(Hp).PolarLeft(Hp)
                    Dim P8 = P7.PolarDown(LBody / 2)
                    Dim P9 = P8.PolarDown(Hp).PolarLeft(Hp)

                    Dim P10 = P1.PolarLeft((ThreadPitchDiameter1 - ThreadMinorDiameter1) / 2)
                    Dim P11 = P10.PolarUp(L8)
                    ' The base rises an extra L8 / 3 above the port 1 thread. It then widens to
                    ' half of L14 less the pitch diameter, the same L14 that sizes the third nut.
                    Dim P12 = P11.PolarUp(L8 / 3)
                    Dim P13 = P12.PolarLeft((L14 - ThreadPitchDiameter1) / 2)

                    Dim P14 = P13.PolarUp(L12)
                    Dim P15 = P14.PolarRight((L14 - L5) / 2)
                    Dim P16 = P15.PolarUp(L7)
                    Dim P17 = P16.PolarLeft((L9 - L5) / 2)
                    Dim P18 = P17.PolarUp(L7)
                    Dim P19 = P18.PolarLeft((L2 * 2 - L9) / 2)

                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P1, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P2, 0))

                    For Each Pv As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P3, P4, ThreadPitch1)
                        part.Vertexes.Add(New VelmeMex.Geometry.Vertex(Pv, 0))
                    Next

                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P5, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P6, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P7, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P8, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P9, 0))
                    ' From P9 the outline jumps to P19 and descends through both L7 steps and the
                    ' L12 section to P12. It ends on the port 1 thread.
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P19, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P18, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P17, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P16, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P15, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P14, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P13, 0))
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P12, 0))
                    For Each Pv As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P11, P10, ThreadPitch1)
                        part.Vertexes.Add(New VelmeMex.Geometry.Vertex(Pv, 0))
                    Next
                End If

                ' IsClosed is set only after all spliced vertices are in place. The assembly
                ' branches build their polylines in a single constructor call instead.
                part.IsClosed = True
            End If

            ' The profile is revolved and turned -90 degrees about X. Every nut matrix below
            ' starts with the same rotation, so the nuts follow the body's axis, while the stem
            ' and handle are only translated.
            Dim rotMatrxRevolved = New Matrix()
            rotMatrxRevolved.RotateXMatrix(-System.Math.PI / 2)
            listFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, part, ThreadMinorDiameter1 / 2, Resolution, pColor, rotMatrxRevolved))


            ' Nut placement follows the profile choice: two nuts when L12 is zero, and three
            ' otherwise.
            If (L12 = 0) Then
                Dim matrxExternal = New Matrix()
                matrxExternal.RotateXMatrix(-System.Math.PI / 2)
                ' The nut sized by L5 and L6 sits at height L0 - L6, over the top L6 of the
                ' profile. The nut sized by L9 and L7 sits at L8, just above the port 1 thread.
                matrxExternal.TranslateMatrix(0, L0 - L6, 0)

                Dim matrxExternal2 = New Matrix()
                matrxExternal2.RotateXMatrix(-System.Math.PI / 2)
                matrxExternal2.TranslateMatrix(0, L8, 0)

                ' Assembly view lowers both nuts by L8, which leaves the second nut at the origin,
                ' matching the shorter profile.
                If (lAssemblyView) Then
                    matrxExternal = New Matrix()
                    matrxExternal.RotateXMatrix(-System.Math.PI / 2)
                    matrxExternal.TranslateMatrix(0, L0 - L6 - L8, 0)

                    matrxExternal2 = New Matrix()
                    matrxExternal2.RotateXMatrix(-System.Math.PI / 2)
                End If


                listFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, matrxExternal, False, False))
                listFigures.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, matrxExternal2, False, False))
            Else

                Dim matrxExternal = New Matrix()
                matrxExternal.RotateXMatrix(-System.Math.PI / 2)
                matrxExternal.TranslateMatrix(0, L0 - L6, 0)

                Dim matrxExternal2 = New Matrix()
                matrxExternal2.RotateXMatrix(-System.Math.PI / 2)
                ' The second nut sits above the port 1 thread, the L8 / 3 rise, the L12 section
                ' and one L7 step. For example, L8 = 15, L12 = 8 and L7 = 12 place it at 15 + 5 +
                ' 8 + 12 = 40.
                matrxExternal2.TranslateMatrix(0, L8 + L8 / 3 + L12 + L7, 0)

                Dim matrxExternal3 = New Matrix()
                matrxExternal3.RotateXMatrix(-System.Math.PI / 2)
                ' The third nut, sized by L14 and L12, sits at L8 + L8 / 3, at the bottom of the
                ' L12 section.
                matrxExternal3.TranslateMatrix(0, L8 + L8 / 3, 0)

                ' Assembly view subtracts L8 from all three nut heights.
                If (lAssemblyView) Then
                    matrxExternal = New Matrix()
                    matrxExternal.RotateXMatrix(-System.Math.PI / 2)
                    matrxExternal.TranslateMatrix(0, L0 - L6 - L8, 0)

                    matrxExternal2 = New Matrix()
                    matrxExternal2.RotateXMatrix(-System.Math.PI / 2)
                    matrxExternal2.TranslateMatrix(0, L8 / 3 + L12 + L7, 0)

                    matrxExternal3 = New Matrix()
                    matrxExternal3.RotateXMatrix(-System.Math.PI / 2)
                    matrxExternal3.TranslateMatrix(0, L8 / 3, 0)
                End If

                listFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, matrxExternal, False, False))
                listFigures.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, matrxExternal2, False, False))
                listFigures.Add(SpareParts_NutOuterHexagon(doc, L14, L12, Resolution, pColor, matrxExternal3, False, False))
            End If

            ' The stem is not rotated. It sits at height L0 - L3 and starts at a Z of half the
            ' minor diameter.
            Dim matrx = New Matrix()
            matrx.TranslateMatrix(0, L0 - L3, ThreadMinorDiameter1 / 2)
            If (lAssemblyView) Then
                matrx = New Matrix()
                matrx.TranslateMatrix(0, L0 - L3 - L8, ThreadMinorDiameter1 / 2)
            End If
            ' Its second size, L1 minus half the minor diameter, added to that starting Z reaches
            ' L1, the Z where the handle goes. For example, a minor diameter of 17 and L1 = 50
            ' give 41.5 starting from 8.5.
            listFigures.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - ThreadMinorDiameter1 / 2, Resolution, False, pColor, matrx))


            ' The handle uses the stem's height and its assembly-view shift of L8, with Z set to
            ' L1.
            Dim matrxHandle = New Matrix()
            matrxHandle.TranslateMatrix(0, L0 - L3, L1)
            If (lAssemblyView) Then
                matrxHandle = New Matrix()
                matrxHandle.TranslateMatrix(0, L0 - L3 - L8, L1)
            End If

            ' AddRange is used because the handle sketch returns a collection of figures, which
            ' are appended after the body, nuts and stem.
            listFigures.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, matrxHandle, Resolution, False))


            Return listFigures
        End Function


        ''' <summary>
        ''' Builds a straight radiator valve as a revolved body, two hexagon nuts, a stem cylinder,
        ''' and either a thermostatic head or a hand wheel. Port 1 gives the pitch and pitch
        ''' diameter. Port 2 gives the pitch diameter and depth, and from these its minor diameter.
        ''' </summary>
        Public Shared Function SpareParts_RadiatorValve_Straight_FemaleMale(doc As vdDocument, Port1 As VelmeMex.Piping.Products.ModelConnection, Port2 As VelmeMex.Piping.Products.ModelConnection, handlecolor As ColorOfHandle, OperationHandle As OperationHandleShape, L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L8 As Double, L9 As Double, L10 As Double, L11 As Double, L12 As Double, L13 As Double, L14 As Double, Resolution As Integer, pColor As System.Drawing.Color, lAssemblyView As Boolean, Optional AddThermostaticHead As Boolean = False) As List(Of vdFigure)
            Dim listFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim ThreadPitch1 As Double
            Dim ThreadPitchDiameter1 As Double

            Dim ThreadPitch2 As Double
            Dim ThreadDepth2 As Double
            Dim ThreadPitchDiameter2 As Double
            Dim ThreadMinorDiameter2 As Double
            Dim LBody As Double

            Dim Hb As Double
            Dim H1 As Double


            ' A zero L0 or L1 returns the empty list before any thread lookup.
            If L0 = 0 Or L1 = 0 Then Return listFigures

            ThreadPitch1 = 0
            ThreadPitchDiameter1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, ThreadPitch1, 0, 0, 0, 0)

            ThreadPitch2 = 0
            ThreadDepth2 = 0

            ThreadPitchDiameter2 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, ThreadPitch2, ThreadDepth2, 0, 0, 0)
            ' The port 2 minor diameter is its pitch diameter less twice the depth returned for
            ' port 2.
            ThreadMinorDiameter2 = (ThreadPitchDiameter2 - 2 * ThreadDepth2)
            ' The body length removes two L6 and two L8 from L0, e.g. L0 = 80, L6 = 10, L8 = 12
            ' gives 36. The second nut is then placed at LBody + L6 = 46.
            LBody = L0 - 2 * L6 - 2 * L8

            H1 = System.Math.Abs((L7 - L5) / 2)
            ' Hb is the mean of the port 2 pitch diameter and L7, e.g. 20 and 30 give 25. The
            ' steps (Hb - 20) / 2 = 2.5 and (30 - 20) / 2 = 5 form a two-stage shoulder below the
            ' port 2 end.
            Hb = (ThreadPitchDiameter2 + L7) / 2

            Dim P1 = Point.Zero

            Dim part = New Polyline

            If (lAssemblyView) Then
                Dim P2 = P1.PolarUp(L6)
                Dim P3 As Point
                ' P3 moves by the signed half-difference between the port 1 pitch diameter and the
                ' port 2 minor diameter. It moves right when the port 1 value is larger or equal
                ' and left otherwise, e.g. 18 and 16 move it right by 1, while 16 and 18 move it
                ' left by 1.
                If (ThreadPitchDiameter1 >= ThreadMinorDiameter2) Then
                    P3 = P2.PolarRight(System.Math.Abs(ThreadPitchDiameter1 - ThreadMinorDiameter2) / 2)
                Else
                    P3 = P2.PolarLeft(System.Math.Abs(ThreadPitchDiameter1 - ThreadMinorDiameter2) / 2)
                End If
                ' In assembly view the side runs only L0 - L6 - L8, and one step reaches P7. That
                ' step, (Hb - Dmin2) / 2, equals the two steps (PD2 - Dmin2) / 2 + (Hb - PD2) / 2
                ' that the threaded profile takes around its L8 thread, so P7 lands at the same
                ' point.
                Dim P4 = P3.PolarUp(L0 - L6 - L8)
                Dim P7 = P4.PolarLeft((Hb - ThreadMinorDiameter2) / 2)
                Dim P8 = P7.PolarDown(L8 / 3)
                Dim P9 = P8.PolarRight((Hb - ThreadPitchDiameter2) / 2)
                Dim P10 = P9.PolarDown(2 * L8 / 3)
                Dim P11 = P10.PolarLeft((L7 - ThreadPitchDiameter2) / 2)
                Dim P12 = P11.PolarDown(L6)
                Dim P13 = P12.PolarRight((L7 - L5) / 2)
                ' P14 takes P13's X and the origin's Y, dropping the outline straight back to the
                ' base line.
                Dim P14 = New Point(P13.X, P1.Y, 0, -1, -1)
                part = New Polyline(True, {P1, P2, P3, P4, P7, P8, P9, P10, P11, P12, P13, P14})
            Else
                '                /|13
                '               |/| 0=0
                '              |/|
                '             /|
                '         14_/_|12
                '            \ |\
                '            13|/
                '              |\1
                '         2____| \
                '        |    | 0  \
                '       3\15__| 11___9______6 |10
                '            \ |    |
                '             \|4   5|_____ 7|  8
                '                   |<--L9--|
                '
                Dim P2 = P1.PolarUp(L6)
                Dim P3 As Point
                If (ThreadPitchDiameter1 >= ThreadMinorDiameter2) Then
                    P3 = P2.PolarRight(System.Math.Abs(ThreadPitchDiameter1 - ThreadMinorDiameter2) / 2)
                Else
                    P3 = P2.PolarLeft(System.Math.Abs(ThreadPitchDiameter1 - ThreadMinorDiameter2) / 2)
                End If
                Dim P4 = P3.PolarUp(L0 - L6)
                Dim P5 = P4.PolarLeft((ThreadPitchDiameter2 - ThreadMinorDiameter2) / 2)
                Dim P6 = P5.PolarDown(L8)
                Dim P7 = P6.PolarLeft((Hb - ThreadPitchDiameter2) / 2)
                Dim P8 = P7.PolarDown(L8 / 3)
                Dim P9 = P8.PolarRight((Hb - ThreadPitchDiameter2) / 2)
                Dim P10 = P9.PolarDown(2 * L8 / 3)
                Dim P11 = P10.PolarLeft((L7 - ThreadPitchDiameter2) / 2)
                Dim P12 = P11.PolarDown(L6)
                Dim P13 = P12.PolarRight((L7 - L5) / 2)
                Dim P14 = New Point(P13.X, P1.Y, 0, -1, -1)
                ' Thread teeth replace the bottom edge P1 to P2 and the upper edge P5 to P6. The
                ' corners in between are added directly.
                For Each Pv As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, P2, ThreadPitch1)
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(Pv, 0))
                Next
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P3, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P4, 0))
                For Each Pv As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P5, P6, ThreadPitch1)
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(Pv, 0))
                Next
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P7, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P8, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P9, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P10, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P11, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P12, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P13, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P14, 0))
            End If
            ' Closing applies to whichever branch ran, so the edge from P14 back to P1 completes
            ' the base.
            part.IsClosed = True

            Dim matrxRotate = New Matrix()
            matrxRotate.RotateXMatrix(-System.Math.PI / 2)
            ' The body is revolved with half the port 1 pitch diameter. It takes the same -90
            ' degree X rotation as both nuts.
            listFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, part, ThreadPitchDiameter1 / 2, Resolution, pColor, matrxRotate))

            Dim matrxRotate2 = New Matrix()
            matrxRotate2.RotateXMatrix(-System.Math.PI / 2)
            ' The first nut, sized by L5 and L6, sits at the origin over the port 1 end.
            listFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, matrxRotate2, False, False))

            Dim matrxRotate3 = New Matrix()
            matrxRotate3.RotateXMatrix(-System.Math.PI / 2)
            ' The second nut, sized by L7 and L6, is raised by LBody + L6. Its height is the same
            ' in both views.
            matrxRotate3.TranslateMatrix(0, LBody + L6, 0)
            listFigures.Add(SpareParts_NutOuterHexagon(doc, L7, L6, Resolution, pColor, matrxRotate3, False, False))

            Dim matrxtorus = New Matrix()
            ' The stem sits at height L0 - L3 and starts at a Z of half the port 1 pitch diameter.
            ' Its second size, L9 minus that half, brings it out to Z = L9, where the head or
            ' wheel is placed.
            matrxtorus.TranslateMatrix(0, L0 - L3, ThreadPitchDiameter1 / 2)

            Dim torusCyl = VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L10, L9 - (ThreadPitchDiameter1 / 2), Resolution, True, pColor, matrxtorus)

            listFigures.Add(torusCyl)

            Dim matrxhandle = New Matrix()
            matrxhandle.TranslateMatrix(0, L0 - L3, L9)

            ' AddThermostaticHead swaps the hand wheel for a thermostatic head. Both receive L4,
            ' L14 and the same matrix.
            If AddThermostaticHead Then
                listFigures.AddRange(SpareParts_RadiatorThermostaticHead(doc, L4, L14, Resolution, matrxhandle, Nothing))
            Else
                listFigures.AddRange(SpareParts_RadiatorValveHandWheel(doc, L4, L14, Resolution, matrxhandle, Nothing))
            End If

            Return listFigures
        End Function


        ''' <summary>
        ''' Builds an angle radiator valve from a body revolved and turned -90 degrees about X, with
        ''' one nut on it. It adds a second revolved branch and nut that get no rotation and are
        ''' shifted by -L2 in Z. A head or hand wheel is placed at Z = L5 / 2.
        ''' </summary>
        Public Shared Function SpareParts_RadiatorValve_Angle_MaleMale(doc As vdDocument, Port1 As VelmeMex.Piping.Products.ModelConnection, Port2 As VelmeMex.Piping.Products.ModelConnection, handlecolor As ColorOfHandle, OperationHandle As OperationHandleShape, L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L8 As Double, L9 As Double, L10 As Double, L11 As Double, L12 As Double, L13 As Double, L14 As Double, Resolution As Integer, pColor As System.Drawing.Color, lAssemblyView As Boolean, Optional AddThermostaticHead As Boolean = False) As List(Of vdFigure)
            Dim listFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim ThreadPitch1 As Double
            Dim ThreadPitchDiameter1 As Double

            Dim ThreadPitch2 As Double
            Dim ThreadDepth2 As Double
            Dim ThreadPitchDiameter2 As Double
            Dim ThreadMinorDiameter2 As Double

            Dim Hb As Double

            ' A zero L0 or L1 returns the empty list, as in the other sketches.
            If L0 = 0 Or L1 = 0 Then Return listFigures

            ThreadPitch1 = 0
            ThreadPitchDiameter1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, ThreadPitch1, 0, 0, 0, 0)

            ThreadPitch2 = 0
            ThreadDepth2 = 0

            ThreadPitchDiameter2 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, ThreadPitch2, ThreadDepth2, 0, 0, 0)
            ThreadMinorDiameter2 = (ThreadPitchDiameter2 - 2 * ThreadDepth2)

            ' Hb is the mean of the port 2 pitch diameter and L7 and sizes the two-step shoulder,
            ' as in the straight valve.
            Hb = (ThreadPitchDiameter2 + L7) / 2

            Dim P1 = Point.Zero

            Dim part = New Polyline

            If (lAssemblyView) Then
                '       7_____8___________________9________________________10
                '       |   0 \   \         \
                '       | 6  |4 \   \         \
                '       |____|___ \   \         \.
                '       |    |5  / /  /         /
                '2_____1|    |  | | | 2     |  |
                '       |____|__/ /  /__3____|__|
                '       |   3   / /   \         \
                '       |   \  | |    \         \
                '       |   1\ \ \     \         \.
                '       |    \ \_\_____\_________\.
                '       |     \
                '       |<-L7->|
                '                <-L5->
                '
                Dim P2 = P1.PolarUp(L0 - L8)
                ' The assembly profile starts at L0 - L8 and reaches P3 in one step of (Hb -
                ' Dmin2) / 2. This is the same point the threaded profile reaches in two steps
                ' around its L8 thread.
                Dim P3 = P2.PolarLeft((Hb - ThreadMinorDiameter2) / 2)
                Dim P4 = P3.PolarDown(L8 / 3)
                Dim P5 = P4.PolarRight((Hb - ThreadPitchDiameter2) / 2)
                Dim P6 = P5.PolarDown(2 * L8 / 3)
                Dim P7 = P6.PolarLeft((L7 - ThreadPitchDiameter2) / 2)
                Dim P8 = P7.PolarDown(L6)
                Dim P9 = P8.PolarRight((L7 - L5) / 2)
                ' P10 takes P9's X and the origin's Y, closing the outline along the base.
                Dim P10 = New Point(P9.X, P1.Y, 0, -1, -1)
                part = New Polyline(True, {P1, P2, P3, P4, P5, P6, P7, P8, P9, P10})

            Else
                '            | 8   9|     7____10
                '  ______2___|____3|__6__|____\_   <----------
                '            |/|     |     \    \.
                '            |\|     |      |    |.
                '            | |10   |      | 2  |
                '       11___|/|\____|______|____/.
                '            | |     |     /    /.
                '           1|/4     |     |   / H0
                '           / |_13___|      \ 1  |
                ' 0=0   ---/--|------5      \   \.
                '          /  |12  0         \   \
                '
                Dim P2 = P1.PolarUp(L0)
                Dim P3 = P2.PolarLeft((ThreadPitchDiameter2 - ThreadMinorDiameter2) / 2)
                Dim P4 = P3.PolarDown(L8)
                Dim P5 = P4.PolarLeft((Hb - ThreadPitchDiameter2) / 2)
                Dim P6 = P5.PolarDown(L8 / 3)
                Dim P7 = P6.PolarRight((Hb - ThreadPitchDiameter2) / 2)
                Dim P8 = P7.PolarDown(2 * L8 / 3)
                Dim P9 = P8.PolarLeft((L7 - ThreadPitchDiameter2) / 2)
                Dim P10 = P9.PolarDown(L6)
                Dim P11 = P10.PolarRight((L7 - L5) / 2)
                Dim P12 = New Point(P11.X, P1.Y, 0, -1, -1)
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P1, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P2, 0))
                ' Only the port 2 edge from P3 to P4 is toothed in the body, because the port 1
                ' thread belongs to the branch drawn below.
                For Each Pv As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P3, P4, ThreadPitch2)
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(Pv, 0))
                Next
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P5, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P6, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P7, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P8, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P9, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P10, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P11, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(P12, 0))
                part.IsClosed = True
            End If

            Dim rotMatrxRevolved = New Matrix()
            rotMatrxRevolved.RotateXMatrix(-System.Math.PI / 2)
            ' The body is revolved with half the port 2 minor diameter and rotated -90 degrees
            ' about X.
            listFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, part, ThreadMinorDiameter2 / 2, Resolution, pColor, rotMatrxRevolved))


            Dim matrx = New Matrix()
            matrx.RotateXMatrix(-System.Math.PI / 2)
            ' The nut sized by L7 and L6 sits at L0 - L6 - 2 * L8, e.g. 80 - 10 - 24 = 46, in both
            ' views.
            matrx.TranslateMatrix(0, L0 - L6 - 2 * L8, 0)
            listFigures.Add(SpareParts_NutOuterHexagon(doc, L7, L6, Resolution, pColor, matrx, False, False))

            'Ground supplement
            part.Vertexes.Clear()
            ' The Clear above empties the body outline so the branch vertices are not appended to
            ' it, after the body polyface has already been requested. N1 ends the port 1 thread at
            ' height L6, and N2 tops the branch at L2 + L5 / 2, e.g. 30 + 10 = 40.
            Dim N1 = P1.PolarUp(L6)
            Dim N2 = P1.PolarUp(L2 + L5 / 2)
            ' N3 sets the branch width to half of L5 less the port 1 pitch diameter, e.g. (20 -
            ' 18) / 2 = 1. N4 drops back to the base line.
            Dim N3 = N2.PolarLeft((L5 - ThreadPitchDiameter1) / 2)
            Dim N4 = New Point(N3.X, P1.Y, 0, -1, -1)
            ' Assembly view replaces part with an untoothed four-point outline. Otherwise the port
            ' 1 thread from P1 to N1 starts the outline.
            If (lAssemblyView) Then
                part = New Polyline(True, {P1, N2, N3, N4})
            Else
                For Each Pv As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, N1, ThreadPitch1)
                    part.Vertexes.Add(New VelmeMex.Geometry.Vertex(Pv, 0))
                Next
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(N2, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(N3, 0))
                part.Vertexes.Add(New VelmeMex.Geometry.Vertex(N4, 0))
                part.IsClosed = True
            End If

            Dim matrxTranslate = New Matrix()
            ' The branch gets no X rotation, only a shift of -L2 in Z. Its revolved axis therefore
            ' differs from the body's by the -90 degree turn applied there.
            matrxTranslate.TranslateMatrix(0, 0, -L2)
            listFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, part, ThreadPitchDiameter1 / 2, Resolution, pColor, matrxTranslate))

            Dim matrxTranslate2 = New Matrix()
            matrxTranslate2.TranslateMatrix(0, 0, -L2)
            ' The nut sized by L5 and L6 gets the same -L2 shift, so it stays on the branch at its
            ' port 1 end.
            listFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, matrxTranslate2, False, False))

            Dim matrxtorus = New Matrix()
            ' The head or wheel is placed at height zero and pushed out to Z = L5 / 2.
            matrxtorus.TranslateMatrix(0, 0, L5 / 2)

            ' As in the straight valve, the flag picks the thermostatic head or the hand wheel,
            ' and both are sized by L4 and L14.
            If AddThermostaticHead Then
                listFigures.AddRange(SpareParts_RadiatorThermostaticHead(doc, L4, L14, Resolution, matrxtorus, Nothing))
            Else
                listFigures.AddRange(SpareParts_RadiatorValveHandWheel(doc, L4, L14, Resolution, matrxtorus, Nothing))
            End If

            Return listFigures
        End Function


#End Region

#End Region

    End Class

End Namespace 'End of Namespace
