' Builds the 3D sketch and two connection ports of a straight two-ended fitting spanning L0 along
' the Y axis. At resolution 0 it draws an axis line with end ticks; otherwise it picks a closed
' half-section outline by Port1's DN view units, and for copper or steel also by connection type,
' revolves it, and adds up to three outer hexagon pieces along the axis. Every profile starts at
' the origin on the x = 0 edge and is built with Polar steps in the XY plane, so one -90° X
' rotation places any of them. Port1 sits at the origin and Port2 at L0, both facing +Y.
Imports System.ComponentModel
Imports System.Drawing
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Elements
Imports Vertex = VelmeMex.Geometry.Vertex
Imports Point = VelmeMex.Geometry.Point
Imports VelmeMex.Drawings
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem
Imports VelmeMex.Piping.Universe

Namespace Products.Sketches.Accessories
Public Class CouplingStraightEqual_Female_x_Female_Conical_Sealing
    Inherits InformationModeler

    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As ViewTypes3D, MyColor As Color, lAssemblyView As Boolean,
                                                         CurveResolution As Integer,
                                                         Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        ' A zero L0 returns an empty list at every resolution.
        If L0 = 0 Then Return figures

        If CurveResolution = 0 Then
            Dim startPoint As Point = Point.Zero

            Dim extStart As New Point(startPoint.X, startPoint.Y + L0, startPoint.Z)

            ' The top tick is this bottom tick moved up by L0, both Pipe1_OD long and centred on
            ' the axis line.
            Dim partialStart As New Point(startPoint.X + Pipe1_OD / 2, startPoint.Y, startPoint.Z)
            Dim partialEnd As New Point(startPoint.X - Pipe1_OD / 2, startPoint.Y, startPoint.Z)


            Dim myLine As New Line(startPoint, extStart)
            Dim vdline1 = myLine.ToVdline(doc, MyColor)
            figures.Add(vdline1)

            myLine = New Line(partialStart, partialEnd)
            Dim vdline2 = myLine.ToVdline(doc, MyColor)
            figures.Add(vdline2)

            partialStart = partialStart.PolarUp(L0)

            partialEnd = partialEnd.PolarUp(L0)

            myLine = New Line(partialStart, partialEnd)
            Dim vdline3 = myLine.ToVdline(doc, MyColor)
            figures.Add(vdline3)
            Return figures
        End If

        Dim connectionProfile As New Polyline()

        ' Every branch, Case Else included, jumps to drawCoupling, the statement right after End
        ' Select, so only the chosen profile differs; an unmatched unit keeps the empty outline.
        Select Case AccessoryModel.Port1.DNViewUnits
            Case ModelConnection.PipeDNViewUnits.PP_PVC_U
                connectionProfile = Profile_PP_PVC_U
                GoTo drawCoupling
            Case ModelConnection.PipeDNViewUnits.PP_R_OD
                connectionProfile = Profile_PP_R_OD
                GoTo drawCoupling
            Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                ' A solder connection gets the bead profile; every other connection gets the
                ' pressed profile.
                Select Case AccessoryModel.PipeAccessoryTable.Connection1
                    Case ModelConnection.Connections.Solder_Connection
                        connectionProfile = Profile_Cu_Steel_Soldered
                        GoTo drawCoupling
                    Case Else
                        connectionProfile = Profile_Cu_Steel_Pressed
                        GoTo drawCoupling
                End Select
            Case ModelConnection.PipeDNViewUnits.American_Thread, ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                connectionProfile = Profile_Gunmetal_Threaded(lAssemblyView)
                GoTo drawCoupling
            Case Else
                GoTo drawCoupling
        End Select

