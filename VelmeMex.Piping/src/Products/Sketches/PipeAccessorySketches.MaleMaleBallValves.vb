' Builds 3D VectorDraw figures for a female-female body spare part and for ball valves with
' male-male or press ends. Each body is drawn first as a closed 2D half-profile polyline made of
' Polar steps from the origin, then revolved into a polyface after a quarter-turn about X. Hexagon
' nuts, a stem cylinder and an operating handle are added afterwards, each placed by its own
' matrix. SpareParts_BallValve_OperatiingHandle turns the colour and shape enums into a call to
' one shape-specific handle builder. The functions are Shared, keep no state, and return their
' pieces as a List(Of vdFigure).
Imports VelmeMex.Units
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports System.Math
Imports System.Drawing
Imports VelmeMex.Drawings

Namespace Products.Sketches

    Partial Public Class PipeAccessorySketches

        ''' <summary>
        ''' Returns the revolved body plus two hexagon nuts. The profile is L0 tall, and its X
        ''' offsets from p1 are half of (a diameter minus drillSize).
        ''' </summary>
        Public Shared Function SpareParts_BodyFemaleFemale(
          ByVal doc As vdDocument,
          ByVal Port1 As ModelConnection,
          ByVal L0 As Double,
          ByVal L2 As Double,
          ByVal L5 As Double,
          ByVal L6 As Double,
          Optional ByVal m As Matrix = Nothing,
          Optional ByVal Resolution As Integer = 6,
          Optional ByVal pColor As System.Drawing.Color = Nothing,
          Optional ByVal lAssemblyView As Boolean = False
          ) As List(Of vdFigure)
            ' Color is a structure, so Nothing compares equal to the empty colour; a caller that
            ' omits pColor or passes Color.Empty gets Goldenrod.
            If (pColor = Nothing) Then pColor = System.Drawing.Color.Goldenrod
            ' An explicit zero falls back to the same 6 as the default, so the revolution never
            ' gets zero segments.
            If Resolution = 0 Then Resolution = 6

            '-- RESULT FIGURES
            Dim figs As List(Of vdFigure) = New List(Of vdFigure)
            '-- Create polyline
            Dim str As Double = 0
            ' str starts at zero and is passed here, then reused as the thread argument for
            ' InsertThreadPointsAcrossSegment_NEW, so the threads use whatever value it holds at
            ' that point.
            Dim drillSize As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, str, 0, 0, 0, 0)
            Dim p1 As VelmeMex.Geometry.Point = Geometry.Point.Zero
            Dim p2 As VelmeMex.Geometry.Point = p1.PolarUp(L6)
            ' p2, p5 and p6 sit at heights L6, L0 − L6 and L0, so each end collar is L6 long; with
            ' L0 = 0.060 and L6 = 0.010 the middle run is 0.040.
            Dim p5 As VelmeMex.Geometry.Point = p2.PolarUp(L0 - 2 * L6)
            Dim p6 As VelmeMex.Geometry.Point = p5.PolarUp(L6)
            ' Offset (L5 − drillSize)/2 from p1 is the radial step from the bore out to diameter
            ' L5, which matches the drillSize/2 handed to the revolution.
            Dim p7 As VelmeMex.Geometry.Point = p6.PolarLeft((L5 - drillSize) / 2)
            Dim p8 As VelmeMex.Geometry.Point = p7.PolarDown(L6)
            Dim p9 As VelmeMex.Geometry.Point
            ' Either branch leaves p9 at offset (L2 − drillSize)/2 from p1. For example, with
            ' drillSize 0.020, L5 0.030 and L2 0.036, p7 is at 0.005 and p9 at 0.008. With L2
            ' 0.026 instead, p9 steps back to 0.003.
            If L2 > L5 Then
                p9 = p8.PolarLeft((L2 - L5) / 2)
            Else
                p9 = p8.PolarRight((L5 - L2) / 2)
            End If
            Dim p10 As VelmeMex.Geometry.Point = p1.PolarLeft((L5 - drillSize) / 2)
            Dim p11 As VelmeMex.Geometry.Point = p10.PolarUp(L6)
            ' Taking X from p9 and Y from p11 makes p9→p12 a straight wall of diameter L2 down to
            ' the lower collar.
            Dim p12 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(p9.X, p11.Y, 0, -1, -1)
            Dim pLine As VelmeMex.Geometry.Polyline = New VelmeMex.Geometry.Polyline()
            ' The assembly view uses the plain outline with no thread vertices. The detailed view
            ' builds the same outline one vertex at a time.
            If lAssemblyView Then
                pLine = New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {p1, p6, p7, p8, p9, p12, p11, p10})

            Else

                '-- THREADS
                For Each p As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p1, p2, str)
                    pLine.Vertexes.Add(New Geometry.Vertex(p, 0))
                Next
                For Each p As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p5, p6, str)
                    pLine.Vertexes.Add(New Geometry.Vertex(p, 0))
                Next

                pLine.Vertexes.Add(New Geometry.Vertex(p7, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p8, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p9, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p12, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p11, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p10, 0))

                ' Closing the polyline joins p10 back to the first thread vertex at p1.
                pLine.IsClosed = True
            End If
            '-- Create matrix
            Dim m1 As Matrix = New Matrix()
            ' This same quarter-turn is applied to both nut matrices, so the nuts line up with the
            ' revolved body.
            m1.RotateXMatrix(-90 / 180 * Math.PI)
            '-- Create polyface
            Dim pf1 As vdFigure = VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, drillSize / 2, Resolution, pColor, m1)
            figs.Add(pf1)
            Dim m2 As Matrix = New Matrix()
            m2.RotateXMatrix(-90 / 180 * Math.PI)
            ' Only the first nut gets True as its first flag; the second passes False for both.
            figs.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m2, True, False))
            ' The translation is applied to the already rotated matrix. An offset of L0 − L6
            ' equals p5's height (L6 + L0 − 2·L6), so the second nut lines up with the top collar.
            m2.TranslateMatrix(0, L0 - L6, 0)
            figs.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m2, False, False))
            Return figs
        End Function

        ''' <summary>
        ''' Maps the colour enum to a drawing colour, then hands every size and the matrix unchanged
        ''' to the builder for the chosen handle shape.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_OperatiingHandle _
            (
                ByVal doc As vdDocument,
                ByVal handlecolor As PipeAccessoryTable.ColorOfHandle,
                ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape,
                ByVal Height As Double,
                ByVal Length As Double,
                ByVal StemDiameter As Double,
                ByVal m As Matrix,
                ByVal Resolution As Integer,
                Optional ByVal lAssemblyView As Boolean = False
             ) As List(Of vdFigure)
            If Resolution = 0 Then Resolution = 6
            Dim figs As New List(Of vdFigure)
            Dim facecolor As Color

            ' COLOR SELECTION
            Select Case handlecolor
                Case PipeAccessoryTable.ColorOfHandle.Red
                    facecolor = Color.Crimson
                Case PipeAccessoryTable.ColorOfHandle.Yellow
                    facecolor = Color.Yellow
                Case PipeAccessoryTable.ColorOfHandle.Black
                    facecolor = Color.Black
                Case PipeAccessoryTable.ColorOfHandle.Blue
                    facecolor = Color.DarkBlue
                ' Any colour value not listed, including values added later, draws green.
                Case Else
                    facecolor = Color.Green
            End Select

            ' There is no Case Else, so an unlisted shape returns an empty list and the valve is
            ' drawn without a handle.
            Select Case OperationHandle

                Case PipeAccessoryTable.OperationHandleShape.Aluminium_Lever_Handle
                    figs.AddRange(SpareParts_AluminiumLeverHandle _
                  (doc, facecolor, Height, Length, StemDiameter, m, Resolution))
                Case PipeAccessoryTable.OperationHandleShape.Steel_Lever_Handle
                    figs.AddRange(SpareParts_SteelLeverHandle _
                  (doc, facecolor, Height, Length, StemDiameter, m, Resolution))
                Case PipeAccessoryTable.OperationHandleShape.Extended_Plastic_Handle
                    figs.AddRange(SpareParts_ExtendedHandle _
                    (doc, facecolor, Height, Length, StemDiameter, m, Resolution))
                Case PipeAccessoryTable.OperationHandleShape.Aluminium_Butterfly_Handle_Type1
                    figs.AddRange(SpareParts_AluminiumButterflyHandle_Type1 _
                  (doc, facecolor, Height, Length, StemDiameter, m, Resolution))
                Case PipeAccessoryTable.OperationHandleShape.Aluminium_Butterfly_Handle_Type2
                    figs.AddRange(SpareParts_AluminiumButterflyHandle_Type2 _
                  (doc, facecolor, Height, Length, StemDiameter, m, Resolution))
                Case PipeAccessoryTable.OperationHandleShape.Aluminium_Butterfly_Handle_Type3
                    figs.AddRange(SpareParts_AluminiumButterflyHandle_Type3 _
                  (doc, facecolor, Height, Length, StemDiameter, m, Resolution))
                Case PipeAccessoryTable.OperationHandleShape.Aluminium_Butterfly_Handle_Type4
                    figs.AddRange(SpareParts_AluminiumButterflyHandle_Type4 _
                 (doc, facecolor, Height, Length, StemDiameter, m, Resolution))
            End Select
            Return figs
        End Function

        '-----------------------------------------------------------------------------------------------
        Public Shared Function SpareParts_BallValve_MaleMale_NonSymetricBody _
          (
           ByVal doc As vdDocument,
           ByVal Port1 As ModelConnection,
           ByVal handlecolor As PipeAccessoryTable.ColorOfHandle,
           ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape,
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
           ByVal pColor As System.Drawing.Color,
           ByVal lAssemblyView As Boolean
         ) As List(Of vdFigure)
            ' Draws a male-male valve body whose two ends differ (L9 over L7 at the bottom, L5
            ' over L6 at the top), plus two nuts, a stem and a handle.
            Dim figs As List(Of vdFigure) = New List(Of vdFigure)
            ' A zero length or stem height returns an empty list, so no body, nut, stem or handle
            ' is drawn.
            If L0 = 0 Or L1 = 0 Then Return figs
            Dim overheight As Double = 0
            Dim overwidth As Double = 0
            ' overheight and overwidth start at zero and go to Thread_Pitch_Diameter_AND_More.
            ' overwidth then narrows the bore and overheight becomes the thread argument.
            Dim thrdPitch As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, overheight, overwidth, 0, 0, 0)
            ' Every X offset below is measured from this bore; for example, a pitch of 0.020 with
            ' overwidth 0.001 gives 0.018.
            Dim thrdInnerDiameter As Double = thrdPitch - 2 * overwidth
            ' Across-flats L5 divided by 0.866 (about √3/2) gives the across-corners width of a
            ' regular hexagon; for example, L5 = 0.030 gives about 0.0346.
            Dim hexaWidth As Double = L5 / 0.866
            ' The length left between the two nut collars once both thread ends (2·L8) and both
            ' nut heights are removed.
            Dim straigthLength As Double = L0 - L6 - L7 - 2 * L8
            ' With L2 ≥ hexaWidth/2, the 45° chamfer from p10 lands exactly on radius L2. Abs
            ' keeps the step positive when L2 is smaller.
            Dim smallArcThk As Double = Abs((L2 - hexaWidth / 2))
            '-- CREATE 2D POLYLINE
            Dim p1 As VelmeMex.Geometry.Point = Geometry.Point.Zero
            Dim pLine As VelmeMex.Geometry.Polyline = New VelmeMex.Geometry.Polyline()
            ' The assembly outline drops both thread ends, so it is 2·L8 shorter than the detailed
            ' one.
            If lAssemblyView Then
                ' PITCH DIAMETER
                Dim p3 As VelmeMex.Geometry.Point = p1.PolarUp(L0 - 2 * L8)
                Dim p7 As VelmeMex.Geometry.Point = p3.PolarLeft((L5 - thrdInnerDiameter) / 2)
                Dim p8 As VelmeMex.Geometry.Point = p7.PolarDown(L6)
                Dim p9 As VelmeMex.Geometry.Point = p8.PolarLeft((hexaWidth - L5) / 2)
                Dim p10 As VelmeMex.Geometry.Point = p9.PolarDown(0.5 * straigthLength)
                ' Equal down and left steps give a 45° chamfer from the hexagon corner width out
                ' to the body wall.
                Dim p12 As VelmeMex.Geometry.Point = p10.PolarDown(smallArcThk).PolarLeft(smallArcThk)
                Dim p13 As VelmeMex.Geometry.Point = p1.PolarLeft((L9 - thrdInnerDiameter) / 2)
                Dim p14 As VelmeMex.Geometry.Point = p13.PolarUp(L7)
                Dim p15 As VelmeMex.Geometry.Point = p14.PolarLeft((2 * L2 - L9) / 2)
                ' Drawing the line
                pLine = New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {p1, p3, p7, p8, p9, p10, p12, p15, p14, p13})
                ' straigthLength was computed before this change. With L8 = 0, the top nut offset
                ' L7 + straigthLength becomes L0 − L6 − 2·L8 of the original values, which is
                ' exactly p8's height here. The stem also moves down by one L8.
                L0 = L0 - L8
                L8 = 0
            Else
                Dim p3 As VelmeMex.Geometry.Point = p1.PolarUp(L0)
                ' p5 is at radius thrdPitch/2 and p7 at L5/2; the step sizes sum to (L5 −
                ' thrdInnerDiameter)/2, the same offset the assembly branch reaches in one step.
                Dim p5 As VelmeMex.Geometry.Point = p3.PolarLeft((thrdPitch - thrdInnerDiameter) / 2)
                Dim p6 As VelmeMex.Geometry.Point = p5.PolarDown(L8)
                Dim p7 As VelmeMex.Geometry.Point = p6.PolarLeft((L5 - thrdPitch) / 2)
                Dim p8 As VelmeMex.Geometry.Point = p7.PolarDown(L6)
                ' PITCH DIAMETER
                Dim p9 As VelmeMex.Geometry.Point = p8.PolarLeft((hexaWidth - L5) / 2)
                Dim p10 As VelmeMex.Geometry.Point = p9.PolarDown(0.5 * straigthLength)
                ' Tracing the offsets puts p12 at L2 − thrdInnerDiameter/2, the same as p17
                ' whenever L2 ≥ hexaWidth/2, so p12→p17 is a straight outer wall.
                Dim p12 As VelmeMex.Geometry.Point = p10.PolarDown(smallArcThk).PolarLeft(smallArcThk)
                Dim p13 As VelmeMex.Geometry.Point = p1.PolarLeft((thrdPitch - thrdInnerDiameter) / 2)
                Dim p14 As VelmeMex.Geometry.Point = p13.PolarUp(L8)
                Dim p15 As VelmeMex.Geometry.Point = p14.PolarLeft((L9 - thrdPitch) / 2)
                Dim p16 As VelmeMex.Geometry.Point = p15.PolarUp(L7)
                Dim p17 As VelmeMex.Geometry.Point = p16.PolarLeft((2 * L2 - L9) / 2)
                ' Drawing the line
                pLine.Vertexes.Add(New Geometry.Vertex(p1, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p3, 0))
                ' The thread vertices replace the straight top thread edge p5→p6.
                For Each p As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p5, p6, overheight)
                    pLine.Vertexes.Add(New VelmeMex.Geometry.Vertex(p, 0))
                Next
                pLine.Vertexes.Add(New Geometry.Vertex(p7, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p8, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p9, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p10, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p12, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p17, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p16, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p15, 0))
                ' The bottom thread runs from p14 down to p13 to keep the polyline going in one
                ' direction round the outline.
                For Each p As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p14, p13, overheight)
                    pLine.Vertexes.Add(New VelmeMex.Geometry.Vertex(p, 0))
                Next
                pLine.IsClosed = True
            End If
            '-- Create polyface
            Dim m1 As Matrix = New Matrix
            m1.RotateXMatrix(-90 / 180 * Math.PI)
            figs.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, thrdInnerDiameter / 2, Resolution, pColor, m1))
            ' PITCH 
            Dim m2 As Matrix = New Matrix
            m2.RotateXMatrix(-90 / 180 * Math.PI)
            ' The bottom nut (L9 across, L7 tall) starts just past the lower thread at L8,
            ' matching p14's height.
            m2.TranslateMatrix(0, L8, 0)
            figs.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, m2, False, False))
            ' PITCH
            Dim m3 As Matrix = New Matrix
            m3.RotateXMatrix(-90 / 180 * Math.PI)
            ' L8 + L7 + straigthLength equals L0 − L8 − L6, which is p8's height, so the top nut
            ' fills the L6 collar under the upper thread.
            m3.TranslateMatrix(0, L8 + L7 + straigthLength, 0)
            figs.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m3, False, False))
            ' PITCH
            Dim m4 As Matrix = New Matrix
            ' The stem starts at the bore radius. Its second size, L1 − thrdInnerDiameter/2, is
            ' the gap between that offset and the handle's offset L1. It sits L3 below the top of
            ' the body.
            m4.TranslateMatrix(0, L0 - L3, thrdInnerDiameter / 2)
            figs.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - thrdInnerDiameter / 2, Resolution, False, pColor, m4))
            ' 
            Dim m5 As Matrix = New Matrix
            m5.TranslateMatrix(0, L0 - L3, L1)
            ' L4 is passed as the stem diameter, so the handle fits the cylinder drawn above; L11
            ' and L10 are the handle's height and length.
            figs.AddRange(SpareParts_BallValve_OperatiingHandle _
         (doc, handlecolor, OperationHandle, L11, L10, L4, m5, Resolution, False))
            Return figs
        End Function

        '-----------------------------------------------------------------------------------------------
        Public Shared Function SpareParts_BallValve_MaleMale_SymetricalBody _
            (
             ByVal doc As vdDocument,
             ByVal Port1 As ModelConnection,
             ByVal handlecolor As PipeAccessoryTable.ColorOfHandle,
             ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape,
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
             ByVal Resolution As Integer,
             ByVal pColor As System.Drawing.Color,
             ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            ' Same construction as the non-symmetric body, but the outer wall is plain radius L2
            ' with a shallow inset instead of a hexagon and chamfer.
            Dim figs As List(Of vdFigure) = New List(Of vdFigure)
            If L0 = 0 Or L1 = 0 Then Return figs
            Dim overheight As Double = 0
            Dim overwidth As Double = 0
            Dim thrdPitch As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, overheight, overwidth, 0, 0, 0)
            Dim thrdInnerDiameter As Double = thrdPitch - 2 * overwidth
            ' Computed before the assembly branch zeroes L8, so the m22 offset still lands on p8
            ' in both views.
            Dim straigthLength As Double = L0 - L6 - L7 - 2 * L8
            Dim tubeOffset As Double = 0.002   ' TUBE OFFSET LIKE THICKNESS : 2 MM
            Dim tube2Offset As Double = 0.004  ' TUBE OFFSET LIKE THICKNESS : 4 MM
            '-- CREATE 2D POLYLINE
            Dim p1 As VelmeMex.Geometry.Point = Geometry.Point.Zero
            Dim pLine As VelmeMex.Geometry.Polyline = New VelmeMex.Geometry.Polyline()
            If lAssemblyView Then
                Dim p3 As VelmeMex.Geometry.Point = p1.PolarUp(L0 - 2 * L8)
                Dim p7 As VelmeMex.Geometry.Point = p3.PolarLeft((L5 - thrdInnerDiameter) / 2)
                Dim p8 As VelmeMex.Geometry.Point = p7.PolarDown(L6)
                ' This step leaves p9 at radius L2.
                Dim p9 As VelmeMex.Geometry.Point = p8.PolarLeft((2 * L2 - L5) / 2)
                Dim p10 As VelmeMex.Geometry.Point = p9.PolarDown(tube2Offset)
                ' After a tube2Offset run at radius L2, the wall steps down and inward by
                ' tubeOffset at 45°, e.g. 2 mm in from the L2 wall.
                Dim p11 As VelmeMex.Geometry.Point = p10.PolarDown(tubeOffset).PolarRight(tubeOffset)
                Dim p16 As VelmeMex.Geometry.Point = p1.PolarLeft((L9 - thrdInnerDiameter) / 2)
                Dim p15 As VelmeMex.Geometry.Point = p16.PolarUp(L7)
                Dim p14 As VelmeMex.Geometry.Point = p15.PolarLeft((2 * L2 - L9) / 2)
                Dim p13 As VelmeMex.Geometry.Point = p14.PolarUp(tube2Offset)
                ' Mirrors p10/p11 from the bottom end, so the middle of the wall between p11 and
                ' p12 sits tubeOffset inside radius L2.
                Dim p12 As VelmeMex.Geometry.Point = p13.PolarUp(tubeOffset).PolarRight(tubeOffset)
                pLine = New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {p1, p3, p7, p8, p9, p10, p11, p12, p13, p14, p15, p16})
                ' As in the non-symmetric body, this keeps the nut and stem offsets matched to a
                ' profile drawn without thread ends.
                L0 = L0 - L8
                L8 = 0
            Else
                Dim p3 As VelmeMex.Geometry.Point = p1.PolarUp(L0)
                Dim p5 As VelmeMex.Geometry.Point = p3.PolarLeft((thrdPitch - thrdInnerDiameter) / 2)
                Dim p6 As VelmeMex.Geometry.Point = p5.PolarDown(L8)
                Dim p7 As VelmeMex.Geometry.Point = p6.PolarLeft((L5 - thrdPitch) / 2)
                Dim p8 As VelmeMex.Geometry.Point = p7.PolarDown(L6)
                Dim p9 As VelmeMex.Geometry.Point = p8.PolarLeft((2 * L2 - L5) / 2)
                Dim p10 As VelmeMex.Geometry.Point = p9.PolarDown(tube2Offset)
                Dim p11 As VelmeMex.Geometry.Point = p10.PolarDown(tubeOffset).PolarRight(tubeOffset)
                Dim p13 As VelmeMex.Geometry.Point = p1.PolarLeft((thrdPitch - thrdInnerDiameter) / 2)
                Dim p14 As VelmeMex.Geometry.Point = p13.PolarUp(L8)
                Dim p15 As VelmeMex.Geometry.Point = p14.PolarLeft((L9 - thrdPitch) / 2)
                Dim p16 As VelmeMex.Geometry.Point = p15.PolarUp(L7)
                Dim p17 As VelmeMex.Geometry.Point = p16.PolarLeft((2 * L2 - L9) / 2)
                Dim p18 As VelmeMex.Geometry.Point = p17.PolarUp(tube2Offset)
                Dim p19 As VelmeMex.Geometry.Point = p18.PolarUp(tubeOffset).PolarRight(tubeOffset)
                ' PITCH DIAMETER
                pLine.Vertexes.Add(New Geometry.Vertex(p1, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p3, 0))
                For Each p As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p5, p6, overheight)
                    pLine.Vertexes.Add(New VelmeMex.Geometry.Vertex(p, 0))
                Next
                pLine.Vertexes.Add(New Geometry.Vertex(p7, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p8, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p9, 0))
                ' PITCH DIAMETER
                pLine.Vertexes.Add(New Geometry.Vertex(p10, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p11, 0))
                ' PITCH DIAMETER
                pLine.Vertexes.Add(New Geometry.Vertex(p19, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p18, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p17, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p16, 0))
                pLine.Vertexes.Add(New Geometry.Vertex(p15, 0))
                ' PITCH DIAMETER
                For Each p As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p14, p13, overheight)
                    pLine.Vertexes.Add(New VelmeMex.Geometry.Vertex(p, 0))
                Next
                pLine.IsClosed = True
            End If
            '-- Create polyface
            Dim m1 As Matrix = New Matrix
            m1.RotateXMatrix(-90 / 180 * Math.PI)
            figs.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, thrdInnerDiameter / 2, Resolution, pColor, m1))
            ' PITCH 
            Dim m2 As Matrix = New Matrix
            m2.RotateXMatrix(-90 / 180 * Math.PI)
            m2.TranslateMatrix(0, L8, 0)
            Dim m22 As Matrix = New Matrix
            m22.RotateXMatrix(-90 / 180 * Math.PI)
            ' L8 + straigthLength + L7 reduces to L0 − L8 − L6, p8's height, the same as m3 in the
            ' non-symmetric body.
            m22.TranslateMatrix(0, L8 + straigthLength + L7, 0)
            figs.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, m2, False, False))
            figs.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m22, False, False))
            ' PITCH
            Dim m3 As Matrix = New Matrix
            m3.TranslateMatrix(0, L0 - L3, thrdInnerDiameter / 2)
            figs.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - thrdInnerDiameter / 2, Resolution, False, pColor, m3))
            ' 
            Dim m5 As Matrix = New Matrix
            m5.TranslateMatrix(0, L0 - L3, L1)
            figs.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, m5, Resolution, False))
            Return figs
        End Function

        ''' <summary>
        ''' Draws a valve with press-fit ends for copper pipe. The bore comes from the pipe table
        ''' rather than a thread, and the outline is always the same whatever lAssemblyView says.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_PressPress(
           ByVal doc As vdDocument,
           ByVal Port1 As ModelConnection,
           ByVal Port2 As ModelConnection,
           ByVal handlecolor As PipeAccessoryTable.ColorOfHandle,
           ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape,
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
           ByVal pColor As System.Drawing.Color,
           ByVal lAssemblyView As Boolean) As List(Of vdFigure)

            '-- RESULT FIGURES
            Dim figs As List(Of vdFigure) = New List(Of vdFigure)
            ' Zero length or stem height returns no figures at all.
            If L0 = 0 Or L1 = 0 Then Return figs
            ' OTHER DIAMETERS
            Dim TubeDia As Double = ModelConnection.GetPipeCu_OD(Port1.DN_CopperPipe)
            ' Dividing by 1000 puts the table diameter on the same scale as tubeOffset's 0.002 for
            ' 2 mm.
            TubeDia = TubeDia / 1000
            Dim tubeOffset As Double = 0.002   ' TUBE OFFSET LIKE THICKNESS : 2 MM
            ' The tube seat diameter is tubeOffset wider on each side, so p3 sits exactly
            ' tubeOffset from the bore at p2.
            Dim drillDia As Double = TubeDia + 2 * tubeOffset
            ' The length between the two press ends (L13 each) and the nut collars (2·L7 at the
            ' top, 2·L6 at the bottom).
            Dim straigthLength As Double = L0 - 2 * L13 - 2 * L7 - 2 * L6
            ' Halfway between the seat diameter and L5; the first shoulder steps up to it at both
            ' ends.
            Dim hexaDia As Double = (L5 + drillDia) / 2
            '-- CREATE 2D POLYLINE
            Dim hexaWidth As Double = (2 * L2 + L5) / 2
            ' hexaWidth = L2 + L5/2, so the chamfer brings p16 to radius (2·L2 + L5)/4. For
            ' example, L2 = 0.025 and L5 = 0.030 give a chamfer of 0.005 and p16 at radius 0.020.
            Dim smallArcThk As Double = (2 * L2 - hexaWidth) / 2
            Dim p1 As VelmeMex.Geometry.Point = Geometry.Point.Zero
            Dim p2 As VelmeMex.Geometry.Point = p1.PolarUp(L0)
            Dim p3 As VelmeMex.Geometry.Point = p2.PolarLeft(tubeOffset)  ' + WITH INDENCATE DIMENSION
            ' Groove: the two slanted steps of L13/6 at −150° and −30° cancel sideways and drop
            ' L13/12 each. The total drop is L13/3 + L13/12 + L13/6 + L13/12 + L13/3 = L13, so p8
            ' sits at L0 − L13.
            Dim p4 As VelmeMex.Geometry.Point = p3.PolarDown(L13 / 3)
            Dim p5 As VelmeMex.Geometry.Point = p4.Polar(-150 / 180 * Math.PI, L13 / 6)
            Dim p6 As VelmeMex.Geometry.Point = p5.PolarDown(L13 / 6)
            Dim p7 As VelmeMex.Geometry.Point = p6.Polar(-30 / 180 * Math.PI, L13 / 6)
            Dim p8 As VelmeMex.Geometry.Point = p7.PolarDown(L13 / 3)
            Dim p9 As VelmeMex.Geometry.Point = p8.PolarLeft((hexaDia - drillDia) / 2) ' + 2 IN INDENCATE DIMENSION
            Dim p10 As VelmeMex.Geometry.Point = p9.PolarDown(L7)
            Dim p11 As VelmeMex.Geometry.Point = p10.PolarLeft((L9 - hexaDia) / 2)   ' - 2  IN INDEXCATE DIMENSION
            Dim p12 As VelmeMex.Geometry.Point = p11.PolarDown(L7)
            Dim p13 As VelmeMex.Geometry.Point = p12.PolarLeft((2 * L2 - L9) / 2)
            ' Only a quarter of the straight run is drawn at radius L2; p27 then carries the wall
            ' straight across to the bottom collar.
            Dim p14 As VelmeMex.Geometry.Point = p13.PolarDown(straigthLength / 4)
            Dim p16 As VelmeMex.Geometry.Point = p14.PolarDown(smallArcThk).PolarRight(smallArcThk)
            ' RIGHT
            Dim p17 As VelmeMex.Geometry.Point = p1.PolarLeft(tubeOffset)
            Dim p18 As VelmeMex.Geometry.Point = p17.PolarUp(L13)
            ' The lower groove also starts L13/3 inside its end and is drawn with the same
            ' downward steps, so p22 ends at height L13/3 before the outline returns to p17 at the
            ' base.
            Dim p19 As VelmeMex.Geometry.Point = p18.PolarDown(L13 / 3)
            Dim p20 As VelmeMex.Geometry.Point = p19.Polar(-150 / 180 * Math.PI, L13 / 6)
            Dim p21 As VelmeMex.Geometry.Point = p20.PolarDown(L13 / 6)
            Dim p22 As VelmeMex.Geometry.Point = p21.Polar(-30 / 180 * Math.PI, L13 / 6)
            ' p23 branches from p18 at height L13, not from the groove, so the lower shoulder
            ' starts at the top of the press end.
            Dim p23 As VelmeMex.Geometry.Point = p18.PolarLeft((hexaDia - drillDia) / 2)
            Dim p24 As VelmeMex.Geometry.Point = p23.PolarUp(L6)
            Dim p25 As VelmeMex.Geometry.Point = p24.PolarLeft((L5 - hexaDia) / 2)
            Dim p26 As VelmeMex.Geometry.Point = p25.PolarUp(L6)
            ' END
            Dim p27 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(p16.X, p26.Y, 0, -1, -1)
            ' The order runs up the bore and down the top end and outer wall, then back up the
            ' lower collar. It finally traces the lower groove downward to p17.
            Dim pLine As VelmeMex.Geometry.Polyline = New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {p1, p2, p3, p4, p5, p6, p7, p8, p9, p10,
                p11, p12, p13, p14, p16, p27, p26, p25, p24, p23, p18, p19, p20, p21, p22, p17})
            '-- Create polyface
            Dim m1 As Matrix = New Matrix()
            m1.RotateXMatrix(-90 / 180 * Math.PI)
            ' TubeDia/2 is the bore radius that all X offsets were measured from.
            figs.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pLine, TubeDia / 2, Resolution, pColor, m1))
            ' PITCH
            Dim m2 As Matrix = New Matrix()
            m2.RotateXMatrix(-90 / 180 * Math.PI)
            ' L0 − L13 − 2·L7 is p12's height, so the L9 nut covers the p12→p11 collar.
            m2.TranslateMatrix(0, L0 - L13 - 2 * L7, 0)
            figs.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, m2, False, False))
            ' PITCH
            Dim m3 As Matrix = New Matrix()
            m3.RotateXMatrix(-90 / 180 * Math.PI)
            ' L13 + L6 is p25's height, so the L5 nut covers the p25→p26 collar.
            m3.TranslateMatrix(0, L13 + L6, 0)
            figs.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m3, False, False))
            ' 
            Dim m4 As Matrix = New Matrix()
            ' The stem starts at the pipe bore radius and its length, L1 − TubeDia/2, ends at L1,
            ' where m5 places the handle.
            m4.TranslateMatrix(0, L0 - L3, TubeDia / 2)
            figs.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - (TubeDia / 2), Resolution, False, pColor, m4))
            Dim m5 As Matrix = New Matrix
            m5.TranslateMatrix(0, L0 - L3, L1)
            figs.AddRange(SpareParts_BallValve_OperatiingHandle _
           (doc, handlecolor, OperationHandle, L11, L10, L4, m5, Resolution, False))
            Return figs
        End Function

    End Class

End Namespace
