' Builds the drawing geometry and the connection ports for a valve accessory from the inherited L
' dimensions and pipe sizes. GetAccessoryModel3DFigures returns a flat line sketch when
' curveResolution is zero. Otherwise it returns revolved, cylindrical and hexagonal polyfaces
' placed by matrices, with the handle part chosen from extraData. The four ConnectionPort
' properties build a new port on every read from the same L values, so the ports follow the drawn
' tailpiece positions. GetConnectionPorts lists all four ports, and GetConnectionPort picks one by
' flow direction and element kind.
Imports VelmeMex.Architectural.Models
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories
	Public Class RadiatorBathroomValveWallConnection
		Inherits InformationModeler

#Region "Constructor"
		Public Sub New(Model As PipeAccessoryModel)
			MyBase.New(Model)

		End Sub

#End Region

#Region "Methods"
		Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
			Dim figures As New List(Of vdFigure)
			' A zero in L0, L1 or L3 yields an empty figure list, because L3 and L1 set every
			' sketch length and L0 sets the tailpiece height.
			If L1 = 0 Or L0 = 0 Or L3 = 0 Then Return figures

			' The default extraData keeps the ThermostaticDetail check further down from reading a
			' member of Nothing.
			If extraData Is Nothing Then extraData = New ModelerExtraData(Nothing, 0.5, False, PipeAccessoryTable.ColorOfHandle.None)
			Dim OD As Double = Pipe1_OD
			' Each inner diameter is the outer diameter minus two wall thicknesses; for example,
			' OD 0.02 with thickness 0.002 gives 0.016.
			Dim _ID As Double = OD - 2 * Pipe1_Thickness
			Dim d2 As Double = Pipe2_OD
			Dim d2Inner As Double = d2 - 2 * Pipe2_Thickness

			Dim nutBodyProfile As New Polyline
			Dim wallPoint As New Geometry.Point(0, 0, 0)
			Dim startNutPoint As New Geometry.Point(0, 0, 0)
			' All sketch points lie on the negative Y axis. The nut ends at -(L3 - L8) and the
			' body runs a further L1, so L3 = 0.05, L8 = 0.01 and L1 = 0.04 put the end at Y =
			' -0.08.
			Dim endNutPoint As New Geometry.Point(0, -(L3 - L8), 0)
			Dim startLeftSidePoint As New Geometry.Point(0, -(L3 - L8), 0)
			Dim endLeftSidePoint As New Geometry.Point(0, -(L3 - L8) - L1, 0)
			Dim endPoint As New Geometry.Point(0, -(L3 - L8) - L1, 0)
			Dim handleNutStart As New Geometry.Point(0, 0, 0)

			' A zero resolution selects the flat sketch of lines and one closed triangle, and this
			' branch returns before any 3D work.
			If curveResolution = 0 Then
				Dim dwgLine As Geometry.Line
				dwgLine = New Geometry.Line(wallPoint, endLeftSidePoint)
				figures.Add(dwgLine.ToVdline(doc, myColor))
				dwgLine = New Geometry.Line(endNutPoint, startLeftSidePoint)
				figures.Add(dwgLine.ToVdline(doc, myColor))

				' Each cap line spans the full OD centred on its point, with half on each side.
				Dim topCap As Geometry.Point = startLeftSidePoint.PolarUp(OD / 2)
				Dim bottomCap As Geometry.Point = startLeftSidePoint.PolarDown(OD / 2)
				dwgLine = New Geometry.Line(topCap, bottomCap)
				figures.Add(dwgLine.ToVdline(doc, myColor))

				dwgLine = New Geometry.Line(endLeftSidePoint, endPoint)
				figures.Add(dwgLine.ToVdline(doc, myColor))

				Dim nuttopCap As Geometry.Point = endPoint.PolarUp(OD / 2)
				Dim nutbottomCap As Geometry.Point = endPoint.PolarDown(OD / 2)
				dwgLine = New Geometry.Line(nuttopCap, nutbottomCap)
				figures.Add(dwgLine.ToVdline(doc, myColor))

				' The triangle's two far corners are offset by ±(L3 - L8)/2 in Z around a point
				' (L3 - L8)/2 along from the nut end.
				Dim cylWallPoint As Geometry.Point = endNutPoint.PolarUp((L3 - L8) / 2)
				Dim top As New Geometry.Point(cylWallPoint.X, cylWallPoint.Y, cylWallPoint.Z + (L3 - L8) / 2)
				Dim bottom As New Geometry.Point(cylWallPoint.X, cylWallPoint.Y, cylWallPoint.Z - (L3 - L8) / 2)
				Dim dwgPoly As New Polyline({endNutPoint, top, bottom})
				dwgPoly.IsClosed = True
				figures.Add(dwgPoly.ToVdPolyline(doc, myColor))
				Return figures
			Else
				' The 3D nut outline is drawn upward over height L3 and later moved by -(L3 - L8)
				' along Z, the same offset the 2D sketch uses.
				endNutPoint = wallPoint.PolarUp(L3)
				Dim WallEndNutper2 As Geometry.Point = endNutPoint.PolarLeft((d2 - d2Inner) / 2)
				Dim endNutHeadPoint As Geometry.Point = WallEndNutper2.PolarDown(L8)
				' After the thread, the outline steps out to width L5 over L8 and then to L7 over
				' L6, and comes back in to OD. Each step adds half the diameter difference, so L5
				' = 0.03 with d2 = 0.02 adds 0.005.
				Dim RF_PV11_O = endNutHeadPoint.PolarLeft((L5 - d2) / 2)
				Dim RF_PV11_P = RF_PV11_O.PolarDown(L8)
				Dim RF_PV11_Q = RF_PV11_P.PolarLeft((L7 - L5) / 2)
				Dim RF_PV11_R = RF_PV11_Q.PolarDown(L6)
				Dim RF_PV11_S = RF_PV11_R.PolarRight((L7 - OD) / 2)
				Dim RF_PV11_S1 = wallPoint.PolarLeft((OD - d2Inner) / 2)
				nutBodyProfile.Vertexes.Add(New Vertex(wallPoint, 0))
				nutBodyProfile.Vertexes.Add(New Vertex(endNutPoint, 0))
				' Thread vertices with Pipe2_Pitch are inserted over the L8 span just inside the
				' pipe 2 wall, so the revolved surface carries the thread.
				For Each pnt In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(WallEndNutper2, endNutHeadPoint, Pipe2_Pitch)
					nutBodyProfile.Vertexes.Add(New Vertex(pnt, 0))
				Next
				nutBodyProfile.Vertexes.Add(New Vertex(RF_PV11_O, 0))
				nutBodyProfile.Vertexes.Add(New Vertex(RF_PV11_P, 0))
				nutBodyProfile.Vertexes.Add(New Vertex(RF_PV11_Q, 0))
				nutBodyProfile.Vertexes.Add(New Vertex(RF_PV11_R, 0))
				nutBodyProfile.Vertexes.Add(New Vertex(RF_PV11_S, 0))
				nutBodyProfile.Vertexes.Add(New Vertex(RF_PV11_S1, 0))
				nutBodyProfile.IsClosed = True
				Dim nutMatrix As New Matrix()
				nutMatrix.TranslateMatrix(0, 0, -(L3 - L8))
				figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, nutBodyProfile, d2Inner / 2, curveResolution, myColor, nutMatrix))

				Dim BackedgeMatrix As New Matrix()
				' The two hexagons are stacked along Z: width L5 at -L8 and width L7 at -2·L8,
				' both with height L6.
				BackedgeMatrix.TranslateMatrix(0, 0, -L8)
				figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc,
																			 L5,
																			 L6,
																			 curveResolution,
																			 myColor,
																			 BackedgeMatrix,
																			 False,
																			 False))

				Dim EdgeMatrix As New Matrix()
				EdgeMatrix.TranslateMatrix(0, 0, -(2 * L8))
				figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc,
																			 L7,
																			 L6,
																			 curveResolution,
																			 myColor,
																			 EdgeMatrix,
																			 False,
																			 False))


				' The tailpiece outline is L0 tall with a wall one pipe 1 thickness thick. Its
				' Pipe1_Pitch thread covers only the lower two thirds of L8.
				endNutPoint = wallPoint.PolarUp(L0)
				WallEndNutper2 = endNutPoint.PolarLeft((OD - _ID) / 2)
				Dim RF_PV11_C = wallPoint.PolarLeft((OD - _ID) / 2)
				Dim RF_PV11_C1 = RF_PV11_C.PolarUp(L8 * 2 / 3)
				Dim ThreadPoints As List(Of Geometry.Point) = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(RF_PV11_C1, RF_PV11_C, Pipe1_Pitch)

				' Clearing the vertices restarts the outline for the tailpiece; without this, the
				' nut points would be joined to the new ones.
				nutBodyProfile.Vertexes.Clear()
				nutBodyProfile.Vertexes.Add(New Vertex(wallPoint, 0))
				nutBodyProfile.Vertexes.Add(New Vertex(endNutPoint, 0))
				nutBodyProfile.Vertexes.Add(New Vertex(WallEndNutper2, 0))
				For Each pnt In ThreadPoints
					nutBodyProfile.Vertexes.Add(New Vertex(pnt, 0))
				Next
				nutBodyProfile.IsClosed = True
				Dim nutMatrix1 As New Matrix()

				' The π/2 rotation about X stands the tailpiece upright. The two copies differ
				' only by L1 in X, which matches the X and Y of ConnectionPort3 (0, L0) and
				' ConnectionPort4 (L1, L0).
				nutMatrix1.RotateXMatrix(Math.PI / 2)
				nutMatrix1.TranslateMatrix(0, L0, -(L3 - L8))
				figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, nutBodyProfile, _ID / 2, curveResolution, myColor, nutMatrix1))
				Dim nutMatrix2 As New Matrix()

				nutMatrix2.RotateXMatrix(Math.PI / 2)
				nutMatrix2.TranslateMatrix(L1, L0, -(L3 - L8))
				figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, nutBodyProfile, _ID / 2, curveResolution, myColor, nutMatrix2))


				Dim matrixCap1 As New Matrix
				matrixCap1.RotateYMatrix(Math.PI / 2)
				' After the Y rotation the cap cylinder lies along X. It starts at -L9 and its
				' length L1 + L9 + L10/2 ends it exactly where the hexagon begins, at L1 + L10/2.
				matrixCap1.TranslateMatrix(-L9, 0, -(L3 - L8))
				figures.Add(CommonSketches.GetCylinderPolyface(doc, OD, (L1 + L9 + L10 / 2), curveResolution, True, myColor, matrixCap1))

				Dim matrixCap2 As New Matrix
				matrixCap2.RotateYMatrix(Math.PI / 2)
				matrixCap2.TranslateMatrix(L1 + L10 / 2, 0, -(L3 - L8))
				' The hexagon size 0.019 is a fixed value, not derived from the pipe dimensions.
				figures.Add(CommonSketches.GetHexagonPolyface(doc, 0.019, L10 / 2, True, myColor, matrixCap2))

				Dim matrixcylinder As New Matrix
				matrixcylinder.RotateYMatrix(-Math.PI / 2)
				' The handle matrix uses the opposite Y rotation to the cap but shares its -L9
				' start and its Z offset.
				matrixcylinder.TranslateMatrix(-L9, 0, -(L3 - L8))

				' With thermostatic details, the head is sized from DIM_L4 and DIM_L14 divided by
				' 1000; otherwise a hand wheel uses L4 and L14 directly.
				If extraData.ThermostaticDetail IsNot Nothing Then
					Dim h1 As Double = CDbl(extraData.ThermostaticDetail.DIM_L4) / 1000
					Dim h2 = CDbl(extraData.ThermostaticDetail.DIM_L14) / 1000
					figures.AddRange(PipeAccessorySketches.SpareParts_RadiatorThermostaticHead(doc, h1, h2, curveResolution, matrixcylinder, Nothing))
				Else
					Dim h1 As Double = L4
					Dim h2 As Double = L14
					figures.AddRange(PipeAccessorySketches.SpareParts_RadiatorValveHandWheel(doc, h1, h2, curveResolution, matrixcylinder, Nothing))
				End If

				Return figures
			End If
		End Function
		''' <summary>
		''' This port sits at the origin facing +Z and is the outlet side of model Port2.
		''' </summary>
		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim CenterPoint = New Geometry.Point(0, 0, 0)
				Dim Line = New Geometry.Line(CenterPoint, New Geometry.Point(0, 0, 1))
				Return New ConnectionPort(Line, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.DarkRed, "Port1", Nothing, Nothing, 0.08)

			End Get
		End Property
		''' <summary>
		''' This port has the same origin as ConnectionPort1 but faces -Z and is marked as the inlet
		''' of model Port2.
		''' </summary>
		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				Dim CenterPoint = New Geometry.Point(0, 0, 0)
				Dim Line = New Geometry.Line(CenterPoint, New Geometry.Point(0, 0, -1))
				Return New ConnectionPort(Line, AccessoryModel.Port2, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.DarkBlue, "Port2", Nothing, Nothing, 0.08)

			End Get
		End Property
		''' <summary>
		''' The port sits L0 up from the origin at the first tailpiece, with a unit direction toward
		''' -Y, and is the inlet of model Port1.
		''' </summary>
		Public ReadOnly Property ConnectionPort3 As ConnectionPort
			Get
				Dim H = L0
				Dim radiatorOutletH = L3 - L8
				Dim p3 As New Geometry.Point(0, 0, 0)
				Dim p2 As Geometry.Point = p3.PolarUp(H)
				Dim p1 As Geometry.Point = p2
				p1.Z -= radiatorOutletH
				Dim dir As New Line(New Geometry.Point(p2), New Geometry.Point(p2.X, p2.Y - 1, p2.Z))
				Return New ConnectionPort(dir, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Red, "Port3", Nothing, Nothing, 0.08)

			End Get
		End Property
		''' <summary>
		''' The port is offset L0 up and L1 right at the second tailpiece, faces +Y, and is the
		''' outlet of model Port1.
		''' </summary>
		Public ReadOnly Property ConnectionPort4 As ConnectionPort
			Get
				Dim H = L0
				Dim radiatorOutletV = L1
				Dim radiatorOutletH = L3 - L8
				Dim p4 As New Geometry.Point(0, 0, 0)
				Dim p3 As Geometry.Point = p4.PolarUp(H).PolarRight(radiatorOutletV)
				Dim p2 As Geometry.Point = p3
				p2.Z -= radiatorOutletH
				Dim dir As New Line(New Geometry.Point(p3), New Geometry.Point(p3.X, p3.Y + 1, p3.Z))
				Return New ConnectionPort(dir, AccessoryModel.Port1, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Blue, "Port4", Nothing, Nothing, 0.08)

			End Get
		End Property
		''' <summary>
		''' The ports are listed in order 1 to 4, and each entry is a fresh object built from the
		''' current dimensions.
		''' </summary>
		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
			If extraData Is Nothing Then extraData = New ModelerExtraData(Nothing, 0.5, False, PipeAccessoryTable.ColorOfHandle.None)
			Dim ConnectionPorts As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
			ConnectionPorts.Add(ConnectionPort1)
			ConnectionPorts.Add(ConnectionPort2)
			ConnectionPorts.Add(ConnectionPort3)
			ConnectionPorts.Add(ConnectionPort4)
			Return ConnectionPorts
		End Function
		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			If extraData Is Nothing Then extraData = New ModelerExtraData(Nothing, 0.5, False, PipeAccessoryTable.ColorOfHandle.None)
			' isElbow is always True, so each Select Case below matches exactly when its flow and
			' element condition holds, and the first match returns.
			Dim isElbow As Boolean = True

			' A radiator inlet maps to ConnectionPort1 and a radiator outlet to ConnectionPort2; a
			' pipe inlet and outlet map to ConnectionPort3 and ConnectionPort4.
			Select Case isElbow = ((flow = ModelConnection.Directions.Inlet) And (forElement = PortConnectionElement.Radiator))
				Case True
					Return ConnectionPort1
			End Select
			Select Case isElbow = ((flow = ModelConnection.Directions.Outlet) And (forElement = PortConnectionElement.Radiator))
				Case True
					Return ConnectionPort2
			End Select


			Select Case isElbow = ((flow = ModelConnection.Directions.Inlet) And (forElement = PortConnectionElement.Pipe))
				Case True
					Return ConnectionPort3
			End Select
			Select Case isElbow = ((flow = ModelConnection.Directions.Outlet) And (forElement = PortConnectionElement.Pipe))
				Case True
					Return ConnectionPort4
			End Select
			' Any other element kind, or a direction other than Inlet or Outlet, yields Nothing.
			Return Nothing

		End Function

#End Region

	End Class
End Namespace
