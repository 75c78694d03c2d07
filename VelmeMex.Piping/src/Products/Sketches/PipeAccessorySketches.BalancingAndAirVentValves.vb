' Builds 3D solid models of valve spare parts as lists of figures for a drawing document: five
' balancing-valve mechanism variants, an extended handle, and manual and automatic air-vent
' valves. Each builder lays out a 2D outline with relative polar steps from the origin. It then
' revolves or extrudes outlines through CommonSketches helpers and places sub-parts with local
' matrices that rotate about Z and lift along Z. Every builder applies the caller's matrix m to
' all collected figures only at the end, so local placements stay in the part's own frame.
' Resolution is forwarded to the revolution and polygon helpers; in two mechanisms a value of 18
' or more also adds small decorative marks. The air-vent builders take thread sizes from the model
' connection and leave out the threaded spigot when drawing for an assembly view.
Imports System.Math
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Piping.Products
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.Unit.Imperial
Imports VelmeMex.Drawings

Namespace Products.Sketches

    Partial Public Class PipeAccessorySketches

#Region " Valves "

#Region " Control Valves "

#Region " Spare Parts "

        ''' <summary>
        ''' Revolves one outline for the whole stem-and-handle body in the handle colour. Only when
        ''' Resolution is at least 18 does it add ten ribs and 28 small wedge marks in white.
        ''' </summary>
        Public Shared Function SpareParts_Cimberio_Balancing_Valve_Mechanism(ByVal doc As vdDocument, ByVal HadleColor As Color, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)

            Dim HandleDiameter = 0.003
            Dim HandleWidth = 0.002
            Dim HandleRingWidth = 0.003

            Dim HandleLength = 0.016
            Dim StemDiameter = 0.035
            Dim RingDiameter = 0.025
            Dim StemHeight = 0.052
            Dim HandheelAndRingHeight = 0.03
            Dim MiddleBodyHeight = 0.025
            Dim RingHeight = 0.01
            Dim HandleHeight = 0.03


            Dim P0 = Point.Zero
            ' P1 sits 0.03 + 0.025 + 0.01 + 0.03 = 0.095 above the origin, the full height of the
            ' part.
            Dim P1 = P0.PolarUp(HandheelAndRingHeight + MiddleBodyHeight + RingHeight + HandleHeight)
            ' Walking left, P2 is (0.052 - 0.016) / 2 - 0.003 = 0.015 from P1. P3 adds a 0.003 by
            ' 0.003 chamfer, reaching 0.018 out at height 0.092.
            Dim P2 = P1.PolarLeft((StemHeight - HandleLength) / 2 - HandleDiameter)
            Dim P3 = P2.PolarLeft(HandleDiameter).PolarDown(HandleDiameter)
            ' P4 drops to height 0.065. P5 steps back in by (0.052 - 0.025) / 2 = 0.0135 and down
            ' 0.01, and P6 continues down 0.025 to height 0.030.
            Dim P4 = P3.PolarDown(HandleHeight - HandleDiameter)
            Dim P5 = P4.PolarRight((StemHeight - RingDiameter) / 2).PolarDown(RingHeight)
            Dim P6 = P5.PolarDown(MiddleBodyHeight)

            ' The lower ring is traced separately from the origin. P7 is 0.0095 - 0.003 = 0.0065
            ' left, P8 adds a 0.003 chamfer out to 0.0095, and P9 rises to 0.027, just under P6.
            Dim P7 = P0.PolarLeft((StemDiameter - HandleLength) / 2 - HandleRingWidth)
            Dim P8 = P7.PolarLeft(HandleRingWidth).PolarUp(HandleRingWidth)
            Dim P9 = P8.PolarUp(HandheelAndRingHeight - 2 * HandleRingWidth)

            ' Vertex order P0 to P6, then P9, P8, P7, walks the outline once around. Closing
            ' returns from P7 to P0 along the base line.
            figs.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, P0, P1, P2, P3, P4, P5, P6, P9, P8, P7), HandleLength / 2, Resolution, HadleColor))

            ' Coarse models skip these 38 extra solids, which are generated only at a resolution
            ' of 18 or more.
            If Resolution >= 18 Then

                Dim HandleSignWidth = 0.001
                Dim HandleSignThickness = 0.001

                ' Each rib is a 0.002 by 0.001 rectangle spanning 0.0165 to 0.0185 along X,
                ' centred on half the stem diameter.
                P0 = New Point(StemDiameter / 2 - HandleSignWidth, -HandleSignThickness / 2)
                P1 = P0.PolarRight(2 * HandleSignWidth)
                P2 = New Point(StemDiameter / 2 - HandleSignWidth, HandleSignThickness / 2)
                P3 = P2.PolarRight(2 * HandleSignWidth)

                ' Steps of PI / 5 for count 0 to 9 place ten ribs every 36 degrees around the full
                ' turn. Each rib is lifted by 2 × 0.003 = 0.006 and extruded 0.0075.
                For count = 0 To 9
                    'Horizonal 1
                    Dim m1 As Matrix = New Matrix
                    m1.RotateZMatrix(count * PI / 5)
                    m1.TranslateMatrix(0, 0, 2 * HandleRingWidth)
                    figs.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(False, P0, P1, P3, P2), HandheelAndRingHeight / 4, True, Color.White, m1))
                Next

                ' Despite the names these are radii: half the ring diameter minus and plus the
                ' sign width, 0.0115 and 0.0135.
                Dim RingInnerDiameter = RingDiameter / 2 - HandleSignWidth
                Dim RingOuterDiameter = RingDiameter / 2 + HandleSignWidth

                ' The five points form a pointed wedge spanning ±PI / 10 (18 degrees), with its
                ' tip P2 on the outer radius at angle zero.
                P0 = New Point(RingInnerDiameter * Cos(PI / 10), RingInnerDiameter * Sin(PI / 10))
                P1 = New Point(RingOuterDiameter * Cos(PI / 10), RingOuterDiameter * Sin(PI / 10))
                P2 = New Point(RingOuterDiameter, 0)
                P3 = New Point(RingOuterDiameter * Cos(PI / 10), -RingOuterDiameter * Sin(PI / 10))
                P4 = New Point(RingInnerDiameter * Cos(PI / 10), -RingInnerDiameter * Sin(PI / 10))

                ' Seven rows of four marks, 90 degrees apart, sit at heights 0.03 + (row + 1) ×
                ' 0.025 / 8. That runs from 0.033125 for row 0 up to 0.05 for row 6, and each mark
                ' is 0.001 thick.
                For RingHeightCount As Integer = 0 To 6
                    For RingAngleCount As Integer = 0 To 3
                        Dim m3 As Matrix = New Matrix
                        m3.RotateZMatrix(RingAngleCount * PI / 2)
                        m3.TranslateMatrix(0, 0, HandheelAndRingHeight + (RingHeightCount + 1) * MiddleBodyHeight / 8)
                        figs.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(False, P0, P1, P2, P3, P4), HandleSignWidth, True, Color.White, m3))
                    Next
                Next

            End If

            ' The caller's matrix is applied after every local placement, so m positions the
            ' assembled mechanism as a whole.
            figs.ForEach(Sub(ByVal f As vdFigure) f.Transformby(m))

            Return figs
        End Function

        ''' <summary>
        ''' Builds a revolved body in the handle colour and places a separately built handwheel on
        ''' top. At resolution 18 or more it also adds 30 black wedge marks.
        ''' </summary>
        Public Shared Function SpareParts_Giacomini_Balancing_Valve_Mechanism(ByVal doc As vdDocument, ByVal HadleColor As Color, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)

            Dim RingDiameter = 0.016
            Dim StemDiameter = 0.034
            Dim HandleDiameter = 0.04
            Dim RingHeight = 0.03
            Dim MiddleHeight = 0.005
            Dim HandheelHeight = 0.035

            Dim P0 = Point.Zero
            Dim P1 = P0.PolarUp(RingHeight + MiddleHeight)
            Dim P2 = P1.PolarLeft((HandleDiameter - RingDiameter) / 2)

            Dim P3 = P0.PolarLeft((StemDiameter - RingDiameter) / 2)
            Dim P4 = P3.PolarUp(RingHeight)
            ' Outline trace: P1 at 0.035 and P2 0.012 left of it. From the origin, P3 is 0.009
            ' left and P4 rises to 0.03. P5 then moves right by (0.034 - 0.04) / 2 = -0.003, i.e.
            ' further left to 0.012, directly under P2.
            Dim P5 = P4.PolarRight((StemDiameter - HandleDiameter) / 2)

            figs.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, P0, P1, P2, P5, P4, P3), RingDiameter / 2, Resolution, HadleColor))

            ' The handwheel is turned 90 degrees about Z and lifted to 0.03 + 0.005 = 0.035, the
            ' top of the revolved body at P1.
            Dim m1 As Matrix = New Matrix
            m1.RotateZMatrix(PI / 2)
            m1.TranslateMatrix(0, 0, RingHeight + MiddleHeight)
            ' The handwheel builder receives m1 for its own placement. The shared matrix m reaches
            ' its figures later, together with the rest.
            figs.AddRange(SpareParts_Giacomini_HandWheel(doc, HadleColor, HandheelHeight, m1, Resolution))

            If Resolution >= 18 Then

                Dim SignRadius = 0.001
                ' Radii of the mark wedge are half the stem diameter minus and plus 0.001, giving
                ' 0.016 and 0.018.
                Dim SinRingInnerDiameter = StemDiameter / 2 - SignRadius
                Dim SinRingOuterDiameter = StemDiameter / 2 + SignRadius

                P0 = New Point(SinRingInnerDiameter * Cos(PI / 10), SinRingInnerDiameter * Sin(PI / 10))
                P1 = New Point(SinRingOuterDiameter * Cos(PI / 10), SinRingOuterDiameter * Sin(PI / 10))
                P2 = New Point(SinRingOuterDiameter, 0)
                P3 = New Point(SinRingOuterDiameter * Cos(PI / 10), -SinRingOuterDiameter * Sin(PI / 10))
                P4 = New Point(SinRingInnerDiameter * Cos(PI / 10), -SinRingInnerDiameter * Sin(PI / 10))

                For RingHeightCount As Integer = 0 To 4
                    For RingAngleCount As Integer = 0 To 5
                        Dim m3 As Matrix = New Matrix
                        m3.RotateZMatrix(RingAngleCount * PI / 3)
                        ' The height term adds the angle index, so marks rise by RingHeight / 12 =
                        ' 0.0025 per angle step as well as per row. This runs from 0.0025 (row 0,
                        ' angle 0) to 0.025 (row 4, angle 5), a staggered rising pattern at 60
                        ' degree spacing.
                        m3.TranslateMatrix(0, 0, (RingHeightCount + 1 + RingAngleCount) * RingHeight / 12)
                        figs.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(False, P0, P1, P2, P3, P4), SignRadius, True, Color.Black, m3))
                    Next
                Next

            End If

            figs.ForEach(Sub(ByVal f As vdFigure) f.Transformby(m))

            Return figs
        End Function

        ''' <summary>
        ''' Uses the same layout as the previous mechanism but without marks. The revolved body
        ''' takes BaseColor and only the handwheel takes the handle colour.
        ''' </summary>
        Public Shared Function SpareParts_IMI_Balancing_Valve_Mechanism(ByVal doc As vdDocument, ByVal BaseColor As Color, ByVal HadleColor As Color, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)

            Dim RingDiameter = 0.016
            Dim StemDiameter = 0.03
            Dim HandleDiameter = 0.024
            Dim RingHeight = 0.012
            Dim MiddleHeight = 0.023
            Dim HandheelHeight = 0.03

            Dim P0 = Point.Zero
            Dim P1 = P0.PolarUp(RingHeight + MiddleHeight)
            Dim P2 = P1.PolarLeft((HandleDiameter - RingDiameter) / 2)

            Dim P3 = P0.PolarLeft((StemDiameter - RingDiameter) / 2)
            Dim P4 = P3.PolarUp(RingHeight)
            ' Trace: P1 at 0.035 and P2 0.004 left. From the origin, P3 is 0.007 left and P4 is at
            ' 0.012. P5 moves (0.03 - 0.024) / 2 = 0.003 right, back to 0.004 under P2.
            Dim P5 = P4.PolarRight((StemDiameter - HandleDiameter) / 2)

            figs.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, P0, P1, P2, P5, P4, P3), RingDiameter / 2, Resolution, BaseColor))

            Dim m1 As Matrix = New Matrix
            m1.RotateZMatrix(PI / 2)
            ' The handwheel sits at 0.012 + 0.023 = 0.035, the top of the body.
            m1.TranslateMatrix(0, 0, RingHeight + MiddleHeight)
            figs.AddRange(SpareParts_IMI_HandWheel(doc, HadleColor, HandheelHeight, m1, Resolution))

            figs.ForEach(Sub(ByVal f As vdFigure) f.Transformby(m))

            Return figs
        End Function

        ''' <summary>
        ''' Builds a lower revolved body, two slanted cylindrical bosses, an upper collar and a
        ''' handwheel. The lower body and bosses use BaseColor; the collar and wheel use the handle
        ''' colour.
        ''' </summary>
        Public Shared Function SpareParts_Danfoss_Balancing_Valve_Mechanism(ByVal doc As vdDocument, ByVal BaseColor As Color, ByVal HadleColor As Color, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)

            Dim RingDiameter = 0.016
            Dim StemDiameter = 0.03
            Dim HandleDiameter = 0.024
            Dim RingHeight = 0.03
            Dim MiddleHeight = 0.008
            Dim MiddleHandheelHeight = 0.012
            Dim HandheelHeight = 0.023

            Dim P0 = Point.Zero
            Dim P1 = P0.PolarUp(RingHeight)
            Dim P2 = P1.PolarLeft((HandleDiameter - RingDiameter) / 2)

            Dim P3 = P0.PolarLeft((StemDiameter - RingDiameter) / 2)
            Dim P4 = P3.PolarUp(MiddleHeight)
            ' P5 moves 0.003 right and 0.003 up at once, giving a 45 degree chamfer that ends
            ' 0.004 left of the origin at height 0.011.
            Dim P5 = P4.PolarRight((StemDiameter - HandleDiameter) / 2).PolarUp((StemDiameter - HandleDiameter) / 2)

            figs.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, P0, P1, P2, P5, P4, P3), RingDiameter / 2, Resolution, BaseColor))

            Dim SingLength = 0.007
            Dim SignThickness = 0.034
            Dim SignWidth = 0.014

            ' One polygon of Resolution sides with radius 0.0035 is reused for both bosses, which
            ' differ only in an X offset of ±0.007.
            Dim lgon As Polyline = Polyline.GetNGon(Point.Zero, Resolution, SingLength / 2)

            Dim m1 As Matrix = New Matrix
            ' Each boss is tilted 45 degrees about X and then shifted along X, so the pair stays
            ' symmetric about the YZ plane at the same tilt.
            m1.RotateXMatrix(PI / 4)
            m1.TranslateMatrix(SignWidth / 2, 0, 0)
            figs.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, lgon, SignThickness, True, BaseColor, m1))

            Dim m2 As Matrix = New Matrix
            m2.RotateXMatrix(PI / 4)
            m2.TranslateMatrix(-SignWidth / 2, 0, 0)
            figs.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, lgon, SignThickness, True, BaseColor, m2))

            ' The collar outline restarts at height 0.03, equal to RingHeight, so it sits directly
            ' on the lower body.
            P0 = New Point(0, 0.03)
            ' Trace: P1 at 0.042, P2 0.007 left, and P5 down to 0.036. From P0, P3 is 0.004 left
            ' and P4 rises to 0.036, giving a stepped collar wider at the top.
            P1 = P0.PolarUp(MiddleHandheelHeight)
            P2 = P1.PolarLeft((StemDiameter - RingDiameter) / 2)
            P5 = P2.PolarDown(MiddleHandheelHeight / 2)
            P3 = P0.PolarLeft((HandleDiameter - RingDiameter) / 2)
            P4 = P3.PolarUp(MiddleHandheelHeight / 2)

            figs.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, P0, P1, P2, P5, P4, P3), RingDiameter / 2, Resolution, HadleColor))

            Dim m3 As Matrix = New Matrix
            m3.RotateZMatrix(PI / 2)
            ' 0.03 + 0.012 = 0.042 matches the top of the collar at P1.
            m3.TranslateMatrix(0, 0, RingHeight + MiddleHandheelHeight)
            figs.AddRange(SpareParts_Danfoss_HandWheel(doc, HadleColor, HandheelHeight, m3, Resolution))

            figs.ForEach(Sub(ByVal f As vdFigure) f.Transformby(m))

            Return figs
        End Function

        ''' <summary>
        ''' Builds a revolved base with a wide flange, a tapered pointer plate under the flange, and
        ''' a handwheel above. All parts except the wheel use BaseColor.
        ''' </summary>
        Public Shared Function SpareParts_Comap_Balancing_Valve_Mechanism(ByVal doc As vdDocument, ByVal BaseColor As Color, ByVal HadleColor As Color, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)

            Dim RingDiameter = 0.016
            Dim StemDiameter = 0.03
            Dim HandleDiameter = 0.05
            Dim SignDiameter = 0.07
            Dim RingHeight = 0.04
            Dim SignHeight = 0.015
            Dim SignRingHeight = 0.01
            Dim SignMiddleHeight = 0.005
            Dim HandheelHeight = 0.02

            Dim P0 = Point.Zero
            ' Trace: P1 at 0.015 + 0.01 + 0.005 = 0.03 and P2 0.017 left. P3 drops 0.005 and steps
            ' 0.01 further out to 0.027 at height 0.025, then P4 falls to 0.015.
            Dim P1 = P0.PolarUp(SignHeight + SignRingHeight + SignMiddleHeight)
            Dim P2 = P1.PolarLeft((HandleDiameter - RingDiameter) / 2)
            Dim P3 = P2.PolarDown(SignMiddleHeight).PolarLeft((SignDiameter - HandleDiameter) / 2)
            Dim P4 = P3.PolarDown(SignRingHeight)

            Dim P5 = P0.PolarLeft((StemDiameter - RingDiameter) / 2)
            ' P5 is 0.007 left of the origin. P6 moves (0.04 - 0.03) / 2 = 0.005 further out and
            ' up to 0.015, matching P4's height, so P4 to P6 forms the underside of the flange.
            Dim P6 = P5.PolarLeft((RingHeight - StemDiameter) / 2).PolarUp(SignHeight)

            figs.Add(CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(True, P0, P1, P2, P3, P4, P6, P5), RingDiameter / 2, Resolution, BaseColor))

            ' The pointer outline is a 0.07 long edge along Y at X = 0, narrowing to a 0.02 wide
            ' end at X = -0.05.
            P0 = New Point(0, -SignDiameter / 2)
            P1 = New Point(0, SignDiameter / 2)
            P2 = New Point(-0.05, 0.01)
            P3 = New Point(-0.05, -0.01)

            Dim m3 As Matrix = New Matrix
            m3.RotateZMatrix(PI / 2)
            ' The pointer is turned 90 degrees about Z, raised to 0.015 (the flange underside) and
            ' extruded half the flange ring height, 0.005.
            m3.TranslateMatrix(0, 0, SignHeight)
            figs.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, P0, P1, P2, P3), SignRingHeight / 2, True, BaseColor, m3))

            Dim m4 As Matrix = New Matrix
            ' Unlike the other handwheels this one is not rotated. It starts at 0.03, the top of
            ' the base at P1.
            m4.TranslateMatrix(0, 0, SignHeight + SignRingHeight + SignMiddleHeight)
            figs.AddRange(SpareParts_Comap_HandWheel(doc, HadleColor, HandheelHeight, m4, Resolution))

            figs.ForEach(Sub(ByVal f As vdFigure) f.Transformby(m))

            Return figs
        End Function

#End Region

        Public Shared Function SpareParts_ExtendedHandle(ByVal doc As vdDocument, ByVal HadleColor As Color, ByVal H As Double, ByVal L As Double, ByVal StemDiameter As Double, ByVal m As Matrix, ByVal Resolution As Integer) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)

            ' Proportions: post diameter L / 3, bar width L / 8 at the ends and L / 6 in the
            ' middle. For example, L = 0.06 gives 0.02, 0.0075 and 0.01.
            Dim Dia As Double = L / 3
            Dim Dia1 As Double = L / 8
            Dim Dia2 As Double = L / 6

            Dim gon As Polyline = Polyline.GetNGon(Point.Zero, Resolution, Dia / 2)
            ' The post is extruded the full height H from the origin with no local matrix.
            figs.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, gon, H, True, HadleColor))

            ' The six points outline a bar L long whose sides widen toward the middle. The order
            ' P0, P1, P3, P5, P4, P2 walks around it without crossing.
            Dim P0 As New Point(L / 2, Dia1 / 2)
            Dim P1 As New Point(L / 2, -Dia1 / 2)
            Dim P2 As New Point(0, Dia2 / 2)
            Dim P3 As New Point(0, -Dia2 / 2)
            Dim P4 As New Point(-L / 2, Dia1 / 2)
            Dim P5 As New Point(-L / 2, -Dia1 / 2)

            Dim m1 As Matrix = New Matrix
            m1.RotateZMatrix(PI / 2)
            ' The bar is rotated 90 degrees about Z and set at 3H / 4 with thickness H / 4,
            ' covering the top quarter of the post height.
            m1.TranslateMatrix(0, 0, H - H / 4)
            figs.Add(CommonSketches.GetPolyfaceFromExtrusion(doc, New Polyline(True, P0, P1, P3, P5, P4, P2), H / 4, True, HadleColor, m1))

            figs.ForEach(Sub(ByVal f As vdFigure) f.Transformby(m))

            Return figs
        End Function

#End Region

#Region " Air Ventilation Valves "

        ''' <summary>
        ''' Builds a revolved body (with thread points on its spigot unless lAssemblyView is set), a
        ''' hexagon nut section and a small rounded cap in forest green.
        ''' </summary>
        Public Shared Function SpareParts_AirVentValveManual(ByVal doc As vdDocument, ByVal Port1 As ModelConnection, ByVal L0 As Double, ByVal L5 As Double, ByVal L6 As Double, ByVal L7 As Double, ByVal L8 As Double, ByVal m As Matrix, ByVal Resolution As Integer, ByVal pColor As Color, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            Dim figures As New List(Of vdFigure)

            ' A zero L0, L7 or L5 yields an empty list instead of geometry.
            If L0 = 0 Or L7 = 0 Or L5 = 0 Then Return figures

            Dim PipeThreadedDiameter As Double : PipeThreadedDiameter = 0

            Dim PipeThreadPitch As Double : PipeThreadPitch = 0
            Dim PipeThreadDepth As Double : PipeThreadDepth = 0

            Dim ValveThreadPitchDiameter As Double : ValveThreadPitchDiameter = 0
            Dim ValveThreadDiameter As Double : ValveThreadDiameter = 0


            ' The thread locals start at zero and go to the thread helper with the connection. Its
            ' return value is used as the sharp outer diameter of the valve thread.
            Dim ValveSharpOuterDiameter As Double : ValveSharpOuterDiameter = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, PipeThreadPitch, PipeThreadDepth, PipeThreadedDiameter, ValveThreadPitchDiameter, ValveThreadDiameter)
            ' Root diameter is the outer diameter minus the thread depth on both sides, e.g. 0.02
            ' - 2 × 0.001 = 0.018.
            Dim ValveThreadInternalDiameter As Double : ValveThreadInternalDiameter = ValveSharpOuterDiameter - 2 * PipeThreadDepth

            'Body
            Dim Pmid As Point = Point.Zero
            Dim P2, P21, P1, P11 As Point


            Dim Prevolution As New Polyline

            ' Assembly view leaves out the spigot below the nut. The body becomes a plain block of
            ' height L0 - L7 - L8 from the origin.
            If lAssemblyView Then
                P1 = Pmid.PolarUp(L0 - L7 - L8)
                P11 = Pmid.PolarLeft((L5 - ValveThreadInternalDiameter) / 2)
                P2 = P11.PolarUp(L0 - L8 - L7)

                Prevolution = New Polyline(False, Pmid, P1, P2, P11)
                ' Shrinking L0 by L8 and zeroing L8 must happen before m1 and m3 are built, since
                ' both read these values. With L0 = 0.05, L7 = 0.015, L8 = 0.01, the nut moves to
                ' height 0 and the cap to 0.025 instead of 0.035.
                L0 = L0 - L8
                L8 = 0
            Else
                'Bottom Diameter
                P1 = Pmid.PolarUp(L0 - L7)
                ' P21 is one thread depth left of the origin, the outer edge of the spigot. P2
                ' raises it by the spigot length L8, and P11 steps out to half of L5.
                P21 = Pmid.PolarLeft((ValveSharpOuterDiameter - ValveThreadInternalDiameter) / 2)
                P2 = P21.PolarUp(L8)
                P11 = P2.PolarLeft((L5 - ValveSharpOuterDiameter) / 2)

                'InnerDiameter Threads
                Prevolution.Vertexes.Add(New VelmeMex.Geometry.Vertex(Pmid))
                Prevolution.Vertexes.Add(New VelmeMex.Geometry.Vertex(P1))

                ' t rises from P11 to L8 + (L0 - L8 - L7) = L0 - L7, the same height as P1, so the
                ' body top is flat under the cap.
                Dim t As Point = P11.PolarUp(L0 - L8 - L7)
                Prevolution.Vertexes.Add(New VelmeMex.Geometry.Vertex(t))
                Prevolution.Vertexes.Add(New VelmeMex.Geometry.Vertex(P11))

                ' Thread points generated along P2 to P21 at the pipe thread pitch are appended
                ' last, so closing the outline runs from the thread back to the origin.
                For Each p As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2, P21, PipeThreadPitch)
                    Prevolution.Vertexes.Add(New VelmeMex.Geometry.Vertex(p))
                Next

            End If

            ' The assembly outline is created open and the other is built vertex by vertex, so
            ' closure is set here for both paths.
            Prevolution.IsClosed = True
            figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, Prevolution, ValveThreadInternalDiameter / 2, Resolution, pColor))

            Dim m1 As New Matrix
            m1.TranslateMatrix(0, 0, L8)
            ' The nut section is L5 across and L6 high. It sits at height L8, on the spigot, or at
            ' the base in assembly view.
            figures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m1, False, False))

            'Inner Cap
            Dim P4, P41, P3, P31 As Point, Pmid1 As Point

            ' Cap outline: a cylinder of radius L7 / 2 and height L7 / 2 (P4, P3), topped by a
            ' quarter dome centred at P41. The dome is sampled at 150, 120 and 90 degrees, so P33
            ' reaches L7 above the cap base.
            Pmid1 = Point.Zero
            P4 = Pmid1.PolarLeft(L7 / 2)
            P41 = Pmid1.PolarUp(L7 / 2)
            P3 = P4.PolarUp(L7 / 2)
            P31 = P41.Polar(5 * PI / 6, L7 / 2)

            Dim P32 As Point = P41.Polar(2 * PI / 3, L7 / 2)
            Dim P33 As Point = P41.Polar(PI / 2, L7 / 2)

            Dim CaP As Polyline = New Polyline(False, Pmid1, P4, P3, P31, P32, P33)
            Dim m3 As Matrix = New Matrix
            m3.TranslateMatrix(0, 0, L0 - L7)
            ' The cap is revolved with a fixed 6 and 0.0001 instead of the caller's Resolution. It
            ' is lifted to L0 - L7, so its top reaches L0.
            figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, CaP, 0.0001, 6, Color.ForestGreen, m3))

            figures.ForEach(Sub(ByVal f As vdFigure) f.Transformby(m))

            Return figures
        End Function

        ''' <summary>
        ''' Builds one revolved outline for the body, a cap with a recessed neck and, outside
        ''' assembly view, a threaded spigot. A hexagon nut section is added at height L8.
        ''' </summary>
        Public Shared Function SpareParts_AirVentValveAutomatic(ByVal doc As vdDocument, ByVal Port1 As ModelConnection, ByVal L0 As Double, ByVal L1 As Double, ByVal L2 As Double, ByVal L5 As Double, ByVal L6 As Double, ByVal L8 As Double, ByVal m As Matrix, ByVal Resolution As Integer, ByVal pColor As Color, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
            ' A colour equal to Nothing becomes goldenrod, and a zero Resolution becomes 6.
            If pColor = Nothing Then pColor = Color.Goldenrod
            If Resolution = 0 Then Resolution = 6 '--- hexagon

            Dim figures As New List(Of vdFigure)

            ' A zero L0, L1 or L2 returns an empty list.
            If L0 = 0 Or L1 = 0 Or L2 = 0 Then Return figures

            Dim PipeThreadedDiameter As Double : PipeThreadedDiameter = 0

            Dim PipeThreadPitch As Double : PipeThreadPitch = 0
            Dim PipeThreadDepth As Double : PipeThreadDepth = 0

            Dim ValveThreadPitchDiameter As Double : ValveThreadPitchDiameter = 0
            Dim ValveThreadDiameter As Double : ValveThreadDiameter = 0

            Dim ValveSharpOuterDiameter As Double : ValveSharpOuterDiameter = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, PipeThreadPitch, PipeThreadDepth, PipeThreadedDiameter, ValveThreadPitchDiameter, ValveThreadDiameter)
            Dim ValveThreadInternalDiameter As Double : ValveThreadInternalDiameter = ValveSharpOuterDiameter - 2 * PipeThreadDepth

            'Body
            Dim Pmid As Point = Point.Zero

            ' The cap is 0.008 high over a 0.006 high neck recessed by 0.002. These sizes are
            ' fixed and do not scale with the valve.
            Dim CapHeight As Double = 0.008
            Dim CapNeckHeight As Double = 0.006
            Dim CapNeckWidth As Double = 0.002
            Dim CapOverhang As Double = L2 / 2 - ValveSharpOuterDiameter / 2 - CapNeckWidth

            Dim Prevolution As Polyline

            ' Assembly view draws the body from the origin with height L0 - L8 and no spigot, then
            ' zeroes L8 so the nut is placed at the base.
            If lAssemblyView Then
                Dim P1 As Point = Pmid.PolarRight(ValveThreadInternalDiameter / 2)
                Dim P2 As Point = P1.PolarUp(L0 - L8)
                ' From the top edge the cap reaches L2 / 2 - 0.002 left, drops 0.008, and steps in
                ' 0.002 to P5, now L2 / 2 from P2. It then drops the 0.006 neck and steps back out
                ' 0.002. For example, L2 = 0.03 gives a 0.013 step followed by the 0.002 recess.
                Dim P3 As Point = P2.PolarLeft(L2 / 2 - CapNeckWidth)
                Dim P4 As Point = P3.PolarDown(CapHeight)
                Dim P5 As Point = P4.PolarLeft(CapNeckWidth)
                Dim P6 As Point = P5.PolarDown(CapNeckHeight)
                Dim P7 As Point = P6.PolarRight(CapNeckWidth)
                Dim P10 As Point = Pmid.PolarLeft((L5 - ValveThreadInternalDiameter) / 2)
                Dim P9 As Point = P10.PolarUp(L6)
                ' P8 takes P7's X and P9's Y, so the wall drops straight from the neck to the
                ' nut-section top at height L6.
                Dim P8 As New Point(P7.X, P9.Y)

                Prevolution = New Polyline(True, Pmid, P1, P2, P3, P4, P5, P6, P7, P8, P9, P10)
                L8 = 0
            Else
                ' Outside assembly view the outline starts at L8, so the body sits above the
                ' spigot and its top P2 reaches L0.
                Dim P0 As Point = Pmid.PolarUp(L8)
                Dim P1 As Point = P0.PolarRight(ValveThreadInternalDiameter / 2)
                Dim P2 As Point = P1.PolarUp(L0 - L8)
                Dim P3 As Point = P2.PolarLeft(L2 / 2 - CapNeckWidth)
                Dim P4 As Point = P3.PolarDown(CapHeight)
                Dim P5 As Point = P4.PolarLeft(CapNeckWidth)
                Dim P6 As Point = P5.PolarDown(CapNeckHeight)
                Dim P7 As Point = P6.PolarRight(CapNeckWidth)
                ' P12 and P11 are one thread depth left of the origin, spanning heights 0 to L8
                ' along the spigot's outer edge. P10 steps out to half of L5, and P9 rises to L8 +
                ' L6, the nut top.
                Dim P12 As Point = Pmid.PolarLeft((ValveSharpOuterDiameter - ValveThreadInternalDiameter) / 2)
                Dim P11 As Point = P12.PolarUp(L8)
                Dim P10 As Point = P11.PolarLeft((L5 - ValveSharpOuterDiameter) / 2)
                Dim P9 As Point = P10.PolarUp(L6)
                Dim P8 As New Point(P7.X, P9.Y)

                Prevolution = New Polyline(True, Pmid, P0, P1, P2, P3, P4, P5, P6, P7, P8, P9, P10)

                ' Thread points along P11 to P12 are appended after P10, so the closed outline
                ' runs down the thread and back to the origin.
                For Each p As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P11, P12, PipeThreadPitch)
                    Prevolution.Vertexes.Add(New VelmeMex.Geometry.Vertex(p))
                Next
            End If

            Prevolution.IsClosed = True
            figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, Prevolution, ValveThreadInternalDiameter / 2, Resolution, pColor))

            Dim m1 As New Matrix
            m1.TranslateMatrix(0, 0, L8)
            ' The nut goes to height L8, which is 0 in assembly view.
            figures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, m1, False, False))

            ' This loop applies the caller's matrix to every figure, the same final placement the
            ' other builders do with ForEach.
            For Each f As vdFigure In figures
                f.Transformby(m)
            Next

            Return figures
        End Function

#End Region

#End Region

    End Class

End Namespace
