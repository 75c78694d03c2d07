' Builds the 3D sketch figures and the two connection ports of a 90-degree female elbow. The inlet
' axis runs along +Y from the origin and the outlet axis runs along +Z from (0, L1, L1).
' GetAccessoryModel3DFigures draws a simple wireframe of centerlines and port lines when
' curveResolution is 0. Otherwise it hands off to a private builder chosen by the unit system of
' Port1, and for copper or steel also by the connection type. Each builder places two straight
' legs and one quarter-torus bend with matrices so that the parts meet at the corner. The port
' properties and both GetConnectionPort methods share the same two axis lines, Vector1 and
' Vector2.
Imports VelmeMex.Geometry

Imports VectorDraw.Geometry

Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.ModelConnection
Imports VelmeMex.TSystem.ComponentModel

Imports VelmeMex.Piping.Products.ModelConnection.Directions
Imports VelmeMex.Piping.Products.ModelConnection.PipeDNViewUnits
Imports VelmeMex.Piping.Products.Accessories
Imports VelmeMex.VectorDrawExtension
Imports VelmeMex.Drawings
Imports Vertex = VelmeMex.Geometry.Vertex


Namespace Products.Sketches.Accessories

    ''' <summary>
    ''' All sizes read here (L1, L3, L7 to L11, Pipe1_OD) are inherited from InformationModeler,
    ''' which receives the accessory model through the constructor.
    ''' </summary>
    Public Class Elbow90DegFemale
        Inherits InformationModeler

        Public Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, renderMode As Drawings.ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim sketchItems As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' A zero L1 means the elbow has no length, so nothing is drawn and the caller gets an
            ' empty list; every position below is measured from L1.
            If Me.L1 = 0.0 Then Return sketchItems

            If curveResolution = 0 Then
                ' Low resolution is currently only needed in 3D (SketchUp) pipe models.
                ' Therefore this code block belongs to "renderMode = ViewTypes3D.ModelIn3D"

                ' This is a simple vertical Fitting which, for 3D purposes, can be defined by three points.
                ' Draw three Centerlines and a horizontal Pipe.

                Dim center0 As Point = New Point(0.0, 0.0, 0.0)
                ' The centerline runs from the inlet at the origin up L1 along Y to the corner,
                ' then L1 along Z to the outlet, the same path as Vector1 and Vector2.
                Dim center1 As Point = New Point(0.0, Me.L1, 0.0)
                Dim center2 As Point = New Point(0.0, Me.L1, Me.L1)
                ' The port line spans the pipe outer diameter across the inlet; with Pipe1_OD =
                ' 0.02 its ends sit at X = -0.01 and X = 0.01.
                Dim port1 As Point = New Point(-Me.Pipe1_OD / 2.0, 0.0, 0.0)
                Dim port2 As Point = New Point(Me.Pipe1_OD / 2.0, 0.0, 0.0)

                Dim centerEntities As Polyline = New Polyline(New Point() {center0, center1, center2})
                sketchItems.Add(centerEntities.ToVdPolyline(doc, myColor))

                Dim portsLine As Line = New Line(port1, port2)
                sketchItems.Add(portsLine.ToVdline(doc, myColor))

                ' The same pair is shifted with PolarUp(L1) and given Z = L1, so the second line
                ' lies across the outlet end at (0, L1, L1).
                port1 = port1.PolarUp(Me.L1)
                port1.Z = Me.L1

                port2 = port2.PolarUp(Me.L1)
                port2.Z = Me.L1

                portsLine = New Line(port1, port2)
                sketchItems.Add(portsLine.ToVdline(doc, myColor))

            Else
                ' The solid profile is chosen by the unit system of Port1 alone; Metric_Thread,
                ' American_Thread and any unlisted unit leave sketchItems empty.
                Select Case Me.AccessoryModel.Port1.DNViewUnits

                    Case PipeDNViewUnits.PP_R_OD

                        sketchItems = Me.Elbow90Deg_PP_R_OD(doc, myColor, lAssemblyView, curveResolution)

                    Case PipeDNViewUnits.Cu_Steel_OD

                        ' Copper or steel OD splits again on the first connection: solder gets the
                        ' plain socket profile, and every other connection gets the pressed
                        ' profile with its extra raised section.
                        Select Case Me.AccessoryModel.PipeAccessoryTable.Connection1

                            Case Connections.Solder_Connection

                                sketchItems = Me.Elbow90Deg_Copper_Soldered(doc, myColor, lAssemblyView, curveResolution)

                            Case Else

                                sketchItems = Me.Elbow90Deg_Copper_Pressed(doc, myColor, lAssemblyView, curveResolution)

                        End Select

                    Case PipeDNViewUnits.PEX

                        sketchItems = Me.Elbow90Deg_PEX(doc, myColor, lAssemblyView, curveResolution)


                    Case PipeDNViewUnits.ISO_228, PipeDNViewUnits.ISO_7

                        sketchItems = Me.Elbow90Deg_GunMetal_Threaded(doc, myColor, lAssemblyView, curveResolution)

                    Case PipeDNViewUnits.Metric_Thread

                    Case PipeDNViewUnits.American_Thread

                End Select
            End If

            Return sketchItems

        End Function

        ''' <summary>
        ''' Draws the PEX elbow as two press-ring parts, one at each port, joined by a quarter-torus
        ''' bend whose start comes from the PEX size table for Port1.
        ''' </summary>
        Private Function Elbow90Deg_PEX(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim pipeSketchItems As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Matrix As New Matrix
            ' A -90 degree turn about X sets the first press ring on the inlet at the origin.
            Matrix.RotateXMatrix(-Math.PI / 2.0)

            pipeSketchItems.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, Me.AccessoryModel.Port1, curveResolution, Matrix, Nothing))

            Matrix = New Matrix
            ' A half turn about X, then a move to (0, L1, L1), puts the second ring on the outlet.
            Matrix.RotateXMatrix(Math.PI)
            Matrix.TranslateMatrix(0, Me.L1, Me.L1)

            pipeSketchItems.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, Me.AccessoryModel.Port1, curveResolution, Matrix, Nothing))

            Dim G7_a As Double = 0.0
            Dim G7_b As Double = 0.0
            Dim G7_c1 As Double = 0.0
            Dim G7_c2 As Double = 0.0
            Dim G7_s As Double = 0.0
            Dim G7_l As Double = 0.0
            Dim G7_l1 As Double = 0.0
            Dim G7_l2 As Double = 0.0
            Dim G7_e_min As Double = 0.0
            Dim G7_e As Double = 0.0
            Dim G7_r As Double = 0.0  ' Bend radius

            ' The sizes come back through the arguments, looked up by the PEX pipe DN of Port1.
            CommonSketches.PEX_PipeFittingsSketchParameters(Me.AccessoryModel.Port1.DN_PEXPipe, G7_a, G7_b, G7_c1, G7_c2, G7_s, G7_l, G7_l1, G7_l2, G7_e_min, G7_e, G7_r)

            ' Each size is divided by 1000 so it can be combined with L1 below.
            G7_b /= 1000.0
            G7_c1 /= 1000.0
            G7_c2 /= 1000.0
            G7_s /= 1000.0
            G7_l /= 1000.0
            G7_l1 /= 1000.0
            G7_l2 /= 1000.0
            G7_e_min /= 1000.0
            G7_e /= 1000.0
            G7_r /= 1000.0

            ' The bend starts d_z_shift along the inlet, and its radius is L1 - d_z_shift, so the
            ' quarter turn reaches Y = L1; for example, L1 = 0.06 and d_z_shift = 0.035 give a
            ' radius of 0.025. The sum must stay below L1 for the radius to be positive.
            Dim d_z_shift As Double = G7_s + G7_l + G7_l1 + G7_l2 + G7_e_min + G7_e + G7_r

            Matrix = New Matrix
            ' Turning about Z and then about X aligns the sweep from the inlet direction to the
            ' outlet direction; the order of the two rotations matters.
            Matrix.RotateZMatrix(Math.PI / 2.0)
            Matrix.RotateXMatrix(Math.PI / 2.0)
            Matrix.TranslateMatrix(0, d_z_shift, 0)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 2.0, False, Me.L1 - d_z_shift, Me.Pipe1_OD / 2.0, curveResolution, 4, myColor, Matrix))

            Return pipeSketchItems

        End Function

        ''' <summary>
        ''' Builds the PP-R elbow from one rectangular wall profile, revolved into two straight
        ''' legs, plus a quarter-torus bend sized by L3.
        ''' </summary>
        Private Function Elbow90Deg_PP_R_OD(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim pipeSketchItems As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim d As Double = Me.Pipe1_OD

            ' L3 serves as the outer diameter D2 and also sets the bend. The legs are L1 - D2/2
            ' long and the bend radius is D2/2, so a leg plus the bend spans L1; for example, L1 =
            ' 0.05 and L3 = 0.028 give legs of 0.036 and a radius of 0.014.
            Dim D2 As Double = Me.L3

            Dim zeroIP As Point = New Point(0, 0, 0)

            ' The closed profile is a rectangle L1 - D2/2 long and (D2 - d)/2 wide; with d = 0.02
            ' and D2 = 0.028 that width is 0.004.
            Dim nextP As Point = zeroIP.PolarUp(Me.L1 - D2 / 2.0)
            Dim nextP1 As Point = nextP.PolarLeft((D2 - d) / 2.0)

            Dim nextP2 As Point = zeroIP.PolarLeft((D2 - d) / 2.0)

            Dim vtxs As New Polyline(True, New Point() {zeroIP, nextP, nextP1, nextP2})

            Dim Matrix As New Matrix
            Matrix.RotateXMatrix(-Math.PI / 2.0)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, vtxs, d / 2.0, curveResolution, myColor, Matrix))

            Matrix = New Matrix
            ' The second leg is placed without rotation at Y = L1 and shifted D2/2 along Z, where
            ' the bend ends.
            Matrix.TranslateMatrix(0, Me.L1, D2 / 2.0)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, vtxs, d / 2.0, curveResolution, myColor, Matrix))

            Matrix = New Matrix
            Matrix.RotateZMatrix(Math.PI / 2.0)
            Matrix.RotateXMatrix(Math.PI / 2.0)
            Matrix.TranslateMatrix(0, Me.L1 - D2 / 2.0, 0)

            ' The sweep radius and the tube radius are both D2/2, so the bend is as thick as the
            ' socket.
            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 2.0, False, D2 / 2.0, D2 / 2.0, curveResolution, 4, myColor, Matrix))


            Return pipeSketchItems

        End Function

        Private Function Elbow90Deg_Copper_Soldered(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim pipeSketchItems As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim d As Double = Me.Pipe1_OD

            ' D2 adds L10 on each side of the pipe, so the profile width (D2 - d)/2 is exactly
            ' L10; for example, d = 0.022 and L10 = 0.001 give D2 = 0.024.
            Dim D2 As Double = d + 2.0 * Me.L10

            Dim zeroIP As Point = New Point(0, 0, 0)

            ' The legs stop L11 short of the corner and the bend radius is L11, so a leg plus the
            ' bend spans L1.
            Dim nextP As Point = zeroIP.PolarUp(Me.L1 - Me.L11)
            Dim nextP1 As Point = nextP.PolarLeft((D2 - d) / 2.0)

            Dim nextP2 As Point = zeroIP.PolarLeft((D2 - d) / 2.0)

            Dim vtxs As New Polyline(True, New Point() {zeroIP, nextP, nextP1, nextP2})

            Dim Matrix As New Matrix
            Matrix.RotateXMatrix(-Math.PI / 2.0)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, vtxs, d / 2.0, curveResolution, myColor, Matrix))

            Matrix = New Matrix
            ' The outlet leg starts at Z = L11, where the bend ends.
            Matrix.TranslateMatrix(0, Me.L1, Me.L11)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, vtxs, d / 2.0, curveResolution, myColor, Matrix))


            Matrix = New Matrix
            Matrix.RotateZMatrix(Math.PI / 2.0)
            Matrix.RotateXMatrix(Math.PI / 2.0)
            Matrix.TranslateMatrix(0, Me.L1 - Me.L11, 0)

            ' Unlike the PP-R bend, the tube radius here is d/2, the pipe's own size, not the
            ' socket's.
            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 2.0, False, Me.L11, d / 2.0, curveResolution, 4, myColor, Matrix))

            Return pipeSketchItems

        End Function

        Private Function Elbow90Deg_Copper_Pressed(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim pipeSketchItems As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim d As Double = Me.Pipe1_OD

            Dim zeroIP As Point = New Point(0, 0, 0)

            ' The profile is a wall L10 thick along the leg. Starting L8 below the top of the
            ' wall, it traces a raised section made of two angled steps and one straight drop,
            ' each L9/2 long. It then closes at L10 left of the origin.
            Dim nextP As Point = zeroIP.PolarUp(Me.L1 - Me.L11)
            Dim nextP1 As Point = nextP.PolarLeft(Me.L10)
            Dim nextP2 As Point = nextP1.PolarDown(Me.L8)

            Dim nextP3 As Point = nextP2.Polar(3.665191429188092, Me.L9 / 2.0)
            Dim nextP4 As Point = nextP3.PolarDown(Me.L9 / 2.0)
            Dim nextP5 As Point = nextP4.Polar(-0.5235987755982988, Me.L9 / 2.0)

            Dim nextP6 As Point = zeroIP.PolarLeft(Me.L10)

            Dim vtxs As New Polyline(True, New Point() {zeroIP, nextP, nextP1, nextP2, nextP3, nextP4, nextP5, nextP6})

            Dim Matrix As New Matrix
            Matrix.RotateXMatrix(-Math.PI / 2.0)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, vtxs, d / 2.0, curveResolution, myColor, Matrix))

            Matrix = New Matrix
            ' As in the soldered elbow, the outlet leg starts at Z = L11, where the bend of radius
            ' L11 ends.
            Matrix.TranslateMatrix(0, Me.L1, Me.L11)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, vtxs, d / 2.0, curveResolution, myColor, Matrix))

            Matrix = New Matrix
            Matrix.RotateZMatrix(Math.PI / 2.0)
            Matrix.RotateXMatrix(Math.PI / 2.0)
            Matrix.TranslateMatrix(0, Me.L1 - Me.L11, 0)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 2.0, False, Me.L11, d / 2.0, curveResolution, 4, myColor, Matrix))

            Return pipeSketchItems

        End Function

        Private Function Elbow90Deg_GunMetal_Threaded(doc As VectorDraw.Professional.vdObjects.vdDocument, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim pipeSketchItems As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' d1 to d4 start at zero and are filled by the ISO 228 or ISO 7 table lookup for the
            ' Port1 size.
            Dim d1 As Double = 0.0
            Dim d2 As Double = 0.0
            Dim d3 As Double = 0.0
            Dim d4 As Double = 0.0

            Dim d As Double = Me.Pipe1_OD

            Dim pitch As Double

            ' Only ISO_228 and ISO_7 are handled, which matches the units the caller sends here;
            ' any other unit would leave d1 to d4 at zero.
            Select Case Me.AccessoryModel.Port1.DNViewUnits

                Case PipeDNViewUnits.ISO_228

                    pitch = 0.0

                    CommonSketches.ISO_228_Thread_Sizes_Parameters(Me.AccessoryModel.Port1.DN_ISO_228, pitch, d1, 0.0, d2, d3, d4)

                Case PipeDNViewUnits.ISO_7

                    pitch = 0.0

                    CommonSketches.ISO_7_Thread_Sizes_Parameters(Me.AccessoryModel.Port1.DN_ISO_7, pitch, d1, 0.0, d2, d3, d4)

            End Select

            ' The table sizes are divided by 1000 to match L1 and Pipe1_OD.
            d1 /= 1000.0
            d2 /= 1000.0
            d3 /= 1000.0
            d4 /= 1000.0

            Dim zeroIP As Point = New Point(0, 0, 0)

            ' The threaded stretch runs seven times d1 up from the origin, and thread points are
            ' inserted only along it.
            Dim sleeveIP As Point = zeroIP.PolarUp(7 * d1)

            ' The outline has diameter d2 for length d4 at the port. It then steps in by (d2 -
            ' d3)/2 up and across, which gives equal legs and so a 45-degree chamfer. From there
            ' it continues at diameter d3 up to L1 - L11.
            Dim nextP As Point = zeroIP.PolarUp(Me.L1 - Me.L11)
            Dim nextP3 As Point = nextP.PolarLeft((d3 - d) / 2.0)

            Dim nextP0 As Point = zeroIP.PolarLeft((d2 - d) / 2.0)
            Dim nextP1 As Point = nextP0.PolarUp(d4)
            Dim nextP2 As Point = nextP1.PolarUp((d2 - d3) / 2.0).PolarRight((d2 - d3) / 2.0)

            Dim TubeBodyPolyline = New Polyline

            ' The assembly view uses the plain outline. Other views replace the edge from the
            ' origin to sleeveIP with the points from InsertThreadPointsAcrossSegment_NEW.
            If lAssemblyView = True Then

                TubeBodyPolyline = New Polyline(True, New Point() {zeroIP, nextP, nextP3, nextP2, nextP1, nextP0})

            Else

                For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(zeroIP, sleeveIP, d1)

                    TubeBodyPolyline.Vertexes.Add(New Vertex(p))

                Next

                TubeBodyPolyline.Vertexes.Add(New Vertex(nextP))
                TubeBodyPolyline.Vertexes.Add(New Vertex(nextP3))
                TubeBodyPolyline.Vertexes.Add(New Vertex(nextP2))
                TubeBodyPolyline.Vertexes.Add(New Vertex(nextP1))
                TubeBodyPolyline.Vertexes.Add(New Vertex(nextP0))
                ' The vertex list is built by hand here instead of with the closed-polyline
                ' constructor, so IsClosed has to be set explicitly.
                TubeBodyPolyline.IsClosed = True

            End If

            Dim Matrix As New Matrix
            Matrix.RotateXMatrix(-Math.PI / 2.0)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, TubeBodyPolyline, d / 2.0, curveResolution, myColor, Matrix))

            Matrix = New Matrix
            ' A half turn about X, then a move to (0, L1, L1), places the second threaded leg on
            ' the outlet.
            Matrix.RotateXMatrix(Math.PI)
            Matrix.TranslateMatrix(0, Me.L1, Me.L1)

            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, TubeBodyPolyline, d / 2.0, curveResolution, myColor, Matrix))

            Matrix = New Matrix
            Matrix.RotateZMatrix(Math.PI / 2.0)
            Matrix.RotateXMatrix(Math.PI / 2.0)
            Matrix.TranslateMatrix(0, Me.L1 - Me.L11, 0)

            ' The bend's tube radius is d3/2, matching the body diameter of the legs.
            pipeSketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 2.0, False, Me.L11, d3 / 2.0, curveResolution, 4, myColor, Matrix))

            Return pipeSketchItems

        End Function


        ''' <summary>
        ''' The inlet axis is a unit line from the origin along +Y, built anew on each read.
        ''' </summary>
        Private ReadOnly Property Vector1 As VelmeMex.Geometry.Line
            Get

                Dim p1 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(0, 0, 0)
                Dim p2 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(p1.X, p1.Y + 1.0, p1.Z)

                Return New VelmeMex.Geometry.Line(p1, p2)

            End Get

        End Property

        ''' <summary>
        ''' The outlet axis is a unit line from (0, L1, L1) along +Z, so it follows the current L1.
        ''' </summary>
        Private ReadOnly Property Vector2 As VelmeMex.Geometry.Line
            Get

                Dim p1 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(0.0, Me.L1, Me.L1)
                Dim p2 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(p1.X, p1.Y, p1.Z + 1.0)

                Return New Line(p1, p2)

            End Get

        End Property

        ''' <summary>
        ''' Each read creates a new red inlet port on Vector1 and passes Vector2, the other port's
        ''' axis, as a further argument.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get

                Return New ConnectionPort(Vector1, Me.AccessoryModel.Port1, Inlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                          VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port1",
                                          Nothing, Vector2, 0.08)

            End Get

        End Property

        ''' <summary>
        ''' Each read creates a new blue outlet port on Vector2 and passes Vector1 as the other
        ''' axis.
        ''' </summary>
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get

                Return New ConnectionPort(Vector2, Me.AccessoryModel.Port2, Outlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                          VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Blue, "Port2",
                                          Nothing, Vector1, 0.08)

            End Get

        End Property

        ''' <summary>
        ''' Returns the inlet port first, then the outlet port, both freshly built.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)

            Dim conPorts = New ExtendedList(Of ConnectionPort)

            With conPorts

                .Add(ConnectionPort1)
                .Add(ConnectionPort2)

            End With

            Return conPorts

        End Function

        ''' <summary>
        ''' Only Inlet and Outlet map to a port, and any other direction returns Nothing; forElement
        ''' and extraData do not affect the result.
        ''' </summary>
        Public Overrides Function GetConnectionPort(flow As Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort

            Select Case flow

                Case Inlet

                    Return ConnectionPort1

                Case Outlet

                    Return ConnectionPort2

            End Select

            Return Nothing

        End Function

    End Class

End Namespace
