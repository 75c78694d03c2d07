' Builds the 3D figures and two connection ports of a polypropylene drainage elbow whose second
' leg leaves the Y axis at an angle picked from the accessory table's shape. With curve resolution
' zero it draws only a centreline polyline and two diameter marks. Otherwise it places a female
' header at height H1, a tilted male header further along, and a torus segment joining them.
' Degrees feeds Radians, which drives both the drawing and Vector2. The port properties pair
' Vector1 and Vector2, so each port also carries the other's axis, and ports are rebuilt on every
' property read.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry

Namespace Products.Sketches.Accessories
    Public Class ElbowDrainagePolypropylene : Inherits InformationModeler
        Public Sub New(
            ByVal Model As PipeAccessoryModel)

            MyBase.New(Model)
        End Sub
#Region " 3D Sketch "
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                             ByVal renderMode As Drawings.ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim newFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' A zero leg length on either side yields no figures at all, before any resolution
            ' handling.
            If Me.L1 = 0 Or Me.L2 = 0 Then Return newFigures

            ' Resolution zero means a light wireframe: the centreline runs from the origin up Y to
            ' L1, then L2 further at Radians from Y toward +Z. Example: Degrees 45, L1 0.1 and L2
            ' 0.2 put P1 at (0, 0.2414, 0.1414).
            If curveResolution = 0 Then
                Dim ORIG As New Point(0.0, 0.0, 0.0)
                Dim P0 As New Point(0.0, Me.L1, 0.0)
                Dim P1 As New Point(0.0, Me.L1 + Me.L2 * Math.Cos(Me.Radians), Me.L2 * Math.Sin(Me.Radians))
                Dim P2 As New Point(-(Me.Pipe1_OD / 2), 0.0, 0.0)
                Dim P3 As New Point((Me.Pipe1_OD / 2), 0.0, 0.0)
                Dim PI1 As New Polyline({ORIG, P0, P1})
                newFigures.Add(PI1.ToVdPolyline(doc, myColor))
                ' Cross mark of width Pipe1_OD along X at the inlet end.
                Dim LI9 As Line = New Line(P2, P3)
                newFigures.Add(LI9.ToVdline(doc, myColor))

                ' The second mark is parallel to X at the far end of the tilted leg, reusing P2,
                ' P3 and LI9.
                P2 = New Point(-(Me.Pipe1_OD / 2), Me.L1 + Me.L2 * Math.Cos(Me.Radians), Me.L2 * Math.Sin(Me.Radians))
                P3 = New Point((Me.Pipe1_OD / 2), Me.L1 + Me.L2 * Math.Cos(Me.Radians), Me.L2 * Math.Sin(Me.Radians))
                LI9 = New Line(P2, P3)
                newFigures.Add(LI9.ToVdline(doc, myColor))
                Return newFigures
            End If

            Dim PE1_OD As Double
            Dim H1 As Double
            Dim DELTA1 As Double
            Dim B11 As Double
            Dim TH_1 As Double

            ' Of the values from this lookup on Port1's DN, only H1 is used below, as the height
            ' where the female header and the torus start.
            CommonSketches.PVC_U_and_PP_pipesParameters(AccessoryModel.Port1.DN_PVC_UPipe, PE1_OD, H1, DELTA1, B11, TH_1)

            ' Rotation is applied before translation, so the header is turned about the origin and
            ' then lifted by H1.
            Dim PIPEPE1_MATRIX As New VectorDraw.Geometry.Matrix
            PIPEPE1_MATRIX.RotateXMatrix(Math.PI / 2)
            PIPEPE1_MATRIX.TranslateMatrix(0, H1, 0)

            newFigures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Female(doc, AccessoryModel.Port1, curveResolution, PIPEPE1_MATRIX, myColor))


            ' Start of the male header: L12 past H1 along the straight part, then L12 more along
            ' the tilted leg, split into a Y part (L12·cos) and a Z part (L12·sin).
            Dim H13_Actual As Double = L12 * Math.Cos(Radians)
            Dim B13 As Double = L12 * Math.Sin(Radians)
            Dim x As New VectorDraw.Geometry.Matrix
            ' Tilts by -(90 - Degrees) about X to follow the leg; the header is then given length
            ' L2 - L12.
            x.RotateXMatrix(-Angle.DToR((90 - Degrees)))
            x.TranslateMatrix(0, H1 + Me.L12 + H13_Actual, B13)
            newFigures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Male(doc, AccessoryModel.Port2, Me.L2 - Me.L12, curveResolution, x, myColor))


            ' H_slice = L12 / tan(angle/2). Example: Degrees 45 and L12 0.05 give 0.05 / 0.4142 ≈
            ' 0.1207. Degrees never returns zero, so tan here is never zero.
            Dim H_slice As Double = Me.L12 / Math.Tan(Me.Radians / 2.0)
            ' The torus tube uses Pipe1_OD, not the PE1_OD from the lookup.
            Dim PE2_OD As Double = Me.Pipe1_OD




            ' Quarter turns about Z and then X orient the torus; it is then lifted to H1 like the
            ' female header.
            Dim x_turus As New VectorDraw.Geometry.Matrix
            x_turus.RotateZMatrix(Math.PI / 2)
            x_turus.RotateXMatrix(Math.PI / 2)
            x_turus.TranslateMatrix(0, H1, 0)
            Dim TORUS_POLY As VectorDraw.Professional.vdPrimaries.vdFigure = GetPolyfaceFromTorus(doc, Radians, False, H_slice, PE2_OD / 2, curveResolution, 2, myColor, x_turus)

            newFigures.Add(TORUS_POLY)

            Return newFigures
        End Function
