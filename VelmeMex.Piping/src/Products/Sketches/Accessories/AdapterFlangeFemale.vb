' Draws a one-port female flange adapter along +Y from the origin and exposes that single port for
' both flow directions. GetAccessoryModel3DFigures returns an empty list when L0 is 0. When
' curveResolution is 0 it returns a schematic centerline with an open outline of width Pipe1_OD.
' Otherwise it returns one polyface revolved from a closed half-section chosen by Port 1 units and
' connection type. All detailed profiles share the same quarter turn about X and the radial value
' OD1/2.
Imports VelmeMex.Geometry
Imports VelmeMex.Products


Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports Vertex = VelmeMex.Geometry.Vertex


Namespace Products.Sketches.Accessories

    Public Class AdapterFlangeFemale
        Inherits InformationModeler

        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub


        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As vdDocument, ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Beads As New Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            If L0 = 0 Then Return Beads

            Dim OD1 As Double
            OD1 = Pipe1_OD

            Dim PipeOD As Double
            ' PipeOD adds L10 to each side of OD1, so the offset (PipeOD - OD1)/2 used by the
            ' soldered and pressed profiles equals L10.
            PipeOD = OD1 + 2 * L10


            Dim P0, P1, P2, P3, P4, P5, P6, P7, P8, P9, P10 As Point
            Dim V0 As VelmeMex.Geometry.Line
            Dim PL As Polyline
            Dim TransformationMatrix As Matrix

            If curveResolution = 0 Then


                P0 = New Point
                P1 = New Point(0, L0, 0)
                P2 = New Point(-Pipe1_OD / 2, L0, 0)
                P3 = New Point(Pipe1_OD / 2, L0, 0)
                P4 = New Point(-Pipe1_OD / 2, L0 / 2, 0)
                P5 = New Point(Pipe1_OD / 2, L0 / 2, 0)

                V0 = New VelmeMex.Geometry.Line(P0, P1)
                Beads.Add(V0.ToVdline(doc, myColor))

                ' Open outline running from half height up to L0 on the left, across the top, and
                ' back down to half height on the right.
                PL = New Polyline(P4, P2, P3, P5)
                Beads.Add(PL.ToVdPolyline(doc, myColor))

                Return Beads

            Else

                PL = New Polyline

                Select Case AccessoryModel.Port1.DNViewUnits

                    Case ModelConnection.PipeDNViewUnits.PP_R_OD

                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD

                        Select Case AccessoryModel.PipeAccessoryTable.Connection1

                            Case ModelConnection.Connections.Solder_Connection

                                ' Solder section: the outline goes from (0,0) up to L0 - L1, right
                                ' OD1/2, and up to L0. It then crosses to L10 left of P0 and drops
                                ' to the base. With L0 30 and L1 10, the right side steps out at
                                ' height 20.
                                P0 = New Point
                                P1 = P0.PolarUp(L0 - L1)
                                P2 = P1.PolarRight(OD1 / 2)
                                P3 = P2.PolarUp(L1)
                                P5 = P0.PolarLeft((PipeOD - OD1) / 2)
                                P4 = P5.PolarUp(L0)

                                PL = New Polyline(True, P0, P1, P2, P3, P4, P5)

                            Case Else

                                ' Pressed section: the flange side descends from the top through
                                ' steps of L12 - L11 and L11, ending L4/4 to the right at P6. The
                                ' pipe side rises from P7 (L10 left of P0) through the angled L9/2
                                ' steps at P8 to P11. P12, at height L0 - 2*L12, joins the two
                                ' sides, and those pipe-side points are listed in reverse to close
                                ' the loop.
                                P0 = New Point

                                P1 = P0.PolarUp(L0)
                                P2 = P1.PolarLeft((L5 - L6 - OD1) / 2)
                                P3 = P2.PolarDown(L12 - L11)
                                P4 = P3.PolarLeft((L4 - L5 + L6) / 2)
                                P5 = P4.PolarDown(L11)
                                P6 = P5.PolarRight(L4 / 4)

                                P7 = P0.PolarLeft((PipeOD - OD1) / 2)
                                P8 = P7.PolarUp(L8)
                                P9 = P8.Polar(2.6179938779914944, L9 / 2)
                                P10 = P9.PolarUp(L9 / 2)
                                Dim P11 As Point = P10.Polar(0.5235987755982988, L9 / 2)

                                Dim P12 As Point = P7.PolarUp(L0 - L12 - L12)

                                PL = New Polyline(True, P0, P1, P2, P3, P4, P5, P6, P12, P11, P10, P9, P8, P7)

                        End Select

                    Case Else

                        ' Any other unit is drawn as a threaded socket. P4 sits D21/2 left of P3,
                        ' and P5 sits (D01 - OD1)/2 left of P0.
                        Dim PipeThread_Pitch As Double
                        Dim D01, D21 As Double

                        PipeThread_Pitch = Pipe1_Pitch
                        D01 = Pipe1_FittingDiameter1
                        D21 = Pipe1_FittingDiameter2


                        P0 = New Point
                        P1 = P0.PolarUp(L1)
                        P2 = P1.PolarRight(OD1 / 2)
                        P3 = P2.PolarUp(L0 - L1)
                        P4 = P3.PolarLeft(D21 / 2)
                        P5 = P0.PolarLeft((D01 - OD1) / 2)

                        ' Assembly view keeps the plain six-point outline without thread points.
                        If lAssemblyView Then

                            PL = New Polyline(True, P0, P1, P2, P3, P4, P5)

                        Else


                            ' The detailed view threads only the first seven pitches above P0; a
                            ' pitch of 1.5 gives a threaded span of 10.5. The thread points open
                            ' the vertex list in place of P0.
                            P6 = P0.PolarUp(7 * PipeThread_Pitch)

                            For Each P As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P0, P6, PipeThread_Pitch)
                                PL.Vertexes.Add(New Vertex(P))
                            Next

                            PL.Vertexes.Add(New Vertex(P1))
                            PL.Vertexes.Add(New Vertex(P2))
                            PL.Vertexes.Add(New Vertex(P3))
                            PL.Vertexes.Add(New Vertex(P4))
                            PL.Vertexes.Add(New Vertex(P5))

                            PL.IsClosed = True

                        End If

                End Select


                ' Every detailed case goes through this single revolution with the same -pi/2 turn
                ' about X.
                TransformationMatrix = New Matrix
                TransformationMatrix.RotateXMatrix(-Math.PI / 2)

                Beads.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, PL, OD1 / 2, curveResolution, myColor, TransformationMatrix))

                Return Beads

            End If

        End Function

        ''' <summary>
        ''' Single port at the origin pointing +Y, rebuilt on each access.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get

                Dim P0, P1 As Point

                P0 = New Point(0, 0, 0)
                P1 = New Point(P0.X, P0.Y + 1, P0.Z)

                Dim Vector1 As New VelmeMex.Geometry.Line(P0, P1)

                Return New ConnectionPort(Vector1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Drawing.Color.Red, "Port1")

            End Get
        End Property

        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            GetConnectionPorts = New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            GetConnectionPorts.Add(ConnectionPort1)
            Return GetConnectionPorts
        End Function

        ''' <summary>
        ''' Inlet and Outlet both resolve to the one port; any other direction returns Nothing.
        ''' </summary>
        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet, ModelConnection.Directions.Outlet
                    Return ConnectionPort1
            End Select
            Return Nothing
        End Function

    End Class


End Namespace
