' Builds the 3D figures and the two connection ports for a motor-operated two-way ball valve.
' GetAccessoryModel3DFigures chooses one of three body profiles from the two thread types and
' revolves it into the body. It then places two hexagon nuts, a stem prism and the motor operator
' using translation matrices. The profile properties and those matrices take their offsets from
' the same L0, L6 and L8 arithmetic, so a change to one side must be mirrored in the other. Port 1
' sits at the origin and port 2 lies along +Y at L0, shortened for each male-threaded port.
Imports VelmeMex.Geometry

Namespace Products.Sketches.Accessories

    ''' <summary>
    ''' Every figure and port is recomputed from the inherited dimensions and pipe values on each
    ''' call; nothing is cached between calls.
    ''' </summary>
    Public Class BallValve2WayMotor
        Inherits InformationModeler

        Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        ''' <summary>
        ''' Returns the list of figures for the valve, in this order: body, first nut, second nut,
        ''' stem, then the motor operator parts. CurveResolution doubles as the side count of the
        ''' stem polygon and the segment count passed to each sketch helper.
        ''' </summary>
        Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D, ByVal MyColor As Color, ByVal lAssemblyView As Boolean, ByVal CurveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim aColl As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim OD1 As Double = Pipe1_OD
            ' Bore diameter used as the revolution argument and as the stem's starting height;
            ' e.g. OD 60 with wall 3 gives 54.
            Dim ID1 As Double = OD1 - 2 * Pipe1_Thickness

            ' Returns an empty list, not Nothing, when either main length is zero, so callers can
            ' iterate the result without a null check.
            If L0 = 0 Or L1 = 0 Then Return aColl

            Dim LC As Double
            Dim translMatrix As New VectorDraw.Geometry.Matrix()
            Dim translMatrix1 As New VectorDraw.Geometry.Matrix()
            Dim translMatrix2 As New VectorDraw.Geometry.Matrix()
            Dim translMatrix3 As New VectorDraw.Geometry.Matrix()

            ' A resolution of zero yields only a flat outline in the YZ plane through the corners
            ' at y = 0 and y = L0, z = ±OD1/2, with no body, nuts or motor.
            If CurveResolution = 0 Then
                Dim p0 As New Point(0, 0, OD1 / 2)
                Dim p1 As New Point(0, 0, -OD1 / 2)
                Dim p2 As New Point(0, L0, OD1 / 2)
                Dim p3 As New Point(0, L0, -OD1 / 2)
                Dim mP As New Polyline(p0, p3, p2, p1)

                mP.IsClosed = True
                Dim mainSquare As VectorDraw.Professional.vdFigures.vdPolyline = mP.ToVdPolyline(doc, MyColor)
                aColl.Add(mainSquare)

                Return aColl
            End If

            Dim B0 As Polyline

            ' Only Female/Female and Female/Male get their own profile; every other combination,
            ' including Male/Female, falls through to the male-male profile and offsets.
            If AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Female And AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Female Then
                B0 = BallValveBodyFemaleFemale(lAssemblyView)
                translMatrix.RotateXMatrix(-Math.PI / 2)
                translMatrix1.RotateXMatrix(-Math.PI / 2)
                ' The first nut stays at the origin, and the second is moved L6 below the far end
                ' L0.
                translMatrix1.TranslateMatrix(0, L0 - L6, 0)
                ' The stem starts at the bore radius ID1/2, and the motor is raised to height L9,
                ' both at L3 back from the far end.
                translMatrix2.TranslateMatrix(0, L0 - L3, ID1 / 2)
                translMatrix3.TranslateMatrix(0, L0 - L3, L9)
            ElseIf AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Female And AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Male Then
                B0 = BallValveBodyFeMaleMale(lAssemblyView)
                ' Same LC as the Female/Male profile uses; e.g. L0 = 100, L6 = 10, L8 = 8 gives LC
                ' = 60, so the second nut sits at 4 + 60 + 10 = 74.
                LC = L0 - 2 * L6 - 2.5 * L8
                translMatrix.RotateXMatrix(-Math.PI / 2)
                translMatrix1.RotateXMatrix(-Math.PI / 2)
                translMatrix1.TranslateMatrix(0, L8 / 2 + LC + L6, 0)
                translMatrix2.TranslateMatrix(0, L0 - L3, ID1 / 2)
                translMatrix3.TranslateMatrix(0, L0 - L3, L9)
            Else
                B0 = BallValveBodyMaleMale(lAssemblyView)
                ' With L0 = 100, L6 = 10, L8 = 8, LC = 100 - 20 - 40 = 40.
                LC = L0 - 2 * L6 - 5 * L8
                translMatrix.RotateXMatrix(-Math.PI / 2)
                translMatrix1.RotateXMatrix(-Math.PI / 2)

                ' The assembly-view profile is 2·L8 shorter, so every offset drops by L8. With the
                ' numbers above, the nuts go to 8 and 66 in assembly view, and to 16 and 74
                ' otherwise.
                If lAssemblyView Then
                    translMatrix.TranslateMatrix(0, L8, 0)
                    translMatrix1.TranslateMatrix(0, 2 * L8 + LC + L6, 0)
                    translMatrix2.TranslateMatrix(0, L0 - L3 - L8, ID1 / 2)
                    translMatrix3.TranslateMatrix(0, L0 - L3 - L8, L9)
                Else
                    translMatrix.TranslateMatrix(0, 2 * L8, 0)
                    translMatrix1.TranslateMatrix(0, 3 * L8 + LC + L6, 0)
                    translMatrix2.TranslateMatrix(0, L0 - L3, ID1 / 2)
                    translMatrix3.TranslateMatrix(0, L0 - L3, L9)
                End If
            End If
            B0.IsClosed = True
            Dim MatrxMirror As New VectorDraw.Geometry.Matrix
            ' Uses the same −π/2 rotation about X as the nut matrices, so the revolved body and
            ' the nuts share one orientation.
            MatrxMirror.RotateXMatrix(-Math.PI / 2)

            '------------------------------- BallValve Body ---------------------------------------------

            aColl.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, B0, ID1 / 2, CurveResolution, MyColor, MatrxMirror))

            '------------------------------- Spare Parts ---------------------------------------------
            aColl.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, CurveResolution, MyColor, translMatrix, False, False))

            If AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Female And AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Male Then
                ' Female/Male uses L7 for the second nut, matching the L7-wide hexagon step in
                ' that profile's upper end; the other cases use L5 for both nuts.
                aColl.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, CurveResolution, MyColor, translMatrix1, False, False))
            Else
                aColl.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, CurveResolution, MyColor, translMatrix1, False, False))
            End If

            ' The polygon has CurveResolution sides on a circle of diameter L10, centred on the
            ' origin before translMatrix2 moves it.
            Dim nGonPolyline As Polyline = Polyline.GetNGon(New Point(0, 0, 0), CurveResolution, L10 / 2)
            ' The extrusion length L9 − ID1/2 is exactly the gap between the stem's start height
            ' ID1/2 and the motor height L9.
            aColl.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, nGonPolyline, (L9 - ID1 / 2), True, MyColor, translMatrix2))

            aColl.AddRange(PipeAccessorySketches.SpareParts_MotorOperator(doc, MyColor, L4, L11, L12, L13, L14, L15, CurveResolution, translMatrix3))

            Return aColl
        End Function

        ''' <summary>
        ''' Profile for a body with female threads at both ends, built from the axis point at the
        ''' origin, up to L0 and back out. The assembly view gives a plain closed outline, and the
        ''' other view adds thread points along both L6-long bore ends.
        ''' </summary>
        Private ReadOnly Property BallValveBodyFemaleFemale(ByVal lAssemblyView As Boolean) As Polyline
            Get
                Dim pPolyline As New Polyline

                ' Here ID1 holds the pipe outer diameter, not the bore computed in
                ' GetAccessoryModel3DFigures.
                Dim ID1 As Double = Pipe1_OD
                ' With L0 = 100 and L6 = 10, LC = 80, so each tapered shoulder starts LC/6 ≈ 13.3
                ' from a nut end.
                Dim LC As Double = L0 - 2 * L6
                ' Math.Abs keeps the chamfer length positive even when L2 < L5/2.
                Dim LX As Double = (L2 - L5 / 2) / 2
                LX = Math.Abs(LX)

                If lAssemblyView Then
                    Dim SL1 As Point = Point.Zero
                    Dim SL2 As Point = SL1.PolarUp(L0)
                    Dim SL3 As Point = SL2.PolarLeft((L5 - ID1) / 2)
                    Dim SL4 As Point = SL3.PolarDown(L6)
                    Dim SL5 As Point = SL4.PolarLeft(L2 - L5 / 2)
                    Dim SL6 As Point = SL5.PolarDown(LC / 6)
                    ' Each 45° step has length LX/0.707, so its horizontal and vertical runs are
                    ' both about LX (0.707 ≈ cos 45°). Because SL6 and SL10 are L2 − L5/2 apart
                    ' horizontally, their two steps close that gap from each side.
                    Dim SL11 As Point = SL6.Polar(-Math.PI / 4, (LX / 0.707))
                    Dim SL7 As Point = SL1.PolarLeft((L5 - ID1) / 2)
                    Dim SL10 As Point = SL7.PolarUp(L6 + LC / 6)
                    Dim SL9 As Point = SL10.Polar(3 * Math.PI / 4, (LX / 0.707))
                    pPolyline = New Polyline(True, SL1, SL2, SL3, SL4, SL5, SL6, SL11, SL9, SL10, SL7)
                Else
                    Dim SL1 As Point = Point.Zero
                    Dim SL2 As Point = SL1.PolarUp(L6)
                    ' SL2 to SL3 spans the unthreaded middle length L0 − 2·L6 of the bore.
                    Dim SL3 As Point = SL2.PolarUp(L0 - 2 * L6)
                    Dim SL4 As Point = SL3.PolarUp(L6)
                    Dim SL5 As Point = SL4.PolarLeft((L5 - ID1) / 2)
                    Dim SL6 As Point = SL5.PolarDown(L6)
                    Dim SL7 As Point = SL6.PolarLeft(L2 - L5 / 2)
                    Dim SL8 As Point = SL7.PolarDown(LC / 6)
                    Dim SL21 As Point = SL8.Polar(-Math.PI / 4, (LX / 0.707))
                    Dim SL9 As Point = SL1.PolarLeft((L5 - ID1) / 2)
                    Dim SL19 As Point = SL9.PolarUp(L6 + LC / 6)
                    Dim SL20 As Point = SL19.Polar(3 * Math.PI / 4, (LX / 0.707))

                    ' ***************************************Inserting Thread Points****************************************************

                    For Each Pc As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(SL1, SL2, Pipe1_Pitch)
                        pPolyline.Vertexes.Add(New Vertex(Pc))
                    Next

                    ' The second thread run covers the top L6 of the bore. No vertex is added
                    ' between the runs, so the middle edge comes from where the two point lists
                    ' join.
                    For Each Pc As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(SL3, SL4, Pipe1_Pitch)
                        pPolyline.Vertexes.Add(New Vertex(Pc))
                    Next

                    ' ******************************************************************************************************************
                    pPolyline.Vertexes.Add(New Vertex(SL5))
                    pPolyline.Vertexes.Add(New Vertex(SL6))
                    pPolyline.Vertexes.Add(New Vertex(SL7))
                    pPolyline.Vertexes.Add(New Vertex(SL8))

                    pPolyline.Vertexes.Add(New Vertex(SL21))
                    pPolyline.Vertexes.Add(New Vertex(SL20))
                    pPolyline.Vertexes.Add(New Vertex(SL19))

                    ' The last vertex sits level with the origin, so closing the polyline returns
                    ' to the first thread point.
                    pPolyline.Vertexes.Add(New Vertex(SL9))
                End If

                Return pPolyline
            End Get
        End Property

        ''' <summary>
        ''' Profile for a body with male spigots at both ends. The spigots are L8 long in the
        ''' assembly view and 2·L8 in the other view, where only the outer L8 of each spigot is
        ''' threaded.
        ''' </summary>
        Private ReadOnly Property BallValveBodyMaleMale(ByVal lAssemblyView As Boolean) As Polyline
            Get

                Dim pPolyline As New Polyline

                Dim OD1 As Double = Pipe1_OD
                Dim ID1 As Double = OD1 - 2 * Pipe1_Thickness
                Dim LC As Double

                ' LC makes the top and bottom halves meet at the same height. With L0 = 100, L6 =
                ' 10, L8 = 8, LC = 40, and in assembly view SL10 and SL16 both land at L6 + 1.5·L8
                ' = 22.
                LC = L0 - 2 * L6 - 5 * L8
                If lAssemblyView Then

                    Dim SL1 As Point = Point.Zero
                    ' In assembly view the body is 2·L8 shorter than L0, matching the L8 shift of
                    ' the nuts and the L8-shortened port 2.
                    Dim SL2 As Point = SL1.PolarUp(L0 - 2 * L8)
                    Dim SL3 As Point = SL2.PolarLeft((OD1 - ID1) / 2)
                    Dim SL4 As Point = SL3.PolarDown(L8)
                    Dim SL5 As Point = SL4.PolarLeft((L5 - OD1) / 2)
                    Dim SL6 As Point = SL5.PolarDown(L6)
                    Dim SL7 As Point = SL6.PolarRight((L5 - OD1) / 2)
                    Dim SL8 As Point = SL7.PolarDown(L8 / 2)
                    Dim SL9 As Point = SL8.PolarLeft(L2 - OD1 / 2)
                    Dim SL10 As Point = SL9.PolarDown(LC)
                    Dim SL11 As Point = SL1.PolarLeft((OD1 - ID1) / 2)
                    Dim SL12 As Point = SL11.PolarUp(L8)
                    Dim SL13 As Point = SL12.PolarLeft((L5 - OD1) / 2)
                    Dim SL14 As Point = SL13.PolarUp(L6)
                    Dim SL15 As Point = SL14.PolarRight((L5 - OD1) / 2)
                    Dim SL16 As Point = SL15.PolarUp(L8 / 2)

                    pPolyline = New Polyline(True, SL1, SL2, SL3, SL4, SL5, SL6, SL7, SL8, SL9, SL10, SL16, SL15, SL14, SL13, SL12, SL11)

                Else

                    Dim SL1 As Point = Point.Zero
                    Dim SL2 As Point = SL1.PolarUp(L0)

                    Dim SL3 As Point = SL2.PolarLeft((OD1 - ID1) / 2)
                    Dim SL4 As Point = SL3.PolarDown(L8)
                    ' The spigot is drawn as two L8 steps, so only SL3 to SL4 gets thread points
                    ' and SL4 to SL5 stays plain.
                    Dim SL5 As Point = SL4.PolarDown(L8)
                    Dim SL6 As Point = SL5.PolarLeft((L5 - OD1) / 2)
                    Dim SL7 As Point = SL6.PolarDown(L6)
                    Dim SL8 As Point = SL7.PolarRight((L5 - OD1) / 2)
                    Dim SL9 As Point = SL8.PolarDown(L8 / 2)
                    Dim SL10 As Point = SL9.PolarLeft(L2 - OD1 / 2)
                    ' The top half ends at L6 + 2.5·L8, the same height as SL18; e.g. 30 for the
                    ' numbers above.
                    Dim SL11 As Point = SL10.PolarDown(LC)
                    Dim SL12 As Point = SL1.PolarLeft((OD1 - ID1) / 2)
                    Dim SL13 As Point = SL12.PolarUp(L8)
                    Dim SL14 As Point = SL13.PolarUp(L8)
                    Dim SL15 As Point = SL14.PolarLeft((L5 - OD1) / 2)
                    Dim SL16 As Point = SL15.PolarUp(L6)
                    Dim SL17 As Point = SL16.PolarRight((L5 - OD1) / 2)
                    Dim SL18 As Point = SL17.PolarUp(L8 / 2)

                    pPolyline.Vertexes.Add(New Vertex(SL1))
                    pPolyline.Vertexes.Add(New Vertex(SL2))

                    ' ***************************************Inserting Thread Points****************************************************

                    For Each Pc As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(SL3, SL4, Pipe1_Pitch)
                        pPolyline.Vertexes.Add(New Vertex(Pc))
                    Next

                    '*****************************************************************************************
                    pPolyline.Vertexes.Add(New Vertex(SL5))
                    pPolyline.Vertexes.Add(New Vertex(SL6))
                    pPolyline.Vertexes.Add(New Vertex(SL7))
                    pPolyline.Vertexes.Add(New Vertex(SL8))
                    pPolyline.Vertexes.Add(New Vertex(SL9))
                    pPolyline.Vertexes.Add(New Vertex(SL10))
                    pPolyline.Vertexes.Add(New Vertex(SL11))
                    ' The bottom half is added in reverse, from SL18 down to SL14. Its thread run
                    ' is therefore requested from SL13 to SL12, so the points continue in
                    ' descending profile order.
                    pPolyline.Vertexes.Add(New Vertex(SL18))
                    pPolyline.Vertexes.Add(New Vertex(SL17))
                    pPolyline.Vertexes.Add(New Vertex(SL16))
                    pPolyline.Vertexes.Add(New Vertex(SL15))
                    pPolyline.Vertexes.Add(New Vertex(SL14))
                    ' ***************************************Inserting Thread Points****************************************************

                    For Each Pc As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(SL13, SL12, Pipe1_Pitch)
                        pPolyline.Vertexes.Add(New Vertex(Pc))
                    Next

                    '*****************************************************************************************
                End If
                Return pPolyline

            End Get
        End Property

        ''' <summary>
        ''' Profile with a female end at the origin and a male spigot at L0. The female end takes
        ''' the L5 hexagon and the shoulder chamfers, and the male end takes the L7 hexagon.
        ''' </summary>
        Private ReadOnly Property BallValveBodyFeMaleMale(ByVal lAssemblyView As Boolean) As Polyline
            Get

                Dim pPolyline As New Polyline

                Dim OD1 As Double = Pipe1_OD
                ' Both diameters come from Pipe1_OD, so the (OD2 − OD1)/2 steps are zero and SL3
                ' coincides with SL2 (SL4 with SL3 in the other view).
                Dim OD2 As Double = Pipe1_OD
                Dim LC As Double = L0 - 2 * L6 - 2.5 * L8
                Dim LX As Double = (L2 - L5 / 2) / 2
                LX = Math.Abs(LX)

                If lAssemblyView Then
                    Dim SL1 As Point = Point.Zero
                    ' In assembly view the spigot is L8 shorter, matching the single L8 taken off
                    ' port 2 when port 2 is male.
                    Dim SL2 As Point = SL1.PolarUp(L0 - L8)
                    Dim SL3 As Point = SL2.PolarLeft((OD2 - OD1) / 2)
                    Dim SL4 As Point = SL3.PolarDown(L8)
                    Dim SL5 As Point = SL4.PolarLeft((L7 - OD2) / 2)
                    Dim SL6 As Point = SL5.PolarDown(L6)
                    Dim SL7 As Point = SL6.PolarRight((L7 - OD2) / 2)
                    Dim SL8 As Point = SL7.PolarDown(L8 / 2)
                    Dim SL9 As Point = SL8.PolarLeft(L2 - OD2 / 2)
                    Dim SL10 As Point = SL9.PolarDown(LC / 6)
                    Dim SL15 As Point = SL10.Polar(-Math.PI / 4, (LX / 0.707))

                    ' The bottom step uses L5 while the top hexagon uses L7, matching the nut
                    ' sizes chosen in GetAccessoryModel3DFigures.
                    Dim SL11 As Point = SL1.PolarLeft((L5 - OD1) / 2)
                    Dim SL14 As Point = SL11.PolarUp(L6 + LC / 6)
                    Dim SL13 As Point = SL14.Polar(3 * Math.PI / 4, (LX / 0.707))
                    pPolyline = New Polyline(True, SL1, SL2, SL3, SL4, SL5, SL6, SL7, SL8, SL9, SL10, SL15, SL13, SL14, SL11)
                Else

                    Dim SL1 As Point = Point.Zero
                    Dim SL2 As Point = SL1.PolarUp(L6)
                    ' SL3 lands at height L0, since L6 + (L0 − L6) = L0.
                    Dim SL3 As Point = SL2.PolarUp(L0 - L6)
                    Dim SL4 As Point = SL3.PolarLeft((OD2 - OD1) / 2)
                    Dim SL5 As Point = SL4.PolarDown(L8)
                    Dim SL6 As Point = SL5.PolarDown(L8)
                    Dim SL7 As Point = SL6.PolarLeft((L7 - OD2) / 2)
                    Dim SL8 As Point = SL7.PolarDown(L6)
                    Dim SL9 As Point = SL8.PolarRight((L7 - OD2) / 2)
                    Dim SL10 As Point = SL9.PolarDown(L8 / 2)
                    Dim SL11 As Point = SL10.PolarLeft(L2 - OD2 / 2)
                    Dim SL12 As Point = SL11.PolarDown(LC / 6)
                    Dim SL25 As Point = SL12.Polar(-Math.PI / 4, (LX / 0.707))
                    Dim SL13 As Point = SL1.PolarLeft((L5 - OD1) / 2)
                    Dim SL23 As Point = SL13.PolarUp(L6 + LC / 6)
                    Dim SL24 As Point = SL23.Polar(3 * Math.PI / 4, (LX / 0.707))

                    ' ***************************************Inserting Thread Points****************************************************

                    For Each Pc As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(SL1, SL2, Pipe1_Pitch)
                        pPolyline.Vertexes.Add(New Vertex(Pc))
                    Next

                    ' SL3 is added explicitly because only SL1–SL2 and SL4–SL5 are expanded into
                    ' thread points.
                    pPolyline.Vertexes.Add(New Vertex(SL3))
                    For Each Pc As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(SL4, SL5, Pipe1_Pitch)
                        pPolyline.Vertexes.Add(New Vertex(Pc))
                    Next

                    pPolyline.Vertexes.Add(New Vertex(SL6))
                    pPolyline.Vertexes.Add(New Vertex(SL7))
                    pPolyline.Vertexes.Add(New Vertex(SL8))
                    pPolyline.Vertexes.Add(New Vertex(SL9))
                    pPolyline.Vertexes.Add(New Vertex(SL10))
                    pPolyline.Vertexes.Add(New Vertex(SL11))
                    pPolyline.Vertexes.Add(New Vertex(SL12))
                    pPolyline.Vertexes.Add(New Vertex(SL25))

                    pPolyline.Vertexes.Add(New Vertex(SL24))
                    pPolyline.Vertexes.Add(New Vertex(SL23))
                    pPolyline.Vertexes.Add(New Vertex(SL13))
                End If

                Return pPolyline
            End Get
        End Property

        ''' <summary>
        ''' Inlet port at the origin, pointing along +Y with a unit-length line; it does not move
        ''' for male threads.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Dim p1 As Point = Point.Zero
                Dim LN As New Line(p1, New Point(p1.X, p1.Y + 1, p1.Z))
                Return New ConnectionPort(LN, AccessoryModel.Port1, ModelConnection.Directions.Inlet,
                                         ConnectionPort.ConnectionTypes.PipeAccessory,
                                         Elements.PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
            End Get
        End Property

        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Dim C1 As Double = L0
                ' Each male-threaded port takes L8 off port 2's position, so male/male gives L0 −
                ' 2·L8 (e.g. 100 − 16 = 84). These checks read the ports themselves, not the table
                ' thread types that pick the body profile.
                If AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then C1 = C1 - L8
                If AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then C1 = C1 - L8
                Dim p2 As New Point(0, C1, 0)
                Dim LN As New Line(p2, New Point(p2.X, p2.Y + 1, p2.Z))
                Return New ConnectionPort(LN, AccessoryModel.Port2, ModelConnection.Directions.Outlet,
                                         ConnectionPort.ConnectionTypes.PipeAccessory,
                                         Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2", Nothing, Nothing, 0.08)
            End Get
        End Property

        ''' <summary>
        ''' Returns a new list holding the inlet port, then the outlet port, both freshly built.
        ''' </summary>
        Public Overloads Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)

            Dim ports As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            ports.Add(ConnectionPort1)
            ports.Add(ConnectionPort2)

            Return ports

        End Function

        ''' <summary>
        ''' Maps Inlet to port 1 and Outlet to port 2; any other direction gives Nothing. forElement
        ''' and extraData do not affect the result.
        ''' </summary>
        Public Overloads Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return ConnectionPort2
                Case Else
                    Return Nothing
            End Select
        End Function

    End Class
End Namespace
