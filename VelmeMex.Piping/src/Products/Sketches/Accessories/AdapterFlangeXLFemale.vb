' Draws the XL female flange adapter as one port along +Y from the origin. With curveResolution 0
' it returns a schematic centerline and open outline. Otherwise it revolves a closed half-section
' into one polyface, and the code builds that half-section for Cu_Steel_OD units. The single port
' answers both Inlet and Outlet lookups.
Imports VelmeMex.Geometry
Imports VelmeMex.Products


Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry


Namespace Products.Sketches.Accessories

    Public Class AdapterFlangeXLFemale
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
            ' PipeOD only feeds the diagonal step at P9.
            PipeOD = OD1 + 2 * L10


            Dim P0, P1, P2, P3, P4, P5 As Point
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

                PL = New Polyline(P4, P2, P3, P5)
                Beads.Add(PL.ToVdPolyline(doc, myColor))

                Return Beads

            Else

                PL = New Polyline

                Select Case AccessoryModel.Port1.DNViewUnits

                    Case ModelConnection.PipeDNViewUnits.PP_R_OD


                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD

                        Dim P6, P7, P8, P9, P10 As Point

                        ' The flange side follows the pressed female flange: from the top at L0
                        ' down through steps of L12 - L11 and L11, ending L4/4 to the right at P6.
                        P0 = New Point

                        P1 = P0.PolarUp(L0)
                        P2 = P1.PolarLeft((L5 - L6 - OD1) / 2)
                        P3 = P2.PolarDown(L12 - L11)
                        P4 = P3.PolarLeft((L4 - L5 + L6) / 2)
                        P5 = P4.PolarDown(L11)
                        P6 = P5.PolarRight(L4 / 4)

                        ' The pipe side starts (L3 - OD1)/2 left of P0; L3 30 and OD1 20 give 5.
                        ' It rises L7, then P9 moves up and right by the same amount (L3 -
                        ' PipeOD)/2, which makes a 45 degree chamfer.
                        P7 = P0.PolarLeft((L3 - OD1) / 2)
                        P8 = P7.PolarUp(L7)
                        P9 = P8.PolarUp((L3 - PipeOD) / 2).PolarRight((L3 - PipeOD) / 2)

                        ' P11 sits 2*L12 below the top on the pipe side. In the closed vertex
                        ' order it links P6 to the chamfer points, which are listed in reverse.
                        Dim P11 As Point = P7.PolarUp(L0 - L12 - L12)

                        PL = New Polyline(True, P0, P1, P2, P3, P4, P5, P6, P11, P9, P8, P7)

                End Select


                ' Same -pi/2 turn about X and radial value OD1/2 as the other flange adapters.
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
