' Builds the 3D figures and connection ports of a 90-degree female XL elbow, with its inlet along
' +Y from the origin and its outlet along +Z from (0, L1, L1). With curveResolution 0 it draws the
' centerline wireframe and two port lines. Otherwise only copper or steel OD ports get solid
' geometry: two revolved socket legs and a quarter-torus bend. Every other unit returns an empty
' list. The port properties and both GetConnectionPort methods share Vector1 and Vector2.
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

Namespace Products.Sketches.Accessories

    Public Class Elbow90DegXLFemale
        Inherits InformationModeler

        Public Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, renderMode As Drawings.ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim sketchItems As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' A zero L1 leaves nothing to draw, so the caller gets an empty list.
            If Me.L1 = 0.0 Then Return sketchItems


            ' These points serve twice: the wireframe branch uses them as centerline and port
            ' positions, and the Cu_Steel_OD branch reassigns them as profile vertices.
            Dim center0 As Point = New Point(0.0, 0.0, 0.0)
            Dim center1 As Point = New Point(0.0, Me.L1, 0.0)
            Dim center2 As Point = New Point(0.0, Me.L1, Me.L1)
            Dim port1 As Point = New Point(-Me.Pipe1_OD / 2.0, 0.0, 0.0)
            Dim port2 As Point = New Point(Me.Pipe1_OD / 2.0, 0.0, 0.0)
            ' port3 is assigned only in the solid branch.
            Dim port3 As Point

            If curveResolution = 0 Then
                ' Low resolution is currently only needed in 3D (SketchUp) pipe models.
                ' Therefore this code block belongs to "renderMode = ViewTypes3D.ModelIn3D"

                ' This is a simple vertical Fitting which, for 3D purposes, can be defined by three points.
                ' Draw three Centerlines and a horizontal Pipe.

                Dim centerEntities As Polyline = New Polyline(New Point() {center0, center1, center2})
                sketchItems.Add(centerEntities.ToVdPolyline(doc, myColor))

                Dim portsLine As Line = New Line(port1, port2)
                sketchItems.Add(portsLine.ToVdline(doc, myColor))

                ' The port line is moved with PolarUp(L1) and given Z = L1, so it lies across the
                ' outlet end.
                port1 = port1.PolarUp(Me.L1)
                port1.Z = Me.L1

                port2 = port2.PolarUp(Me.L1)
                port2.Z = Me.L1

                portsLine = New Line(port1, port2)
                sketchItems.Add(portsLine.ToVdline(doc, myColor))

            Else

                ' Only Cu_Steel_OD is drawn as a solid; other units return the empty list.
                Select Case Me.AccessoryModel.Port1.DNViewUnits

                    Case PipeDNViewUnits.Cu_Steel_OD


                        Dim D1 As Double = Me.Pipe1_OD
                        ' D2 is D1 plus a fixed 0.006 and is used only to size the inward step of
                        ' the socket.
                        Dim D2 As Double = D1 + 0.006

                        ' The profile has an inner edge L1 - L11 long and a top L10 wide. From the
                        ' base, the outer wall sits (L3 - D1)/2 out for L7, then steps in by (L3 -
                        ' D2)/2 up and across. For example, L3 = 0.04 and D1 = 0.022 give D2 =
                        ' 0.028, a 0.009 outer wall and a 0.006 step.
                        center1 = center0.PolarUp(Me.L1 - Me.L11)
                        center2 = center1.PolarLeft(Me.L10)
                        port3 = center0.PolarLeft((Me.L3 - D1) / 2.0)
                        port2 = port3.PolarUp(Me.L7)
                        port1 = port2.PolarUp((Me.L3 - D2) / 2.0).PolarRight((Me.L3 - D2) / 2.0)


                        Dim vtxs As New Polyline(True, New Point() {center0, center1, center2, port1, port2, port3})

                        Dim Matrix As New Matrix
                        Matrix.RotateXMatrix(-Math.PI / 2.0)

                        sketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, vtxs, D1 / 2.0, curveResolution, myColor, Matrix))

                        Matrix = New Matrix
                        ' A half turn about X, then a move to (0, L1, L1), places the second
                        ' socket on the outlet.
                        Matrix.RotateXMatrix(Math.PI)
                        Matrix.TranslateMatrix(0, Me.L1, Me.L1)

                        sketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, vtxs, D1 / 2.0, curveResolution, myColor, Matrix))

                        Matrix = New Matrix
                        Matrix.RotateZMatrix(Math.PI / 2.0)
                        Matrix.RotateXMatrix(Math.PI / 2.0)
                        Matrix.TranslateMatrix(0, Me.L1 - Me.L11, 0)

                        ' The bend starts L1 - L11 along the inlet with radius L11, so it ends at
                        ' the corner height; its tube radius is the pipe's D1/2.
                        sketchItems.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 2.0, False, Me.L11, D1 / 2.0, curveResolution, 4, myColor, Matrix))


                End Select
            End If

            Return sketchItems

        End Function


        ''' <summary>
        ''' The inlet axis is a unit line from the origin along +Y.
        ''' </summary>
        Private ReadOnly Property Vector1 As VelmeMex.Geometry.Line
            Get

                Dim p1 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(0, 0, 0)
                Dim p2 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(p1.X, p1.Y + 1.0, p1.Z)

                Return New VelmeMex.Geometry.Line(p1, p2)

            End Get

        End Property

        ''' <summary>
        ''' The outlet axis is a unit line from (0, L1, L1) along +Z.
        ''' </summary>
        Private ReadOnly Property Vector2 As VelmeMex.Geometry.Line
            Get

                Dim p1 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(0.0, Me.L1, Me.L1)
                Dim p2 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(p1.X, p1.Y, p1.Z + 1.0)

                Return New Line(p1, p2)

            End Get

        End Property

        ''' <summary>
        ''' Each read creates a new red inlet port on Vector1, passing Vector2 as the other axis.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get

                Return New ConnectionPort(Vector1, Me.AccessoryModel.Port1, Inlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                          VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port1",
                                          Nothing, Vector2, 0.08)

            End Get

        End Property

        ''' <summary>
        ''' Each read creates a new blue outlet port on Vector2, passing Vector1 as the other axis.
        ''' </summary>
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get

                Return New ConnectionPort(Vector2, Me.AccessoryModel.Port2, Outlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                          VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Blue, "Port2",
                                          Nothing, Vector1, 0.08)

            End Get

        End Property

        ''' <summary>
        ''' Returns the inlet port, then the outlet port.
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
        ''' Inlet and Outlet map to their ports, and any other direction returns Nothing; forElement
        ''' and extraData are not consulted.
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
