' Builds the drawing geometry and two connection ports of a straight reducing coupling with a male
' end at port 1 and a female end at port 2, on top of InformationModeler.
' GetAccessoryModel3DFigures returns a three-line sketch when curveResolution is 0 and otherwise a
' solid revolved from a half-section. Only Port1's Cu/steel OD unit kind assigns a built profile.
' The revolution radius and the profile both derive from B2 = Pipe1_OD - 2·L10, so both formulas
' must change together. Ports sit at the origin and at (0, L0, 0), with axes along +Y.
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.ModelConnection
Imports VectorDraw.Professional.vdObjects

Namespace Products.Sketches.Accessories

    Public Class CouplingStraightReducer_XL_Male_x_Female
        Inherits InformationModeler

        Public Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        Public Overloads Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As VelmeMex.Drawings.ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            If L0 = 0 Then Return figures

            ' The sketch draws a centre line from the origin to (0, L0, 0) and a cross line at
            ' each end, both sized by Pipe1_OD.
            If curveResolution = 0 Then
                Dim location As Point = Point.Zero

                Dim PlaneLocation As New Point(0, L0, 0)
                Dim PlaneFromPoint As New Point(Pipe1_OD / 2.0, 0, 0)
                Dim PlaneToPoint As New Point(-Pipe1_OD / 2.0, 0, 0)

                Dim res As New Line(location, PlaneLocation)
                figures.Add(res.ToVdline(doc, myColor))

                res = New Line(PlaneFromPoint, PlaneToPoint)
                figures.Add(res.ToVdline(doc, myColor))

                PlaneFromPoint = New Point(Pipe1_OD / 2.0, L0, 0)
                PlaneToPoint = New Point(-Pipe1_OD / 2.0, L0, 0)

                res = New Line(PlaneFromPoint, PlaneToPoint)
                figures.Add(res.ToVdline(doc, myColor))

                Return figures
            End If

            Dim Profile As Polyline = New Polyline

            ' B2 is pipe 1's OD less two L10 walls; Pipe1_OD = 0.028 and L10 = 0.0015 give B2 =
            ' 0.025 and a revolution radius of 0.0125.
            Dim B1 As Double = Pipe1_OD
            Dim B2 As Double = B1 - 2 * L10

            Select Case AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                    Profile = Me.Profile_Cu_Steel_OD(lAssemblyView)
            End Select

            Dim rotMx As New VectorDraw.Geometry.Matrix
            rotMx.RotateXMatrix(-Math.PI / 2.0)
            figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Profile, B2 / 2.0, curveResolution, myColor, rotMx))

            Return figures
        End Function

        ''' <summary>
        ''' Port 1 is a plain spigot with an L10 wall outside bore B2. Port 2 is a socket for D1
        ''' with a bead near its face, or a recess when L3 is nonzero. A2 is 2 mm, or 1 mm when B2
        ''' is under 0.22 m, and D2 adds it once to D1.
        ''' </summary>
        Private ReadOnly Property Profile_Cu_Steel_OD(lAssemblyView As Boolean) As Polyline
            Get
                'DVS2503    dimensions for OD1 8, 10, 12, 15, 18, 22, 28, 35, 42, 54, 76, 89, 108
                Dim B1 As Double = Pipe1_OD
                Dim B2 As Double = B1 - 2 * L10
                Dim D1 As Double = Pipe2_OD

                Dim A2 As Double = 0.002
                If B2 < 0.22 Then A2 = 0.001
                Dim D2 As Double = D1 + A2

                Dim P0 As Point = Point.Zero
                Dim P1 As Point = P0.PolarUp(L0 / 2.0)
                ' Halfway up, the inner edge steps at 45° by (B2 - D1)/2 each way; B2 = 0.025 and
                ' D1 = 0.022 give 0.0015.
                Dim P2 As Point = P1.PolarUp((B2 - D1) / 2.0).PolarRight((B2 - D1) / 2.0)
                Dim P3 As Point = P0.PolarUp(L0).PolarRight((B2 - D1) / 2.0)
                Dim P4 As Point = P3.PolarLeft(L10)
                Dim P5 As Point = P4.PolarDown(L8)
                ' The bead L8 below the top face is a 210° slope, a drop and a -30° slope, each
                ' L9/2, so it spans L9 axially and bulges out about 0.43·L9.
                Dim P6 As Point = P5.Polar(Math.PI * 7.0 / 6.0, L9 / 2.0)
                Dim P7 As Point = P6.PolarDown(L9 / 2.0)
                Dim P8 As Point = P7.Polar(-Math.PI / 6.0, L9 / 2.0)

                ' A nonzero L3 swaps the bead for a recess: out (L3 - D1)/2, down L7, then a 45°
                ' chamfer of (L3 - D2)/2; L3 = 0.032 and D1 = 0.028 put P4 0.002 left of P3.
                If Not L3 = 0 Then
                    P4 = P3.PolarLeft((L3 - D1) / 2.0)
                    P5 = P4.PolarDown(L7)
                    P6 = P5.PolarDown((L3 - D2) / 2.0).PolarRight((L3 - D2) / 2.0)
                End If

                ' Q1, Q3 and Q2 offset P0, P1 and P2 by L10, so the outer wall repeats the 45°
                ' step on the way back down.
                Dim Q1 As Point = P0.PolarLeft(L10)
                Dim Q2 As Point = P2.PolarLeft(L10)
                Dim Q3 As Point = P1.PolarLeft(L10)

                Dim thicknessP As Polyline = New Polyline

                If L3 = 0 Then
                    ' Only the bead needs P7 and P8; with L3 set, P6 already ends the chamfer.
                    Dim aList As Point() = {P0, P1, P2, P3, P4, P5, P6, P7, P8, Q2, Q3, Q1}
                    thicknessP = New Polyline(True, aList)
                Else
                    Dim aList As Point() = {P0, P1, P2, P3, P4, P5, P6, Q2, Q3, Q1}
                    thicknessP = New Polyline(True, aList)
                End If

                Return thicknessP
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
        ''' Only flow is consulted; directions other than Inlet and Outlet give Nothing.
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
