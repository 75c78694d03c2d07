' Builds the drawable geometry and the two connection ports of an equal straight coupling with
' female ends. When CurveResolution is 0, GetAccessoryModel3DFigures draws three lines. Otherwise
' it picks one of the private profile properties by Port1's DN view units, and for copper or steel
' also by the table's first connection, then revolves that closed half-section with a quarter-turn
' matrix. Each profile starts at the origin and runs L0 along +Y, which matches ConnectionPort1 at
' the origin and ConnectionPort2 at (0, L0). GetConnectionPorts and GetConnectionPort hand out
' those two ports, and each one is built anew on every read.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render
Imports VelmeMex.TSystem
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Math.Util
Imports VelmeMex.DataTypes
Imports VelmeMex.Piping.Products.ModelConnection
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Piping.Products.Sketches
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories

#Region "Couplings"

#End Region

#Region " Coupling Female_Female "
	''' <summary>
	''' Coupling Straight Equal Female x Female
	''' </summary>
	''' <remarks> <hide/>
	''' </remarks>
	Public Class CouplingStraightEqual_Female_x_Female
		Inherits InformationModeler

		Public Sub New(ByVal Model As PipeAccessoryModel)
			MyBase.New(Model)
		End Sub

		''' <summary>
		''' Returns an empty list when L0 is 0. Otherwise the list holds either three lines or a
		''' single revolved polyface.
		''' </summary>
		Public Overrides Function GetAccessoryModel3DFigures(
														doc As vdDocument,
														RenderMode As ViewTypes3D,
														MyColor As Color,
														lAssemblyView As Boolean,
														CurveResolution As Integer,
														Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)

			Dim sketches As New List(Of vdFigure)
			'--General Parameters--
			If Me.L0 = 0 Then Return sketches

			If CurveResolution = 0 Then

				' The centreline runs from the origin up to (0, L0), the same two points the ports
				' use.
				Dim Port_1 = Point.Zero()
				Dim Port_2 = New Point(0, Me.L0)
				Dim vLINE_length As Line = New Line(Port_1, Port_2, "")
				sketches.Add(vLINE_length.ToVdline(doc, MyColor))

				'--Horizontal Line: INLET Side
				Dim p1 As Point = New Point(Me.Pipe1_OD / 2, 0)
				Dim p2 As Point = New Point(-Me.Pipe1_OD / 2, 0)
				' The inlet end line is one Pipe1_OD wide, centred on the axis at y 0. Example: OD
				' 0.032 spans x from −0.016 to 0.016. The pair is then shifted up by L0 for the
				' outlet end.
				vLINE_length = New Line(p1, p2, "")
				sketches.Add(vLINE_length.ToVdline(doc, MyColor))

				p1 = p1.PolarUp(Me.L0)
				p2 = p2.PolarUp(Me.L0)
				vLINE_length = New Line(p1, p2, "")
				sketches.Add(vLINE_length.ToVdline(doc, MyColor))

			Else '3D SOLID / WIRE

				'-----------------------------------------
				'Calculate the the profile of the body
				'------------------------------------------

				'---Define the general profile
				Dim ProfilePolyline As New Polyline
				' PP/PVC-U and PP-R OD units each have their own profile. Copper/steel OD uses the
				' soldered profile only when Connection1 is Solder_Connection, and the pressed one
				' for any other connection. ISO 228 and ISO 7 use the threaded profile with
				' lAssemblyView passed through. Metric_Thread, American_Thread and any unlisted
				' unit keep the empty Polyline created above.
				Select Case Me.AccessoryModel.Port1.DNViewUnits
					Case ModelConnection.PipeDNViewUnits.PP_PVC_U
						ProfilePolyline = Me.Profile_PP_PVC_U
					Case ModelConnection.PipeDNViewUnits.PP_R_OD
						ProfilePolyline = Me.Profile_PP_R_OD
					Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
						Select Case Me.AccessoryModel.PipeAccessoryTable.Connection1
							Case ModelConnection.Connections.Solder_Connection
								ProfilePolyline = Me.Profile_Cu_Steel_Soldered
							Case Else
								ProfilePolyline = Me.Profile_Cu_Steel_Pressed
						End Select
					Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.ISO_7
						ProfilePolyline = Me.Profile_Gunmetal_Threaded(lAssemblyView)
					Case ModelConnection.PipeDNViewUnits.Metric_Thread
					Case ModelConnection.PipeDNViewUnits.American_Thread
				End Select

				'-Revolve the profile
				Dim Matrix As New Matrix
				' The value is −π/2 radians, a quarter turn about X, handed to the revolution
				' together with a profile drawn in the XY plane with its axis along +Y.
				Matrix.RotateXMatrix(-1.5707963267948966)

				' Half of Pipe1_OD goes along with the profile, the same half-width the 2D end
				' lines use. The profiles themselves start at x 0 and step toward −X.
				sketches.Add(GetPolyfaceFromRevolution(doc, ProfilePolyline, Me.Pipe1_OD / 2, CurveResolution, MyColor, Matrix))

			End If

			Return sketches

		End Function

		''' <summary>
		''' Gives a socket wall of thickness d with a collar ED wide and c long, inset e from each
		''' end. The p points trace the top half from y L0 and the m points mirror them from y 0, so
		''' the outline is symmetric about L0/2.
		''' </summary>
		Private ReadOnly Property Profile_PP_PVC_U As Polyline
			Get

				Dim polyLineResult As New Polyline

				'Retrieve Dimensions
				Dim d As Double, s As Double, e As Double, c As Double, D1 As Double
				' Fills d, e, c and D1 by reference from Port1's PVC-U pipe size.
				CommonSketches.PVC_U_and_PP_pipesParameters(AccessoryModel.Port1.DN_PVC_UPipe, d, s, e, c, D1)

				Dim OD1 = Me.Pipe1_OD	'D1
				' ED brings the collar's outer face out to D1, since d + ED = (D1 − OD)/2.
				' Example: D1 0.05, OD 0.032, d 0.003 gives ED = (0.05 − 0.032 − 0.006)/2 = 0.006,
				' a total step of 0.009.
				Dim ED = (D1 - OD1 - 2 * d) / 2

				'Tirando o perfil do Polyline
				Dim p0 = Point.Zero		'Corresponde com a ponta do tubo

				Dim p1 = p0.PolarUp(Me.L0)
				Dim p2 = p1.PolarLeft(d)
				Dim p3 = p2.PolarDown(e)
				Dim p4 = p3.PolarLeft(ED)
				Dim p5 = p4.PolarDown(c)
				Dim p6 = p5.PolarRight(ED)

				Dim m1 = p0.PolarLeft(d)
				Dim m2 = m1.PolarUp(e)
				Dim m3 = m2.PolarLeft(ED)
				Dim m4 = m3.PolarUp(c)
				Dim m5 = m4.PolarRight(ED)

				' The top half is followed by the bottom half reversed, so the twelve points form
				' one loop that stays simple while 2(e + c) is below L0.
				polyLineResult = New Polyline(True, p0, p1, p2, p3, p4, p5, p6, m5, m4, m3, m2, m1)

				Return polyLineResult

			End Get
		End Property

		''' <summary>
		''' A plain rectangle L0 tall and (L2 − Pipe1_OD) / 2 wide. Example: L2 = 0.04, OD = 0.032
		''' gives 0.004.
		''' </summary>
		Private ReadOnly Property Profile_PP_R_OD As Polyline
			Get

				Dim polyLineResult As New Polyline

				'Retrieve Dimensions
				Dim ExtInDiam_D_of_Pipe = Me.Pipe1_OD
				Dim ExtOutDiam_E_of_Coupling = Me.L2
				Dim CouplingStep = (ExtOutDiam_E_of_Coupling - ExtInDiam_D_of_Pipe) / 2

				'Tirando o perfil do Polyline
				Dim P0 = Point.Zero		'Corresponde com a ponta do tubo

				Dim P1 = P0.PolarUp(Me.L0)
				Dim P2 = P1.PolarLeft((ExtOutDiam_E_of_Coupling - ExtInDiam_D_of_Pipe) / 2)
				Dim P3 = P0.PolarLeft((ExtOutDiam_E_of_Coupling - ExtInDiam_D_of_Pipe) / 2)

				polyLineResult = New Polyline(True, P0, P1, P2, P3)

				Return polyLineResult

			End Get
		End Property

		''' <summary>
		''' Two straight runs of L0 − L1 are joined by a 45° V whose legs are about L1/2, with an
		''' inner side offset by Interference toward −X. Example: L0 0.05, L1 0.01 puts p1 at y
		''' 0.04, p2 about 0.005 toward +X at y 0.045, and p3 near x 0 at y 0.05.
		''' </summary>
		Private ReadOnly Property Profile_Cu_Steel_Soldered As Polyline
			Get
				Dim polyLineResult As New Polyline

				'Retrieve Dimensions
				Dim ExtInDiam_D1_of_Pipe = Me.Pipe1_OD	'D1 inside
				Dim Interference As Double
				' Interference is 0.001 only when Pipe1_OD is below 0.22. Otherwise it keeps its
				' default 0, and p5 to p8 then fall on p4, p3, p2 and p0.
				If ExtInDiam_D1_of_Pipe < 0.22 Then Interference = 0.001
				Dim ExtOutDiam_E_of_Coupling =
				ExtInDiam_D1_of_Pipe + 2 * Interference 'End Out Diamater of Coupling
				Dim CouplingStep = Me.L1 / 2

				'  --Tirando o perfil do Polyline
				Dim p0 = Point.Zero		'Corresponde com a ponta do tubo

				Dim p1 = p0.PolarUp(Me.L0 - Me.L1)
				' Dividing by 0.707, close to cos 45°, makes the hypotenuse long enough that each
				' leg is about CouplingStep. That brings p3 back near x 0, L1 above p1.
				Dim p2 = p1.Polar(0.7853981633974483, CouplingStep / 0.707)
				Dim p3 = p2.Polar(2.356194490192345, CouplingStep / 0.707)
				Dim p4 = p3.PolarUp(Me.L0 - Me.L1)
				Dim p5 = p4.PolarLeft(Interference)
				Dim p6 = p3.PolarLeft(Interference)
				Dim p7 = p2.PolarLeft(Interference)
				Dim p8 = p0.PolarLeft(Interference)
				Dim p9 = p8.PolarUp(Me.L0 - Me.L1)

				' p9 comes before p8, so the loop runs down the inner side to p8 and then closes
				' to p0.
				polyLineResult = New Polyline(True, p0, p1, p2, p3, p4, p5, p6, p7, p9, p8)

				Return polyLineResult

			End Get
		End Property

		''' <summary>
		''' Gives a wall L10 thick with two pressing beads, each L9 tall and set L8 in from its end.
		''' Each bead has three segments: at 210°, straight down, and at −30°, mirrored with 150°
		''' and 30° from the bottom. Its depth toward −X is L9/2 × cos 30°. Example: L9 0.01 gives a
		''' bead about 0.0043 deep and 0.01 tall.
		''' </summary>
		Private ReadOnly Property Profile_Cu_Steel_Pressed As Polyline
			Get
				Dim polyLineResult As New Polyline

				'Retrieve Dimensions
				Dim ExtInDiam_D1_of_Pipe = Me.Pipe1_OD	'D1 inside
				Dim Interference As Double
				If ExtInDiam_D1_of_Pipe < 0.22 Then Interference = 0.001
				Dim ExtOutDiam_E_of_Coupling =
				ExtInDiam_D1_of_Pipe + 2 * Interference 'End Out Diamater of Coupling
				Dim CouplingStep1 = Me.L10
				Dim CouplingStep2 = Me.L8
				Dim CouplingStep3 = Me.L9

				'  --Tirando o perfil do Polyline
				Dim p0 = Point.Zero		'Corresponde com a ponta do tubo

				Dim p1 = p0.PolarUp(Me.L0)
				Dim p2 = p1.PolarLeft(CouplingStep1)
				Dim p3 = p2.PolarDown(CouplingStep2)
				Dim p4 = p3.Polar(3.665191429188092, CouplingStep3 / 2)
				Dim p5 = p4.PolarDown(CouplingStep3 / 2)
				Dim p6 = p5.Polar(-0.5235987755982988, CouplingStep3 / 2)

				Dim m1 = p0.PolarLeft(CouplingStep1)
				Dim m2 = m1.PolarUp(CouplingStep2)
				Dim m3 = m2.Polar(2.6179938779914944, CouplingStep3 / 2)
				Dim m4 = m3.PolarUp(CouplingStep3 / 2)
				Dim m5 = m4.Polar(0.5235987755982988, CouplingStep3 / 2)

				polyLineResult = New Polyline(True, p0, p1, p2, p3, p4, p5, p6, m5, m4, m3, m2, m1)

				Return polyLineResult

			End Get
		End Property

		''' <summary>
		''' The wall reaches FittingDiameter1 over CouplingHeight at each end, then a 45° chamfer of
		''' (D1 − D2)/2 steps it in to FittingDiameter2 between the ends. Example: D1 0.04, D2 0.036
		''' gives a 0.002 chamfer.
		''' </summary>
		Private ReadOnly Property Profile_Gunmetal_Threaded(lAssemblyView As Boolean) As Polyline
			Get
				Dim polyLineResult As New Polyline

				'Retrieve Dimensions
				Dim ExtInDiam_D_of_Pipe = Me.Pipe1_OD	'TubeODD
				Dim ExtOutDiam_D1_of_Coupling = Me.Pipe1_FittingDiameter1
				Dim ExtDiam_D2_of_Coupling = Me.Pipe1_FittingDiameter2
				Dim CouplingHeight = Me.Pipe1_FittingHeight

				'Tirando o perfil do Polyline
				Dim p0 = Point.Zero		'Corresponde com a ponta do tubo

				Dim p1 = p0.PolarUp(Me.L0)
				Dim p2 = p1.PolarLeft((ExtOutDiam_D1_of_Coupling - ExtInDiam_D_of_Pipe) / 2)
				Dim p3 = p2.PolarDown(CouplingHeight)
				Dim p4 = p3.PolarDown((ExtOutDiam_D1_of_Coupling - ExtDiam_D2_of_Coupling) / 2).PolarRight((ExtOutDiam_D1_of_Coupling - ExtDiam_D2_of_Coupling) / 2)
				Dim p5 = p0.PolarLeft((ExtOutDiam_D1_of_Coupling - ExtInDiam_D_of_Pipe) / 2)
				Dim p6 = p5.PolarUp(CouplingHeight)
				Dim p7 = p6.PolarUp((ExtOutDiam_D1_of_Coupling - ExtDiam_D2_of_Coupling) / 2).PolarRight((ExtOutDiam_D1_of_Coupling - ExtDiam_D2_of_Coupling) / 2)

				' The assembly view keeps a plain eight-point outline. Otherwise the bore edge is
				' replaced by thread points along the first and last seven pitches.
				If lAssemblyView Then
					polyLineResult = New Polyline(True, p0, p1, p2, p3, p4, p7, p6, p5)
				Else
					' Example: pitch 0.0015 gives threaded runs 0.0105 long, from y 0 upward and
					' from L0 − 0.0105 up to L0.
					Dim p30 = p0.PolarUp(7 * Me.Pipe1_Pitch)
					Dim p31 = p1.PolarDown(7 * Me.Pipe1_Pitch)
					' Points from the bottom run, then from the top run, are appended in the order
					' returned, followed by the outer corners in the same order as the assembly
					' outline.
					Dim threadpoints = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p0, p30, Me.Pipe1_Pitch)
					For Each point In threadpoints
						polyLineResult.Vertexes.Add(New Vertex(point))
					Next
					threadpoints = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p31, p1, Me.Pipe1_Pitch)
					For Each point In threadpoints
						polyLineResult.Vertexes.Add(New Vertex(point))
					Next
					polyLineResult.Vertexes.Add(New Vertex(p2))
					polyLineResult.Vertexes.Add(New Vertex(p3))
					polyLineResult.Vertexes.Add(New Vertex(p4))
					polyLineResult.Vertexes.Add(New Vertex(p7))
					polyLineResult.Vertexes.Add(New Vertex(p6))
					polyLineResult.Vertexes.Add(New Vertex(p5))
					' Closing joins p5 back to the first thread point.
					polyLineResult.IsClosed = True
				End If

				Return polyLineResult

			End Get
		End Property

		''' <summary>
		''' The inlet sits at the origin, and its direction is a one-unit segment along +Y. A new
		''' ConnectionPort is built on each read, so every caller gets its own instance.
		''' </summary>
		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim ref = Point.Zero
				Dim lineConn = New Line(ref, New Point(ref.X, ref.Y + 1, ref.Z))
				Dim port = New ConnectionPort(lineConn, Me.AccessoryModel.Port1,
											  ModelConnection.Directions.Inlet,
											  ConnectionPort.ConnectionTypes.PipeAccessory,
											  Elements.PipeRunningFluid.Undefined, Color.Red, "Port1",
											  Nothing, Nothing, 0.08)
				Return port
			End Get
		End Property

		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				' The outlet sits at (0, L0), the far end of every profile, and points along +Y
				' like the inlet.
				Dim ref = New Point(0, Me.L0, 0)
				Dim lineConn = New Line(ref, New Point(ref.X, ref.Y + 1, ref.Z))
				Dim port = New ConnectionPort(lineConn, Me.AccessoryModel.Port2,
											  ModelConnection.Directions.Outlet,
											  ConnectionPort.ConnectionTypes.PipeAccessory,
											  Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2",
											  Nothing, Nothing, 0.08)
				Return port
			End Get
		End Property

		''' <summary>
		''' Lists the inlet first and the outlet second.
		''' </summary>
		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
			Dim ports = New ExtendedList(Of ConnectionPort)
			ports.Add(ConnectionPort1)
			ports.Add(ConnectionPort2)
			Return ports
		End Function

		''' <summary>
		''' Maps Inlet to ConnectionPort1 and Outlet to ConnectionPort2; any other direction returns
		''' Nothing.
		''' </summary>
		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case ModelConnection.Directions.Outlet
					Return ConnectionPort2
			End Select
			Return Nothing
		End Function

	End Class

#End Region

End Namespace
