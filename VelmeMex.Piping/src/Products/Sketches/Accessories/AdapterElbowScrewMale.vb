' Builds the drawing figures and the two connection ports of a right-angle adapter. Port 1 runs
' along +Y from the origin, and Port 2 ends at (0, L1, L2) facing +Z. GetAccessoryModel3DFigures
' has two outputs. When curveResolution is 0 it draws a schematic centerline with cross lines.
' Otherwise it assembles solids: a Port 1 body chosen by the port's pipe units and connection, a
' threaded Port 2 revolved from GetPort2Profile, and a quarter torus for the bend. Vector1 and
' Vector2 feed ConnectionPort1 and ConnectionPort2, which GetConnectionPorts and GetConnectionPort
' build anew on every call.
Imports VelmeMex.Geometry
Imports VelmeMex.Products


Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports Vertex = VelmeMex.Geometry.Vertex


Namespace Products.Sketches.Accessories

    ''' <summary>
    ''' Has no fields of its own: every dimension (L1, L2, Pipe1_OD, Pipe2_Pitch and the rest) and
    ''' AccessoryModel come from the InformationModeler base, so each member recomputes its geometry
    ''' whenever it is read.
    ''' </summary>
    Public Class AdapterElbowScrewMale
        Inherits InformationModeler

        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub


        ''' <summary>
        ''' Returns an empty list when L1 is 0, lines and polylines when curveResolution is 0, and
        ''' polyfaces otherwise. Port 1 units outside PEX, PP_R_OD and Cu_Steel_OD add no Port 1
        ''' body, but the Port 2 thread and the bend are still added.
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As vdDocument, ByVal renderMode As VelmeMex.Drawings.ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Beads As New Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            If L1 = 0 Then Return Beads

            Dim Pitch2 As Double = Pipe2_Pitch
            Dim Thick2 As Double = Pipe2_Thickness
            Dim OD2 As Double = Pipe2_OD
            ' Inner diameter of Port 2: OD2 20 and Thick2 2 give 16, so the thread profile is
            ' revolved with a radial value of 8.
            Dim ID As Double = OD2 - 2 * Thick2


            Dim P0, P1, P2, P3, P4, P5 As Point
            Dim V0, V1 As VelmeMex.Geometry.Line
            Dim PL As Polyline
            Dim RevolutionMatrix, TransformationMatrix As Matrix

            If curveResolution = 0 Then


                P0 = New Point

                ' Schematic centerline runs from the origin up L1 along Y, then out L2 along Z to
                ' the Port 2 end.
                P1 = P0.PolarUp(L1)
                P2 = New Point(0, L1, L2)
                P3 = New Point(-Pipe1_OD / 2, 0, 0)
                P4 = New Point(+Pipe1_OD / 2, 0, 0)

                PL = New Polyline(P0, P1, P2)
                Beads.Add(PL.ToVdPolyline(doc, myColor))

                ' Cross line of width Pipe1_OD across the Port 1 end at the origin.
                V0 = New VelmeMex.Geometry.Line(P3, P4)
                Beads.Add(V0.ToVdline(doc, myColor))

                ' Moves the second cross line onto the centerline end P2 at (0, L1, L2).
                P3 = P3.PolarUp(L1)
                P3.Z = L2
                P4 = P4.PolarUp(L1)
                P4.Z = L2

                V0 = New VelmeMex.Geometry.Line(P3, P4)
                Beads.Add(V0.ToVdline(doc, myColor))

                Return Beads

            Else

                Select Case AccessoryModel.Port1.DNViewUnits

                    Case ModelConnection.PipeDNViewUnits.PEX

                        ' PEX press-ring parts get the same -pi/2 turn about X that the copper and
                        ' PP-R bodies use.
                        TransformationMatrix = New Matrix
                        TransformationMatrix.RotateXMatrix(-Math.PI / 2)
                        Beads.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port1, curveResolution, TransformationMatrix))

                    Case ModelConnection.PipeDNViewUnits.PP_R_OD

                        Beads.Add(AdapterElbow_PP_R(doc, myColor, curveResolution))

                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                        ' Copper/steel splits on Connection1: a solder connection gets a plain
                        ' sleeve, and any other connection gets the pressed profile.
                        Select Case AccessoryModel.PipeAccessoryTable.Connection1

                            Case ModelConnection.Connections.Solder_Connection

                                Beads.Add(AdapterElbowCopper_Soldered(doc, myColor, curveResolution))

                            Case Else

                                Beads.AddRange(AdapterElbowCopper_Pressed(doc, myColor, lAssemblyView, curveResolution))

                        End Select

                End Select


                ' Rotating by pi about X flips the thread profile. The translation then puts it at
                ' (0, L1, L2), the same point Vector2 uses as the Port 2 origin.
                RevolutionMatrix = New Matrix
                RevolutionMatrix.RotateXMatrix(Math.PI)
                RevolutionMatrix.TranslateMatrix(0, L1, L2)

                Beads.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, GetPort2Profile(lAssemblyView), ID / 2, curveResolution, myColor, RevolutionMatrix))


                ' The quarter torus has bend radius L11 and tube radius OD2/2. Shifting it to Y =
                ' L1 - L11 makes it start where the soldered and pressed copper bodies end.
                TransformationMatrix = New Matrix
                TransformationMatrix.RotateZMatrix(Math.PI / 2)
                TransformationMatrix.RotateXMatrix(Math.PI / 2)
                TransformationMatrix.TranslateMatrix(0, L1 - L11, 0)

                Beads.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 2, False, L11, OD2 / 2, curveResolution, 4, myColor, TransformationMatrix))


            End If

            Return Beads

        End Function

        ''' <summary>
        ''' Half-section of the Port 2 thread wall in local coordinates, placed by the caller's
        ''' RevolutionMatrix. With L2 - L12 = 18 and Thick2 = 2 it is 18 high and 2 wide. The points
        ''' InsertThreadPointsAcrossSegment_NEW generates at Pitch2 take the place of the P2 to P5
        ''' edge, and closing the polyline joins the last thread point back to P0.
        ''' </summary>
        Private ReadOnly Property GetPort2Profile(ByVal lAssemblyView As Boolean) As Polyline

            Get

                Dim Pitch2 As Double = Pipe2_Pitch
                Dim Thick2 As Double = Pipe2_Thickness
                Dim OD2 As Double = Pipe2_OD
                Dim ID As Double = OD2 - 2 * Thick2


                Dim P0, P1, P2, P5 As Point

                P0 = New Point
                P1 = P0.PolarUp(L2 - L12)
                P2 = P1.PolarLeft(Thick2)
                P5 = P2.PolarDown(L2 - L12)


                Dim PL As New Polyline


                If lAssemblyView Then



                Else

                    PL.Vertexes.Add(New Vertex(P0))
                    PL.Vertexes.Add(New Vertex(P1))

                    For Each P As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2, P5, Pitch2)
                        PL.Vertexes.Add(New Vertex(P))
                    Next


                    PL.IsClosed = True

                End If

                Return PL

            End Get

        End Property

        ''' <summary>
        ''' Plain sleeve of length L1 - L11 between diameters PipeOD and OD1. OD1 15 and L10 1 give
        ''' PipeOD 17, a wall 1 thick.
        ''' </summary>
        Private ReadOnly Property AdapterElbowCopper_Soldered(ByVal doc As vdDocument, ByVal MyColor As System.Drawing.Color, ByVal CurveResolution As Integer) As VectorDraw.Professional.vdFigures.vdPolyface
            Get

                Dim OD1 As Double
                OD1 = Pipe1_OD

                Dim PipeOD As Double
                PipeOD = OD1 + 2 * L10

                Dim TransformationMatrix As Matrix
                TransformationMatrix = New Matrix
                TransformationMatrix.RotateXMatrix(-Math.PI / 2)


                Return VelmeMex.Drawings.CommonSketches.GetPipeSegmentFromRevolution(doc, L1 - L11, PipeOD, OD1, CurveResolution, MyColor, TransformationMatrix)

            End Get
        End Property


        ''' <summary>
        ''' Closed half-section revolved around Port 1. It goes from P0 up L1 - L11, left L10, and
        ''' down L8. Then come three L9/2 steps: two along fixed angle constants and one straight
        ''' down. It closes at P7, which lies L10 left of P0. It returns a list so the caller can
        ''' AddRange it.
        ''' </summary>
        Private ReadOnly Property AdapterElbowCopper_Pressed(ByVal doc As vdDocument, ByVal MyColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal CurveResolution As Integer) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get

                Dim ShapeBeads As New Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

                Dim OD1 As Double
                OD1 = Pipe1_OD

                Dim PipeOD As Double
                PipeOD = OD1 + 2 * L10


                Dim P0, P1, P2, P3, P4, P5, P6, P7 As Point
                Dim PL As Polyline
                Dim TransformationMatrix As Matrix

                P0 = New VelmeMex.Geometry.Point
                P1 = P0.PolarUp(L1 - L11)
                P2 = P1.PolarLeft(L10)
                P3 = P2.PolarDown(L8)
                P4 = P3.Polar(3.665191429188092, L9 / 2)
                P5 = P4.PolarDown(L9 / 2)
                P6 = P5.Polar(-0.5235987755982988, L9 / 2)
                P7 = P0.PolarLeft(L10)

                PL = New Polyline(True, P0, P1, P2, P3, P4, P5, P6, P7)

                TransformationMatrix = New Matrix
                TransformationMatrix.RotateXMatrix(-Math.PI / 2)

                ShapeBeads.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, PL, OD1 / 2, CurveResolution, MyColor, TransformationMatrix))

                Return ShapeBeads

            End Get
        End Property


        ''' <summary>
        ''' The PP-R body starts at the origin and stops L3/2 short of L1. It passes L3 and Pipe1_OD
        ''' in the slots the soldered sleeve uses for PipeOD and OD1.
        ''' </summary>
        Private ReadOnly Property AdapterElbow_PP_R(ByVal doc As vdDocument, ByVal MyColor As System.Drawing.Color, ByVal CurveResolution As Integer) As VectorDraw.Professional.vdFigures.vdPolyface
            Get

                Dim Port1OD, DistFromCenterLine As Double

                Port1OD = Pipe1_OD
                DistFromCenterLine = L3

                Dim TransformationMatrix As Matrix
                TransformationMatrix = New Matrix
                TransformationMatrix.RotateXMatrix(-Math.PI / 2)


                Return VelmeMex.Drawings.CommonSketches.GetPipeSegmentFromRevolution(doc, L1 - DistFromCenterLine / 2, DistFromCenterLine, Port1OD, CurveResolution, MyColor, TransformationMatrix)

            End Get
        End Property

        ''' <summary>
        ''' Port 1 axis: unit line from the origin along +Y.
        ''' </summary>
        Private ReadOnly Property Vector1 As VelmeMex.Geometry.Line
            Get

                Dim P0, P1 As Point

                P0 = New Point(0, 0, 0)
                P1 = New Point(P0.X, P0.Y + 1, P0.Z)

                Return New VelmeMex.Geometry.Line(P0, P1)

            End Get
        End Property

        ''' <summary>
        ''' Port 2 axis: unit line from (0, L1, L2) along +Z, matching where the Port 2 thread is
        ''' translated.
        ''' </summary>
        Private ReadOnly Property Vector2 As VelmeMex.Geometry.Line
            Get

                Dim P0, P1 As Point


                P0 = New Point(0, L1, L2)
                P1 = New Point(P0.X, P0.Y, P0.Z + 1)


                Return New VelmeMex.Geometry.Line(P0, P1)

            End Get
        End Property

        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                ' Each port receives the other port's vector as its last argument.
                Return New ConnectionPort(Vector1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Drawing.Color.Red, "Port1", Nothing, Vector2)
            End Get
        End Property

        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Return New ConnectionPort(Vector2, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Drawing.Color.Blue, "Port2", Nothing, Vector1)
            End Get
        End Property

        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            GetConnectionPorts = New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            GetConnectionPorts.Add(ConnectionPort1)
            GetConnectionPorts.Add(ConnectionPort2)
            Return GetConnectionPorts
        End Function

        ''' <summary>
        ''' Inlet maps to Port 1 and Outlet to Port 2. Any other direction returns Nothing, and
        ''' forElement is not consulted.
        ''' </summary>
        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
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
