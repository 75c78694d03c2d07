' Builds the drawing figures and the single connection port for a female stop-end straight
' coupling. GetAccessoryModel3DFigures returns an empty list when L0 is zero, and a flat axis line
' plus a closed cap outline when curveResolution is zero. Otherwise it picks a half-profile
' polyline by the port's DN unit system (and, for copper/steel OD, by connection type) and hands
' it to GetPolyfaceFromRevolution. The profile properties read the shared dimension members (L0,
' L1, Pipe1_OD and others) and draw in the XY plane with Y along the fitting length.
' ConnectionPort1 is rebuilt on every read, and both port lookups return it.
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Piping.Products.ModelConnection
Imports VectorDraw.Professional.Constants.VdConstLineWeight
Imports VelmeMex.Piping.Products.ModelConnection.Directions
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories
    Public Class CouplingStraightStopEnd_Female
        Inherits InformationModeler
        Public Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Int32, Optional extraData As ModelerExtraData = Nothing) As List(Of vdPrimaries.vdFigure)
            Dim myList As New List(Of vdPrimaries.vdFigure)
            ' A zero L0 yields an empty list, so callers get no figures at all rather than a
            ' degenerate shape.
            If L0 = 0 Then Return myList
            Dim P1 As Point = Point.Zero
            Dim P2 As New Point(0, 0, 0)
            Dim P3 As New Point(0, L0, 0)
            ' Wireframe points: with Pipe1_OD = 0.02 and L0 = 0.05, P4 and P5 sit at x = -0.01 and
            ' 0.01 with y = 0.05, and P6 and P7 sit at the same x values halfway up, at y = 0.025.
            Dim P4 As New Point(-Pipe1_OD / 2, L0, 0)
            Dim P5 As New Point(Pipe1_OD / 2, L0, 0)
            Dim P6 As New Point(-Pipe1_OD / 2, L0 / 2, 0)
            Dim P7 As New Point(Pipe1_OD / 2, L0 / 2, 0)

            ' A zero curveResolution draws only a flat sketch: the axis line P1–P3 and a closed
            ' three-sided outline P6–P4–P5–P7 over the upper half of the length.
            If curveResolution = 0 Then

                Dim L1 As New Line(P1, P3)
                myList.Add(L1.ToVdline(doc, myColor, 0))

                Dim PL1 As New Polyline({P6, P4, P5, P7})
                myList.Add(PL1.ToVdPolyline(doc, myColor, 0, Polyline.ClosedFlagArgument.Closed))

                Return myList
            End If

            'Revolution Body
            Dim myPL As New Polyline()
            ' Chooses the half-profile to revolve from the unit system of port 1; any unit system
            ' not listed falls through to the threaded gunmetal profile.
            Select Case AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.PP_PVC_U
                    myPL = StopEndMale_PP_PVC_U(lAssemblyView)

                Case ModelConnection.PipeDNViewUnits.PEX
                    Dim dum1 As Double = 0
                    Dim L_1_2 As Double = 0
                    Dim L_3_4 As Double = 0
                    Dim L_5_6 As Double = 0
                    Dim Ta_2 As Double = 0
                    Dim Tp_3 As Double = 0
                    Dim Ch_4_i As Double = 0
                    Dim V_5 As Double = 0
                    Dim Nr As Double = 0
                    Dim Fai_Fitting As Double = 0
                    Dim B_Fitting As Double = 0
                    ' Fills the PEX sketch parameters by reference for the pipe DN; every value
                    ' starts at zero and is overwritten here.
                    PEX_PipeFittingsSketchParameters(AccessoryModel.Port1.DN_PEXPipe, dum1, L_1_2, L_3_4, L_5_6, Ta_2, Tp_3, Ch_4_i, V_5, Nr, Fai_Fitting, B_Fitting)

                    ' Each parameter is divided by 1000 before it is used.
                    L_1_2 = L_1_2 / 1000
                    L_3_4 = L_3_4 / 1000
                    L_5_6 = L_5_6 / 1000
                    Ta_2 = Ta_2 / 1000
                    Tp_3 = Tp_3 / 1000
                    Ch_4_i = Ch_4_i / 1000
                    V_5 = V_5 / 1000
                    Nr = Nr / 1000
                    Fai_Fitting = Fai_Fitting / 1000
                    B_Fitting = B_Fitting / 1000
                    Dim myMatrix As New Matrix()
                    myMatrix.RotateXMatrix(-Math.PI / 2)

                    ' The press-ring parts are added as separate figures, with the same quarter
                    ' turn about X that the revolved body gets below.
                    myList.AddRange(SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port1, curveResolution, myMatrix))
                    Dim Diameter As Double = Ta_2 + Tp_3 + Ch_4_i + V_5 + Nr + Fai_Fitting + B_Fitting
                    Dim L2 As Double = L_1_2


                    ' The PEX profile is an open two-segment path: up L0 along the axis, then
                    ' right by half of L_1_2.
                    P2 = P1.PolarUp(L0)
                    P3 = P2.PolarRight(L2 / 2)

                    myPL = New Polyline(False, {P1, P2, P3})

                Case ModelConnection.PipeDNViewUnits.PP_R_OD
                    myPL = StopEndFemale_PP_R_Welded(lAssemblyView)

                Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                    ' Copper/steel OD fittings are split by the first connection of the accessory
                    ' table: solder gets the soldered profile, and every other connection gets the
                    ' pressed one.
                    Select Case AccessoryModel.PipeAccessoryTable.Connection1
                        Case ModelConnection.Connections.Solder_Connection
                            myPL = StopEndFemale_Copper_Soldered(lAssemblyView)

                        Case Else
                            myPL = StopEndFemale_Copper_Pressed(lAssemblyView)
                    End Select
                Case Else
                    myPL = StopEndFemale_GunMetal_Threaded(lAssemblyView)
            End Select
            ' Turns the result a quarter turn about X, so the profile's Y axis, which carries the
            ' fitting length, leaves the XY plane.
            Dim myM1 As New VectorDraw.Geometry.Matrix()
            myM1.RotateXMatrix(-Math.PI / 2)
            ' Half of Pipe1_OD is passed along with the profile, resolution, color and rotation;
            ' the revolved body is one figure appended after any press-ring parts.
            myList.Add(GetPolyfaceFromRevolution(doc, myPL, Pipe1_OD / 2, curveResolution, myColor, myM1))

            Return myList
        End Function

        Private ReadOnly Property StopEndMale_PEX(lAssemblyView As Boolean) As Polyline
            Get
                Dim myPL As New Polyline()
                Return myPL
            End Get
        End Property

        Private ReadOnly Property StopEndMale_PP_PVC_U(lAssemblyView As Boolean) As Polyline
            Get
                Dim myPL As New Polyline()
                Dim D0 As Double = Pipe1_OD
                Return myPL
            End Get
        End Property

        ''' <summary>
        ''' Traces the welded PP-R profile: with D0 = 0.02, L0 = 0.03, L1 = 0.01 and L2 = 0.03, the
        ''' points are P2 (0, 0.02), P3 (0.01, 0.02), P4 (0.01, 0.03), P5 (0, 0.03), P6 (-0.005, 0)
        ''' and P7 (-0.005, 0.025).
        ''' </summary>
        Private ReadOnly Property StopEndFemale_PP_R_Welded(lAssemblyView As Boolean) As Polyline
            Get
                Dim D0 As Double = Pipe1_OD
                Dim L2 As Double = Me.L2
                Dim P1 As Point = point.Zero
                Dim P2 As Point = P1.PolarUp(L0 - L1)
                Dim P3 As Point = P2.PolarRight(D0 / 2)
                Dim P4 As Point = P3.PolarUp(L1)
                Dim P5 As Point = P4.PolarLeft(L2 / 2 - L1 / 2)
                Dim P6 As Point = P1.PolarLeft((L2 - D0) / 2)
                Dim P7 As Point = P6.PolarUp(L0 - L1 / 2)


                ' The assembly view skips the P2–P3 socket step, running from P1 straight to the
                ' outer points and ending at P4.
                If lAssemblyView Then
                    Return New Polyline(True, {P1, P6, P7, P5, P4})
                End If
                Return New Polyline(True, {P1, P2, P3, P4, P5, P7, P6})
            End Get
        End Property

        ''' <summary>
        ''' Lp3 is D0 widened by L10 on each side, so P5 and P6 sit L10 left of the origin; e.g. D0
        ''' = 0.022 and L10 = 0.002 give Lp3 = 0.026 and P5 at x = -0.002. lAssemblyView does not
        ''' change this profile.
        ''' </summary>
        Private ReadOnly Property StopEndFemale_Copper_Soldered(lAssemblyView As Boolean) As Polyline
            Get
                Dim D0 As Double = Pipe1_OD

                Dim Lp3 As Double = D0 + 2 * L10
                Dim P1 As Point = point.Zero
                Dim P2 As Point = P1.PolarUp(L0 - L1)
                Dim P3 As Point = P2.PolarRight(D0 / 2)
                Dim P4 As Point = P3.PolarUp(L1)
                Dim P5 As Point = P1.PolarLeft((Lp3 - D0) / 2)
                Dim P6 As Point = P5.PolarUp(L0)

                Return New Polyline(True, {P1, P2, P3, P4, P6, P5})
            End Get
        End Property

        ''' <summary>
        ''' Pressed copper profile: the socket step sits at height L1 rather than L0 - L1, and P5
        ''' ends at x = -L10 because D0/2 - Lp3/2 = -L10.
        ''' </summary>
        Private ReadOnly Property StopEndFemale_Copper_Pressed(lAssemblyView As Boolean) As Polyline
            Get
                Dim D0 As Double = Pipe1_OD

                Dim Lp3 As Double = D0 + 2 * L10
                Dim P1 As Point = point.Zero
                Dim P2 As Point = P1.PolarUp(L1)
                Dim P3 As Point = P2.PolarRight(D0 / 2)
                Dim P4 As Point = P3.PolarUp(L0 - L1)
                Dim P5 As Point = P4.PolarLeft(Lp3 / 2)
                Dim P6 As Point = P1.PolarLeft((Lp3 - D0) / 2)
                Dim P7 As Point = P6.PolarUp(L8)
                ' P8, P9 and P10 add three edges of length L9/2 between P7 (L8 up the outer face)
                ' and P5; the first and last edges use fixed angles passed to Polar in radians.
                Dim P8 As Point = P7.Polar(2.6179938779914944, L9 / 2)
                Dim P9 As Point = P8.PolarUp(L9 / 2)
                Dim P10 As Point = P9.Polar(0.5235987755982988, L9 / 2)
                Return New Polyline(True, {P1, P2, P3, P4, P5, P10, P9, P8, P7, P6})
            End Get
        End Property

        ''' <summary>
        ''' Threaded gunmetal profile; the locals L9, L10 and L11 take the fitting diameters and
        ''' height and hide any members of the same names.
        ''' </summary>
        Private ReadOnly Property StopEndFemale_GunMetal_Threaded(lAssemblyView As Boolean) As Polyline
            Get
                Dim myPolyline As New Polyline
                Dim D0 As Double = Pipe1_OD
                Dim t As Double = Pipe1_Thickness
                Dim L9 As Double = Pipe1_FittingDiameter1
                Dim L10 As Double = Pipe1_FittingDiameter2
                Dim L11 As Double = Pipe1_FittingHeight
                Dim P1 As Point = point.Zero
                Dim P2 As Point = P1.PolarUp(L1)
                Dim P3 As Point = P2.PolarRight((D0) / 2)
                Dim P4 As Point = P3.PolarUp(L0 - L1)
                Dim P5 As Point = P4.PolarLeft((L10) / 2)
                Dim P6 As Point = P1.PolarLeft((L9 - D0) / 2)
                Dim P7 As Point = P6.PolarUp(L11)
                ' P10 is a 45-degree chamfer from P7, and its x works out to (D0 - L10)/2, the
                ' same as P5, so P5–P10 is vertical. E.g. D0 = 0.02, L9 = 0.03 and L10 = 0.026 put
                ' P6 at x = -0.005 and both P10 and P5 at x = -0.003.
                Dim P10 As Point = P7.PolarUp((L9 - L10) / 2).PolarRight((L9 - L10) / 2)


                If lAssemblyView Then
                    myPolyline = New Polyline(True, {P1, P2, P3, P4, P5, P10, P7, P6})
                Else

                    ' Outside the assembly view, the first stretch from P1 is replaced by thread
                    ' points spanning seven pitches. The same outline then continues from P2, and
                    ' the polyline is closed explicitly.
                    Dim pEnd As Point = P1.PolarUp(7 * Pipe1_Pitch)
                    For Each pt As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, pEnd, Pipe1_Pitch)
                        myPolyline.Vertexes.Add(New Vertex(pt))
                    Next
                    myPolyline.Vertexes.Add(New Vertex(P2))
                    myPolyline.Vertexes.Add(New Vertex(P3))
                    myPolyline.Vertexes.Add(New Vertex(P4))
                    myPolyline.Vertexes.Add(New Vertex(P5))
                    myPolyline.Vertexes.Add(New Vertex(P10))
                    myPolyline.Vertexes.Add(New Vertex(P7))
                    myPolyline.Vertexes.Add(New Vertex(P6))
                    myPolyline.IsClosed = True
                End If


                Return myPolyline
            End Get
        End Property

        ''' <summary>
        ''' Built anew on each read: a port at the origin pointing along +Y, typed as a
        ''' pipe-accessory inlet for port 1.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                'Flow into pipe
                Dim P1 As Point = Point.Zero
                Dim ln As New Line(P1, New Point(0, 1, 0))
                Return New ConnectionPort(ln, AccessoryModel.Port1, Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Red, "Port1")
            End Get
        End Property

        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim myList As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            myList.Add(ConnectionPort1)
            Return myList
        End Function

        ''' <summary>
        ''' Inlet and Outlet both map to the single port; any other direction returns Nothing.
        ''' </summary>
        Public Overrides Function GetConnectionPort(flow As Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case Inlet, Outlet
                    Return ConnectionPort1
            End Select
            Return Nothing
        End Function
    End Class
End Namespace
