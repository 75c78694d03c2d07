' Produces the 3D figures and the two connection ports of a straight reducing coupling on the Y
' axis from 0 to L0, sized to Pipe1_OD at Y = 0 and Pipe2_OD at L0. With curveResolution 0 it
' draws an axis with two crossbars. Otherwise it builds a half-section from Profile_Cu_Steel_OD or
' Profile_PP_PVC_U, chosen by Port1's unit system, and revolves it. Pipe_Thickness supplies the
' wall that both profiles and the revolution radius use, and it is recomputed on every read. Ports
' lie at the origin as inlet and at L0 as outlet.
Option Explicit On
Option Strict On
Imports VelmeMex.Annotations
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry

Namespace Products.Sketches.Accessories

    Public Class CouplingStraightReducer_Male_x_Female

        Inherits InformationModeler


#Region " Constructors "

        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

#End Region


        ''' <summary>
        ''' Entity sketches by Size e Type e.t.c
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal renderMode As ViewTypes3D, ByVal myColor As Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
            Dim figures As New List(Of vdFigure)

            ' A zero length returns no figures.
            If L0 = 0 Then Return figures

            If curveResolution = 0 Then

                Dim P1 As Point = Point.Zero
                Dim P2 As New Point(0, L0, 0)
                Dim P3 As New Point(Pipe1_OD / 2, 0, 0)
                Dim P4 As New Point(-Pipe1_OD / 2, 0, 0)
                figures.Add(New Line(P1, P2).ToVdline(doc, myColor))
                figures.Add(New Line(P3, P4).ToVdline(doc, myColor))

                P3 = New Point(Pipe2_OD / 2, L0, 0)
                P4 = New Point(-Pipe2_OD / 2, L0, 0)
                figures.Add(New Line(P3, P4).ToVdline(doc, myColor))


            Else
                Dim profile As New Polyline

                ' For a unit system other than these two, profile stays the empty Polyline created
                ' above and is still revolved.
                Select Case AccessoryModel.Port1.DNViewUnits
                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                        profile = Profile_Cu_Steel_OD(lAssemblyView)
                    Case ModelConnection.PipeDNViewUnits.PP_PVC_U
                        profile = Profile_PP_PVC_U(lAssemblyView)
                End Select

                Dim revolutionMatrix As Matrix = New Matrix

                revolutionMatrix.RotateXMatrix(-Math.PI / 2)

                ' The radius argument is half of Pipe1_OD less the wall, e.g. 0.032 with a 0.002
                ' wall gives 0.014.
                Dim radius As Double = Pipe1_OD / 2 - (Pipe_Thickness)
                If lAssemblyView Then radius = Pipe1_OD / 2 - (Pipe_Thickness)
                figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, profile, radius, curveResolution, myColor, revolutionMatrix))
            End If

            Return figures
        End Function


