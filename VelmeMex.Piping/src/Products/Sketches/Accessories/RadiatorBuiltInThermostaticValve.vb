' Builds one revolved body and two hexagon nuts for a valve insert, and exposes a single inlet
' port. GetAccessoryModel3DFigures draws one closed outline whose height depends on lAssemblyView.
' Outside assembly view, the outline is raised by L1 and gains a lower section threaded at
' Pipe1_Pitch. The hexagons are placed by Z translations that match the outline's steps, and every
' figure then passes through one shared flip matrix. Only ConnectionPort1 carries geometry, and it
' is returned only through GetConnectionPort for an inlet.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories
	Public Class RadiatorBuiltInThermostaticValve
		Inherits InformationModeler

#Region "Constructor"
		Public Sub New(Model As PipeAccessoryModel)
			MyBase.New(Model)

		End Sub

#End Region

#Region "Methods"
		Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
			Dim figures As New List(Of vdFigure)
			' A zero L0 or L1 returns no figures.
			If L0 = 0 Or L1 = 0 Then Return figures

			' A zero resolution is raised to 6, so this accessory never draws a flat sketch.
			If curveResolution = 0 Then curveResolution = 6
			Dim OD As Double = Pipe1_OD
			Dim ID As Double = OD - 2 * Pipe1_Thickness
			Dim d2 As Double = Pipe2_OD
			Dim d2Inner As Double = d2 - 2 * Pipe2_Thickness


			Dim flipMatrix As New Matrix
			flipMatrix.RotateXMatrix(Math.PI / 2)

			Dim nutMatrix1 As New Matrix
			Dim nutMatrix2 As New Matrix
			Dim wallPoint As New Geometry.Point(0, 0, 0)
			' HOutHandle splits what is left of L0 after L3 and L4 into two equal drops. For
			' example, L0 = 0.06, L3 = 0.015 and L4 = 0.02 give 0.0125, so the drops HOutHandle,
			' HOutHandle, L4 and L3 add up to exactly L0.
			Dim HOutHandle = (L0 - L3 - L4) / 2

			Dim nutBodyProfile As Polyline
			Dim endNutPoint As Geometry.Point

			If lAssemblyView Then
				endNutPoint = wallPoint.PolarUp(L0)
				Dim RF_PV11_C = endNutPoint.PolarLeft(L6 / 2)
				Dim RF_PV11_C1 = RF_PV11_C.PolarDown(HOutHandle)

				Dim RF_PV11_D = RF_PV11_C1.PolarLeft((L5 - L6) / 2)
				Dim RF_PV11_E = RF_PV11_D.PolarDown(HOutHandle)

				Dim RF_PV11_B1 = RF_PV11_E.PolarLeft((L7 - L5) / 2)
				Dim RF_PV11_B = RF_PV11_B1.PolarDown(L4)
				Dim RF_PV11_A = RF_PV11_B.PolarLeft((d2 - L7) / 2)
				Dim RF_PV11_Z = RF_PV11_A.PolarDown(L3)
				nutBodyProfile = New Polyline(True, {wallPoint, endNutPoint, RF_PV11_C, RF_PV11_C1, RF_PV11_D, RF_PV11_E, RF_PV11_B1, RF_PV11_B})

				' Points A and Z enter the outline only through the inserted thread points, so the
				' pipe 2 thread runs the full L3 down to wall height.
				For Each pnt In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(RF_PV11_A, RF_PV11_Z, Pipe2_Pitch)
					nutBodyProfile.Vertexes.Add(New Vertex(pnt, 0))
				Next

				' nutMatrix1 lifts the handle hexagon to L3 + L4 and nutMatrix2 lifts the body
				' hexagon to L3, matching the outline's steps; the other branch adds L1 to both.
				nutMatrix1.TranslateMatrix(0, 0, L3 + L4)
				nutMatrix2.TranslateMatrix(0, 0, L3)
			Else
				endNutPoint = wallPoint.PolarUp(L0 + L1)
				Dim RF_PV11_C = endNutPoint.PolarLeft(L6 / 2)
				Dim RF_PV11_C1 = RF_PV11_C.PolarDown(HOutHandle)

				Dim RF_PV11_D = RF_PV11_C1.PolarLeft((L5 - L6) / 2)
				Dim RF_PV11_E = RF_PV11_D.PolarDown(HOutHandle)

				Dim RF_PV11_B1 = RF_PV11_E.PolarLeft((L7 - L5) / 2)
				Dim RF_PV11_B = RF_PV11_B1.PolarDown(L4)
				Dim RF_PV11_A = RF_PV11_B.PolarLeft((d2 - L7) / 2)
				Dim RF_PV11_Z = RF_PV11_A.PolarDown(L3)
				' The lower section steps in to OD, is threaded down L2 at Pipe1_Pitch, then
				' narrows to diameter L8 and closes back at the wall point.
				Dim RF_PV11_Z_DOWN = RF_PV11_Z.PolarRight((d2 - OD) / 2)
				Dim RF_PV11_Z_c = RF_PV11_Z_DOWN.PolarDown(L2)
				Dim RF_PV11_Z_c1 = RF_PV11_Z_c.PolarRight((OD - L8) / 2)
				Dim RF_PV11_Z_d = wallPoint.PolarLeft(L8 / 2)
				nutBodyProfile = New Polyline(True, {wallPoint, endNutPoint, RF_PV11_C, RF_PV11_C1, RF_PV11_D, RF_PV11_E, RF_PV11_B1, RF_PV11_B})

				For Each pnt In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(RF_PV11_A, RF_PV11_Z, Pipe2_Pitch)
					nutBodyProfile.Vertexes.Add(New Vertex(pnt, 0))
				Next
				For Each pnt In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(RF_PV11_Z_DOWN, RF_PV11_Z_c, Pipe1_Pitch)
					nutBodyProfile.Vertexes.Add(New Vertex(pnt, 0))
				Next
				nutBodyProfile.Vertexes.Add(New Vertex(RF_PV11_Z_c1, 0))
				nutBodyProfile.Vertexes.Add(New Vertex(RF_PV11_Z_d, 0))

				nutMatrix1.TranslateMatrix(0, 0, L1 + L3 + L4)
				nutMatrix2.TranslateMatrix(0, 0, L1 + L3)
				' Only this branch adds an L1 shift in Y to the flip matrix, offsetting the taller
				' outline.
				flipMatrix.TranslateMatrix(0, L1, 0)
			End If

			nutBodyProfile.IsClosed = True
			' The revolution gets no matrix of its own; its placement comes only from flipMatrix
			' in the loop below.
			figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, nutBodyProfile, 0.0001, curveResolution, myColor, Nothing))
			' The handle hexagon is always red, with width L5 and height HOutHandle. The body
			' hexagon is L7 by L4 in the caller's colour.
			figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, HOutHandle, curveResolution, Color.Red, nutMatrix1, False, False))
			figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L4, curveResolution, myColor, nutMatrix2, False, False))
			' Every figure, including the revolved body, is transformed by flipMatrix, which turns
			' the Z-stacked parts by π/2 about X.
			For Each fig In figures
				fig.Transformby(flipMatrix)
			Next


			Return figures
		End Function
		''' <summary>
		''' This is the only port with geometry: it sits at the origin, faces +Z and is the inlet of
		''' model Port1.
		''' </summary>
		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim CenterPoint = New Geometry.Point(0, 0, 0)
				Dim Line = New Geometry.Line(CenterPoint, New Geometry.Point(0, 0, 1))
				Return New ConnectionPort(Line, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)

			End Get
		End Property
		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				Return Nothing
			End Get
		End Property
		Public ReadOnly Property ConnectionPort3 As ConnectionPort
			Get
				Return Nothing
			End Get
		End Property
		''' <summary>
		''' The list is returned empty, so callers that enumerate ports see none; ConnectionPort1 is
		''' reached only through GetConnectionPort.
		''' </summary>
		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
			Dim ConnectionPorts As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
			Return ConnectionPorts
		End Function
		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort

			' Any inlet request returns ConnectionPort1 whatever forElement is, and any other
			' direction gets Nothing.
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
			End Select
			Return Nothing

		End Function

#End Region

	End Class
End Namespace
