' Produces the 3D figures and the two connection ports of a straight reducing coupling that lies
' on the Y axis from Y = 0 to Y = L0. GetAccessoryModel3DFigures either draws a three-line symbol
' when curveResolution is 0 or picks a closed half-section from one of the private profile
' properties and revolves it into one polyface. The profile is chosen by Port1's pipe unit system
' and, for copper or steel, by Connection1. PEX is the exception: it places press-ring parts
' instead. The profile and port properties read only inherited dimensions, so they rebuild their
' geometry on every access and keep no state. Port1 at the origin is the inlet and Port2 at L0 the
' outlet.
Option Explicit On
Option Strict On
Imports VelmeMex.Annotations
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry

Namespace Products.Sketches.Accessories

    Public Class CouplingStraightReducer_Female_x_Female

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

            ' A zero overall length returns an empty list, so nothing is drawn for a size without
            ' length data.
            If L0 = 0 Then Return figures

            ' The symbol is an axis line up to L0 plus a crossbar at each end as wide as that
            ' end's diameter, e.g. Pipe1_OD 0.02 spans X = -0.01 to 0.01 at Y = 0.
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

                ' Only Port1's unit system is checked. Unmatched systems fall to the threaded
                ' profile, while a copper or steel Connection1 other than pressed or soldered
                ' leaves profile as the empty Polyline created above.
                Select Case AccessoryModel.Port1.DNViewUnits
                    Case ModelConnection.PipeDNViewUnits.PEX
                        ' The PEX branch adds press-ring parts at each end instead of setting a
                        ' profile. Port1's part is turned -90° about X at the origin, and Port2's
                        ' is turned +90° and moved to Y = L0, so the two face opposite ways.
                        Dim port1Matrix As Matrix = New Matrix

                        port1Matrix.RotateXMatrix(Math.PI / -2)

                        figures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port1, curveResolution, port1Matrix))

                        Dim port2Matrix As Matrix = New Matrix

                        port2Matrix.RotateXMatrix(Math.PI / 2)
                        port2Matrix.TranslateMatrix(0, L0, 0)

                        figures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port2, curveResolution, port2Matrix))

                    Case ModelConnection.PipeDNViewUnits.PP_R_OD
                        profile = ReducerFemaleFemale_PP_R_OD(lAssemblyView)
                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                        Select Case AccessoryModel.PipeAccessoryTable.Connection1
                            Case ModelConnection.Connections.Pressed_Connection
                                profile = ReducerFemaleFemale_Copper_Pressed(lAssemblyView)
                            Case ModelConnection.Connections.Solder_Connection
                                profile = ReducerFemaleFemale_Copper_Soldered(lAssemblyView)
                        End Select

                    Case Else
                        profile = ReducerFemaleFemale_Gunmetal_Threaded(lAssemblyView)
                End Select

                Dim revolutionMatrix As Matrix = New Matrix

                revolutionMatrix.RotateXMatrix(-Math.PI / 2)

                figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, profile, Pipe1_OD / 2, curveResolution, myColor, revolutionMatrix))
            End If

            Return figures
        End Function


