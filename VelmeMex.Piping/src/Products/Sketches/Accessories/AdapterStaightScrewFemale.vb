' Builds the 3D figures and the two axial connection ports for a threaded straight adapter
' accessory. GetAccessoryModel3DFigures picks one of three profile builders according to Port1's
' pipe view units. Each builder draws a closed half-section in the XY plane, with Y running along
' the fitting axis and ending at y = L0. It revolves that section into polyfaces, turns it a
' quarter turn about X, and adds a hexagon nut placed by a translated matrix; the PEX builder also
' adds press-ring parts. The ports sit at y = 0 (inlet, Port1) and y = L0 (outlet, Port2), which
' are the axial ends the profiles reach.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Math.Util
Imports VelmeMex.Piping.Products.Sketches.Accessories
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports vdPrimary = VectorDraw.Professional.vdPrimaries.vdFigure
Imports Point = VelmeMex.Geometry.Point
Imports Vertex = VelmeMex.Geometry.Vertex
Imports Matrix = VectorDraw.Geometry.Matrix

Namespace Products.Sketches.Accessories
	''' <summary>
	''' The sizes used here (L0–L7, pipe outer diameters, wall thickness and thread pitch) are read
	''' from the InformationModeler base class.
	''' </summary>
	Public Class AdapterStaightScrewFemale
		Inherits InformationModeler


#Region " CONSTRUCTION "
		''' <summary>
		''' The accessory model is handed to the base class, which supplies the dimensions and ports
		''' read by the builders below.
		''' </summary>
		Public Sub New(Model As PipeAccessoryModel)
			MyBase.New(Model)
		End Sub
#End Region