drawCoupling:

        Dim mx = New VectorDraw.Geometry.Matrix
        mx.RotateXMatrix(-Math.PI / 2)
        figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, connectionProfile, Pipe1_OD / 2, CurveResolution, MyColor, mx))

        ' The hexagon pieces are offset along the axis by 0, (L0 - L2) / 2 and (L0 + L2) / 2, and
        ' each step between offsets equals the third argument of the piece before it, so they abut
        ' from 0 to L0: L0 = 0.06 and L2 = 0.02 give offsets 0, 0.02 and 0.04.
        Dim nutMatrix As New VectorDraw.Geometry.Matrix()
        nutMatrix.RotateXMatrix(-Math.PI / 2)
        nutMatrix.TranslateMatrix(0, (L0 - L2) / 2, 0)
        figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L1, L2, CurveResolution, MyColor, nutMatrix))

        'L3 translated to 0 on Ox
        If L3 > 0 Then
            ' A zero or negative L3 skips the bottom piece; L3 also sets the lower connection
            ' diameter in Profile_Gunmetal_Threaded.
            Dim nutThreadedMatrix As New VectorDraw.Geometry.Matrix()
            nutThreadedMatrix.RotateXMatrix(-Math.PI / 2)
            figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L3, (L0 - L2) / 2, CurveResolution, MyColor, nutThreadedMatrix))
        End If

        'L4 translated to (L0 + L2) / 2 on Ox
        If L4 > 0 Then
            Dim nutThreadedMatrix As New VectorDraw.Geometry.Matrix()
            nutThreadedMatrix.RotateXMatrix(-Math.PI / 2)
            nutThreadedMatrix.TranslateMatrix(0, (L0 + L2) / 2, 0)
            figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L4, (L0 - L2) / 2, CurveResolution, MyColor, nutThreadedMatrix))
        End If

        Return figures
    End Function

    ''' <summary>
    ''' Runs up the axis to L0, steps in by pipeDN and out by pipeOut, xoff and d at the top, and
    ''' builds the bottom half upward from p12 as its mirror.
    ''' </summary>
    Private ReadOnly Property Profile_PP_PVC_U As Polyline
        Get
            Dim myProfile As New Polyline()

            Dim pipeDN As Double = 0
            Dim pipeSD As Double = 0
            Dim pipeOut As Double = 0
            Dim d As Double = 0
            Dim s As Double = 0
            CommonSketches.PVC_U_and_PP_pipesParameters(AccessoryModel.Port1.DN_PVC_UPipe, pipeDN, pipeSD, pipeOut, d, s)

            Dim od As Double = Pipe1_OD

            ' Half of what s leaves after od and two pipeDN: s = 0.04, od = 0.02 and pipeDN =
            ' 0.003 give 0.007.
            Dim xoff = (s - od - 2 * pipeDN) / 2

            Dim pStart As Point = Point.Zero
            Dim p1 = pStart.PolarUp(L0)
            Dim p2 = p1.PolarLeft(pipeDN)
            Dim p3 = p2.PolarDown(pipeOut)
            Dim p4 = p3.PolarLeft(xoff)
            Dim p5 = p4.PolarDown(d)
            Dim p6 = p5.PolarRight(xoff)
            'Symmetric profile
            Dim p12 = pStart.PolarLeft(pipeDN)
            Dim p11 = p12.PolarUp(pipeOut)
            Dim p10 = p11.PolarLeft(xoff)
            Dim p9 = p10.PolarUp(d)
            Dim p8 = p9.PolarRight(xoff)

            ' p6 and p8 share x = -pipeDN, so the edge joining the two halves is vertical.
            myProfile = New Polyline(True, New Point() {pStart, p1, p2, p3, p4, p5, p6, p8, p9, p10, p11, p12})

            Return myProfile
        End Get
    End Property

    ''' <summary>
    ''' A rectangle L0 tall and (L2 - od) / 2 wide, with L2 taken as the outer diameter: L2 = 0.03
    ''' and od = 0.02 give 0.005.
    ''' </summary>
    Private ReadOnly Property Profile_PP_R_OD As Polyline
        Get
            Dim myProfile As New Polyline()

            Dim od As Double = Pipe1_OD

            Dim D1 As Double = L2
            Dim D2 As Double = (D1 - od) / 2

            'Symmetric profile
            Dim pStart As Point = Point.Zero
            Dim p1 = pStart.PolarUp(L0)
            Dim p2 = p1.PolarLeft((D1 - od) / 2)
            Dim p8 = pStart.PolarLeft((D1 - od) / 2)

            myProfile = New Polyline(True, New Point() {pStart, p1, p2, p8})

            Return myProfile
        End Get
    End Property

    Private ReadOnly Property Profile_Cu_Steel_Soldered As Polyline
        Get
            Dim myProfile As New Polyline()

            Dim od = Pipe1_OD
            ' For an od of 0.22 or more the thickness is 0, and the inner points coincide with the
            ' outer ones.
            Dim wallThickness = If(od < 0.22, 0.001, 0)

            Dim D1 = od + 2 * wallThickness
            Dim dx = L1 / 2

            Dim pStart As Point = Point.Zero
            Dim p1 = pStart.PolarUp(L0 - L1)
            ' 0.707 is close to cos 45°, so each diagonal step moves about dx in X and Y; the two
            ' steps bulge out by dx and climb L1 = 2·dx in total, bringing p3 back to x = 0. L1 =
            ' 0.004 gives a bead reaching x ≈ 0.002.
            Dim p2 = p1.Polar(PI / 4, dx / 0.707)
            Dim p3 = p2.Polar(3 * PI / 4, dx / 0.707)
            Dim p4 = p3.PolarUp(L0 - L1)
            Dim p5 = p4.PolarLeft(wallThickness)
            'Symmetric profile
            Dim p6 = p3.PolarLeft(wallThickness)
            Dim p10 = p2.PolarLeft(wallThickness)
            Dim p9 = pStart.PolarLeft(wallThickness)
            Dim p8 = p9.PolarUp(L0 - L1)

            myProfile = New Polyline(True, New Point() {pStart, p1, p2, p3, p4, p5, p6, p10, p8, p9})

            Return myProfile
        End Get
    End Property

    ''' <summary>
    ''' A strip L10 wide with a half-hexagon bead of side L9 / 2: the 210°, straight-down and -30°
    ''' steps, mirrored from below by 150°, up and 30°, push out by L9 / 2 · cos 30° and return to x
    ''' = -L10. L9 = 0.006 gives sides of 0.003, a bulge of about 0.0026 and a bead L9 tall.
    ''' </summary>
    Private ReadOnly Property Profile_Cu_Steel_Pressed As Polyline
        Get
            Dim myProfile As New Polyline()

            Dim od As Double = Pipe1_OD
            Dim wallThickness = If(od < 0.22, 0.001, 0)

            Dim d As Double = od + 2 * wallThickness

            Dim pStart As Point = Point.Zero
            Dim p1 = pStart.PolarUp(L0)    'nib point
            Dim p2 = p1.PolarLeft(L10)
            Dim p3 = p2.PolarDown(L8)
            Dim p4 = p3.Polar(PI * 7 / 6, L9 / 2)
            Dim p5 = p4.PolarDown(L9 / 2)
            Dim p6 = p5.Polar(-30 / 180 * PI, L9 / 2)
            'Symmetric profile
            Dim p7 = pStart.PolarLeft(L10)
            Dim p8 = p7.PolarUp(L8)
            Dim p9 = p8.Polar(150 / 180 * PI, L9 / 2)
            Dim p10 = p9.PolarUp(L9 / 2)
            Dim p11 = p10.Polar(30 / 180 * PI, L9 / 2)

            ' p6 at y = L0 - L8 - L9 and p11 at y = L8 + L9 both sit at x = -L10, so the edge
            ' between the beads is vertical.
            myProfile = New Polyline(True, New Point() {pStart, p1, p2, p3, p4, p5, p6, p11, p10, p9, p8, p7})

            Return myProfile
        End Get
    End Property

    Private ReadOnly Property Profile_Gunmetal_Threaded(lAssemblyView As Boolean) As Polyline
        Get
            Dim myProfile As New Polyline()

            Dim pipe1OD As Double = Pipe1_OD
            ' L4 sets the connection diameter at the top and L3 at the bottom, matching where
            ' those hexagon pieces are placed; a zero falls back to Pipe1_OD plus twice
            ' Pipe1_Thickness.
            Dim pipe3ConnD As Double = If(L4 > 0, L4, Pipe1_OD + 2 * Pipe1_Thickness)
            Dim pipe2ConnD As Double = If(L3 > 0, L3, Pipe1_OD + 2 * Pipe1_Thickness)

            Dim pStart As Point = Point.Zero
            Dim p1 = pStart.PolarUp(L0)
            Dim p2 = p1.PolarLeft((pipe3ConnD - pipe1OD) / 2)
            Dim p3 = p2.PolarDown((L0 - L2) / 2)
            Dim p4 = p3.PolarLeft((L1 - pipe3ConnD) / 2)
            Dim p5 = p4.PolarDown(L2)
            ' With L0 = 0.06, L1 = 0.05, L2 = 0.02, OD = 0.02 and L3 = L4 = 0.03: p2 x = -0.005,
            ' p3 y = 0.04, p4 x = -0.015, p5 y = 0.02, and p6 and p7 both at x = -0.005, a
            ' vertical edge (L0 - L2) / 2 tall.
            Dim p6 = p5.PolarRight((L1 - pipe2ConnD) / 2)
            'Symmetric profile
            Dim p7 = pStart.PolarLeft((pipe2ConnD - pipe1OD) / 2)

            If lAssemblyView Then
                myProfile = New Polyline(True, New Point() {pStart, p1, p2, p3, p4, p5, p6, p7})
            Else
                'Generate threads
                Dim extStart As Point = pStart.PolarUp(7 * Pipe1_Pitch)

                Dim extEnd As Point = p1.PolarDown(7 * Pipe1_Pitch)

                For Each pt In CommonSketches.InsertThreadPointsAcrossSegment_NEW(pStart, extStart, Pipe1_Pitch)
                    myProfile.Vertexes.Add(New Vertex(pt))
                Next

                For Each pt In CommonSketches.InsertThreadPointsAcrossSegment_NEW(extEnd, p1, Pipe1_Pitch)
                    myProfile.Vertexes.Add(New Vertex(pt))
                Next

                myProfile.Vertexes.Add(New Vertex(p2))
                myProfile.Vertexes.Add(New Vertex(p3))
                myProfile.Vertexes.Add(New Vertex(p4))
                myProfile.Vertexes.Add(New Vertex(p5))
                myProfile.Vertexes.Add(New Vertex(p6))
                myProfile.Vertexes.Add(New Vertex(p7))
                myProfile.IsClosed = True
            End If
            Return myProfile
        End Get
    End Property

    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim startPoint As Point = Point.Zero
            Dim line As New Line(startPoint, New Point(startPoint.X, startPoint.Y + 1, startPoint.Z))

            ' Port1 and Port2 mark the two ends of the axis that the profiles and hexagon pieces
            ' span, and neither passes a second line.
            Return New ConnectionPort(line, AccessoryModel.Port1,
                                      ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                      PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
        End Get
    End Property

    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            Dim startPoint As New Point(0, L0, 0)
            Dim line As New Line(startPoint, New Point(startPoint.X, startPoint.Y + 1, startPoint.Z))

            Return New ConnectionPort(line, AccessoryModel.Port2,
                                      ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                      PipeRunningFluid.Undefined, Color.Blue, "Port2", Nothing, Nothing, 0.08)
        End Get
    End Property

    Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
        Dim ports As New ExtendedList(Of ConnectionPort)
        ports.Add(ConnectionPort1)
        ports.Add(ConnectionPort2)
        Return ports
    End Function

    Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions,
                                                Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe,
                                                Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
        ' Only Inlet and Outlet are answered; SecondOutlet or any other direction returns Nothing,
        ' whatever forElement is.
        Select Case flow
            Case ModelConnection.Directions.Inlet
                Return ConnectionPort1
            Case ModelConnection.Directions.Outlet
                Return ConnectionPort2
        End Select

        Return Nothing
    End Function
End Class
End Namespace
