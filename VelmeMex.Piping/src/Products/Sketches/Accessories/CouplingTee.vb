' Builds the 3D figures and the three connection ports for a tee fitting, with a straight run and
' a branch at right angles. GetAccessoryModel3DFigures either draws a line schematic or hands off
' to one of five solid builders, chosen by Port1's size units and, for copper/steel, by the first
' connection type. Each builder traces a 2D half-section outline, revolves it with
' GetPolyfaceFromRevolution, and places the result with a fresh VectorDraw matrix. Nothing is
' cached: every call rereads the inherited dimensions and returns new objects.
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products.ModelConnection
Imports VelmeMex.Piping.Elements

Namespace Products.Sketches.Accessories

    ''' <summary>
    ''' Shared coordinate frame: the run axis lies along Y from the origin to L1 + L3 (2 * L1 in the
    ''' schematic and PP-R body), and the branch leaves the run at Y = L1 along Z, ending at (0, L1,
    ''' L2).
    ''' </summary>
    Public Class CouplingTee
        Inherits InformationModeler

#Region "RENDER"

        Public Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub
        ''' <summary>
        ''' A CurveResolution of exactly 0 selects the single-line schematic. Any other value,
        ''' negative ones included, goes to a solid builder and is passed on as the revolution
        ''' resolution. extraData is not read, and the returned list is always newly built.
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, renderMode As Drawings.ViewTypes3D, MyColor As System.Drawing.Color, lAssemblyView As Boolean, CurveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim lAccessoryFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            If CurveResolution = 0 Then
                Dim lRoot As New Geometry.Point(0, 0, 0)
                Dim LatInsEnd As New Geometry.Point(0, 0, 0)
                ' In schematic mode the run spans Y = 0 to 2 * L1 and the branch rises L1 in Z
                ' from the run's midpoint (0, L1, 0); L2 and L3 play no part here.
                Dim LatEnd As New Geometry.Point(0, 2 * L1, 0)
                Dim Base As New Geometry.Point(0, L1, 0)
                Dim TopSideEnd As New Geometry.Point(0, L1, L1)
                Dim ZeroPoint As New Geometry.Point(0, 0, 0)
                ' P1A and P1B are the ends of a cross tick Pipe1_OD wide. The first tick lies on
                ' the X axis at the origin, marking the run's start.
                Dim P1A As New Geometry.Point(-Pipe1_OD / 2, 0, 0)
                Dim ZeroPoint2 As New Geometry.Point(0, 0, 0)
                Dim P1B As New Geometry.Point(Pipe1_OD / 2, 0, 0)

                Dim lLine As New Line(lRoot, LatEnd)
                lAccessoryFigures.Add(lLine.ToVdline(doc, MyColor))
                lLine = New Line(Base, TopSideEnd)
                lAccessoryFigures.Add(lLine.ToVdline(doc, MyColor))
                lLine = New Line(P1A, P1B)
                lAccessoryFigures.Add(lLine.ToVdline(doc, MyColor))

                ' The same tick is reused for the branch end. Z is assigned after PolarUp, so the
                ' tick lands at height L1 whatever PolarUp did to Z.
                P1A = P1A.PolarUp(L1)
                P1A.Z = L1
                P1B = P1B.PolarUp(L1)
                P1B.Z = L1
                lLine = New Line(P1A, P1B)
                lAccessoryFigures.Add(lLine.ToVdline(doc, MyColor))

                ' Third tick at the far run end, Y = 2 * L1, again Pipe1_OD wide and centred on
                ' the axis.
                P1A = New Point(-Pipe1_OD / 2, 2 * L1, 0)
                P1B = New Point(Pipe1_OD / 2, 2 * L1, 0)
                lLine = New Line(P1A, P1B)
                lAccessoryFigures.Add(lLine.ToVdline(doc, MyColor))

                Return lAccessoryFigures
            Else
                Dim HalfSection As New Geometry.Polyline
                ' Only Port1's size units decide the family; the units of Port2 and Port3 are
                ' never checked. Any unit not listed falls through to the gunmetal threaded
                ' builder.
                Select Case AccessoryModel.Port1.DNViewUnits
                    Case ModelConnection.PipeDNViewUnits.PEX
                        Return TeePiecePEX(doc, MyColor, lAssemblyView, CurveResolution)
                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                        ' Copper/steel OD sizes have their own profiles for press and solder
                        ' joints. Any other Connection1 falls back to the default threaded profile.
                        Select Case AccessoryModel.PipeAccessoryTable.Connection1
                            Case ModelConnection.Connections.Press_Connection
                                Return TeePieceCopperSteelPressed(doc, MyColor, lAssemblyView, CurveResolution)
                            Case ModelConnection.Connections.Solder_Connection
                                Return TeePieceCopperSoldered(doc, MyColor, lAssemblyView, CurveResolution)
                            Case Else
                                Return TeePieceGunMetalThreaded(doc, MyColor, lAssemblyView, CurveResolution)
                        End Select
                    Case ModelConnection.PipeDNViewUnits.PP_R_OD
                        Return TeePiecePP_R_OD(doc, MyColor, lAssemblyView, CurveResolution)
                    Case Else
                        'Default case : GMD
                        Return TeePieceGunMetalThreaded(doc, MyColor, lAssemblyView, CurveResolution)
                End Select
            End If

        End Function

        ''' <summary>
        ''' Draws a PEX press tee: three press rings placed at the three port ends, plus two
        ''' revolved body shells that fill the space between them. lAssemblyView is not read by this
        ''' builder.
        ''' </summary>
        Private ReadOnly Property TeePiecePEX(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim lAccessoryFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

                Dim P1 As Double = Pipe1_OD
                Dim P2 As Double = Pipe1_OD
                Dim P3 As Double = Pipe1_OD

                Dim Pipe1_BaseDiameter1 As Double = 0
                Dim Pipe1_BaseDiameter2 As Double = 0
                Dim Pipe1_BaseHeight As Double = 0
                Dim Pipe1_MaxBaseDiameter As Double = 0

                Dim pX1 As Double = 0
                Dim pX2 As Double = 0
                Dim pX3 As Double = 0
                Dim pX4 As Double = 0
                Dim pX5 As Double = 0
                Dim pX6 As Double = 0
                Dim pX7 As Double = 0

                ' Looks up Port1's PEX size through the variables passed in: two base diameters, a
                ' base height, a max base diameter and seven segment lengths. Only the two base
                ' diameters and the segment sums are used afterwards.
                CommonSketches.PEX_PipeFittingsSketchParameters(AccessoryModel.Port1.DN_PEXPipe, Pipe1_BaseDiameter1, Pipe1_BaseDiameter2, Pipe1_BaseHeight, Pipe1_MaxBaseDiameter, pX1, pX2, pX3, pX4, pX5, pX6, pX7)
                Pipe1_BaseDiameter1 /= 1000 : Pipe1_BaseDiameter2 /= 1000
                ' The looked-up values are divided by 1000 before use. BaseHt sums the first four
                ' segments, and HalfPipeHt sums all seven. For segments 5, 6, 7, 8, 4, 3, 2 these
                ' give 0.026 and 0.035.
                Dim BaseHt As Double = (pX1 + pX2 + pX3 + pX4) / 1000
                ' The run shell below starts HalfPipeHt from the Port1 end, which leaves that
                ' stretch to the Port1 press ring.
                Dim HalfPipeHt As Double = (pX1 + pX2 + pX3 + pX4 + pX5 + pX6 + pX7) / 1000

                Dim Pipe2_BaseDiameter1 As Double = 0
                Dim Pipe2_BaseDiameter2 As Double = 0
                Dim Pipe2_BaseHeight As Double = 0
                Dim Pipe2_MaxBaseDiameter As Double = 0

                Dim pD1 As Double = 0
                Dim pD2 As Double = 0
                Dim pD3 As Double = 0
                Dim pD4 As Double = 0
                Dim pD5 As Double = 0
                Dim pD6 As Double = 0
                Dim pD7 As Double = 0
                ' The same lookup is repeated for Port2 (the branch) and then Port3, so each
                ' port's own PEX size sets its own gap at that end.
                CommonSketches.PEX_PipeFittingsSketchParameters(AccessoryModel.Port2.DN_PEXPipe, Pipe2_BaseDiameter1, Pipe2_BaseDiameter2, Pipe2_BaseHeight, Pipe2_MaxBaseDiameter, pD1, pD2, pD3, pD4, pD5, pD6, pD7)
                Pipe2_BaseDiameter1 /= 1000 : Pipe2_BaseDiameter2 /= 1000
                Dim BaseHt2 As Double = (pD1 + pD2 + pD3 + pD4) / 1000
                Dim HalfPipeHt2 As Double = (pD1 + pD2 + pD3 + pD4 + pD5 + pD6 + pD7) / 1000

                Dim Pipe3_BaseDiameter1 As Double = 0
                Dim Pipe3_BaseDiameter2 As Double = 0
                Dim Pipe3_BaseHeight As Double = 0
                Dim Pipe3_MaxBaseDiameter As Double = 0

                Dim ps1 As Double = 0
                Dim ps2 As Double = 0
                Dim ps3 As Double = 0
                Dim ps4 As Double = 0
                Dim ps5 As Double = 0
                Dim ps6 As Double = 0
                Dim ps7 As Double = 0

                CommonSketches.PEX_PipeFittingsSketchParameters(AccessoryModel.Port3.DN_PEXPipe, Pipe3_BaseDiameter1, Pipe3_BaseDiameter2, Pipe3_BaseHeight, Pipe3_MaxBaseDiameter, ps1, ps2, ps3, ps4, ps5, ps6, ps7)
                Pipe3_BaseDiameter1 /= 1000 : Pipe3_BaseDiameter2 /= 1000
                Dim BaseHt3 As Double = (ps1 + ps2 + ps3 + ps4) / 1000
                Dim HalfPipeHt3 As Double = (ps1 + ps2 + ps3 + ps4 + ps5 + ps6 + ps7) / 1000


                ' A new Matrix is started before each placement, so each ring gets only its own
                ' rotation and translation.
                Dim Matrix As VectorDraw.Geometry.Matrix
                Matrix = New VectorDraw.Geometry.Matrix
                ' Port1 ring: rotated -90° about X and left at the origin, the start of the run.
                Matrix.RotateXMatrix(-Math.PI / 2)

                ' Adds every figure the ring builder returns for Port1's size, already moved by
                ' the matrix.
                lAccessoryFigures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port1, curveResolution, Matrix))

                Matrix = New VectorDraw.Geometry.Matrix
                ' Port3 ring: rotated the opposite way (+90° about X), then moved to Y = L1 + L3,
                ' the far run end that Vector3 also uses.
                Matrix.RotateXMatrix(Math.PI / 2)
                Matrix.TranslateMatrix(0, L1 + L3, 0)

                lAccessoryFigures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port3, curveResolution, Matrix))

                Matrix = New VectorDraw.Geometry.Matrix
                ' Port2 ring: turned 180° about X and moved to (0, L1, L2), the branch end that
                ' Vector2 uses.
                Matrix.RotateXMatrix(Math.PI)
                Matrix.TranslateMatrix(0, L1, L2)

                lAccessoryFigures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port2, curveResolution, Matrix))



                Dim lPoint As Geometry.Point = Geometry.Point.Zero()
                Dim lPoint2 As Point, lPoint3 As Point, lPoint22 As Point, lPoint23 As Point, lPoint24 As Point, lPoint4 As Point, lPoint29 As Point
                Dim Poly As Polyline
                ' Equal-size outline: a rectangle running along the axis from HalfPipeHt to L1 +
                ' L3 - HalfPipeHt3, (BaseDiameter2 - BaseDiameter1)/2 wide. With L1 = L3 = 0.05
                ' and both gaps at 0.02, it runs from 0.02 to 0.08, leaving 0.02 at each end for
                ' the rings.
                If P1 = P3 Then
                    lPoint = lPoint.PolarUp(HalfPipeHt)
                    lPoint22 = lPoint.PolarUp(L1 + L3 - HalfPipeHt - HalfPipeHt3)
                    lPoint23 = lPoint22.PolarLeft((Pipe1_BaseDiameter2 - Pipe1_BaseDiameter1) / 2)
                    lPoint29 = lPoint.PolarLeft((Pipe1_BaseDiameter2 - Pipe1_BaseDiameter1) / 2)
                    Poly = New Polyline(True, lPoint, lPoint22, lPoint23, lPoint29)
                Else
                    lPoint = lPoint.PolarUp(HalfPipeHt)
                    lPoint2 = lPoint.PolarUp(L1 - HalfPipeHt + 0.75 * P2)
                    lPoint3 = lPoint2.PolarUp((Pipe1_BaseDiameter1 - Pipe3_BaseDiameter1) / 2).PolarRight((Pipe1_BaseDiameter1 - Pipe3_BaseDiameter1) / 2)
                    lPoint22 = lPoint.PolarUp(L1 + L3 - HalfPipeHt - HalfPipeHt3).PolarRight((Pipe1_BaseDiameter1 - Pipe3_BaseDiameter1) / 2)
                    lPoint23 = lPoint22.PolarLeft((Pipe3_BaseDiameter2 - Pipe3_BaseDiameter1) / 2)
                    lPoint29 = lPoint.PolarLeft((Pipe1_BaseDiameter2 - Pipe1_BaseDiameter1) / 2)
                    lPoint4 = lPoint29.PolarUp(L1 - HalfPipeHt + 0.75 * P2)
                    lPoint24 = lPoint4.PolarUp((Pipe1_BaseDiameter2 - Pipe3_BaseDiameter2) / 2).PolarRight((Pipe1_BaseDiameter2 - Pipe3_BaseDiameter2) / 2)
                    Poly = New Polyline(True, lPoint, lPoint2, lPoint3, lPoint22, lPoint23, lPoint24, lPoint4, lPoint29)
                End If
                Matrix = New VectorDraw.Geometry.Matrix
                Matrix.RotateXMatrix(-Math.PI / 2)
                ' Revolved using Pipe1_BaseDiameter1/2 as the radius argument, with the same -90°
                ' X rotation as the Port1 ring, so the shell and that ring share one axis frame.
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, Pipe1_BaseDiameter1 / 2, curveResolution, myColor, Matrix))


                'pipe 2
                lPoint = Geometry.Point.Zero()
                ' The branch shell starts on the run axis and stops at L2 - HalfPipeHt2, short of
                ' the Port2 ring at L2. It is moved to Y = L1 with no rotation, unlike the Port2
                ' ring.
                lPoint22 = lPoint.PolarUp(L2 - HalfPipeHt2)
                lPoint23 = lPoint22.PolarLeft((Pipe2_BaseDiameter2 - Pipe2_BaseDiameter1) / 2)
                lPoint29 = lPoint.PolarLeft((Pipe2_BaseDiameter2 - Pipe2_BaseDiameter1) / 2)
                Poly = New Polyline(True, lPoint, lPoint22, lPoint23, lPoint29)
                Matrix = New VectorDraw.Geometry.Matrix
                Matrix.TranslateMatrix(0, L1, 0)
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, Pipe2_BaseDiameter1 / 2, curveResolution, myColor, Matrix))
                Return lAccessoryFigures
            End Get
        End Property
        ''' <summary>
        ''' Draws a soldered copper tee: a run tube and a branch tube, each a revolved rectangle
        ''' with wall width L10 and no separate end parts. lAssemblyView is not read.
        ''' </summary>
        Private ReadOnly Property TeePieceCopperSoldered(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim lAccessoryFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

                Dim P1 As Double = Pipe1_OD
                Dim P2 As Double = Pipe1_OD
                Dim P3 As Double = Pipe1_OD


                Dim lPoint As Geometry.Point = Geometry.Point.Zero()
                Dim lPoint21 As Point, lPoint2 As Point, lPoint22 As Point, lPoint23 As Point, lPoint26 As Point, lPoint27 As Point, lPoint29 As Point
                Dim Poly As Polyline
                ' The equal-size run outline covers the full L1 + L3 from the origin. The wall of
                ' width L10 is drawn toward -X in the sketch, and the outline is revolved with
                ' P1/2 as the radius argument.
                If P1 = P3 Then
                    lPoint22 = lPoint.PolarUp(L1 + L3)
                    lPoint23 = lPoint22.PolarLeft(L10)
                    lPoint29 = lPoint.PolarLeft(L10)
                    Poly = New Polyline(True, lPoint, lPoint22, lPoint23, lPoint29)

                Else
                    lPoint21 = lPoint.PolarUp(L1 + 0.75 * P2)
                    lPoint2 = lPoint21.PolarUp((P1 - P3) / 2).PolarRight((P1 - P3) / 2)
                    lPoint22 = lPoint.PolarUp(L1 + L3).PolarRight((P1 - P3) / 2)
                    lPoint23 = lPoint22.PolarLeft(L10)
                    lPoint26 = lPoint2.PolarLeft(L10)
                    lPoint27 = lPoint21.PolarLeft(L10)
                    lPoint29 = lPoint.PolarLeft(L10)
                    Poly = New Polyline(True, lPoint, lPoint21, lPoint2, lPoint22, lPoint23, lPoint26, lPoint27, lPoint29)
                End If

                Dim Matrix As New VectorDraw.Geometry.Matrix
                Matrix.RotateXMatrix(-Math.PI / 2)
                ' The -90° X rotation is the same one every builder applies to its run body.
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, P1 / 2, curveResolution, myColor, Matrix))


                'pipe 2
                lPoint22 = lPoint.PolarUp(L2)
                lPoint23 = lPoint22.PolarLeft(L10)
                lPoint29 = lPoint.PolarLeft(L10)
                Poly = New Polyline(True, lPoint, lPoint22, lPoint23, lPoint29)
                Matrix = New VectorDraw.Geometry.Matrix
                ' The branch is moved along the run to Y = L1 and not rotated, which matches the
                ' branch placement in the other builders.
                Matrix.TranslateMatrix(0, L1, 0)
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, P2 / 2, curveResolution, myColor, Matrix))
                Return lAccessoryFigures
            End Get
        End Property
        ''' <summary>
        ''' Draws a press-fit copper/steel tee. The tube bodies match the soldered tee, but a bulged
        ''' press bead is drawn into the outer wall near each free end.
        ''' </summary>
        Private ReadOnly Property TeePieceCopperSteelPressed(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim lAccessoryFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

                Dim P1 As Double = Pipe1_OD
                Dim P2 As Double = Pipe1_OD
                Dim P3 As Double = Pipe1_OD


                Dim lPoint As Geometry.Point = Geometry.Point.Zero()
                Dim lPoint2 As Point, lPoint3 As Point, lPoint21 As Point, lPoint22 As Point, lPoint23 As Point, lPoint23AAA As Point, lPoint23AA As Point, lPoint25 As Point
                Dim lPoint26 As Point, lPoint27 As Point, lPoint29 As Point, lPoint30 As Point, lPoint30AAA As Point, lPoint30AA As Point, lPoint31 As Point
                Dim Poly As Polyline
                ' The equal-size outline is traced as follows: up the inner edge to L1 + L3,
                ' across the L10 wall, then down the outer side. On the way down it passes a bead
                ' that starts L8 below the top, a straight stretch of wall, and a second bead that
                ' ends L8 above the base, then it returns to the axis.
                If P1 = P3 Then
                    lPoint21 = lPoint.PolarUp(L1 + L3)
                    lPoint22 = lPoint21.PolarLeft(L10)
                    lPoint23 = lPoint22.PolarDown(L8)
                    ' With Polar angles measured from +X, 3.665191429188092 rad is 210°. That step
                    ' of L9/2 moves about 0.433·L9 further left and L9/4 down. PolarDown then adds
                    ' L9/2, and the -π/6 (-30°) step moves 0.433·L9 right and L9/4 down. The bead
                    ' is therefore L9 tall and sticks out about 0.433·L9; with L9 = 0.004 that is
                    ' about 0.0017 out.
                    lPoint23AAA = lPoint23.Polar(3.665191429188092, L9 / 2)
                    lPoint23AA = lPoint23AAA.PolarDown(L9 / 2)
                    lPoint25 = lPoint23AA.Polar(-1.0471975511965976 / 2, L9 / 2)

                    lPoint29 = lPoint.PolarLeft(L10)
                    lPoint30 = lPoint29.PolarUp(L8)
                    ' Mirror of the upper bead for the base end: 2.6179938779914944 rad is 150°
                    ' and π/6 is 30°. It bulges the same 0.433·L9 out while climbing L9 above
                    ' lPoint30.
                    lPoint30AAA = lPoint30.Polar(2.6179938779914944, L9 / 2)
                    lPoint30AA = lPoint30AAA.PolarUp(L9 / 2)
                    lPoint31 = lPoint30AA.Polar(1.0471975511965976 / 2, L9 / 2)
                    ' The lower bead's points are listed in reverse (31, 30AA, 30AAA, 30), so the
                    ' outline walks down the outer wall once and closes without crossing itself.
                    Poly = New Polyline(True, lPoint, lPoint21, lPoint22, lPoint23, lPoint23AAA, lPoint23AA, lPoint25, lPoint31, lPoint30AA, lPoint30AAA, lPoint30, lPoint29)

                Else
                    lPoint2 = lPoint.PolarUp(L1 + 0.75 * P2)
                    lPoint3 = lPoint2.PolarUp((P1 - P3) / 2).PolarRight((P1 - P3) / 2)
                    lPoint21 = lPoint.PolarUp(L1 + L3).PolarRight((P1 - P3) / 2)
                    lPoint22 = lPoint21.PolarLeft(L10)
                    lPoint23 = lPoint22.PolarDown(L8)
                    lPoint23AAA = lPoint23.Polar(3.665191429188092, L9 / 2)
                    lPoint23AA = lPoint23AAA.PolarDown(L9 / 2)
                    lPoint25 = lPoint23AA.Polar(-1.0471975511965976 / 2, L9 / 2)
                    lPoint26 = lPoint3.PolarLeft(L10)
                    lPoint27 = lPoint2.PolarLeft(L10)
                    lPoint29 = lPoint.PolarLeft(L10)
                    lPoint30 = lPoint29.PolarUp(L8)

                    lPoint30AAA = lPoint30.Polar(2.6179938779914944, L9 / 2)
                    lPoint30AA = lPoint30AAA.PolarUp(L9 / 2)
                    lPoint31 = lPoint30AA.Polar(1.0471975511965976 / 2, L9 / 2)


                    Poly = New Polyline(True, lPoint, lPoint2, lPoint3, lPoint21, lPoint22, lPoint23, lPoint23AAA, lPoint23AA, lPoint25, lPoint26, lPoint27, lPoint31, lPoint30AA, lPoint30AAA, lPoint30, lPoint29)
                End If

                Dim Matrix As New VectorDraw.Geometry.Matrix
                Matrix.RotateXMatrix(-Math.PI / 2)
                ' Revolved with P1/2 as the radius argument, using the same run rotation as the
                ' other builders.
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, P1 / 2, curveResolution, myColor, Matrix))


                'pipe 2
                lPoint21 = lPoint.PolarUp(L2)
                lPoint22 = lPoint21.PolarLeft(L10)
                lPoint23 = lPoint22.PolarDown(L8)
                lPoint23AAA = lPoint23.Polar(3.665191429188092, L9 / 2)
                lPoint23AA = lPoint23AAA.PolarDown(L9 / 2)
                lPoint25 = lPoint23AA.Polar(-1.0471975511965976 / 2, L9 / 2)
                lPoint29 = lPoint.PolarLeft(L10)
                Poly = New Polyline(True, lPoint, lPoint21, lPoint22, lPoint23, lPoint23AAA, lPoint23AA, lPoint25, lPoint29)
                Matrix = New VectorDraw.Geometry.Matrix
                Matrix.TranslateMatrix(0, L1, 0)
                ' The branch outline is moved to Y = L1 and revolved with P2/2 as the radius
                ' argument.
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, P2 / 2, curveResolution, myColor, Matrix))
                Return lAccessoryFigures
            End Get
        End Property
        ''' <summary>
        ''' Draws a PP-R tee as two plain revolved tubes: the run wall is (L4 - P1)/2 and the branch
        ''' wall is (L5 - P2)/2, so L4 and L5 enter the calculation as diameters set against the
        ''' pipe size. lAssemblyView is not read.
        ''' </summary>
        Private ReadOnly Property TeePiecePP_R_OD(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim lAccessoryFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

                Dim P1 As Double = Pipe1_OD
                Dim P2 As Double = Pipe1_OD
                Dim P3 As Double = Pipe1_OD

                Dim P1_Flange_Dia1 As Double = L4
                Dim P2_Flange_Dia1 As Double = L5
                Dim P3_Flange_Dia1 As Double = L4


                Dim lPoint As Geometry.Point = Geometry.Point.Zero()
                Dim lPoint21 As Point, lPoint2 As Point, lPoint22 As Point, lPoint26 As Point, lPoint27 As Point, lPoint29 As Point
                Dim Poly As Polyline
                If P1 = P3 Then
                    ' Here the run spans 2 * L1 from the origin, not L1 + L3 as in the other solid
                    ' builders. With L4 = 0.032 and P1 = 0.025, the wall is 0.0035 wide.
                    lPoint21 = lPoint.PolarUp(2 * L1)
                    lPoint22 = lPoint21.PolarLeft((P1_Flange_Dia1 - P1) / 2)
                    lPoint29 = lPoint.PolarLeft((P1_Flange_Dia1 - P1) / 2)
                    Poly = New Polyline(True, lPoint, lPoint21, lPoint22, lPoint29)
                Else
                    lPoint21 = lPoint.PolarUp(L1)
                    lPoint2 = lPoint21.PolarRight((P1 - P3) / 2)
                    lPoint22 = lPoint2.PolarUp(L1)
                    lPoint27 = lPoint.PolarLeft((P1_Flange_Dia1 - P1) / 2)
                    lPoint26 = lPoint27.PolarUp(2 * L1)
                    Poly = New Polyline(True, lPoint, lPoint21, lPoint2, lPoint22, lPoint26, lPoint27)
                End If

                Dim Matrix As New VectorDraw.Geometry.Matrix
                Matrix.RotateXMatrix(-Math.PI / 2)
                ' Revolved with P1/2 as the radius argument, using the same -90° X rotation as the
                ' other run bodies.
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, P1 / 2, curveResolution, myColor, Matrix))

                'Pipe 2
                lPoint21 = lPoint.PolarUp(L2)
                lPoint22 = lPoint21.PolarLeft((P2_Flange_Dia1 - P2) / 2)
                lPoint29 = lPoint.PolarLeft((P2_Flange_Dia1 - P2) / 2)
                Poly = New Polyline(True, lPoint, lPoint21, lPoint22, lPoint29)
                Matrix = New VectorDraw.Geometry.Matrix
                Matrix.TranslateMatrix(0, L1, 0)
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, P2 / 2, curveResolution, myColor, Matrix))

                Return lAccessoryFigures
            End Get
        End Property
        ''' <summary>
        ''' Draws a threaded gunmetal tee, which is also the fallback for any unmatched size units.
        ''' Each free end has a collar of diameter Dia1 for the fitting height, a 45° chamfer down
        ''' to Dia2, and thread points along the inner edge. Assembly view leaves out the thread
        ''' points.
        ''' </summary>
        Private ReadOnly Property TeePieceGunMetalThreaded(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim lAccessoryFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

                Dim P1 As Double = Pipe1_OD
                Dim P2 As Double = Pipe1_OD
                Dim P3 As Double = Pipe1_OD

                ' The per-port fitting diameters, height and pitch come from inherited members.
                ' Port2's values shape the branch; Port1's values shape both run ends in the
                ' equal-size outline.
                Dim P1_Flange_Dia1 As Double = Pipe1_FittingDiameter1
                Dim P1_Flange_Dia2 As Double = Pipe1_FittingDiameter2
                Dim P1_Flange_Htx As Double = Pipe1_FittingHeight

                Dim P2_Flange_Dia1 As Double = Pipe2_FittingDiameter1
                Dim P2_Flange_Dia2 As Double = Pipe2_FittingDiameter2
                Dim P2_Flange_Ht As Double = Pipe2_FittingHeight

                Dim P3_Flange_Dia1 As Double = Pipe3_FittingDiameter1
                Dim P3_Flange_Dia2 As Double = Pipe3_FittingDiameter2
                Dim P3_Flange_Htx As Double = Pipe3_FittingHeight


                Dim lPoint As Geometry.Point = Geometry.Point.Zero()
                Dim lPoint22 As Point, lPoint2 As Point, lPoint3 As Point, lPoint24 As Point, lPoint25 As Point, lPoint26 As Point, lPoint27 As Point, lPoint28 As Point
                Dim lPointP11 As New Geometry.Point(0, 0, 0), lPointP12 As New Geometry.Point(0, 0, 0)
                Dim lPoint29 As Point, lPoint30 As Point, lPoint31 As Point
                Dim Poly As New Polyline
                Dim matrix As VectorDraw.Geometry.Matrix
                If P1 = P3 Then
                    ' The threads cover 7 * Pipe1_Pitch up from the base (lPoint to lPoint22) and
                    ' the same length down from the top (lPoint25 to lPoint24).
                    lPoint22 = lPoint.PolarUp(7 * Pipe1_Pitch)
                    lPoint24 = lPoint.PolarUp(L1 + L3)
                    lPoint25 = lPoint24.PolarDown(7 * Pipe1_Pitch)
                    lPoint26 = lPoint24.PolarLeft((P1_Flange_Dia1 - P1) / 2)
                    lPoint27 = lPoint26.PolarDown(P1_Flange_Htx)
                    ' The chamfer moves (Dia1 - Dia2)/2 both down and right, a 45° step. With Dia1
                    ' = 0.04, Dia2 = 0.036 and P1 = 0.03, the collar is 0.005 wide and the chamfer
                    ' 0.002, so lPoint28 sits 0.003 = (Dia2 - P1)/2 left of the inner edge: the
                    ' wall of the middle body.
                    lPoint28 = lPoint27.PolarDown((P1_Flange_Dia1 - P1_Flange_Dia2) / 2).PolarRight((P1_Flange_Dia1 - P1_Flange_Dia2) / 2)
                    lPoint29 = lPoint.PolarLeft((P1_Flange_Dia1 - P1) / 2)
                    lPoint30 = lPoint29.PolarUp(P1_Flange_Htx)
                    lPoint31 = lPoint30.PolarUp((P1_Flange_Dia1 - P1_Flange_Dia2) / 2).PolarRight((P1_Flange_Dia1 - P1_Flange_Dia2) / 2)
                    ' Assembly view uses only the corner points. lPoint22 and lPoint25 are left
                    ' out, so the inner edge becomes one straight line.
                    If lAssemblyView Then
                        Poly = New Polyline(True, lPoint, lPoint24, lPoint26, lPoint27, lPoint28, lPoint31, lPoint30, lPoint29)
                    Else
                        ' Outside assembly view, thread points are appended to the empty Poly
                        ' created at its declaration. The inner edge between the two thread runs
                        ' is the plain segment from the last base thread point to the first top
                        ' one.
                        For Each lThreadPoint As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(lPoint, lPoint22, Pipe1_Pitch)
                            Poly.Vertexes.Add(New Geometry.Vertex(lThreadPoint))
                        Next
                        For Each lThreadPoint As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(lPoint25, lPoint24, Pipe3_Pitch)
                            Poly.Vertexes.Add(New Geometry.Vertex(lThreadPoint))
                        Next
                        ' After the top thread run, the outline crosses the top collar, comes down
                        ' its chamfer, then climbs back up the base collar in reverse order.
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint26))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint27))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint28))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint31))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint30))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint29))
                        ' Closing the outline joins lPoint29 back to the first thread point at the
                        ' origin.
                        Poly.IsClosed = True
                    End If
                Else
                    lPoint22 = lPoint.PolarUp(7 * Pipe1_Pitch)
                    lPoint2 = lPoint.PolarUp(L1 + 0.5 * P2)
                    lPoint3 = lPoint2.PolarUp((P1 - P3) / 2).PolarRight((P1 - P3) / 2)
                    lPoint24 = lPoint.PolarUp(L1 + L3).PolarRight((P1 - P3) / 2)
                    lPoint25 = lPoint24.PolarDown(7 * Pipe1_Pitch)
                    lPoint26 = lPoint24.PolarLeft((P3_Flange_Dia1 - P3) / 2)
                    lPoint27 = lPoint26.PolarDown(P3_Flange_Htx)
                    lPoint28 = lPoint27.PolarDown((P3_Flange_Dia1 - P3_Flange_Dia2) / 2).PolarRight((P3_Flange_Dia1 - P3_Flange_Dia2) / 2)
                    lPointP11.X = lPoint28.X : lPointP11.Y = lPoint3.Y

                    lPoint29 = lPoint.PolarLeft((P1_Flange_Dia1 - P1) / 2)
                    lPoint30 = lPoint29.PolarUp(P1_Flange_Htx)
                    lPoint31 = lPoint30.PolarUp((P1_Flange_Dia1 - P1_Flange_Dia2) / 2).PolarRight((P1_Flange_Dia1 - P1_Flange_Dia2) / 2)
                    lPointP12.X = lPoint31.X : lPointP12.Y = lPoint2.Y

                    If lAssemblyView Then
                        Poly = New Polyline(True, lPoint, lPoint2, lPoint3, lPoint24, lPoint26, lPoint27, lPoint28, lPointP11, lPointP12, lPoint31, lPoint30, lPoint29)
                    Else
                        For Each lThreadPoint As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(lPoint, lPoint22, Pipe1_Pitch)
                            Poly.Vertexes.Add(New Geometry.Vertex(lThreadPoint))
                        Next
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint2))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint3))
                        For Each lThreadPoint As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(lPoint25, lPoint24, Pipe3_Pitch)
                            Poly.Vertexes.Add(New Geometry.Vertex(lThreadPoint))
                        Next
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint26))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint27))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint28))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPointP11))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPointP12))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint31))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint30))
                        Poly.Vertexes.Add(New Geometry.Vertex(lPoint29))
                        Poly.IsClosed = True
                    End If
                End If

                matrix = New VectorDraw.Geometry.Matrix
                matrix.RotateXMatrix(-Math.PI / 2)
                ' The run outline, from either branch above, is revolved with P1/2 as the radius
                ' argument under the shared -90° X rotation.
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, P1 / 2, curveResolution, myColor, matrix))

                'Pipe 2
                lPoint24 = lPoint.PolarUp(L2)
                lPoint25 = lPoint24.PolarDown(7 * Pipe2_Pitch)
                lPoint26 = lPoint24.PolarLeft((P2_Flange_Dia1 - P2) / 2)
                lPoint27 = lPoint26.PolarDown(P2_Flange_Ht)
                lPoint28 = lPoint27.PolarDown((P2_Flange_Dia1 - P2_Flange_Dia2) / 2).PolarRight((P2_Flange_Dia1 - P2_Flange_Dia2) / 2)
                lPoint29 = lPoint.PolarLeft((P2_Flange_Dia2 - P2) / 2)
                If lAssemblyView Then
                    Poly = New Polyline(True, lPoint, lPoint24, lPoint26, lPoint27, lPoint28, lPoint29)
                Else
                    ' Clear is required: outside assembly view, Poly is still the run outline
                    ' object, so without it the branch points would be appended after the run's
                    ' vertices.
                    Poly.Vertexes.Clear()
                    Poly.Vertexes.Add(New Geometry.Vertex(lPoint))
                    ' The inner edge goes straight from lPoint to the first thread point, so only
                    ' the top of the branch is threaded.
                    For Each lThreadPoint As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(lPoint25, lPoint24, Pipe2_Pitch)
                        Poly.Vertexes.Add(New Geometry.Vertex(lThreadPoint))
                    Next
                    Poly.Vertexes.Add(New Geometry.Vertex(lPoint26))
                    Poly.Vertexes.Add(New Geometry.Vertex(lPoint27))
                    Poly.Vertexes.Add(New Geometry.Vertex(lPoint28))
                    Poly.Vertexes.Add(New Geometry.Vertex(lPoint29))
                    Poly.IsClosed = True
                End If
                matrix = New VectorDraw.Geometry.Matrix
                ' The branch is moved to Y = L1 without rotation, like the branch in the other
                ' builders.
                matrix.TranslateMatrix(0, L1, 0)
                lAccessoryFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly, P2 / 2, curveResolution, myColor, matrix))

                Return lAccessoryFigures
            End Get
        End Property
#End Region
        ''' <summary>
        ''' A line one unit long from the origin along +Y: the axis of Port1 at the run start.
        ''' </summary>
        Private ReadOnly Property Vector1 As Line
            Get
                Dim start As Point = Point.Zero()
                Return New Line(start, New Point(start.X, start.Y + 1, start.Z))
            End Get
        End Property
        Private ReadOnly Property Vector2 As Line
            Get
                ' Branch end at (0, L1, L2), pointing +Z. Ports 1 and 3 pass it as their second
                ' line.
                Dim Base As New Geometry.Point(0, L1, L2)

                Return New Line(Base, New Geometry.Point(Base.X, Base.Y, Base.Z + 1))
            End Get
        End Property
        Private ReadOnly Property Vector3 As Line
            Get
                ' Far run end at Y = L1 + L3, pointing +Y like Vector1.
                Dim start As New Point(0, L1 + L3, 0)
                Return New Geometry.Line(start, New Point(start.X, start.Y + 1, start.Z))
            End Get
        End Property
        ''' <summary>
        ''' Each read builds a new ConnectionPort from new Lines, so two reads give separate objects
        ''' that reflect the current L1, L2 and L3. Port1 is the only port declared as Inlet and is
        ''' coloured red.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Return New ConnectionPort(Vector1, Me.AccessoryModel.Port1,
                                          ModelConnection.Directions.Inlet,
                                          ConnectionPort.ConnectionTypes.PipeAccessory,
                                          PipeRunningFluid.Undefined,
                                          System.Drawing.Color.Red, "Port1",
                                          Nothing,
                                          Vector2,
                                          0.08)
            End Get
        End Property
        ''' <summary>
        ''' Branch outlet, coloured purple. Its second line is Vector1, whereas Port1 and Port3 pass
        ''' Vector2 in that position.
        ''' </summary>
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Return New ConnectionPort(Vector2, Me.AccessoryModel.Port2,
                                          ModelConnection.Directions.Outlet,
                                          ConnectionPort.ConnectionTypes.PipeAccessory,
                                          PipeRunningFluid.Undefined,
                                          System.Drawing.Color.Purple, "Port2",
                                          Nothing,
                                          Vector1, 0.08)
            End Get
        End Property
        ''' <summary>
        ''' Run-end outlet, coloured blue. It shares the Outlet direction with Port2.
        ''' </summary>
        Public ReadOnly Property ConnectionPort3 As ConnectionPort
            Get
                Return New ConnectionPort(Vector3, Me.AccessoryModel.Port3,
                                          ModelConnection.Directions.Outlet,
                                          ConnectionPort.ConnectionTypes.PipeAccessory,
                                          PipeRunningFluid.Undefined,
                                          System.Drawing.Color.Blue, "Port3",
                                          Nothing,
                                          Vector2, 0.08)
            End Get
        End Property
        ''' <summary>
        ''' Returns a new list on each call, always in the order Port1, Port2, Port3; extraData is
        ''' not read.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim lConnectionPorts As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            lConnectionPorts.Add(ConnectionPort1)
            lConnectionPorts.Add(ConnectionPort2)
            lConnectionPorts.Add(ConnectionPort3)
            Return lConnectionPorts
        End Function
        ''' <summary>
        ''' Inlet maps to Port1 and Outlet to Port2, so Port3 is reached only through
        ''' GetConnectionPorts. Any other direction returns Nothing. forElement and extraData are
        ''' not read.
        ''' </summary>
        Public Overrides Function GetConnectionPort(flow As Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case Directions.Inlet
                    Return ConnectionPort1
                Case Directions.Outlet
                    Return ConnectionPort2
                Case Else : Return Nothing
            End Select
        End Function

    End Class

End Namespace
