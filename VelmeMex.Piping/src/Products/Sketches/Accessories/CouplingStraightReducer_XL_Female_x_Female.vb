' Builds the drawing geometry and the two connection ports of a straight reducing coupling with
' female ends, on top of InformationModeler, which supplies L0 to L10, the pipe diameters and
' AccessoryModel. GetAccessoryModel3DFigures returns either a three-line sketch or a solid
' revolved from a closed half-section profile, and Port1's unit kind picks the profile getter.
' Each profile getter writes the shared diameter and thickness fields as it builds. ID1 set there
' becomes the revolution radius, so the profile must be read before that call. Port 1 sits at the
' origin and port 2 at (0, L0, 0), both with axes along +Y.
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.ModelConnection
Imports VectorDraw.Professional.vdObjects

Namespace Products.Sketches.Accessories

    Public Class CouplingStraightReducer_XL_Female_x_Female
        Inherits InformationModeler

        ''' <summary>
        ''' Per-port dimensions in metres, shared between the profile getters and
        ''' GetAccessoryModel3DFigures; as fields they keep whatever the last built profile stored,
        ''' and the sketch branch updates only OD1 and OD2.
        ''' </summary>
        Private Dp1 As Double = 0.0, Dp2 As Double = 0.0, OD1 As Double = 0.0, OD2 As Double = 0.0, ID1 As Double = 0.0, ID2 As Double = 0.0,
            Thickness1 As Double = 0.0, Thickness2 As Double = 0.0, Pitch1 As Double = 0.0, Pitch2 As Double = 0.0

        Public Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        ''' <summary>
        ''' Returns an empty list when L0 is 0 and three lines when curveResolution is 0; otherwise
        ''' it returns one polyface revolved from the profile, with curveResolution passed to the
        ''' revolution helper.
        ''' </summary>
        Public Overloads Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As VelmeMex.Drawings.ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            If L0 = 0 Then Return figures

            ' Sketch mode draws a centre line from the origin to (0, L0, 0) and a cross line at
            ' each end whose length is that end's pipe OD, e.g. Pipe1_OD = 0.032 spans x = 0.016
            ' to -0.016.
            If curveResolution = 0 Then
                OD1 = Pipe1_OD
                OD2 = Pipe2_OD

                Dim location As Point = Point.Zero

                Dim PlaneLocation As New Point(0, L0, 0)
                Dim PlaneFromPoint As New Point(Pipe1_OD / 2.0, 0, 0)
                Dim PlaneToPoint As New Point(-Pipe1_OD / 2.0, 0, 0)

                Dim res As New Line(location, PlaneLocation)
                figures.Add(res.ToVdline(doc, myColor))

                res = New Line(PlaneFromPoint, PlaneToPoint)
                figures.Add(res.ToVdline(doc, myColor))

                PlaneFromPoint = New Point(Pipe2_OD / 2.0, L0, 0)
                PlaneToPoint = New Point(-Pipe2_OD / 2.0, L0, 0)

                res = New Line(PlaneFromPoint, PlaneToPoint)
                figures.Add(res.ToVdline(doc, myColor))

                Return figures
            End If

            Dim Profile As Polyline
            ' Only Port1's unit kind decides the profile: PP-R OD and Cu/steel OD have their own
            ' getters, and every other kind gets the ISO 228 threaded profile.
            Select Case AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.PP_R_OD
                    Profile = Me.Profile_PP_R_OD(lAssemblyView)
                Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                    Profile = Me.Profile_Cu_Steel_OD(lAssemblyView)
                Case Else
                    Profile = Me.Profile_threaded(lAssemblyView)
                    ' The threaded getter never sets ID1, so ID1 is taken from the port 1 thread
                    ' diameter Dp1 to size the revolution radius below.
                    ID1 = Dp1
            End Select

            Dim rotMx As New VectorDraw.Geometry.Matrix
            ' The profile lies in the XY plane with Y along the coupling; the helper receives a
            ' -90° turn about X and half of ID1, which is read only after the profile getter has
            ' run.
            rotMx.RotateXMatrix(-Math.PI / 2.0)
            figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Profile, ID1 / 2.0, curveResolution, myColor, rotMx))

            Return figures
        End Function

        ''' <summary>
        ''' PP-R half-section: both plastic DN table values are scaled from millimetres to metres,
        ''' port 2's OD serves as ID2, L2 serves as OD2, and port 1 copies port 2's wall. Example:
        ''' ID2 = 0.063 and L2 = 0.075 give Thickness2 = 0.006; with OD1 = 0.050, ID1 = 0.038.
        ''' </summary>
        Private ReadOnly Property Profile_PP_R_OD(lAssemblyView As Boolean) As Polyline
            Get
                OD1 = GetPipePP_R_OD(AccessoryModel.Port1.DN_PlasticPipe) / 1000.0
                ID2 = GetPipePP_R_OD(AccessoryModel.Port2.DN_PlasticPipe) / 1000.0
                OD2 = L2
                Thickness2 = (OD2 - ID2) / 2.0
                Thickness1 = 1 * Thickness2
                ID1 = OD1 - 2 * Thickness1

                'DIN 8078 Metric Dimensions for OD2 55, 63, 75, 90, 110, 125, 140, 160mm
                'DIN 8078 Metric Dimensions for ID1 50, 63, 75, 90, 110mm

                'Starting from O point
                Dim O1 As Point = Point.Zero
                ' The inner edge climbs (L0 - L1)/2, shifts sideways by (ID1 - ID2)/2 over L1,
                ' then climbs (L0 - L1)/2 again, so P3 lands at y = L0; L0 = 0.1 and L1 = 0.04 put
                ' P1, P2 and P3 at y = 0.03, 0.07 and 0.1.
                Dim P1 As Point = O1.PolarUp((L0 - L1) / 2.0)
                Dim P2 As Point = P1.PolarRight((ID1 - ID2) / 2.0).PolarUp(L1)
                Dim P3 As Point = P2.PolarUp((L0 - L1) / 2.0)
                Dim P4 As Point = P3.PolarLeft(Thickness2)
                ' The outer edge hangs L0/3 down from the top at Thickness2 and rises L0/3 from
                ' the bottom at Thickness1, and segment P5 to P7 joins them across the middle.
                Dim P5 As Point = P4.PolarDown(L0 / 3.0)
                Dim P6 As Point = O1.PolarLeft(Thickness1)
                Dim P7 As Point = P6.PolarUp(L0 / 3.0)

                ' P7 is listed before P6 so the outline runs down the outer side and returns to O1
                ' along the bottom end face.
                Dim aList As Point() = {O1, P1, P2, P3, P4, P5, P7, P6}
                Return New Polyline(True, aList)
            End Get
        End Property

        ''' <summary>
        ''' ISO 228 half-section: the thread helper fills diameter, pitch, thickness and three more
        ''' sizes per port, and all but the thicknesses are scaled from millimetres to metres. tmp1
        ''' to tmp3 (port 1) and tmp4 to tmp6 (port 2) size the end recesses and chamfers.
        ''' </summary>
        Private ReadOnly Property Profile_threaded(lAssemblyView As Boolean) As Polyline
            Get
                Dim tmp1 As Double = 0.0, tmp2 As Double = 0.0, tmp3 As Double = 0.0, tmp4 As Double = 0.0, tmp5 As Double = 0.0, tmp6 As Double = 0.0
                CommonSketches.ISO_228_Thread_Sizes_Parameters(AccessoryModel.Port1.DN_ISO_228, Dp1, Pitch1, Thickness1, tmp1, tmp2, tmp3)
                'alakera a por kezdje menni a csavarral
                Dp1 /= 1000.0
                Pitch1 /= 1000.0
                tmp1 /= 1000.0
                tmp2 /= 1000.0
                tmp3 /= 1000.0
                'InternalDp1 portcsonk kulso atmeroje, Pitch1 csavar emelkedese, varhato b1 kulso csonkx, b2 belso csonkv, b3 portcsonk hossza, 

                CommonSketches.ISO_228_Thread_Sizes_Parameters(AccessoryModel.Port2.DN_ISO_228, Dp2, Pitch2, Thickness2, tmp4, tmp5, tmp6)
                'alakera a por kezdje menni a csavarral
                Dp2 /= 1000.0
                Pitch2 /= 1000.0
                tmp4 /= 1000.0
                tmp5 /= 1000.0
                tmp6 /= 1000.0
                'InternalDp2 portcsonk kulso atmeroje, Pitch2 csavar emelkedese, varhato x1 kulso csonkx, x2 belso csonkv, x3 portcsonk hossza, 

                OD1 = Dp1
                OD2 = Dp2

                'Starting from O point
                Dim O1 As Point = Point.Zero
                Dim P1 As Point = O1.PolarUp(L0 / 2.0)
                ' Halfway up, the inner edge steps at 45°, up and right by (Dp1 - Dp2)/2 each; Dp1
                ' = 0.033 and Dp2 = 0.026 give 0.0035. P3 keeps that offset at y = L0.
                Dim P2 As Point = P1.PolarUp((Dp1 - Dp2) / 2.0).PolarRight((Dp1 - Dp2) / 2.0)
                Dim P3 As Point = O1.PolarUp(L0).PolarRight((Dp1 - Dp2) / 2.0)
                ' At the port 2 end the wall steps out by (tmp4 - Dp2)/2 and runs down tmp6. A 45°
                ' chamfer of (tmp4 - tmp5)/2 then moves back right, and P21 drops straight to P2's
                ' height.
                Dim P4 As Point = P3.PolarLeft((tmp4 - Dp2) / 2.0)
                Dim P5 As Point = P4.PolarDown(tmp6)
                Dim P6 As Point = P5.PolarDown((tmp4 - tmp5) / 2.0).PolarRight((tmp4 - tmp5) / 2.0)
                Dim P21 As New Point(P6.X, P2.Y, 0)

                ' Port 1 mirrors this from the origin: out (tmp1 - Dp1)/2, up tmp3, a 45° chamfer
                ' of (tmp1 - tmp2)/2, then Q4 at P1's height.
                Dim Q1 As Point = O1.PolarLeft((tmp1 - Dp1) / 2.0)
                Dim Q2 As Point = Q1.PolarUp(tmp3)
                Dim Q3 As Point = Q2.PolarUp((tmp1 - tmp2) / 2.0).PolarRight((tmp1 - tmp2) / 2.0)
                Dim Q4 As Point = New Point(Q3.X, P1.Y, 0)
                ' The assembly view keeps the plain outline; other views replace the inner runs
                ' next to each end face with thread teeth.
                If lAssemblyView Then
                    Dim aList As Point() = {O1, P1, P2, P3, P4, P5, P6, P21, Q4, Q3, Q2, Q1}
                    Return New Polyline(True, aList)
                End If


                Dim tmpPoly As New Polyline
                ' Each toothed run spans seven pitches from its end face, O1 to Po1 and Po2 to P3;
                ' with Pitch1 = 0.0018 the port 1 run is 0.0126 long.
                Dim Po1 As Point = O1.PolarUp(7 * Pitch1)
                Dim Po2 As Point = P3.PolarDown(7 * Pitch2)
                For Each item In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(O1, Po1, Pitch1)
                    tmpPoly.Vertexes.Add(New Vertex(item))
                Next

                tmpPoly.Vertexes.Add(New Vertex(P1))
                tmpPoly.Vertexes.Add(New Vertex(P2))
                For Each item In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(Po2, P3, Pitch2)
                    tmpPoly.Vertexes.Add(New Vertex(item))
                Next

                tmpPoly.Vertexes.Add(New Vertex(P4))
                tmpPoly.Vertexes.Add(New Vertex(P5))
                tmpPoly.Vertexes.Add(New Vertex(P6))
                tmpPoly.Vertexes.Add(New Vertex(P21))
                tmpPoly.Vertexes.Add(New Vertex(Q4))
                tmpPoly.Vertexes.Add(New Vertex(Q3))
                tmpPoly.Vertexes.Add(New Vertex(Q2))
                tmpPoly.Vertexes.Add(New Vertex(Q1))

                ' Closing joins Q1 back to the first tooth point.
                tmpPoly.IsClosed = True
                Return tmpPoly
            End Get
        End Property

        ''' <summary>
        ''' Copper/steel half-section: the copper table pipe ODs, scaled to metres, become the
        ''' socket bores. The wall is 2 mm unless ID1 is under 0.22 m; e.g. ID1 = 0.054 gives OD1 =
        ''' 0.056. Connection1 alone chooses between the solder shape and the beaded shape.
        ''' </summary>
        Private ReadOnly Property Profile_Cu_Steel_OD(lAssemblyView As Boolean) As Polyline
            Get
                'DVS2503    dimensions for OD1 8, 10, 12, 15, 18, 22, 28, 35, 42, 54, 76, 89, 108
                ID1 = GetPipeCu_OD(AccessoryModel.Port1.DN_CopperPipe) / 1000.0
                ID2 = GetPipeCu_OD(AccessoryModel.Port2.DN_CopperPipe) / 1000.0
                Thickness2 = 0.002
                If ID1 < 0.22 Then Thickness2 = 0.001 'wall thickness is 1mm
                OD1 = ID1 + 2 * Thickness2

                'Starting from O point
                Dim P0 As Point = Point.Zero
                Select Case AccessoryModel.PipeAccessoryTable.Connection1
                    Case ModelConnection.Connections.Solder_Connection
                        If lAssemblyView Then
                            Dim P2 As Point = P0.PolarUp((L0 - L1) / 2.0)
                            Dim P3 As Point = P2.PolarRight((ID1 - ID2) / 2.0).PolarUp(L1)
                            Dim P4 As Point = P3.PolarUp((L0 - L1) / 2.0)
                            Dim P5 As Point = P4.PolarLeft(Thickness2)
                            Dim P6 As Point = P5.PolarDown((L0 - L1) / 2.0)
                            ' In the assembly view the outer wall stops 0.002 above the port 1 end
                            ' face, leaving a 2 mm step from P7 to P0; the other view runs it down
                            ' to y = 0.
                            Dim P7 As Point = P0.PolarUp(0.002)
                            Dim P8 As Point = P7.PolarLeft(Thickness2)
                            Dim P9 As Point = P8.PolarUp((L0 - L1) / 2 - 0.002)

                            Dim aList As Point() = {P0, P2, P3, P4, P5, P6, P9, P8, P7}
                            Return New Polyline(True, aList)
                        Else
                            Dim P2 As Point = P0.PolarUp((L0 - L1) / 2.0)
                            Dim P3 As Point = P2.PolarRight((ID1 - ID2) / 2.0)
                            P3 = P3.PolarUp(L1)
                            Dim P4 As Point = P3.PolarUp((L0 - L1) / 2.0)
                            Dim P5 As Point = P4.PolarLeft(Thickness2)
                            Dim P6 As Point = P5.PolarDown((L0 - L1) / 2.0)
                            Dim P7 As Point = P0.PolarLeft(Thickness2)
                            Dim P8 As Point = P7.PolarUp((L0 - L1) / 2.0)

                            Dim aList As Point() = {P0, P2, P3, P4, P5, P6, P8, P7}
                            Return New Polyline(True, aList)
                        End If
                    Case Else
                        'Starting from O point
                        Dim P2 As Point = P0.PolarUp(L0 / 2.0)
                        ' In the beaded shape the inner edge steps at 45° by (ID1 - ID2)/2 halfway
                        ' up, and the wall is L10 thick.
                        Dim P3 As Point = P2.PolarUp((ID1 - ID2) / 2.0).PolarRight((ID1 - ID2) / 2.0)
                        Dim P4 As Point = P0.PolarUp(L0).PolarRight((ID1 - ID2) / 2.0)
                        Dim P5 As Point = P4.PolarLeft(L10)
                        Dim P6 As Point = P5.PolarDown(L8)
                        ' The bead L8 from the top face is a 210° slope of L9/2, a drop of L9/2
                        ' and a -30° slope of L9/2. It therefore spans L9 along the axis and
                        ' bulges out about 0.43·L9, e.g. 0.0026 for L9 = 0.006.
                        Dim P7 As Point = P6.Polar(Math.PI * 7.0 / 6.0, L9 / 2.0)
                        Dim P8 As Point = P7.PolarDown(L9 / 2.0)
                        Dim P9 As Point = P8.Polar(-Math.PI / 6.0, L9 / 2.0)

                        Dim P11 As Point = P3.PolarLeft(L10)

                        ' The port 1 bead mirrors it upward from Q1 at 150° and 30°, and P11 and
                        ' Q11 offset P3 and P2 by L10 so the outer wall repeats the 45° step.
                        Dim Q1 As Point = P0.PolarLeft(L10)
                        Dim Q2 As Point = Q1.PolarUp(L8)
                        Dim Q3 As Point = Q2.Polar(Math.PI * 5.0 / 6.0, L9 / 2.0)
                        Dim Q4 As Point = Q3.PolarUp(L9 / 2.0)
                        Dim Q5 As Point = Q4.Polar(Math.PI / 6.0, L9 / 2.0)
                        Dim Q11 As Point = P2.PolarLeft(L10)

                        Dim aList As Point() = {P0, P2, P3, P4, P5, P6, P7, P8, P9, P11, Q11, Q5, Q4, Q3, Q2, Q1}
                        Return New Polyline(True, aList)
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Gets the connection port 1
        ''' </summary>
        ''' <value>
        ''' Returns the connection port 1 (Inlet)
        ''' </value>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                ' A new port object is built on every read, with its axis one unit along +Y from
                ' the origin.
                Dim pt1 As Point = Point.Zero
                Dim pt2 As New Point(pt1.X, pt1.Y + 1.0, pt1.Z)
                Dim axis As New Line(pt1, pt2)
                Dim port = New ConnectionPort(axis, AccessoryModel.Port1, Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                              PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port1", Nothing, Nothing, 0.08)
                Return port
            End Get
        End Property

        ''' <summary>
        ''' Gets the connection port 2
        ''' </summary>
        ''' <value>
        ''' Returns the connection port 2 (Outlet)
        ''' </value>
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' Port 2 sits on the far end face at y = L0, and its axis also points +Y.
                Dim pt1 As New Point(0, L0, 0)
                Dim pt2 As New Point(pt1.X, pt1.Y + 1.0, pt1.Z)
                Dim axis As New Line(pt1, pt2)
                Dim port = New ConnectionPort(axis, AccessoryModel.Port2, Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                              PipeRunningFluid.Undefined, System.Drawing.Color.Blue, "Port2", Nothing, Nothing, 0.08)
                Return port
            End Get
        End Property

        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim connectionPorts As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            connectionPorts.Add(ConnectionPort1)
            connectionPorts.Add(ConnectionPort2)

            Return connectionPorts
        End Function

        ''' <summary>
        ''' Only flow is consulted: Inlet and Outlet map to the two ports, and any other direction
        ''' gives Nothing.
        ''' </summary>
        Public Overloads Overrides Function GetConnectionPort(flow As Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case Directions.Inlet : Return ConnectionPort1
                Case Directions.Outlet : Return ConnectionPort2
            End Select

            Return Nothing
        End Function

    End Class

End Namespace