#Region " GRAPHICS "

		''' <summary>
		''' An empty list comes back when curveResolution or L0 is zero. It also comes back when
		''' Port1's view units match none of the three cases, because myGraphics then keeps its
		''' initial empty list.
		''' </summary>
		Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdPrimary)
			Dim myGraphics As New List(Of vdPrimary)
			If curveResolution = 0 Then Return myGraphics
			If L0 = 0 Then Return myGraphics

			Select Case AccessoryModel.Port1.DNViewUnits
				Case ModelConnection.PipeDNViewUnits.PP_R_OD
					myGraphics = AdapterStraightScrewFeMale_PP_R_OD(doc, myColor, lAssemblyView, curveResolution)
				Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
					myGraphics = AdapterStraightScreFewMale_Copper_Soldered(doc, myColor, lAssemblyView, curveResolution)
				Case ModelConnection.PipeDNViewUnits.PEX
					myGraphics = AdapterStraightScrewFeMale_PEX(doc, myColor, lAssemblyView, curveResolution)
			End Select
			Return myGraphics
		End Function

		''' <summary>
		''' Section points are traced upward from the origin. r0 lies at y = L0−L1, and r1 is
		''' shifted sideways by the thread thickness. r2 sits at y = L0, while r3 and r5 sit at y =
		''' L2+L3. r7 and r9 both land at y = L2, so the outline closes on a flat step.
		''' </summary>
		Default Friend ReadOnly Property AdapterStraightScrewFeMale_PP_R_OD(doc As vdDocument, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of vdPrimary)
			Get
				Dim myGraphics As New List(Of vdPrimary)

				Dim Pipe1_OD As Double = Me.Pipe1_OD
				Dim L4 As Double = Me.L4
				Dim Pipe2_OD As Double = Me.Pipe2_OD
				Dim L5 As Double = Me.L5
				Dim L7 As Double = Me.L7

				' Half the diameter difference gives the radial thread depth. For example,
				' Pipe1_OD = 0.020 and Pipe2_OD = 0.016 give 0.002, and because Pipe2_OD is the
				' smaller one, r1 moves 0.002 to the right.
				Dim ThreadThickness As Double = System.Math.Abs(Pipe1_OD - Pipe2_OD) / 2
				Dim L7mL5over2 As Double = System.Math.Abs(L7 - L5) / 2
				Dim Origin As Point = Point.Zero
				Dim r0 As Point = Origin.PolarUp(L0 - L1)
				Dim r1 As Point
				If Pipe2_OD < Pipe1_OD Then
					r1 = r0.PolarRight(ThreadThickness)
				Else
					r1 = r0.PolarLeft(ThreadThickness)
				End If
				Dim r2 As Point = r1.PolarUp(L1)

				' Subtracting L0−L1 cancels r1's height, so r3 ends at the absolute height L2+L3.
				Dim r3 As Point = r1.PolarUp(L2 + L3 - (L0 - L1))
				Dim r4 As Point = r2.PolarLeft((L5 - Pipe2_OD) / 2)
				' Going down L0−L3−L2 from r4 at y = L0 puts r5 at y = L2+L3, level with r3.
				Dim r5 As Point = r4.PolarDown(L0 - L3 - L2)
				Dim r6 As Point
				If L5 > Pipe2_OD Then
					r6 = r5.PolarLeft(L7mL5over2)
				Else
					r6 = r5.PolarRight(L7mL5over2)
				End If
				Dim r7 As Point = r6.PolarDown(L3)
				Dim r8 As Point = Origin.PolarLeft((L4 - Pipe1_OD) / 2)
				Dim r9 As Point = r8.PolarUp(L2)

				' The section skips r2, r4 and r5, so the r3–r2–r4–r5 region is not part of the
				' main body. That region is built separately as ThreadHelp and drawn in gold.
				Dim Section As New Polyline(True, Origin, r0, r1, r3, r6, r7, r9, r8)
				Dim ThreadHelp As New Polyline
				' The assembly view uses a plain four-corner outline. Otherwise the r3→r2 edge is
				' replaced by thread points spaced by Pipe2_Pitch before the polyline is closed
				' through r4 and r5.
				If lAssemblyView Then
					ThreadHelp = New Polyline(True, r3, r2, r4, r5)
				Else
					For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(r3, r2, Pipe2_Pitch)
						ThreadHelp.Vertexes.Add(New Vertex(p))
					Next
					ThreadHelp.Vertexes.Add(New Vertex(r4))
					ThreadHelp.Vertexes.Add(New Vertex(r5))
					ThreadHelp.IsClosed = True
				End If

				' The quarter turn about X maps the profile's Y axis onto the model axis. The same
				' matrix is used for both revolutions.
				Dim Transformation As New Matrix
				Transformation.RotateXMatrix(-System.Math.PI / 2)

				myGraphics.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Section, Pipe1_OD / 2, curveResolution, myColor, Transformation))

				myGraphics.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, ThreadHelp, Pipe1_OD / 2, curveResolution, Color.Goldenrod, Transformation))
				' The translation is added only after both revolutions, so it moves the nut alone.
				' Applying it earlier would also shift the body and the thread.
				Transformation.TranslateMatrix(0, L2 + L3, 0)
				' The nut starts at y = L2+L3 and is L0−L3−L2 long, so it spans r5 to r4. For
				' example, L0 = 0.05, L2 = 0.01 and L3 = 0.015 give a nut from 0.025 to 0.05.
				myGraphics.Add(SpareParts_NutOuterHexagon(doc, L5, L0 - L3 - L2, curveResolution, Color.Goldenrod, Transformation, False, False))

				Return myGraphics
			End Get
		End Property


		''' <summary>
		''' The body profile is built from y = 0 and then shifted up by l_. The nut is placed at
		''' l_+L2 with length L6, which covers the same span as the r6→r5 edge after the shift.
		''' </summary>
		Private ReadOnly Property AdapterStraightScrewFeMale_PEX(doc As vdDocument, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer) As List(Of vdPrimary)
			Get
				Dim myGraphics As New List(Of vdPrimary)

				Dim Pipe2_OD As Double = Me.Pipe2_OD
				Dim Pipe2_OD_with_wall As Double = Pipe2_OD + 2 * Me.Pipe2_Thickness
				Dim Pipe1_OD As Double = Me.Pipe1_OD
				Dim L5 As Double = Me.L5
				Dim L6 As Double = Me.L6

				Dim ThreadThickness As Double = System.Math.Abs(Me.Pipe1_OD - Pipe2_OD) / 2
				Dim L7mL5over2 As Double = System.Math.Abs(L5 - Pipe2_OD) / 2
				Dim PEX_p1_lndL As Double
				Dim PEX_PFS_r0 As Double
				Dim PEX_PFS_r1 As Double
				Dim PEX_PFS_r2 As Double
				Dim PEX_PFS_r3 As Double
				Dim PEX_PFS_r4 As Double
				Dim PEX_PFS_r5 As Double
				Dim PEX_PFS_r6 As Double
				Dim PEX_PFS_r7 As Double
				Dim PEX_PFS_r8 As Double
				Dim PEX_PFS_r9 As Double

				' The PEX sketch parameters are returned through the ByRef arguments and are
				' chosen by Port1's PEX pipe size.
				CommonSketches.PEX_PipeFittingsSketchParameters(AccessoryModel.Port1.DN_PEXPipe, PEX_p1_lndL, PEX_PFS_r0, PEX_PFS_r1, PEX_PFS_r2,
																								PEX_PFS_r3, PEX_PFS_r4, PEX_PFS_r5, PEX_PFS_r6, PEX_PFS_r7, PEX_PFS_r8, PEX_PFS_r9)
				' The parameters are divided by 1000 to bring them to the metre scale used
				' elsewhere in this class, where 0.002 stands for 2 mm.
				PEX_PFS_r0 = PEX_PFS_r0 / 1000
				PEX_PFS_r1 = PEX_PFS_r1 / 1000
				PEX_PFS_r2 = PEX_PFS_r2 / 1000
				PEX_PFS_r3 = PEX_PFS_r3 / 1000
				PEX_PFS_r4 = PEX_PFS_r4 / 1000
				PEX_PFS_r5 = PEX_PFS_r5 / 1000
				PEX_PFS_r6 = PEX_PFS_r6 / 1000
				PEX_PFS_r7 = PEX_PFS_r7 / 1000
				PEX_PFS_r8 = PEX_PFS_r8 / 1000
				PEX_PFS_r9 = PEX_PFS_r9 / 1000

				Dim transformation1 As New Matrix
				transformation1.RotateXMatrix(-System.Math.PI / 2)
				' The press-ring figures get only the quarter turn and no axial shift.
				myGraphics.AddRange(SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port1, curveResolution, transformation1, Nothing))

				' l_ adds the lengths r3 through r9. The body and nut are shifted up by this sum,
				' which leaves 0..l_ along the axis without body geometry.
				Dim l_ As Double = PEX_PFS_r3 + PEX_PFS_r4 + PEX_PFS_r5 + PEX_PFS_r6 + PEX_PFS_r7 + PEX_PFS_r8 + PEX_PFS_r9

				Dim P0 As Point = Point.Zero
				' r2 sits at y = L0−l_, so after the shift by l_ the top reaches L0. r3 steps left
				' by exactly Pipe2_Thickness, and r4 comes down to y = L2+L6.
				Dim r1 As Point = P0.PolarUp(L2)
				Dim r2 As Point = r1.PolarUp(L0 - L2 - l_)
				Dim r3 As Point = r2.PolarLeft((Pipe2_OD_with_wall - Pipe2_OD) / 2)
				Dim r4 As Point = r3.PolarDown(L0 - L6 - l_ - L2)
				Dim r5 As Point = r4.PolarLeft((L5 - Pipe2_OD_with_wall) / 2)
				Dim r6 As Point = r5.PolarDown(L6)
				' r7 is offset from the origin by half the difference between PEX_PFS_r0 and
				' Pipe2_OD, and r8 rises to y = L2, level with r6.
				Dim r7 As Point = P0.PolarLeft((PEX_PFS_r0 - Pipe2_OD) / 2)
				Dim r8 As Point = r7.PolarUp(L2)

				Dim ThreadHelp As New Polyline
				' In the assembly view r1 is left out because it lies on the straight segment from
				' P0 to r2.
				If lAssemblyView Then
					ThreadHelp = New Polyline(True, P0, r2, r3, r4, r5, r6, r8, r7)
				Else
					ThreadHelp.Vertexes.Add(New Vertex(P0))
					' In the detailed view, thread points run from r1 to r2, so the first L2 above
					' P0 stays a plain edge.
					For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(r1, r2, Pipe2_Pitch)
						ThreadHelp.Vertexes.Add(New Vertex(p))
					Next
					ThreadHelp.Vertexes.Add(New Vertex(r3))
					ThreadHelp.Vertexes.Add(New Vertex(r4))

					ThreadHelp.Vertexes.Add(New Vertex(r5))
					ThreadHelp.Vertexes.Add(New Vertex(r6))
					ThreadHelp.Vertexes.Add(New Vertex(r8))
					ThreadHelp.Vertexes.Add(New Vertex(r7))
					ThreadHelp.IsClosed = True
				End If

				Dim transformation As New Matrix
				transformation.RotateXMatrix(-System.Math.PI / 2)
				' The body profile is moved up by l_ after the rotation has been set up.
				transformation.TranslateMatrix(0, l_, 0)
				myGraphics.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, ThreadHelp, Pipe2_OD / 2, curveResolution, myColor, transformation))

				Dim transformation1100 As New Matrix
				transformation1100.RotateXMatrix(-System.Math.PI / 2)
				transformation1100.TranslateMatrix(0, l_ + L2, 0)
				' A separate matrix places the nut at l_+L2, the bottom of the r6→r5 step, and the
				' nut is L6 long.
				myGraphics.Add(SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor, transformation1100, False, False))

				Return myGraphics
			End Get
		End Property


		''' <summary>
		''' Point1 sits at y = L0−L1 and Point3 at L0. Point4 is one wall thickness inward, and
		''' Point5 drops to y = L2+L6. Point7 and Point9 both end at y = L2.
		''' </summary>
		Private ReadOnly Property AdapterStraightScreFewMale_Copper_Soldered(doc As vdDocument, MyColor As Color, lAssemblyView As Boolean, CurveResolution As Integer) As List(Of vdPrimary)
			Get
				Dim myGraphics As New List(Of vdPrimary)

				Dim Dnz_1 As Double = Pipe2_OD
				Dim Dnz_2 As Double = Pipe2_OD + 2 * Pipe2_Thickness
				' dz = 0.002 moves Point8 2 mm left of the origin.
				Dim dz As Double = 0.002 '2[mm] 
				Dim Dn_1 As Double = Pipe1_OD + 2 * dz
				Dim ThreadThickness As Double = System.Math.Abs(Pipe1_OD - Dnz_1) / 2
				Dim L5_mL6_over_2 As Double = System.Math.Abs(L5 - Dnz_1) / 2
				Dim Origin As Point = Point.Zero
				Dim Point1 As Point = Origin.PolarUp(L0 - L1)
				Dim Point2 As Point
				If Dnz_1 < Pipe1_OD Then
					Point2 = Point1.PolarRight(ThreadThickness)
				Else
					Point2 = Point1.PolarLeft(ThreadThickness)
				End If

				Dim Point3 As Point = Point2.PolarUp(L1)
				Dim Point4 As Point = Point3.PolarLeft(Pipe2_Thickness)
				Dim Point5 As Point = Point4.PolarDown(L0 - L6 - L2)
				Dim Point6 As Point
				' The side toward which Point6 steps is chosen by comparing L5 with the outer
				' diameter including walls, Dnz_2. The step itself is |L5−Dnz_1|/2.
				If L5 > Dnz_2 Then
					Point6 = Point5.PolarLeft(L5_mL6_over_2)
				Else
					Point6 = Point5.PolarRight(L5_mL6_over_2)
				End If
				Dim Point7 As Point = Point6.PolarDown(L6)
				Dim Point8 As Point = Origin.PolarLeft(dz)
				Dim Point9 As Point = Point8.PolarUp(L2)

				Dim Section As New Polyline
				' The detailed view replaces the straight Point2→Point3 edge with thread points
				' spaced by Pipe2_Pitch. The remaining vertices follow in the same order as in the
				' assembly outline.
				If lAssemblyView Then
					Section = New Polyline(True, Origin, Point1, Point2, Point3, Point4, Point5, Point6, Point7, Point9, Point8)
				Else
					Section.Vertexes.Add(New Vertex(Origin))
					Section.Vertexes.Add(New Vertex(Point1))
					For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(Point2, Point3, Pipe2_Pitch)
						Section.Vertexes.Add(New Vertex(p))
					Next

					Section.Vertexes.Add(New Vertex(Point4))
					Section.Vertexes.Add(New Vertex(Point5))
					Section.Vertexes.Add(New Vertex(Point6))
					Section.Vertexes.Add(New Vertex(Point7))
					Section.Vertexes.Add(New Vertex(Point9))
					Section.Vertexes.Add(New Vertex(Point8))
					Section.IsClosed = True
				End If

				Dim transformation1 As New Matrix
				transformation1.RotateXMatrix(-System.Math.PI / 2)
				myGraphics.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Section, Pipe1_OD / 2, CurveResolution, MyColor, transformation1))

				'''' NUT 5-6
				transformation1.TranslateMatrix(0, L2, 0)
				' The matrix was shifted by L2 after the body was revolved, so only the nut moves.
				' The nut spans y = L2 to L2+L6, matching the Point7→Point6 edge.
				myGraphics.Add(SpareParts_NutOuterHexagon(doc, L5, L6, CurveResolution, MyColor, transformation1, False, False))
				Return myGraphics
			End Get
		End Property
#End Region

#Region " CONNECTION PORTS "

		''' <summary>
		''' The property assigns to its own name as the return value, so each read builds a new
		''' port. The direction line runs one unit along +Y from the origin.
		''' </summary>
		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim pWorld As Point = Point.Zero
				Dim Connection1 As New Line(pWorld, New Point(pWorld.X, pWorld.Y + 1, pWorld.Z, -1, -1), "")
				ConnectionPort1 = New ConnectionPort(Connection1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
			End Get
		End Property

		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				' The outlet is placed at the far axial end, y = L0, and points +Y like the inlet.
				Dim pWorld As New Point(0, L0, 0, -1, -1)
				Dim Connection1 As New Line(pWorld, New Point(pWorld.X, pWorld.Y + 1, pWorld.Z, -1, -1), "")
				ConnectionPort2 = New ConnectionPort(Connection1, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2", Nothing, Nothing, 0.08)
			End Get
		End Property

		''' <summary>
		''' Both ports are returned, inlet first and outlet second.
		''' </summary>
		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)

			Dim pipeDistrConnectionPorts As New ExtendedList(Of ConnectionPort)
			pipeDistrConnectionPorts.Add(ConnectionPort1)
			pipeDistrConnectionPorts.Add(ConnectionPort2)
			Return pipeDistrConnectionPorts
		End Function

		''' <summary>
		''' Inlet and Outlet map to Port1 and Port2. Any other direction returns Nothing.
		''' </summary>
		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case ModelConnection.Directions.Outlet
					Return ConnectionPort2
				Case Else
					Return Nothing
			End Select
		End Function
#End Region

	End Class

End Namespace