#Region " Components that Make up the Flange Appearance "

        ''' <summary>
        ''' PP Pipes
        ''' </summary>
        Private ReadOnly Property ReducerFemaleFemale_PP_R_OD(ByVal lAssemblyView As Boolean) As Polyline

            Get

                Dim D1 As Double = Pipe1_OD
                Dim D2 As Double = Pipe2_OD
                Dim H As Double = L2

                ' W2 copies W1, so both ends get the same recess width, e.g. L2 0.03 and D2 0.02
                ' give 0.005.
                Dim W1 As Double = (H - D2) / 2
                Dim W2 As Double = 1 * W1


                ' The outer edge rises (L0 - L1) / 2, steps (D1 - D2) / 2 sideways, rises L1 and
                ' then (L0 - L1) / 2 again, so D lands at Y = L0; e.g. L0 0.05 and L1 0.01 put B
                ' at 0.02, C at 0.03. Each end then gets a recess L0 / 3 deep.
                Dim A As Point = Point.Zero
                Dim B As Point = A.PolarUp((L0 - L1) / 2)
                Dim C As Point = B.PolarRight((D1 - D2) / 2)
                C = C.PolarUp(L1)
                Dim D As Point = C.PolarUp((L0 - L1) / 2)
                Dim E As Point = D.PolarLeft(W1)
                Dim F As Point = E.PolarDown(L0 / 3)

                Dim G As Point = A.PolarLeft(W2)
                Dim H_ As Point = G.PolarUp(L0 / 3)
                Return New Polyline(True, {A, B, C, D, E, F, H_, G})

            End Get

        End Property

        Private ReadOnly Property ReducerFemaleFemale_Copper_Soldered(ByVal lAssemblyView As Boolean) As Polyline

            Get

                'Medinis vamzdis
                Dim D1 As Double = Pipe1_OD
                Dim D2 As Double = Pipe2_OD
                ' The wall band Tol is 0.001 when D1 is below 0.22 and 0.002 otherwise, e.g. D1
                ' 0.015 gives 0.001.
                Dim Tol As Double = 0.002
                If D1 < 0.22 Then Tol = 0.001
                Dim D1_ As Double = D1 + 2 * Tol

                ' The assembly outline starts its inner edge 0.002 above A, at Q and R, so the
                ' bottom band is 0.002 shorter while J still ends at the height of B.
                If lAssemblyView Then

                    Dim A As Point = Point.Zero
                    Dim B As Point = A.PolarUp((L0 - L1) / 2)
                    Dim C As Point = B.PolarRight((D1 - D2) / 2)
                    C = C.PolarUp(L1)
                    Dim D As Point = C.PolarUp((L0 - L1) / 2)
                    Dim E As Point = D.PolarLeft(Tol)
                    Dim F As Point = E.PolarDown((L0 - L1) / 2)
                    Dim Q As Point = A.PolarUp(0.002)
                    Dim R As Point = Q.PolarLeft(Tol)
                    Dim J As Point = R.PolarUp((L0 - L1) / 2 - 0.002)
                    Return New Polyline(True, {A, B, C, D, E, F, J, R, Q})

                End If
                ' Otherwise both ends get a Tol-wide band of height (L0 - L1) / 2 starting
                ' directly at A.
                Dim A1 As Point = Point.Zero
                Dim B1 As Point = A1.PolarUp((L0 - L1) / 2)
                Dim C1 As Point = B1.PolarRight((D1 - D2) / 2)
                C1 = C1.PolarUp(L1)
                Dim D1_Pt As Point = C1.PolarUp((L0 - L1) / 2)
                Dim E1 As Point = D1_Pt.PolarLeft(Tol)
                Dim F1 As Point = E1.PolarDown((L0 - L1) / 2)
                Dim G1_2 As Point = A1.PolarLeft(Tol)
                Dim H1 As Point = G1_2.PolarUp((L0 - L1) / 2)

                Return New Polyline(True, {A1, B1, C1, D1_Pt, E1, F1, H1, G1_2})

            End Get

        End Property


        Private ReadOnly Property ReducerFemaleFemale_Copper_Pressed(ByVal lAssemblyView As Boolean) As Polyline

            Get

                Dim D1 As Double = Pipe1_OD
                Dim D2 As Double = Pipe2_OD

                ' B sits at L0 / 2, and C moves up and right by the same (D1 - D2) / 2, giving a
                ' 45° step. The inner wall is offset by L10, with a press groove L8 in from each
                ' face.
                Dim A As Point = Point.Zero
                Dim B As Point = A.PolarUp(L0 / 2)
                Dim C As Point = B.PolarUp((D1 - D2) / 2).PolarRight((D1 - D2) / 2)
                Dim D As Point = A.PolarUp(L0).PolarRight((D1 - D2) / 2)
                Dim E As Point = D.PolarLeft(L10)
                Dim F As Point = E.PolarDown(L8)

                ' The groove is three L9 / 2 segments at 210°, straight down and -30° (mirrored at
                ' the bottom as 150°, up and 30°). Its axial length is therefore exactly L9: L9
                ' 0.004 gives 0.001 + 0.002 + 0.001.
                Dim G As Point = F.Polar(Math.PI + Math.PI / 6, L9 / 2)
                Dim H As Point = G.PolarDown(L9 / 2)
                Dim I As Point = H.Polar(-Math.PI / 6, L9 / 2)

                Dim J As Point = A.PolarLeft(L10)
                Dim K As Point = J.PolarUp(L8)

                Dim M As Point = K.Polar(1 * (Math.PI / 6) * 5, L9 / 2)
                Dim N As Point = M.PolarUp(L9 / 2)
                Dim O As Point = N.Polar(Math.PI / 6, L9 / 2)

                Dim Q As Point = C.PolarLeft(L10)
                Dim R As Point = B.PolarLeft(L10)


                Return New Polyline(True, {A, B, C, D, E, F, G, H, I, Q, R, O, N, M, K, J})


            End Get

        End Property


        Private ReadOnly Property ReducerFemaleFemale_Gunmetal_Threaded(ByVal lAssemblyView As Boolean) As Polyline

            Get

                ' Only the thread branch fills polyline_ vertex by vertex; the assembly branch
                ' replaces it with a new closed Polyline.
                Dim polyline_ As New Polyline

                Dim D1 As Double = Pipe1_OD
                Dim D2 As Double = Pipe2_OD
                Dim D1_T1 As Double = Pipe1_FittingDiameter1
                Dim D1_T2 As Double = Pipe1_FittingDiameter2
                Dim H1_T As Double = Pipe1_FittingHeight

                Dim D2_T1 As Double = Pipe2_FittingDiameter1
                Dim D2_T2 As Double = Pipe2_FittingDiameter2
                Dim H2_T As Double = Pipe2_FittingHeight

                Dim A As Point = Point.Zero
                Dim B As Point = A.PolarUp(L0 / 2)
                ' Each end has a bore inset by half of FittingDiameter1 minus the pipe diameter,
                ' straight for the fitting height. A 45° chamfer of half the difference between
                ' the two fitting diameters follows, e.g. 0.03 and 0.026 give 0.002. H_1 and L
                ' carry the chamfer lines to the heights of C and B.
                Dim C As Point = B.PolarUp((D1 - D2) / 2).PolarRight((D1 - D2) / 2)
                Dim D As Point = A.PolarUp(L0).PolarRight((D1 - D2) / 2)
                Dim E As Point = D.PolarLeft((D2_T1 - D2) / 2)
                Dim F As Point = E.PolarDown(H2_T)

                Dim G As Point = F.PolarDown((D2_T1 - D2_T2) / 2).PolarRight((D2_T1 - D2_T2) / 2)
                Dim H_1 As New Point(G.X, C.Y)


                Dim I As Point = A.PolarLeft((D1_T1 - D1) / 2)
                Dim J As Point = I.PolarUp(H1_T)
                Dim K As Point = J.PolarUp((D1_T1 - D1_T2) / 2).PolarRight((D1_T1 - D1_T2) / 2)
                Dim L As New Point(K.X, B.Y)

                If lAssemblyView Then

                    polyline_ = New Polyline(True, {A, B, C, D, E, F, G, H_1, L, K, J, I})

                Else

                    'Threads points creation
                    Dim X1 As Point = A.PolarUp(7 * Pipe1_Pitch)
                    ' Threads run seven pitches in from each face, e.g. pitch 0.0015 gives 0.0105.
                    ' The points for A–X1 and X2–D take the places of A and D in the vertex order.
                    Dim X2 As Point = D.PolarDown(7 * Pipe2_Pitch)

                    'Sriegiu kerpiu tasku kordinates
                    For Each P In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(A, X1, Pipe1_Pitch)
                        polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(P))
                    Next

                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(B))
                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(C))

                    'Kairiuoju pusiu kerpiu tasku kordinates
                    For Each P In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(X2, D, Pipe2_Pitch)
                        polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(P))
                    Next

                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(E))
                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(F))
                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(G))
                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(H_1))
                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(L))
                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(K))
                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(J))
                    polyline_.Vertexes.Add(New VelmeMex.Geometry.Vertex(I))
                    polyline_.IsClosed = True

                End If

                Return polyline_

            End Get

        End Property

#End Region


#Region " ConnectionPort Implementation "


        Public ReadOnly Property ConnectionPort1() As ConnectionPort
            Get
                ' Each port is a unit-length line from its end point along +Y.
                Dim P1 As Point = Point.Zero
                Dim myLine As New Line(P1, New Point(P1.X, P1.Y + 1, P1.Z))
                Return New ConnectionPort(myLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Color.Red, "Port1")
            End Get
        End Property

        Public ReadOnly Property ConnectionPort2() As ConnectionPort
            Get
                ' Port2 lies at Y = L0, where every profile and the PEX Port2 part end.
                Dim P1 As Point = New Point(0, L0, 0)
                Dim Myline As New Line(P1, New Point(P1.X, P1.Y + 1, P1.Z))
                Return New ConnectionPort(Myline, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Color.Blue, "Port2")
            End Get
        End Property

        ''' <summary>
        ''' The ports are rebuilt on each call from current dimensions, and Port1 always comes
        ''' first.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim connectionPorts As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            connectionPorts.Add(ConnectionPort1)
            connectionPorts.Add(ConnectionPort2)
            Return connectionPorts
        End Function

        ''' <summary>
        ''' forElement and extraData do not affect the result. Any direction other than inlet or
        ''' outlet returns Nothing.
        ''' </summary>
        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet : Return ConnectionPort1
                Case ModelConnection.Directions.Outlet : Return ConnectionPort2
                Case Else : Return Nothing
            End Select
        End Function

#End Region

    End Class

End Namespace
