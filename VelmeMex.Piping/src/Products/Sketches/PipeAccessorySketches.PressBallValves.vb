' Builds 3D figures for two press-connection ball valve variants, female and male, each returned
' as a list of VectorDraw figures. Each function returns an empty list when L0 or L1 is zero.
' Otherwise it traces a closed half-section profile upward from the origin and revolves it into
' the body. It then adds hexagonal nut prisms over the profile bands whose widths and heights they
' share, a stem cylinder, and the operating handle on top of the stem. The lAssemblyView flag
' chooses a plain outline or one with thread points from CommonSketches, and the male variant also
' branches on L12 to add a second threaded band and an L14 nut. The nut translations repeat the
' same L sums as the profile, so changing a profile step means changing the matching translation.
Option Strict On
Imports VelmeMex.Drawings
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Models
Imports VelmeMex.Math
Imports OSmath = System.Math
Imports VectorDraw
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Piping.Sketches.CommonSketches

Namespace Products.Sketches
    Partial Public Class PipeAccessorySketches


#Region "Ball Valve Pres Connect - Μασούρι βάνας ρακόρ τύπου πιέστρας"

        ''' <summary>
        ''' Create collection of spare parts based items
        ''' </summary>
        ''' <param name="doc">Document</param>
        ''' <param name="Port1">Connectioon Port1</param>
        ''' <param name="Port2">Connectioon Port2</param>
        ''' <param name="L0">0</param>
        ''' <param name="L1">0</param>
        ''' <param name="L2">0</param>
        ''' <param name="L3">0</param>
        ''' <param name="L4">0</param>
        ''' <param name="L5">0</param>
        ''' <param name="L6">0</param>
        ''' <param name="L7">0</param>
        ''' <param name="L8">0</param>
        ''' <param name="L9">0</param>
        ''' <param name="L10">0</param>
        ''' <param name="L11">0</param>
        ''' <param name="L12">0</param>
        ''' <param name="L13">0</param>
        ''' <param name="L14">0</param>
        ''' <param name="Resolution">Resolution to drawings</param>
        ''' <param name="pColor">Color of drawing during creation</param>
        ''' <returns>Returns spare parts list</returns>
        Public Shared Function SpareParts_BallValve_PressFemale(doc As vdDocument, Port1 As ModelConnection, Port2 As ModelConnection,
                                                                handlecolor As PipeAccessoryTable.ColorOfHandle, OperationHandle As PipeAccessoryTable.OperationHandleShape,
                                                                L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double,
                                                                L5 As Double, L6 As Double, L7 As Double, L8 As Double, L9 As Double,
                                                                L10 As Double, L11 As Double, L12 As Double, L13 As Double, L14 As Double,
                                                                Resolution As Integer, pColor As System.Drawing.Color,
                                                                lAssemblyView As Boolean) As List(Of vdPrimaries.vdFigure)

            ' Result list, returned as it stands when the guard below trips, so callers receive no
            ' figures instead of a collapsed solid.
            Dim returnList As New List(Of vdPrimaries.vdFigure)
            ' Only L0 and L1 are checked: L0 sets the overall profile height, and L1 sets the stem
            ' length and handle height. Zero values in the other dimensions give collapsed
            ' segments, not an empty result.
            If L0 = 0.0 Or L1 = 0.0 Then
                Return returnList   'with no value of dimension return nothing
            End If

            ' Copper pipe outside diameter for Port1's DN, divided by 1000 so it is on the scale
            ' of the 0.002 radius and the L values; for example, a returned 22 becomes 0.022. All
            ' horizontal offsets below are measured from the bore wall at DN_Cu_OD/2.
            Dim DN_Cu_OD As Double = ModelConnection.GetPipeCu_OD(Port1.DN_CopperPipe)
            DN_Cu_OD /= 1000

            ' Fixed step that sets the lower collar out from the bore; noduleCupper_OD adds it on
            ' both sides, so 0.022 becomes 0.026.
            Dim radius As Double = 0.002

            Dim noduleCupper_OD As Double = DN_Cu_OD + (2 * radius)

            Dim nThreadNominalDiameter As Double = 0.0              'G mm
            Dim nThreadCoreDiameter As Double = 0.0                 'G mm
            Dim nThreadSpare1 As Double = 0.0
            Dim nThreadSpare2 As Double = 0.0
            Dim nThreadSpare3 As Double = 0.0
            ' Port2 thread data. The call receives the five variables after Port2, and
            ' nThreadNominalDiameter is the value later given to the thread-point insertion in the
            ' detailed profile.
            Dim nThreadPitchDiameter As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, nThreadNominalDiameter, nThreadCoreDiameter, nThreadSpare1, nThreadSpare2, nThreadSpare3)
            Dim innerThreadDiameter As Double = nThreadPitchDiameter - (2 * nThreadCoreDiameter)
            ' Height left for the body after removing the two L6 collar bands and the L13 base.
            ' Only a quarter of it is used as the straight inner wall before the chamfer.
            Dim fL0 As Double = L0 - 2.0 * L6 - L13
            ' Diameter midway between L5 and the collar. For example, L5=0.04 and
            ' noduleCupper_OD=0.026 give 0.033, so the lower band sits at radius 0.0165 before the
            ' profile steps out to L5/2.
            Dim transCircleDiameter As Double = (L5 + noduleCupper_OD) / 2.0
            Dim andCirceleDiameter As Double = ((L2 * 2.0) + L5) / 2.0
            ' orthia works out to L2/2 - L5/4. With L2=0.03 and L5=0.03, andCirceleDiameter is
            ' 0.045 and orthia is (0.06-0.045)/2 = 0.0075. The same value is used for the down and
            ' right moves, which gives a 45° chamfer below the L2 wall.
            Dim orthia As Double = ((L2 * 2.0) - andCirceleDiameter) / 2.0
            ' The profile lies in the XY plane, with Y along the valve axis and X measured from
            ' the bore wall. Each point is derived from the one before it, so inserting or
            ' resizing a step shifts every later point.
            Dim pS As Point = Point.Zero
            ' Port2 end at height L0, with the top L7 of that height forming the band that is
            ' widened to L9.
            Dim pPort2 As Point = pS.PolarUp(L0 - L7)
            Dim pL7 As Point = pPort2.PolarUp(L7)
            ' Outward by (L9 - DN_Cu_OD)/2, which takes the wall from the bore radius DN_Cu_OD/2
            ' to L9/2.
            Dim pL9Right As Point = pL7.PolarLeft((L9 - DN_Cu_OD) / 2)
            Dim pL7Down As Point = pL9Right.PolarDown(L7)
            ' Further out by (2*L2 - L9)/2, to radius L2, so L2 is half of the widest body
            ' diameter.
            Dim pINNER_RecRight As Point = pL7Down.PolarLeft(((L2 * 2) - L9) / 2)
            Dim pINNER_RecDownThird As Point = pINNER_RecRight.PolarDown(fL0 / 4)
            ' Both moves give one vertex, so the edge from the previous point is the diagonal
            ' chamfer and not two straight steps.
            Dim pPort1 As Point = pINNER_RecDownThird.PolarDown(orthia).PolarRight(orthia)
            ' The base starts one radius out from the origin, so the lower collar wall sits at
            ' noduleCupper_OD/2.
            Dim pL10Left As Point = pS.PolarLeft(radius)
            Dim pL13 As Point = pL10Left.PolarUp(L13)
            Dim pL13Quart As Point = pL13.PolarDown(L13 / 3)
            ' Ridge on the collar: from two thirds of L13 it takes L13/6 steps at -150°, straight
            ' down, then at -30° back to the X of pL13Quart. The drops L13/12 + L13/6 + L13/12
            ' total L13/3, so pL13TestP3 ends at height L13/3. For example, L13=0.012 spans 0.008
            ' down to 0.004 and reaches about 0.0017 sideways in X.
            Dim pL13TestP1 As Point = pL13Quart.Polar(-2.6179938779914944, L13 / 6)
            Dim pL13TestP2 As Point = pL13TestP1.PolarDown(L13 / 6)
            Dim pL13TestP3 As Point = pL13TestP2.Polar(-0.5235987755982988, L13 / 6)
            ' Steps from the collar radius to transCircleDiameter/2, rises L6, steps to L5/2, and
            ' rises L6 again. The upper band, at radius L5/2 from height L13+L6 to L13+2L6, is
            ' where the L5 nut prism is placed.
            Dim pHandlePosClosed As Point = pL13.PolarLeft(((transCircleDiameter - noduleCupper_OD) / 2))
            Dim pL6Up As Point = pHandlePosClosed.PolarUp(L6)
            Dim pLockPos As Point = pL6Up.PolarLeft(((L5 - transCircleDiameter) / 2))
            Dim pREV_L6Up As Point = pLockPos.PolarUp(L6)
            ' X comes from pPort1 and Y from pREV_L6Up, so the outline closes with a vertical wall
            ' between the chamfer and the upper collar band.
            Dim pPort1Up As Point = New Point(pPort1.X, pREV_L6Up.Y, 0.0, -1, -1)

            ' Starts empty; it is replaced in assembly view and filled vertex by vertex otherwise.
            Dim nPipeAccessoryProfile As New Polyline
            ' Assembly view uses a plain outline through the points, with no thread detail.
            If lAssemblyView Then
                nPipeAccessoryProfile = New Polyline(True, {pS, pL7, pL9Right, pL7Down, pINNER_RecRight, pINNER_RecDownThird, pPort1, pPort1Up,
                    pREV_L6Up, pLockPos, pL6Up, pHandlePosClosed, pL13, pL13Quart, pL13TestP1, pL13TestP2, pL13TestP3, pL10Left})
            Else
                ' Detailed view uses the same outline, except that the pPort2-to-pL7 edge comes
                ' from InsertThreadPointsAcrossSegment_NEW, so those two points enter only through
                ' what that call returns. Keep the order equal to the assembly list so both views
                ' trace the same shape.
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pS, 0))
                For Each nThreadPoint As Point In CommonSketches.InsertThreadPointsAcrossSegment_NEW(pPort2, pL7, nThreadNominalDiameter)
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(nThreadPoint, 0))
                Next
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL9Right, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL7Down, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pINNER_RecRight, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pINNER_RecDownThird, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pPort1, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pPort1Up, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pREV_L6Up, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pLockPos, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL6Up, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pHandlePosClosed, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13Quart, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13TestP1, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13TestP2, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13TestP3, 0))
                nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL10Left, 0))
                ' Closes the outline from pL10Left back to pS before revolving.
                nPipeAccessoryProfile.IsClosed = True
            End If

            Dim nMatrix As New VectorDraw.Geometry.Matrix
            ' Rotation of -π/2 about X. The nut prisms use the same rotation, so they line up with
            ' the revolved body.
            nMatrix.RotateXMatrix(-1.5707963267948966)
            ' Revolves the profile, passing DN_Cu_OD/2, the bore radius that all X offsets were
            ' measured from.
            returnList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, nPipeAccessoryProfile, (DN_Cu_OD / 2.0), Resolution, pColor, nMatrix))

            ''12 side hexagon for hexagon head from L9, L7

            Dim nMatrix_12side As New VectorDraw.Geometry.Matrix
            nMatrix_12side.RotateXMatrix(-1.5707963267948966)
            ' Lifted to L0-L7, the lower edge of the L9 band, with L7 as the prism height, so the
            ' nut covers that band up to L0.
            nMatrix_12side.TranslateMatrix(0, L0 - L7, 0)
            returnList.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, nMatrix_12side, False, False))

            ''12 side hexagon for hexagon head from L5, L6

            Dim nMatrix_12side_L5 As New VectorDraw.Geometry.Matrix
            nMatrix_12side_L5.RotateXMatrix(-1.5707963267948966)
            ' L13+L6 is the lower edge of the L5 band, which ends at L13+2L6.
            nMatrix_12side_L5.TranslateMatrix(0, L13 + L6, 0)
            returnList.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, nMatrix_12side_L5, False, False))

            ''4th square section of ball with the L3xL4 dimensions for rectangular shape

            Dim nMatrix_4sqr As New VectorDraw.Geometry.Matrix
            ' Not rotated. The cylinder is sized by L4 and starts at DN_Cu_OD/2 with length L1 -
            ' DN_Cu_OD/2, so it ends at L1 where the handle goes. For example, DN_Cu_OD=0.022 and
            ' L1=0.05 give a start at 0.011 and a length of 0.039.
            nMatrix_4sqr.TranslateMatrix(0.0, L0 - L3, DN_Cu_OD / 2.0)
            returnList.Add(Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - (DN_Cu_OD / 2.0), Resolution, False, pColor, nMatrix_4sqr))

            ''Operation handle for ball valve

            Dim nMatrix_h As New VectorDraw.Geometry.Matrix
            ' Same axial position L0-L3 as the stem and the L1 offset at its end, so the handle
            ' sits on the stem.
            nMatrix_h.TranslateMatrix(0.0, L0 - L3, L1)
            ' The handle helper returns several figures, hence AddRange; L4 is passed so the
            ' handle matches the stem size.
            returnList.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle,
                                                                           L11, L10, L4, nMatrix_h, Resolution, False))

            Return returnList
        End Function


        ''' <summary>
        ''' Create collection of spare parts based items
        ''' </summary>
        ''' <param name="doc">Document</param>
        ''' <param name="Port1">Connectioon Port1</param>
        ''' <param name="Port2">Connectioon Port2</param>
        ''' <param name="L0">0</param>
        ''' <param name="L1">0</param>
        ''' <param name="L2">0</param>
        ''' <param name="L3">0</param>
        ''' <param name="L4">0</param>
        ''' <param name="L5">0</param>
        ''' <param name="L6">0</param>
        ''' <param name="L7">0</param>
        ''' <param name="L8">0</param>
        ''' <param name="L9">0</param>
        ''' <param name="L10">0</param>
        ''' <param name="L11">0</param>
        ''' <param name="L12">0</param>
        ''' <param name="L13">0</param>
        ''' <param name="L14">0</param>
        ''' <param name="Resolution">Resolution to drawings</param>
        ''' <param name="pColor">Color of drawing during creation</param>
        ''' <returns>Returns spare parts list</returns>
        Public Shared Function SpareParts_BallValve_PressMale(doc As vdDocument, Port1 As ModelConnection, Port2 As ModelConnection,
                                                              handlecolor As PipeAccessoryTable.ColorOfHandle, OperationHandle As PipeAccessoryTable.OperationHandleShape,
                                                              L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double,
                                                              L5 As Double, L6 As Double, L7 As Double, L8 As Double, L9 As Double,
                                                              L10 As Double, L11 As Double, L12 As Double, L13 As Double, L14 As Double,
                                                              Resolution As Integer, pColor As System.Drawing.Color,
                                                              lAssemblyView As Boolean) As List(Of vdPrimaries.vdFigure)

            ' Same empty-result guard as the female variant: zero L0 or L1 yields no figures.
            Dim returnList As New List(Of vdPrimaries.vdFigure)
            If L0 = 0.0 Or L1 = 0.0 Then
                Return returnList   'with no value of dimension return nothing
            End If


            ' Scaled by 1/1000 as in the female variant; offsets are measured from the bore radius
            ' DN_Cu_OD/2.
            Dim DN_Cu_OD As Double = ModelConnection.GetPipeCu_OD(Port1.DN_CopperPipe)
            DN_Cu_OD /= 1000

            Dim radius As Double = 0.002

            Dim noduleCupper_OD As Double = DN_Cu_OD + (2 * radius)

            Dim nThreadNominalDiameter As Double = 0.0              'G mm
            Dim nThreadCoreDiameter As Double = 0.0                 'G mm
            Dim nThreadSpare1 As Double = 0.0
            Dim nThreadSpare2 As Double = 0.0
            Dim nThreadSpare3 As Double = 0.0
            Dim nThreadPitchDiameter As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, nThreadNominalDiameter, nThreadCoreDiameter, nThreadSpare1, nThreadSpare2, nThreadSpare3)
            Dim innerThreadDiameter As Double = nThreadPitchDiameter - (2 * nThreadCoreDiameter)
            ' Removes L7 and L8 as well as the L6 bands and L13. The L12 branches below recompute
            ' it with their extra bands.
            Dim fL0 As Double = L0 - 2 * L6 - L7 - L8 - L13
            Dim transCircleDiameter As Double = ((L5 + noduleCupper_OD) / 2.0)
            Dim andCirceleDiameter As Double = ((L2 * 2.0) + L5) / 2.0
            ' Gives a band 0.004 narrower than L9, so the step (L9 - L9_Min)/2 between the two is
            ' 0.002.
            Dim L9_Min = L9 - 0.004

            Dim orthia As Double = ((L2 * 2.0) - andCirceleDiameter) / 2.0
            Dim pS As Point = Point.Zero
            Dim nPipeAccessoryProfile As New Polyline
            ' Four outlines: assembly or detailed, each without or with the L12 band. The assembly
            ' outlines end at L0-L8, without the L8 threaded end; the detailed ones reach L0 and
            ' thread it.
            If lAssemblyView Then
                If L12 = 0.0 Then
                    ' Top at L0-L8, with the L9 band, L7 high, directly below it.
                    Dim pPort2Male As Point = pS.PolarUp(L0 - L8)
                    Dim pL9_Right As Point = pPort2Male.PolarLeft((L9 - DN_Cu_OD) / 2)
                    Dim pL7 As Point = pL9_Right.PolarDown(L7)
                    Dim pL7_Left As Point = pL7.PolarLeft(((L2 * 2) - L9) / 2)
                    Dim pINNER_RecHalf As Point = pL7_Left.PolarDown(fL0 / 4)
                    ' pL2_Down is not put in the vertex list; only pPort1 follows pINNER_RecHalf,
                    ' so the chamfer is a diagonal edge.
                    Dim pL2_Down As Point = pINNER_RecHalf.PolarDown(orthia)
                    Dim pPort1 As Point = pL2_Down.PolarRight(orthia)
                    Dim pL10Left As Point = pS.PolarLeft(radius)
                    Dim pL13 As Point = pL10Left.PolarUp(L13)
                    Dim pL13Quart As Point = pL13.PolarDown(L13 / 3)
                    Dim pL13TestP1 As Point = pL13Quart.Polar(-2.6179938779914944, L13 / 6)
                    Dim pL13TestP2 As Point = pL13TestP1.PolarDown(L13 / 6)
                    Dim pL13TestP3 As Point = pL13TestP2.Polar(-0.5235987755982988, L13 / 6)
                    Dim pHandlePosClosed As Point = pL13.PolarLeft(((transCircleDiameter - noduleCupper_OD) / 2))
                    Dim pL6Up As Point = pHandlePosClosed.PolarUp(L6)
                    Dim pLockPos As Point = pL6Up.PolarLeft(((L5 - transCircleDiameter) / 2))
                    Dim pREV_L6Up As Point = pLockPos.PolarUp(L6)
                    ' Vertical closing wall, as in the female variant.
                    Dim pPort1Up As Point = New Point(pPort1.X, pREV_L6Up.Y, 0.0, -1, -1)

                    nPipeAccessoryProfile = New Polyline(True, {pS,
                        pPort2Male, pL9_Right, pL7, pL7_Left, pINNER_RecHalf, pPort1, pPort1Up,
                        pREV_L6Up, pLockPos, pL6Up, pHandlePosClosed, pL13, pL13Quart, pL13TestP1, pL13TestP2, pL13TestP3, pL10Left})

                Else
                    ' Also removes a second L7, L12 and L8/3. For example, L0=0.1, L6=0.005,
                    ' L7=0.008, L12=0.006 and L8=0.012 give 0.1-0.01-0.016-0.006-0.012-0.004 =
                    ' 0.052, and a quarter of that is 0.013.
                    fL0 = L0 - 2 * L6 - 2 * L7 - L12 - L8 - L8 / 3
                    Dim pPort2_1 As Point = pS.PolarUp(L0 - L8)
                    ' Out to the thread pitch radius, down L8/3, out to L14/2, down L12, in to
                    ' L9_Min/2, down L7, out 0.002 to L9/2, then down L7.
                    Dim pL1 As Point = pPort2_1.PolarLeft(((nThreadPitchDiameter - DN_Cu_OD) / 2))
                    Dim pL8 As Point = pL1.PolarDown(L8 / 3)
                    Dim pL14 As Point = pL8.PolarLeft(((L14 - nThreadPitchDiameter) / 2))
                    Dim pL12 As Point = pL14.PolarDown(L12)
                    Dim pL12Right As Point = pL12.PolarRight(((L14 - L9_Min) / 2))
                    Dim pL7_1 As Point = pL12Right.PolarDown(L7)
                    Dim pL9 As Point = pL7_1.PolarLeft(((L9 - L9_Min) / 2))
                    Dim pL7_2 As Point = pL9.PolarDown(L7)
                    Dim pINNER_RecHalf_1 As Point = pL7_2.PolarLeft(((L2 * 2) - L9) / 2)
                    Dim pL7_3 As Point = pINNER_RecHalf_1.PolarDown(fL0 / 4)
                    Dim pL2 As Point = pL7_3.PolarDown(orthia)
                    Dim pPort1_1 As Point = pL2.PolarRight(orthia)
                    Dim pL10Left_1 As Point = pS.PolarLeft(radius)
                    Dim pL13_1 As Point = pL10Left_1.PolarUp(L13)
                    Dim pL13Quart_1 As Point = pL13_1.PolarDown(L13 / 3)
                    Dim pL13TestP1_1 As Point = pL13Quart_1.Polar(-2.6179938779914944, L13 / 6)
                    Dim pL13TestP2_1 As Point = pL13TestP1_1.PolarDown(L13 / 6)
                    Dim pL13TestP3_1 As Point = pL13TestP2_1.Polar(-0.5235987755982988, L13 / 6)
                    Dim pHandlePosClosed_1 As Point = pL13_1.PolarLeft(((transCircleDiameter - noduleCupper_OD) / 2))
                    Dim pL6Up_1 As Point = pHandlePosClosed_1.PolarUp(L6)
                    Dim pLockPos_1 As Point = pL6Up_1.PolarLeft(((L5 - transCircleDiameter) / 2))
                    Dim pREV_L6Up_1 As Point = pLockPos_1.PolarUp(L6)
                    Dim pPort1Up_1 As Point = New Point(pPort1_1.X, pREV_L6Up_1.Y, 0.0, -1, -1)

                    ' Plain outline; the L9_Min band is straight here and threaded only in the
                    ' detailed view.
                    nPipeAccessoryProfile = New Polyline(True, {pS,
                        pPort2_1, pL1, pL8, pL14, pL12, pL12Right,
                        pL7_1, pL9, pL7_2, pINNER_RecHalf_1, pL7_3, pPort1_1, pPort1Up_1,
                        pREV_L6Up_1, pLockPos_1, pL6Up_1, pHandlePosClosed_1, pL13_1, pL13Quart_1, pL13TestP1_1, pL13TestP2_1, pL13TestP3_1, pL10Left_1})
                End If

            Else
                If L12 = 0.0 Then
                    ' Detailed top at L0; the wall at the pitch radius over L8 becomes the thread.
                    Dim pPort2Male As Point = pS.PolarUp(L0)
                    Dim pL1_Right As Point = pPort2Male.PolarLeft(((nThreadPitchDiameter - DN_Cu_OD) / 2))
                    Dim pL8Down As Point = pL1_Right.PolarDown(L8)
                    ' From the pitch radius out to L9/2, then down the L7 band.
                    Dim pL9Left As Point = pL8Down.PolarLeft(((L9 - nThreadPitchDiameter) / 2))
                    Dim pL7 As Point = pL9Left.PolarDown(L7)
                    Dim pL7_Left As Point = pL7.PolarLeft(((L2 * 2) - L9) / 2)
                    Dim pINNER_RecHalf As Point = pL7_Left.PolarDown(fL0 / 4)
                    Dim pL2_Down As Point = pINNER_RecHalf.PolarDown(orthia)
                    Dim pPort1 As Point = pL2_Down.PolarRight(orthia)
                    Dim pL10Left As Point = pS.PolarLeft(radius)
                    Dim pL13 As Point = pL10Left.PolarUp(L13)
                    Dim pL13Quart As Point = pL13.PolarDown(L13 / 3)
                    Dim pL13TestP1 As Point = pL13Quart.Polar(-2.6179938779914944, L13 / 6)
                    Dim pL13TestP2 As Point = pL13TestP1.PolarDown(L13 / 6)
                    Dim pL13TestP3 As Point = pL13TestP2.Polar(-0.5235987755982988, L13 / 6)
                    Dim pHandlePosClosed As Point = pL13.PolarLeft(((transCircleDiameter - noduleCupper_OD) / 2))
                    Dim pL6Up As Point = pHandlePosClosed.PolarUp(L6)
                    Dim pLockPos As Point = pL6Up.PolarLeft(((L5 - transCircleDiameter) / 2))
                    Dim pREV_L6Up As Point = pLockPos.PolarUp(L6)
                    Dim pPort1Up As Point = New Point(pPort1.X, pREV_L6Up.Y, 0.0, -1, -1)

                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pS, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pPort2Male, 0))

                    ' Thread points stand in for both pL1_Right and pL8Down, which are not added
                    ' separately.
                    For Each nThreadPoint As Point In CommonSketches.InsertThreadPointsAcrossSegment_NEW(pL1_Right, pL8Down, nThreadNominalDiameter)
                        nPipeAccessoryProfile.Vertexes.Add(New Vertex(nThreadPoint, 0))
                    Next
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL9Left, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL7, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL7_Left, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pINNER_RecHalf, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pPort1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pPort1Up, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pREV_L6Up, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pLockPos, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL6Up, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pHandlePosClosed, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13Quart, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13TestP1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13TestP2, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13TestP3, 0))

                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL10Left, 0))

                    ' Closes back to pS so the revolution is sealed.
                    nPipeAccessoryProfile.IsClosed = True
                Else
                    ' Same reduced height as the assembly L12 branch.
                    fL0 = L0 - 2 * L6 - 2 * L7 - L12 - L8 - L8 / 3
                    ' Point names here are shifted one step against the assembly branch: pL8 ends
                    ' the thread and pL14 ends the L8/3 step. Follow the moves, not the names.
                    Dim pPort2_1 As Point = pS.PolarUp(L0)
                    Dim pL1 As Point = pPort2_1.PolarLeft(((nThreadPitchDiameter - DN_Cu_OD) / 2))
                    Dim pL8 As Point = pL1.PolarDown(L8)
                    Dim pL14 As Point = pL8.PolarDown(L8 / 3)
                    Dim pL12 As Point = pL14.PolarLeft(((L14 - nThreadPitchDiameter) / 2))
                    Dim pL12Right As Point = pL12.PolarDown(L12)
                    Dim pL7_1 As Point = pL12Right.PolarRight(((L14 - L9_Min) / 2))
                    Dim pL9 As Point = pL7_1.PolarDown(L7)
                    Dim pL7_2 As Point = pL9.PolarLeft(((L9 - L9_Min) / 2))
                    Dim pINNER_RecHalf_1 As Point = pL7_2.PolarDown(L7)
                    Dim pL7_3 As Point = pINNER_RecHalf_1.PolarLeft(((L2 * 2) - L9) / 2)
                    Dim pL2 As Point = pL7_3.PolarDown(fL0 / 4)
                    Dim pPort1_1 As Point = pL2.PolarDown(orthia).PolarRight(orthia)
                    Dim pL10Left_1 As Point = pS.PolarLeft(radius)
                    Dim pL13_1 As Point = pL10Left_1.PolarUp(L13)
                    Dim pL13Quart_1 As Point = pL13_1.PolarDown(L13 / 3)
                    Dim pL13TestP1_1 As Point = pL13Quart_1.Polar(-2.6179938779914944, L13 / 6)
                    Dim pL13TestP2_1 As Point = pL13TestP1_1.PolarDown(L13 / 6)
                    Dim pL13TestP3_1 As Point = pL13TestP2_1.Polar(-0.5235987755982988, L13 / 6)
                    Dim pHandlePosClosed_1 As Point = pL13_1.PolarLeft(((transCircleDiameter - noduleCupper_OD) / 2))
                    Dim pL6Up_1 As Point = pHandlePosClosed_1.PolarUp(L6)
                    Dim pLockPos_1 As Point = pL6Up_1.PolarLeft(((L5 - transCircleDiameter) / 2))
                    Dim pREV_L6Up_1 As Point = pLockPos_1.PolarUp(L6)
                    Dim pPort1Up_1 As Point = New Point(pPort1_1.X, pREV_L6Up_1.Y, 0.0, -1, -1)

                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pS, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pPort2_1, 0))

                    ' First thread along the L8 wall at the pitch radius.
                    For Each nThreadPoint As Point In CommonSketches.InsertThreadPointsAcrossSegment_NEW(pL1, pL8, nThreadNominalDiameter)
                        nPipeAccessoryProfile.Vertexes.Add(New Vertex(nThreadPoint, 0))
                    Next

                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL14, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL12, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL12Right, 0))

                    ' Second thread along the L9_Min band, from pL7_1 down to pL9, using the same
                    ' nominal diameter.
                    For Each nThreadPoint As Point In CommonSketches.InsertThreadPointsAcrossSegment_NEW(pL7_1, pL9, nThreadNominalDiameter)
                        nPipeAccessoryProfile.Vertexes.Add(New Vertex(nThreadPoint, 0))
                    Next

                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL7_2, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pINNER_RecHalf_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL7_3, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL2, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pPort1_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pPort1Up_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pREV_L6Up_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pLockPos_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL6Up_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pHandlePosClosed_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13Quart_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13TestP1_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13TestP2_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL13TestP3_1, 0))
                    nPipeAccessoryProfile.Vertexes.Add(New Vertex(pL10Left_1, 0))

                    nPipeAccessoryProfile.IsClosed = True
                End If
            End If

            Dim nMatrix As New VectorDraw.Geometry.Matrix
            ' Same -π/2 X rotation as the nut prisms below.
            nMatrix.RotateXMatrix(-1.5707963267948966)
            ' Revolves about the bore radius, as in the female variant.
            returnList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, nPipeAccessoryProfile, (DN_Cu_OD / 2.0), Resolution, pColor, nMatrix))

            ''12 side hexagon for hexagon head from L5, L6

            Dim nMatrix_12side_L5 As New VectorDraw.Geometry.Matrix
            nMatrix_12side_L5.RotateXMatrix(-1.5707963267948966)
            ' Lower edge of the L5 band, the same as in the female variant.
            nMatrix_12side_L5.TranslateMatrix(0, L13 + L6, 0)
            returnList.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, nMatrix_12side_L5, False, False))

            ' Nut positions follow the same L12 split as the profile.
            If L12 = 0.0 Then
                ''12 side hexagon for hexagon head from L7 from L9

                Dim nMatrix_12side As New VectorDraw.Geometry.Matrix
                nMatrix_12side.RotateXMatrix(-1.5707963267948966)
                ' Without L12, the L9 band runs from L0-L8 down to L0-L8-L7, its lower edge.
                nMatrix_12side.TranslateMatrix(0, L0 - L8 - L7, 0)
                returnList.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, nMatrix_12side, False, False))
            Else
                ''12 side hexagon for hexagon head from L7 from L9

                Dim nMatrix_12side As New VectorDraw.Geometry.Matrix
                nMatrix_12side.RotateXMatrix(-1.5707963267948966)
                ' With L12, the L9-wide band is the lower of the two L7 bands, starting 2*L7 below
                ' the L12 band's lower edge. The threaded L9_Min band above it gets no nut.
                nMatrix_12side.TranslateMatrix(0, L0 - L8 - (L8 / 3) - L12 - 2 * L7, 0)
                returnList.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, nMatrix_12side, False, False))

                ''12 side hexagon for hexagon head from L12 from L14

                Dim nMatrix_12side_L7_L9 As New VectorDraw.Geometry.Matrix
                nMatrix_12side_L7_L9.RotateXMatrix(-1.5707963267948966)
                ' The L14 band runs from L0-L8-L8/3 down to this height, so the L12-high prism
                ' covers it.
                nMatrix_12side_L7_L9.TranslateMatrix(0, L0 - L8 - (L8 / 3) - L12, 0)
                returnList.Add(SpareParts_NutOuterHexagon(doc, L14, L12, Resolution, pColor, nMatrix_12side_L7_L9, False, False))
            End If

            ''4th square section of ball with the L3xL4 dimensions for rectangular shape


            Dim nMatrix_4sqr As New VectorDraw.Geometry.Matrix
            ' Stem from the bore wall to L1, sized by L4, as in the female variant.
            nMatrix_4sqr.TranslateMatrix(0.0, L0 - L3, DN_Cu_OD / 2.0)
            returnList.Add(Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - DN_Cu_OD / 2, Resolution, False, pColor, nMatrix_4sqr))

            ''Operation handle for ball valve

            Dim nMatrix_h As New VectorDraw.Geometry.Matrix
            ' Handle at the stem's far end, L1, at axial position L0-L3.
            nMatrix_h.TranslateMatrix(0.0, L0 - L3, L1)
            returnList.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle,
                                                                           L11, L10, L4, nMatrix_h, Resolution, False))

            ' Holds the body, two or three nut prisms depending on L12, the stem, and the handle's
            ' figures.
            Return returnList

        End Function
#End Region ''//////////////////////Ball Valve - Μασούρι βάνας ρακόρ τύπου πιέστρας

    End Class
End Namespace