#Region " Components that Make up the Flange Appearance "


        Private ReadOnly Property Pipe_Thickness() As Double
            Get
                ' The wall is L10 for copper or steel, the PVC-U table wall for PP/PVC-U, and 0
                ' for any other system. The system is read from Port2 and the PVC-U size from
                ' Port1.
                Dim T As Double = 0
                Select Case AccessoryModel.Port2.DNViewUnits
                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD : T = L10
                    Case ModelConnection.PipeDNViewUnits.PP_PVC_U
                        Dim D_PVC_U As ModelConnection.PVC_U_OD = AccessoryModel.Port1.DN_PVC_UPipe

                        Dim pvc_u_t As Double
                        Dim pipe_height As Double
                        Dim pipe_spigot_length As Double
                        Dim pipe_socket_diameter As Double
                        Dim pipe_socket_height As Double

                        Call CommonSketches.PVC_U_and_PP_pipesParameters(D_PVC_U, pvc_u_t, pipe_height, pipe_spigot_length, pipe_socket_diameter, pipe_socket_height)

                        T = pvc_u_t

                End Select
                Return T
            End Get
        End Property

        Private ReadOnly Property Profile_Cu_Steel_OD(ByVal lAssemblyView As Boolean) As Polyline

            Get

                ' The outer edge matches the pressed female profile: a 45° step of (D1 - D2) / 2
                ' at mid-length, reaching Y = L0 at D. Only the top end has a bore of depth L8
                ' with a groove of three L9 / 2 segments. Below it the inner wall keeps one
                ' Pipe_Thickness inside the outer edge down to J beside A.
                Dim D1 As Double = Pipe1_OD
                Dim D_1 As Double = Pipe1_OD - 2 * Pipe_Thickness
                Dim D2 As Double = Pipe2_OD

                Dim A As Point = Point.Zero
                Dim B As Point = A.PolarUp(L0 / 2)
                Dim C As Point = B.PolarUp((D1 - D2) / 2).PolarRight((D1 - D2) / 2)
                Dim D As Point = A.PolarUp(L0).PolarRight((D1 - D2) / 2)
                Dim E As Point = D.PolarLeft(Pipe_Thickness)
                Dim F As Point = E.PolarDown(L8)

                Dim G As Point = F.Polar(Math.PI + Math.PI / 6, L9 / 2)
                Dim H As Point = G.PolarDown(L9 / 2)
                Dim I As Point = H.Polar(-Math.PI / 6, L9 / 2)

                Dim J As Point = A.PolarLeft(Pipe_Thickness)

                Dim K As Point = C.PolarLeft(Pipe_Thickness)
                Dim L As Point = B.PolarLeft(Pipe_Thickness)


                Return New Polyline(True, {A, B, C, D, E, F, G, H, I, K, L, J})

            End Get

        End Property

        Private ReadOnly Property Profile_PP_PVC_U(ByVal lAssemblyView As Boolean) As Polyline

            Get

                ' Socket and spigot values are filled by
                ' CommonSketches.PVC_U_and_PP_pipesParameters from Port2's PVC-U size; the
                ' assembly branch looks up Port1's size the same way.
                Dim D_PVC_U As ModelConnection.PVC_U_OD = AccessoryModel.Port2.DN_PVC_UPipe
                Dim pvc_u_t As Double
                Dim pipe_h As Double
                Dim pipe_spigot_length As Double
                Dim pipe_socket_diameter As Double
                Dim pipe_socket_height As Double

                Call CommonSketches.PVC_U_and_PP_pipesParameters(D_PVC_U, pvc_u_t, pipe_spigot_length, pipe_h, pipe_socket_height, pipe_socket_diameter)

                ' The assembly view returns an open outline (False). It adds a spigot rising from
                ' A and socket steps at both ends.
                If lAssemblyView Then
                    Dim D_PVC_U2 As ModelConnection.PVC_U_OD = AccessoryModel.Port1.DN_PVC_UPipe

                    Dim pvc_u2_t As Double
                    Dim pipe2_h As Double
                    Dim pipe2_spigot_length As Double
                    Dim pipe2_socket_diameter As Double
                    Dim pipe2_socket_height As Double

                    pvc_u2_t = 0

                    Call CommonSketches.PVC_U_and_PP_pipesParameters(D_PVC_U2, pvc_u2_t, pipe2_spigot_length, pipe2_h, pipe2_socket_height, pipe2_socket_diameter)

                    Dim D1 As Double = Pipe1_OD
                    Dim D2 As Double = D1 + 2 * Pipe_Thickness
                    Dim D11 As Double = Pipe2_OD
                    Dim D12 As Double = D11 + 2 * Pipe_Thickness

                    ''Max specifikuoto vamzdzio ilgio ribojimas
                    If pipe2_spigot_length > (L1 - L2) Then pipe2_spigot_length = L1 - L2

                    ' pipe2_spigot_length was capped at L1 - L2, e.g. L1 0.04 and L2 0.01 cut 0.05
                    ' down to 0.03. This keeps P10 and P11 from rising above P11_.
                    Dim P1 As Point = Point.Zero
                    Dim P2 As Point = P1.PolarUp(L0).PolarRight((D1 - D11) / 2)
                    Dim P3 As Point = P2.PolarLeft(Pipe_Thickness)
                    Dim P4 As Point = P3.PolarDown(pipe_h)

                    Dim P20 As Point = P3.PolarDown(L0 - L1)  ''Kerpamsis dalies adjust pagal socket vamzdzio stora
                    ' Socket step widths are half of the socket diameter minus D12 or D2, each
                    ' being its pipe diameter plus two walls.
                    Dim P5 As Point = P4.PolarLeft((pipe_socket_diameter - D12) / 2)
                    Dim P6 As Point = P5.PolarDown(pipe_socket_height)
                    Dim P7 As Point = P4.PolarDown(pipe_socket_height)
                    Dim P9 As Point = P1.PolarLeft(Pipe_Thickness)
                    Dim P10 As Point = P1.PolarUp(pipe2_spigot_length)
                    Dim P11 As Point = P9.PolarUp(pipe2_spigot_length)
                    Dim P11_ As Point = P1.PolarUp(L1 - L2)
                    Dim P12 As Point = P11.PolarDown(pipe2_h)
                    Dim P13 As Point = P12.PolarDown(pipe2_socket_height)
                    Dim P14 As Point = P12.PolarLeft((pipe2_socket_diameter - D2) / 2)
                    Dim P15 As Point = P14.PolarDown(pipe2_socket_height)

                    Return New Polyline(False, {P1, P9, P13, P15, P14, P12, P11, P10, P11_, P20, P7, P6, P5, P4, P3, P2})


                Else

                    ' D1 is Port1's bore, so the sloped step from P20 to P2 shifts by (D1 - D2) /
                    ' 2 over L2. For example, Pipe1_OD 0.04, a wall of 0.002 and Pipe2_OD 0.032
                    ' give D1 0.036 and a shift of 0.002.
                    Dim D1 As Double = Pipe1_OD - 2 * Pipe_Thickness
                    Dim D2 As Double = Pipe2_OD
                    Dim D11 As Double = Pipe2_OD + 2 * Pipe_Thickness


                    Dim P1 As Point = Point.Zero
                    Dim P20 As Point = P1.PolarUp(L1 - L2)
                    Dim P2 As Point = P20.PolarUp(L2).PolarRight((D1 - D2) / 2)
                    Dim P3 As Point = P1.PolarUp(L0).PolarRight((D1 - D2) / 2)
                    Dim P4 As Point = P3.PolarLeft(Pipe_Thickness)
                    Dim P5 As Point = P4.PolarDown(pipe_h)

                    ' The socket notch runs P5, P15, P6, P7, socket_height deep and half of
                    ' socket_diameter minus D11 wide; P9, P10 and P8 then trace the inner wall one
                    ' Pipe_Thickness inside.
                    Dim P15 As Point = P5.PolarLeft((pipe_socket_diameter - D11) / 2)
                    Dim P6 As Point = P15.PolarDown(pipe_socket_height)

                    Dim P7 As Point = P5.PolarDown(pipe_socket_height)
                    Dim P8 As Point = P1.PolarLeft(Pipe_Thickness)
                    Dim P9 As Point = P2.PolarLeft(Pipe_Thickness)
                    Dim P10 As Point = P20.PolarLeft(Pipe_Thickness)

                    Return New Polyline(True, {P1, P20, P2, P3, P4, P5, P15, P6, P7, P9, P10, P8})

                End If

            End Get

        End Property


