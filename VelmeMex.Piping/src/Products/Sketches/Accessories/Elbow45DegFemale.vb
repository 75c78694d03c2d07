' Builds the display geometry and the two connection ports of a 45-degree female elbow whose legs
' lie in the Y–Z plane: the first leg runs from the origin along +Y for L1, and the second bends
' 45° and ends at (0, 1.707·L1, 0.707·L1). GetAccessoryModel3DFigures either draws a centreline
' sketch when curveResolution is 0, or picks a material-specific builder from the port's DN view
' units and connection type. Each builder revolves a socket profile once per end and joins the two
' with a 45° torus segment. Sizes L1, L3, L5–L11 and Pipe1_OD are only read here, and thread or
' PEX sizes come from CommonSketches tables. The port properties rebuild their lines on every
' read, and GetConnectionPort(s) map Inlet to Port1 and Outlet to Port2.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories

    Public Class Elbow45DegFemale
        Inherits InformationModeler

        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

#Region "3D Sketches of the Ductwork"

        ''' <summary>
        ''' Returns an empty list when L1 is 0. It also returns an empty list for Metric_Thread,
        ''' American_Thread or any unit not listed, because those cases leave figures as created.
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As vdDocument, ByVal renderMode As ViewTypes3D, ByVal myColor As Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
            Dim figures As New List(Of vdFigure)
            'this model has no valid thickness or length
            If L1 = 0 Then Return figures

            ' A curveResolution of 0 gives a wire sketch: the bent centreline plus one cross tick
            ' of length Pipe1_OD at each open end.
            If curveResolution = 0 Then
                'in pseudo 2d
                Dim p0 As New Point(0, 0, 0)
                Dim p1 As New Point(0, L1, 0)
                ' 0.707 approximates sin 45° and cos 45°, so the second leg also has length L1;
                ' for L1 = 0.1 this point is (0, 0.1707, 0.0707).
                Dim p2 As New Point(0, 1.707 * L1, 0.707 * L1)
                ' The ticks run along X, which is perpendicular to both legs because both lie in
                ' the Y–Z plane.
                Dim p3 As New Point(-Pipe1_OD / 2, 0, 0)
                Dim p4 As New Point(Pipe1_OD / 2, 0, 0)
                Dim pline As New Polyline(New Point() {p0, p1, p2})
                figures.Add(pline.ToVdPolyline(doc, myColor))
                Dim xline As New Line(p3, p4)
                figures.Add(xline.ToVdline(doc, myColor))

                ' Moves the tick to the far leg end: Y is shifted by 1.707·L1 and Z is set
                ' outright, since the ticks start at Z = 0.
                p3 = p3.PolarUp(1.707 * L1)
                p3.Z = 0.707 * L1
                p4 = p4.PolarUp(1.707 * L1)
                p4.Z = 0.707 * L1
                xline = New Line(p3, p4)
                figures.Add(xline.ToVdline(doc, myColor))

            Else
                'in 3d
                Select Case AccessoryModel.Port1.DNViewUnits
                    ' An empty case: the list stays empty for this unit.
                    Case ModelConnection.PipeDNViewUnits.Metric_Thread  'NOT HANDLED
                    Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.ISO_7
                        figures = Get_Elbow45Deg_GunMetal_Threaded(doc, myColor, lAssemblyView, curveResolution)

                    Case ModelConnection.PipeDNViewUnits.American_Thread 'NOT HANDLED
                    Case ModelConnection.PipeDNViewUnits.PP_R_OD
                        figures = Get_Elbow45Deg_PP_R_OD(doc, myColor, lAssemblyView, curveResolution)

                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                        ' Only Solder_Connection gets the plain soldered socket; every other
                        ' Cu/steel connection is drawn as a press fitting.
                        If AccessoryModel.PipeAccessoryTable.Connection1 = ModelConnection.Connections.Solder_Connection Then
                            figures = Get_Elbow45Deg_Copper_Soldered(doc, myColor, lAssemblyView, curveResolution)
                        Else
                            figures = Get_Elbow45Deg_Copper_Pressed(doc, myColor, lAssemblyView, curveResolution)
                        End If
                    Case ModelConnection.PipeDNViewUnits.PEX
                        figures = Elbow45Deg_PEX(doc, myColor, lAssemblyView, curveResolution)

                End Select

            End If


            Return figures

        End Function

        ''' <summary>
        ''' PEX variant: two press-ring fittings placed at the leg ends, joined by a torus sized
        ''' from the PEX fitting table.
        ''' </summary>
        Friend Default ReadOnly Property Elbow45Deg_PEX(ByVal doc As vdDocument, ByVal myColor As Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer) As List(Of vdFigure)
            Get
                Dim figures As New List(Of vdFigure)
                'first coupling
                Dim rotX As New VectorDraw.Geometry.Matrix
                rotX.RotateXMatrix(-Math.PI / 2)
                figures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port1, curveResolution, rotX))
                '2nd coupling rotate 135 degrees
                Dim rotX2 As New VectorDraw.Geometry.Matrix
                ' 1.5·π/2 is 135°. The translation puts the second ring at the far leg end (0,
                ' 1.707·L1, 0.707·L1).
                rotX2.RotateXMatrix(1.5 * Math.PI / 2)
                rotX2.TranslateMatrix(0, L1 * 1.707, L1 * 0.707)
                figures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port1, curveResolution, rotX2))

                'Now draw The Torus
                Dim flareLength As Double = 0.0, flareNeckDia As Double = 0.0, flangeOD As Double = 0.0, flangeLength As Double = 0.0, flangeHubOD As Double = 0.0, flangeHubLength As Double = 0.0,
                couplingLength As Double = 0.0, couplingNeckOD As Double = 0.0,
                pipeLength As Double = 0.0, pipeInnerDia As Double = 0.0, pipeOuterDia As Double = 0.0
                ' The sizes for DN_PEXPipe are returned through ByRef arguments; only the values
                ' scaled below feed into lenLimit.
                CommonSketches.PEX_PipeFittingsSketchParameters(AccessoryModel.Port1.DN_PEXPipe, flareLength, flareNeckDia,
                                                 flangeOD, flangeLength, flangeHubOD, flangeHubLength,
                                                 couplingLength, couplingNeckOD, pipeLength, pipeInnerDia, pipeOuterDia)
                ' Table values are divided by 1000 before being mixed with L1 and Pipe1_OD; for
                ' example, 22 becomes 0.022.
                flangeHubOD /= 1000
                flangeHubLength /= 1000
                couplingLength /= 1000
                couplingNeckOD /= 1000
                pipeLength /= 1000
                pipeInnerDia /= 1000
                pipeOuterDia /= 1000

                'The distance from the ends must be the same as the Soft, the module assumes that the imput of L1 includes the coupling lengths, so: 
                Dim lenLimit = L1 - (flangeHubOD + flangeHubLength + couplingLength + couplingNeckOD + pipeLength + pipeInnerDia + pipeOuterDia)
                'so now find the distant where the vectors will cross, this determines the central point of a torus
                Dim RectCrossDist As Double = lenLimit / Math.Tan(22.5 / 180 * Math.PI)
                ' The Z-then-X rotation is shared by every builder here. The translation starts
                ' the arc at Y = L1 − lenLimit, and because the bend radius is lenLimit / tan
                ' 22.5°, the arc's tangent length equals lenLimit.
                Dim pRotR As New Matrix
                pRotR.RotateZMatrix(Math.PI / 2)
                pRotR.RotateXMatrix(Math.PI / 2)
                pRotR.TranslateMatrix(0, L1 - lenLimit, 0)
                ' Sweeps π/4 with tube radius Pipe1_OD/2; for lenLimit = 0.02 the bend radius is
                ' about 0.0483.
                figures.Add(CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 4, False, RectCrossDist, Pipe1_OD / 2, curveResolution, , myColor, pRotR))

                Return figures
            End Get
        End Property

        ''' <summary>
        ''' PP-R socket: a rectangular wall of thickness (L3 − Pipe1_OD)/2 and length L1 − L11,
        ''' revolved at both ends.
        ''' </summary>
        Private ReadOnly Property Get_Elbow45Deg_PP_R_OD(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal myColor As Color,
                              ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim figures As New List(Of vdFigure)
                Dim dEBD = Pipe1_OD
                Dim dE = L3
                Dim pO = New Point(0, 0, 0)
                ' The socket stops L11 short of L1, and the torus covers the remaining L11 at each
                ' end.
                Dim pA = pO.PolarUp(L1 - L11)
                Dim Palpha = pA.PolarLeft((dE - dEBD) / 2)
                Dim pC = pO.PolarLeft((dE - dEBD) / 2)

                Dim plineProfile = New Polyline(True, {pO, pA, Palpha, pC})
                Dim rotX As New VectorDraw.Geometry.Matrix
                rotX.RotateXMatrix(-Math.PI / 2)
                ' dEBD/2 is passed as the revolution radius, so the closed profile becomes a ring
                ' with inner diameter Pipe1_OD; for L3 = 0.032 and Pipe1_OD = 0.025 the wall is
                ' 0.0035.
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, dEBD / 2, curveResolution, myColor, rotX))

                Dim pRotK = New Matrix
                ' The second socket is tilted −45° about X and placed at (0, L1 + 0.707·L11,
                ' 0.707·L11), where the arc ends.
                pRotK.RotateXMatrix(-45 / 180 * Math.PI)
                pRotK.TranslateMatrix(0, L1 + L11 * 0.707, L11 * 0.707)
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, dEBD / 2, curveResolution, myColor, pRotK))

                Dim pRotR = New Matrix
                pRotR.RotateZMatrix(Math.PI / 2)
                pRotR.RotateXMatrix(Math.PI / 2)
                pRotR.TranslateMatrix(0, L1 - L11, 0)
                ' Both the bend radius and the tube radius are L3/2.
                figures.Add(CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 4, False, dE / 2, dE / 2, curveResolution, , myColor, pRotR))


                Return figures
            End Get
        End Property


        ''' <summary>
        ''' Soldered copper: the same two-socket layout as PP-R, but the wall thickness is L10
        ''' instead of being derived from L3.
        ''' </summary>
        Private ReadOnly Property Get_Elbow45Deg_Copper_Soldered(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal myColor As Color,
                              ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim figures As New List(Of vdFigure)
                Dim dEBD = Pipe1_OD

                Dim pO = New Point(0, 0, 0)
                Dim pA = pO.PolarUp(L1 - L11)
                Dim pB = pA.PolarLeft(L10)
                Dim pC = pO.PolarLeft(L10)
                Dim plineProfile = New Polyline(True, {pO, pA, pB, pC})
                Dim rotX As New VectorDraw.Geometry.Matrix
                rotX.RotateXMatrix(-Math.PI / 2)
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, dEBD / 2, curveResolution, myColor, rotX))
                Dim rotX2 As New VectorDraw.Geometry.Matrix
                rotX2.RotateXMatrix(-45 / 180 * Math.PI)
                rotX2.TranslateMatrix(0, L1 + L11 * 0.707, L11 * 0.707)
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, dEBD / 2, curveResolution, myColor, rotX2))

                'Torus in the middle
                'so now find the distant where the vectors will cross, this determines the central point of a torus
                Dim RectCrossDist2 = L11 / Math.Tan(22.5 / 180 * Math.PI)
                ' With bend radius L11 / tan 22.5°, the arc's tangent length is L11; for L11 =
                ' 0.015 the radius is about 0.0362.
                Dim pRotR = New Matrix
                pRotR.RotateZMatrix(Math.PI / 2)
                pRotR.RotateXMatrix(Math.PI / 2)
                pRotR.TranslateMatrix(0, L1 - L11, 0)
                figures.Add(CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 4, False, RectCrossDist2, dEBD / 2, curveResolution, , myColor, pRotR))


                Return figures
            End Get
        End Property


        ''' <summary>
        ''' Pressed copper: the soldered socket with a press bead cut into the outer wall, L8 below
        ''' the inner end.
        ''' </summary>
        Private ReadOnly Property Get_Elbow45Deg_Copper_Pressed(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal myColor As Color,
                              ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim figures As New List(Of vdFigure)
                Dim dEBD = Pipe1_OD

                Dim pO = New Point(0, 0, 0)
                Dim pA = pO.PolarUp(L1 - L11)
                Dim pB = pA.PolarLeft(L10)
                Dim pBstar = pB.PolarDown(L8)
                ' The bead goes out at 210° for L9/2, straight down for L9/2, then back at −30°
                ' for L9/2. pD returns to pB's X (0.433·L9 out and back), and the bead spans L9
                ' vertically in total.
                Dim pC = pBstar.Polar(Math.PI + Math.PI / 6, L9 / 2)
                Dim pCstar = pC.PolarDown(L9 / 2)
                Dim pD = pCstar.Polar(-Math.PI / 6, L9 / 2)
                Dim pE = pO.PolarLeft(L10)
                ' The profile order keeps the closed outline non-crossing: inner wall up, outer
                ' wall down through the bead, then back to the base.
                Dim plineProfile = New Polyline(True, {pO, pA, pB, pBstar, pC, pCstar, pD, pE})
                Dim rotX As New VectorDraw.Geometry.Matrix
                rotX.RotateXMatrix(-Math.PI / 2)
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, dEBD / 2, curveResolution, myColor, rotX))
                Dim PX = L11 * Math.Cos(Math.PI / 4)
                Dim PY = L11 * Math.Sin(Math.PI / 4)
                Dim rotX2 As New VectorDraw.Geometry.Matrix
                rotX2.RotateXMatrix(-45 / 180 * Math.PI)
                rotX2.TranslateMatrix(0, L1 + L11 * 0.707, L11 * 0.707)
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, dEBD / 2, curveResolution, myColor, rotX2))

                'so now find the distant where the vectors will cross, this determines the central point of a torus
                Dim RectCrossDist2 = L11 / Math.Tan(22.5 / 180 * Math.PI)
                Dim pRotR = New Matrix
                pRotR.RotateZMatrix(Math.PI / 2)
                pRotR.RotateXMatrix(Math.PI / 2)
                pRotR.TranslateMatrix(0, L1 - L11, 0)
                ' The torus matches the soldered variant, with radius L11 / tan 22.5° and tube
                ' Pipe1_OD/2.
                figures.Add(CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 4, False, RectCrossDist2, dEBD / 2, curveResolution, , myColor, pRotR))


                Return figures
            End Get
        End Property


        ''' <summary>
        ''' Gunmetal threaded: a socket with an inner thread zone and a stepped outer shoulder,
        ''' sized from the ISO 228 or ISO 7 tables.
        ''' </summary>
        Private ReadOnly Property Get_Elbow45Deg_GunMetal_Threaded(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal myColor As Color,
                              ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim figures As New List(Of vdFigure)
                Dim dEBD = Pipe1_OD
                Dim L5 As Double = 0, L6 As Double = 0, L7 As Double = 0, L8 As Double = 0
                ' This builder is reached only for ISO_228 and ISO_7, so one of these branches
                ' always fills L5–L8.
                Select Case AccessoryModel.Port1.DNViewUnits
                    Case ModelConnection.PipeDNViewUnits.ISO_228
                        CommonSketches.ISO_228_Thread_Sizes_Parameters(AccessoryModel.Port1.DN_ISO_228, 0, L5, 0, L6, L7, L8)
                    Case ModelConnection.PipeDNViewUnits.ISO_7
                        CommonSketches.ISO_7_Thread_Sizes_Parameters(AccessoryModel.Port1.DN_ISO_7, 0, L5, 0, L6, L7, L8)
                End Select
                ' Scales the table values down by 1000 to match L1 and Pipe1_OD.
                L5 /= 1000
                L6 /= 1000
                L7 /= 1000
                L8 /= 1000

                Dim pO = New Point(0, 0, 0)
                ' The thread zone is 7·L5 long, measured from the profile origin.
                Dim pA = pO.PolarUp(7 * L5)
                Dim pB = pO.PolarUp(L1 - L11)
                Dim pC = pB.PolarLeft((L7 - dEBD) / 2)
                Dim pD = pO.PolarLeft((L6 - dEBD) / 2)
                Dim pE = pD.PolarUp(L8)
                ' Steps up and in by (L6 − L7)/2 at 45°. Its X works out to −(L7 − Pipe1_OD)/2,
                ' equal to pC.X, so pC–pF is vertical.
                Dim pF = pE.PolarUp((L6 - L7) / 2).PolarRight((L6 - L7) / 2)

                Dim plineProfile As New Polyline
                ' The detailed view replaces the straight O–A edge with thread points. The
                ' assembly view uses the plain outline, which has no pA.
                If Not lAssemblyView Then
                    'maybe to calculate the thread, to check the module, it is more accurate
                    Dim newVert = CommonSketches.InsertThreadPointsAcrossSegment_NEW(pO, pA, L5)
                    For Each p In newVert
                        plineProfile.Vertexes.Add(New Vertex(p, 0))
                    Next
                    plineProfile.Vertexes.Add(New Vertex(pB, 0))
                    plineProfile.Vertexes.Add(New Vertex(pC, 0))
                    plineProfile.Vertexes.Add(New Vertex(pF, 0))
                    plineProfile.Vertexes.Add(New Vertex(pE, 0))
                    plineProfile.Vertexes.Add(New Vertex(pD, 0))
                    ' Closing links pD back to the first thread point.
                    plineProfile.IsClosed = True

                Else
                    plineProfile = New Polyline(True, {pO, pB, pC, pF, pE, pD})
                End If


                Dim rotX As New VectorDraw.Geometry.Matrix
                rotX.RotateXMatrix(-Math.PI / 2)
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, dEBD / 2, curveResolution, myColor, rotX))

                'rotate 135 degrees
                Dim rotX2 As New VectorDraw.Geometry.Matrix
                ' A half turn followed by −45° mirrors this copy relative to the first. Unlike the
                ' other builders, its origin is placed at the far leg end (0, 1.707·L1, 0.707·L1).
                rotX2.RotateXMatrix(Math.PI)
                rotX2.RotateXMatrix(-45 / 180 * Math.PI)
                rotX2.TranslateMatrix(0, L1 * 1.707, L1 * 0.707)
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, dEBD / 2, curveResolution, myColor, rotX2))


                'so now find the distant where the vectors will cross, this determines the central point of a torus
                Dim RectCrossDist2 = L11 / Math.Tan(22.5 / 180 * Math.PI)
                Dim pRotR = New Matrix
                pRotR.RotateZMatrix(Math.PI / 2)
                pRotR.RotateXMatrix(Math.PI / 2)
                pRotR.TranslateMatrix(0, L1 - L11, 0)
                ' The tube radius is L7/2, the shoulder diameter, rather than Pipe1_OD/2.
                figures.Add(CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 4, False, RectCrossDist2, L7 / 2, curveResolution, , myColor, pRotR))


                Return figures
            End Get
        End Property

#End Region

#Region "Connection Ports"

        ''' <summary>
        ''' A unit line from the origin along +Y, matching the first leg's direction.
        ''' </summary>
        Private ReadOnly Property Vector1 As Line
            Get
                Dim Pleg = New Point(0, 0, 0)
                Return New Line(Pleg, New Point(0, 1, 0))
            End Get
        End Property

        ''' <summary>
        ''' A line of length 1 from the far leg end, pointing along the second leg (from (0, L1, 0)
        ''' toward the end).
        ''' </summary>
        Private ReadOnly Property Vector2 As Line
            Get
                Dim pLeft = New Point(0, L1, 0) 'the vector1
                Dim pBestar = New Point(0, 1.707 * L1, 0.707 * L1)
                Dim pB = New Point(pBestar)
                pB.SetOffset(New Line(pLeft, pBestar), 1)

                Return New Line(pBestar, pB)
            End Get
        End Property

        ''' <summary>
        ''' Built fresh on every read. It uses Vector1 as its own line and Vector2 as the companion
        ''' line passed last.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Dim vec1 = Me.Vector1
                Dim vec2 = Me.Vector2
                'trim them both
                vec2.ToPoint.SetOffset(vec1, -System.Math.Sqrt(2))

                Return New ConnectionPort(vec1, AccessoryModel.Port1, ModelConnection.Directions.Inlet,
                                          ConnectionPort.ConnectionTypes.PipeAccessory,
                                          VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, vec2)
            End Get
        End Property

        ''' <summary>
        ''' Mirrors ConnectionPort1 with the two lines swapped, using Port2, Outlet and blue.
        ''' </summary>
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Dim vec1 = Me.Vector2
                Dim vec2 = Me.Vector1
                'trim them both
                vec2.ToPoint.SetOffset(vec1, -System.Math.Sqrt(2))

                Return New ConnectionPort(vec1, AccessoryModel.Port2, ModelConnection.Directions.Outlet,
                                          ConnectionPort.ConnectionTypes.PipeAccessory,
                                          VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2", Nothing, vec2)
            End Get

        End Property

        ''' <summary>
        ''' Port1 is always listed first, then Port2.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)

            Dim ports As New ExtendedList(Of ConnectionPort)
            'in pseudo 3d
            ports.Add(ConnectionPort1)
            ports.Add(ConnectionPort2)

            Return ports

        End Function

        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe,
                                                    Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Dim result As ConnectionPort = Nothing

            ' Any direction other than Inlet or Outlet returns Nothing.
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    result = ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    result = ConnectionPort2

            End Select

            Return result
        End Function

#End Region

    End Class

End Namespace