#End Region ' 3D sketch
#Region " Geometrical calculations"
        ''' <summary>
        ''' Maps the table's elbow shape to the tilt angle: the 105, 120, 135 and 157 shapes give
        ''' 15, 30, 45 and 67, while the 87 shape and any unlisted shape give 87.
        ''' </summary>
        Private ReadOnly Property Degrees As Double
            Get
                Select Case AccessoryModel.PipeAccessoryTable.Ways
                    Case PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_87deg
                        Return 87.0
                    Case PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_105deg
                        Return 15.0
                    Case PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_120deg
                        Return 30.0
                    Case PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_135deg
                        Return 45.0
                    Case PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_157deg
                        Return 67.0
                End Select
                Return 87.0
            End Get
        End Property 'Degrees
        Private ReadOnly Property Radians As Double
            Get
                Return Geometry.Angle.DToR(Degrees)
            End Get
        End Property 'Radians
        ''' <summary>
        ''' Port 1 axis: a unit line from the origin along +Y.
        ''' </summary>
        Private ReadOnly Property Vector1 As Geometry.Line
            Get
                Dim P1 As Geometry.Point
                P1 = New Geometry.Point(0, 0, 0)
                Return New Geometry.Line(P1, New Geometry.Point(0, 1, 0))
            End Get
        End Property 'Vector1
        ''' <summary>
        ''' Port 2 axis: starts at the end of the tilted leg (the same point as the wireframe P1)
        ''' and runs one unit further along the direction from P1 to P2.
        ''' </summary>
        Private ReadOnly Property Vector2 As Geometry.Line
            Get
                Dim P1 As Geometry.Point
                Dim P2 As Geometry.Point
                P1 = New Geometry.Point(0, L1, 0)
                P2 = New Geometry.Point(0, Me.L1 + Me.L2 * Math.Cos(Me.Radians), Me.L2 * Math.Sin(Me.Radians))
                Dim P3 As New Geometry.Point(P2)
                P3.SetOffset(New Geometry.Line(P1, P2), 1)
                Return New Geometry.Line(P2, P3)
            End Get
        End Property 'Vector2
#End Region 'Geometrical calculations
#Region " Connections "
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                ' Vector2 goes into the later line argument, so port 1 also holds port 2's axis;
                ' port 2 does the reverse with Vector1.
                Return New ConnectionPort(Vector1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Vector2, 0.08)
            End Get
        End Property 'ConnectionPort1
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Return New ConnectionPort(Vector2, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2", Nothing, Vector1, 0.08)
            End Get
        End Property 'ConnectionPort2
        Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim nodes As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)


            nodes.Add(ConnectionPort1)
            nodes.Add(ConnectionPort2)

            Return nodes
        End Function
        ''' <summary>
        ''' Inlet maps to port 1 and Outlet to port 2; any other direction gives Nothing, and
        ''' forElement and extraData are not used.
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
#End Region 'Connections
    End Class
End Namespace