#End Region


#Region " ConnectionPort Implementation "


        Public ReadOnly Property ConnectionPort1() As ConnectionPort
            Get
                Dim P1 As Point = Point.Zero
                Dim myLine As New Line(P1, New Point(P1.X, P1.Y + 1, P1.Z))
                ' Port1 is a unit line along +Y from the origin, marked red as inlet.
                Return New ConnectionPort(myLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Color.Red, "Port1")
            End Get
        End Property

        Public ReadOnly Property ConnectionPort2() As ConnectionPort
            Get
                Dim P1 As Point = New Point(0, L0, 0)
                Dim Myline As New Line(P1, New Point(P1.X, P1.Y + 1, P1.Z))
                ' Port2 starts at Y = L0, marked blue as outlet.
                Return New ConnectionPort(Myline, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Color.Blue, "Port2")
            End Get
        End Property

        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim connectionPorts As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            ' The ports are rebuilt on each call; Port1 always comes first.
            connectionPorts.Add(ConnectionPort1)
            connectionPorts.Add(ConnectionPort2)
            Return connectionPorts
        End Function

        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet : Return ConnectionPort1
                Case ModelConnection.Directions.Outlet : Return ConnectionPort2
                ' Any direction other than inlet or outlet returns Nothing, whatever forElement
                ' is.
                Case Else : Return Nothing
            End Select
        End Function

#End Region

    End Class

End Namespace
