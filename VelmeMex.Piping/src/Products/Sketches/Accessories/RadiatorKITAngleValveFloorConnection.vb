' Produces the drawing figures and the four connection ports of a radiator valve kit. The figure
' method draws either a line sketch or solids: two revolved valve bodies, four short revolved
' tubes, hex nuts, a cylinder spanning the radiator height, and a handwheel or thermostatic head.
' The figure method sets the shared fields OD1, ID1 and Diam2 before it calls the two profile
' builders, which read them, so those builders give wrong shapes if called first. Vertical spacing
' comes from extraData.RadiatorCentersDistance, and each public method builds the same default
' ModelerExtraData when the caller passes none. The port properties place ports at the same points
' the figures use, and GetConnectionPorts and GetConnectionPort expose them.
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Piping.Elements

Namespace Products.Sketches.Accessories

    Public Class RadiatorKITAngleValveFloorConnection

        Inherits InformationModeler


        Sub New(Model As PipeAccessoryModel)

            MyBase.New(Model)

        End Sub

        ''' <summary>
        ''' Pipe outer and inner diameters and a derived mid diameter, written at the start of
        ''' GetAccessoryModel3DFigures and read by GetValveBodyProfile and GetUpperValveProfile.
        ''' </summary>
        Dim OD1, ID1 As Double
        Dim Diam2 As Double

        ''' <summary>
        ''' Returns an empty list when L1 is zero; a curveResolution of zero yields a flat line
        ''' sketch, and any other value yields revolved solids built at that resolution.
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                             renderMode As Drawings.ViewTypes3D, myColor As Drawing.Color,
                                                             lAssemblyView As Boolean,
                                                             curveResolution As Integer,
                                                             Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim myFigureList As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' A zero L1 means there is nothing to draw, so no figures are returned and extraData
            ' is never needed.
            If L1 = 0.0 Then Return myFigureList

            If extraData Is Nothing Then
                ' Same default as in GetConnectionPorts and GetConnectionPort, so figures and
                ' ports agree on RadiatorCentersDistance when no data is passed.
                extraData = New ModelerExtraData(Nothing, 0.5, False, PipeAccessoryTable.ColorOfHandle.None)
            End If

            ' ID1 removes the wall on both sides and Diam2 is the mean of OD1 and L7. For example,
            ' OD1 0.022 and thickness 0.002 give ID1 0.018, and L7 0.030 gives Diam2 0.026.
            OD1 = Pipe1_OD
            ID1 = OD1 - 2 * Pipe1_Thickness
            Diam2 = (OD1 + L7) / 2.0

            Dim myPolyline As New Polyline

            Dim origin As New Geometry.Point(0.0, 0, 0)
            Dim ConnectionCenter As New Geometry.Point(0.0, 0, 0)

            ' All four points lie in the x = 0 plane. Port1 and Port3 share y = -(L3-L8), and
            ' Port4 and Port2 sit L1 further along -Y. For example, L3 0.06, L8 0.01 and L1 0.04
            ' give y = -0.05 and y = -0.09.
            Dim Port1 As New Geometry.Point(0.0, -(L3 - L8), extraData.RadiatorCentersDistance)
            Dim Port3 As New Geometry.Point(0.0, -(L3 - L8), -L2)
            Dim Port4 As New Geometry.Point(0.0, -(L3 - L8) - L1, 0.0)
            Dim Port2 As New Geometry.Point(0.0, -(L3 - L8) - L1, -L2)

            If curveResolution = 0 Then
                Dim myLine As Line

                ' The first line runs from the origin to Port4, at z = 0. The second spans the
                ' full valve height, from RadiatorCentersDistance down to -L2.
                myLine = New Line(origin, Port4, "")
                myFigureList.Add(myLine.ToVdline(doc, myColor))

                myLine = New Line(Port1, Port3, "")
                myFigureList.Add(myLine.ToVdline(doc, myColor))

                'T1
                Dim P1 As Geometry.Point = Port3.PolarUp(OD1 / 2)
                ' A tick of total length OD1 centred on Port3 marks the pipe end, and the same is
                ' done at Port2 below.
                Dim P2 As Geometry.Point = Port3.PolarDown(OD1 / 2)
                myLine = New Line(P1, P2, "")
                myFigureList.Add(myLine.ToVdline(doc, myColor))

                myLine = New Line(Port4, Port2, "")
                myFigureList.Add(myLine.ToVdline(doc, myColor))

                'B1
                Dim P3 As Geometry.Point = Port2.PolarUp(OD1 / 2)
                Dim P4 As Geometry.Point = Port2.PolarDown(OD1 / 2)
                myLine = New Line(P3, P4, "")
                myFigureList.Add(myLine.ToVdline(doc, myColor))

                'Radiator Kit
                Dim RadiCente As Geometry.Point = Port1.PolarUp((L3 - L8) / 2)
                ' p5 and p6 sit (L3-L8)/2 either side of the centre point in Z, so with Port1 they
                ' close a triangle marking the radiator kit.
                Dim p5 As New Geometry.Point(RadiCente.X, RadiCente.Y, RadiCente.Z + (L3 - L8) / 2.0)
                Dim p6 As New Geometry.Point(RadiCente.X, RadiCente.Y, RadiCente.Z - (L3 - L8) / 2.0)
                Dim myCircle As New Polyline(True, Port1, p5, p6)
                myFigureList.Add(myCircle.ToVdPolyline(doc, myColor, , Polyline.ClosedFlagArgument.Closed))

            Else
                Dim lTransformMatrix As VectorDraw.Geometry.Matrix

                'Body1
                lTransformMatrix = New VectorDraw.Geometry.Matrix
                ' The valve body profile is rotated a quarter turn about X. It is then shifted by
                ' L3+L1+L5/2-L8, the same height as the assembly-view body profile.
                lTransformMatrix.RotateXMatrix(-Math.PI / 2.0)
                lTransformMatrix.TranslateMatrix(0.0, -(L3 + L1 + L5 / 2.0 - L8), 0)
                myFigureList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc,
                                            GetValveBodyProfile(lAssemblyView), ID1 / 2, curveResolution,
                                            myColor, lTransformMatrix))

                'Nut1
                lTransformMatrix = New VectorDraw.Geometry.Matrix
                lTransformMatrix.RotateXMatrix(-Math.PI / 2.0)
                ' Nut1 uses L7 across and L6 high at y = -2*L8. It passes the trailing False, as
                ' Nut4 does, while Nut2 and Nut3 omit it.
                lTransformMatrix.TranslateMatrix(0.0, -(2 * L8), 0)
                myFigureList.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor,
                                                                                  lTransformMatrix, False))

                ' Port1 is reused here as a profile point L2 from the origin, because its sketch
                ' position is no longer needed in this branch.
                Port1 = origin.PolarUp(L2)
                Dim pU1 As Geometry.Point = Port1.PolarLeft((L5 - ID1) / 2)
                Dim pU2 As Geometry.Point = origin.PolarLeft((L5 - ID1) / 2)

                myPolyline.Vertexes.Clear()
                ' The resulting rectangle is L2 long and (L5-ID1)/2 wide, and the same profile is
                ' revolved at four different offsets below.
                myPolyline = New Polyline(True, origin, Port1, pU1, pU2)

                Dim BottomLeftTransformMatrix As New VectorDraw.Geometry.Matrix
                ' The bottom-left tube sits at (0, -(L3-L8), -L2), which is the sketch Port3 and
                ' the ConnectionPort3 point.
                BottomLeftTransformMatrix.TranslateMatrix(0.0, -(L3 - L8), -L2)

                myFigureList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc,
                                            myPolyline, ID1 / 2, curveResolution,
                                            myColor, BottomLeftTransformMatrix))

                'Nut2
                myFigureList.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor,
                                                                                  BottomLeftTransformMatrix))

                Dim TopLeftTransformMatrix As New VectorDraw.Geometry.Matrix
                ' The top-left tube is L1 further along -Y, which is the sketch Port2 and the
                ' ConnectionPort4 point.
                TopLeftTransformMatrix.TranslateMatrix(0.0, -L1 - (L3 - L8), -L2)

                myFigureList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc,
                                            myPolyline, ID1 / 2, curveResolution,
                                            myColor, TopLeftTransformMatrix))

                'Nut3
                myFigureList.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor,
                                                                                  TopLeftTransformMatrix))

                Dim BottomRightTransformMatrix As New VectorDraw.Geometry.Matrix
                ' The bottom-right tube sits at z = 0, under the lower valve body.
                BottomRightTransformMatrix.TranslateMatrix(0.0, -(L3 - L8), 0.0)
                myFigureList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc,
                                            myPolyline, ID1 / 2, curveResolution,
                                            myColor, BottomRightTransformMatrix))

                Dim TopRightTransformMatrix As New VectorDraw.Geometry.Matrix
                ' The top-right tube starts L2 below RadiatorCentersDistance, mirroring the
                ' bottom-right tube, which starts at zero. For example, 0.5 and L2 0.05 give z
                ' 0.45.
                TopRightTransformMatrix.TranslateMatrix(0.0, -(L3 - L8), extraData.RadiatorCentersDistance - L2)
                myFigureList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc,
                                            myPolyline, ID1 / 2, curveResolution,
                                            myColor, TopRightTransformMatrix))

                'Body2
                lTransformMatrix = New VectorDraw.Geometry.Matrix
                lTransformMatrix.RotateXMatrix(-Math.PI / 2.0)
                ' Body2 uses the same rotation as Body1 but drops L1 from the shift, matching the
                ' upper profile height of L3+L5/2-L8. It is raised to RadiatorCentersDistance.
                lTransformMatrix.TranslateMatrix(0.0, -(L3 + L5 / 2.0 - L8), extraData.RadiatorCentersDistance)
                myFigureList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc,
                                            GetUpperValveProfile(lAssemblyView), ID1 / 2, curveResolution,
                                            myColor, lTransformMatrix))

                'Nut4
                lTransformMatrix = New VectorDraw.Geometry.Matrix
                lTransformMatrix.RotateXMatrix(-Math.PI / 2.0)
                lTransformMatrix.TranslateMatrix(0.0, -2 * L8, extraData.RadiatorCentersDistance)
                myFigureList.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor,
                                                                                  lTransformMatrix, False))
                'Radiator
                myFigureList.AddRange(Drawings.CommonSketches.GetCylinderFigures(doc, 0.016,
                                                      extraData.RadiatorCentersDistance - 2 * L2, myColor,
                                                                                 New Geometry.Point(0.0, -(L3 - L8), L2),
                                                                                 curveResolution,
                                                                                 Drawings.CommonSketches.KapakiaStyles.Sphere))
                'Handwheel
                Dim lHandTransformMatrix As New VectorDraw.Geometry.Matrix
                ' The rotation is the opposite quarter turn to the valve bodies, and the part is
                ' placed at Body2's height and shifted by L5/2.
                lHandTransformMatrix.RotateXMatrix(Math.PI / 2.0)
                lHandTransformMatrix.TranslateMatrix(0.0, -(L3 - L8) - L5 / 2.0, extraData.RadiatorCentersDistance)
                ' When a thermostatic detail is present, its two dimensions are divided by 1000,
                ' so a DIM_L4 of 120 becomes 0.12. Otherwise L4 and L14 are used as they stand.
                If extraData.ThermostaticDetail IsNot Nothing Then
                    Dim AL1 As Double = extraData.ThermostaticDetail.DIM_L4 / 1000
                    Dim AL2 As Double = extraData.ThermostaticDetail.DIM_L14 / 1000
                    myFigureList.AddRange(PipeAccessorySketches.SpareParts_RadiatorThermostaticHead(doc, AL1, AL2, curveResolution, lHandTransformMatrix))
                Else
                    myFigureList.AddRange(PipeAccessorySketches.SpareParts_RadiatorValveHandWheel(doc, L4, L14, curveResolution, lHandTransformMatrix))
                End If
            End If

            Return myFigureList

        End Function

        ' Νέα Μέθοδος (άξονας Ζ) 2019.11.26
        Private Function GetValveBodyProfile(lAssemblyView As Boolean) As Polyline

            ' Builds the closed half-section of the lower valve body, which the caller revolves
            ' and offsets by ID1/2. It reads OD1, ID1 and Diam2, so it must run after they are
            ' set. In the assembly view the profile has ten plain vertices and is L3+L1+L5/2-L8
            ' high. Otherwise it is L8 taller and carries thread points.
            Dim myPolyline As New Polyline
            Dim origin As New Geometry.Point(0.0, 0.0, 0.0)

            If lAssemblyView Then
                ' The steps to the left and right alternate between widths taken from Diam2, OD1,
                ' L7 and L5, so each horizontal run is half a diameter difference. The final point
                ' returns to the origin's height at width (L5-ID1)/2.
                Dim PU1 As Geometry.Point = origin.PolarUp(L3 + L1 + L5 / 2 - L8)
                Dim PU2 As Geometry.Point = PU1.PolarLeft((Diam2 - ID1) / 2)
                Dim PU3 As Geometry.Point = PU2.PolarDown(L8 / 3)
                Dim PU4 As Geometry.Point = PU3.PolarRight((Diam2 - OD1) / 2)
                Dim PU5 As Geometry.Point = PU4.PolarDown(2 * L8 / 3)
                Dim PU6 As Geometry.Point = PU5.PolarLeft((L7 - OD1) / 2)
                Dim PU7 As Geometry.Point = PU6.PolarDown(L6)
                Dim PU8 As Geometry.Point = PU7.PolarRight((L7 - L5) / 2)
                Dim PU9 As Geometry.Point = origin.PolarLeft((L5 - ID1) / 2)
                myPolyline = New Polyline(True, origin, PU1, PU2, PU3, PU4, PU5, PU6, PU7, PU8, PU9)
            Else
                Dim PU1 As Geometry.Point = origin.PolarUp(L3 + L1 + L5 / 2)
                ' (OD1-ID1)/2 equals Pipe1_Thickness, so this extra L8-long segment is one pipe
                ' wall wide.
                Dim PU2 As Geometry.Point = PU1.PolarLeft((OD1 - ID1) / 2)
                Dim PU3 As Geometry.Point = PU2.PolarDown(L8)
                Dim PU4 As Geometry.Point = PU3.PolarLeft((Diam2 - OD1) / 2)
                Dim PU5 As Geometry.Point = PU4.PolarDown(L8 / 3)
                Dim PU6 As Geometry.Point = PU5.PolarRight((Diam2 - OD1) / 2)
                Dim PU7 As Geometry.Point = PU6.PolarDown(2 * L8 / 3)
                Dim PU8 As Geometry.Point = PU7.PolarLeft((L7 - OD1) / 2)
                Dim PU9 As Geometry.Point = PU8.PolarDown(L6)
                Dim PU10 As Geometry.Point = PU9.PolarRight((L7 - L5) / 2)
                Dim PU11 As Geometry.Point = origin.PolarLeft((L5 - ID1) / 2)

                myPolyline.Vertexes.Add(New Vertex(origin))
                myPolyline.Vertexes.Add(New Vertex(PU1))
                ' The points returned for the PU2-PU3 segment at Pipe1_Pitch replace that segment,
                ' so PU2 and PU3 are never added on their own.
                For Each PU0 As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(PU2, PU3, Pipe1_Pitch)
                    myPolyline.Vertexes.Add(New Vertex(PU0))
                Next
                myPolyline.Vertexes.Add(New Vertex(PU4))
                myPolyline.Vertexes.Add(New Vertex(PU5))
                myPolyline.Vertexes.Add(New Vertex(PU6))
                myPolyline.Vertexes.Add(New Vertex(PU7))
                myPolyline.Vertexes.Add(New Vertex(PU8))
                myPolyline.Vertexes.Add(New Vertex(PU9))
                myPolyline.Vertexes.Add(New Vertex(PU10))
                myPolyline.Vertexes.Add(New Vertex(PU11))
            End If

            ' The profile is marked closed in both branches, including the assembly branch, whose
            ' constructor already received True.
            myPolyline.IsClosed = True

            Return myPolyline

        End Function

        ' Νέα Μέθοδος (άξονας Ζ) 2019.11.26
        Private Function GetUpperValveProfile(lAssemblyView As Boolean) As Polyline

            ' Mirrors GetValveBodyProfile without L1 in the first height, so the upper body is L1
            ' shorter. The same field-order rule applies, and the result is used for Body2.
            Dim myPolyline As New Polyline
            Dim origin As New Geometry.Point(0.0, 0.0, 0.0)

            If lAssemblyView Then
                Dim PU1 As Geometry.Point = origin.PolarUp(L3 + L5 / 2 - L8)
                Dim PU2 As Geometry.Point = PU1.PolarLeft((Diam2 - ID1) / 2)
                Dim PU3 As Geometry.Point = PU2.PolarDown(L8 / 3)
                Dim PU4 As Geometry.Point = PU3.PolarRight((Diam2 - OD1) / 2)
                Dim PU5 As Geometry.Point = PU4.PolarDown(2 * L8 / 3)
                Dim PU6 As Geometry.Point = PU5.PolarLeft((L7 - OD1) / 2)
                Dim PU7 As Geometry.Point = PU6.PolarDown(L6)
                Dim PU8 As Geometry.Point = PU7.PolarRight((L7 - L5) / 2)
                Dim PU9 As Geometry.Point = origin.PolarLeft((L5 - ID1) / 2)
                myPolyline = New Polyline(True, origin, PU1, PU2, PU3, PU4, PU5, PU6, PU7, PU8, PU9)
            Else
                Dim PU1 As Geometry.Point = origin.PolarUp(L3 + L5 / 2)
                Dim PU2 As Geometry.Point = PU1.PolarLeft((OD1 - ID1) / 2)
                Dim PU3 As Geometry.Point = PU2.PolarDown(L8)
                Dim PU4 As Geometry.Point = PU3.PolarLeft((Diam2 - OD1) / 2)
                Dim PU5 As Geometry.Point = PU4.PolarDown(L8 / 3)
                Dim PU6 As Geometry.Point = PU5.PolarRight((Diam2 - OD1) / 2)
                Dim PU7 As Geometry.Point = PU6.PolarDown(2 * L8 / 3)
                Dim PU8 As Geometry.Point = PU7.PolarLeft((L7 - OD1) / 2)
                Dim PU9 As Geometry.Point = PU8.PolarDown(L6)
                Dim PU10 As Geometry.Point = PU9.PolarRight((L7 - L5) / 2)
                Dim PU11 As Geometry.Point = origin.PolarLeft((L5 - ID1) / 2)

                myPolyline.Vertexes.Add(New Vertex(origin))
                myPolyline.Vertexes.Add(New Vertex(PU1))
                For Each PU0 As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(PU2, PU3, Pipe1_Pitch)
                    myPolyline.Vertexes.Add(New Vertex(PU0))
                Next
                myPolyline.Vertexes.Add(New Vertex(PU4))
                myPolyline.Vertexes.Add(New Vertex(PU5))
                myPolyline.Vertexes.Add(New Vertex(PU6))
                myPolyline.Vertexes.Add(New Vertex(PU7))
                myPolyline.Vertexes.Add(New Vertex(PU8))
                myPolyline.Vertexes.Add(New Vertex(PU9))
                myPolyline.Vertexes.Add(New Vertex(PU10))
                myPolyline.Vertexes.Add(New Vertex(PU11))
            End If

            myPolyline.IsClosed = True

            Return myPolyline

        End Function

        Public ReadOnly Property ConnectionPort1(extraData As ModelerExtraData) As ConnectionPort
            Get
                ' The port sits at (0, 0, RadiatorCentersDistance) with a unit direction line
                ' toward +Y, as an outlet. It reuses AccessoryModel.Port2 data, as ConnectionPort2
                ' does, and needs a non-null extraData.
                Dim p As New Geometry.Point(0, 0, extraData.RadiatorCentersDistance)
                Dim l As New Geometry.Line(p, New Geometry.Point(p.X, p.Y + 1, p.Z), "")
                Return New ConnectionPort(l, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Drawing.Color.DarkRed, "Port1", , , 0.08)
            End Get
        End Property

        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' The port sits at the origin with a unit line toward -Y, as an inlet.
                Dim p As New Geometry.Point(0.0, 0.0, 0.0)
                Dim l As New Geometry.Line(p, New Geometry.Point(p.X, p.Y - 1, p.Z), "")
                Return New ConnectionPort(l, AccessoryModel.Port2, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Drawing.Color.DarkBlue, "Port2", , , 0.08)
            End Get
        End Property

        Public ReadOnly Property ConnectionPort3 As ConnectionPort
            Get
                ' The port sits at the bottom-left tube with a unit line toward +Z, as an inlet on
                ' AccessoryModel.Port1.
                Dim p As New Geometry.Point(0.0, -(L3 - L8), -(L2 - 0))
                Dim l As New Geometry.Line(New Geometry.Point(p), New Geometry.Point(p.X, p.Y, p.Z + 1), "")
                Return New ConnectionPort(l, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Drawing.Color.Red, "Port3", , , 0.08)
            End Get
        End Property
        Public ReadOnly Property ConnectionPort4 As ConnectionPort
            Get
                ' The port sits at the top-left tube, L1 further along -Y, with a unit line toward
                ' -Z, as an outlet on AccessoryModel.Port1.
                Dim p As New Geometry.Point(0.0, -(L1 + L3 - L8), -(L2 - 0))
                Dim l As New Geometry.Line(New Geometry.Point(p), New Geometry.Point(p.X, p.Y, p.Z - 1), "")
                Return New ConnectionPort(l, AccessoryModel.Port1, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Drawing.Color.Blue, "Port4", , , 0.08)
            End Get
        End Property

        ''' <summary>
        ''' Ports are returned in the fixed order 1, 2, 3, 4, so callers that index the list rely on
        ''' that order.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)

            If extraData Is Nothing Then
                extraData = New ModelerExtraData(Nothing, 0.5, False, PipeAccessoryTable.ColorOfHandle.None)
            End If

            Dim l As New ExtendedList(Of ConnectionPort)
            l.Add(Me.ConnectionPort1(extraData))
            l.Add(Me.ConnectionPort2)
            l.Add(Me.ConnectionPort3)
            l.Add(Me.ConnectionPort4)
            Return l

        End Function

        Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional To_From_Element As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort

            If extraData Is Nothing Then
                extraData = New ModelerExtraData(Nothing, 0.5, False, PipeAccessoryTable.ColorOfHandle.None)
            End If

            ' Because the flag is True, each test returns its port only when both conditions hold,
            ' and the first match wins. Inlet with the default Pipe gives ConnectionPort3, Outlet
            ' with Radiator gives ConnectionPort2, and any other pairing returns Nothing.
            Dim TestConnectorAtT1 As Boolean = True

            If TestConnectorAtT1 = (flow = ModelConnection.Directions.Inlet And To_From_Element = PortConnectionElement.Radiator) Then Return Me.ConnectionPort1(extraData)
            If TestConnectorAtT1 = (flow = ModelConnection.Directions.Outlet And To_From_Element = PortConnectionElement.Radiator) Then Return Me.ConnectionPort2
            If TestConnectorAtT1 = (flow = ModelConnection.Directions.Inlet And To_From_Element = PortConnectionElement.Pipe) Then Return Me.ConnectionPort3
            If TestConnectorAtT1 = (flow = ModelConnection.Directions.Outlet And To_From_Element = PortConnectionElement.Pipe) Then Return Me.ConnectionPort4

            Return Nothing

        End Function

    End Class

End Namespace
