' Five modelers turn a PipeAccessoryModel's dimensions (the inherited L0, L1, … values) into
' VectorDraw 3D figures and connection ports: a safety valve, a polypropylene drainage tee, a
' placeholder box and female and male union nuts. In each class, GetAccessoryModel3DFigures builds
' its figures in a local frame. The ConnectionPort properties return unit-length lines that mark
' where each port sits in that same frame and which way it faces, so the figures and ports must
' change together. GetConnectionPorts lists every port, and GetConnectionPort picks one by flow
' direction and returns Nothing for any direction it doesn't handle. The only state kept between
' calls is SafetyValve's OD1/ID1, which its figure method assigns before it builds the profiles
' that read them.
Imports System.Collections.Generic
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Utilities
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Piping.Materials.Standards
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Elements.Base
Imports VelmeMex.Piping.Models
Imports Color = System.Drawing.Color
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories

#Region "Base Classes"

	''' <summary>
	''' Revolves a body profile and a female outlet profile. The outlet is turned 90° and raised to
	''' mid-height of the body, and the valve exposes a single inlet port.
	''' </summary>
	Public Class SafetyValve
		Inherits InformationModeler
		''' <summary>
		''' OD1 and ID1 are written by GetAccessoryModel3DFigures and read by both profile
		''' functions, so the profiles are only valid after that method has assigned them.
		''' </summary>
		Private OD1 As Double
		Private ID1 As Double
		Public Sub New(Model As PipeAccessoryModel)
			MyBase.New(Model)
		End Sub

#Region " Accessory 3D Figures Returning Method"

		Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As VelmeMex.Drawings.ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
			' Zero resolution falls back to 6 segments, so this valve is always drawn as a solid,
			' whereas the other modelers in the file draw lines or nothing in that case.
			If curveResolution = 0 Then curveResolution = 6
			Dim lFigures As New List(Of vdFigure)
			' Both lengths are checked because the body height uses L0 and the outlet height uses
			' L1; if either is zero the result is an empty list.
			If Me.L0 = 0 Or Me.L1 = 0 Then Return lFigures
			OD1 = Pipe1_OD
			' Example: OD1 = 0.060 and Pipe1_Thickness = 0.003 give ID1 = 0.060 - 0.006 = 0.054.
			ID1 = OD1 - 2 * Pipe1_Thickness
			lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, GetValveBodyProfile(lAssemblyView), ID1 / 2, curveResolution, myColor, Nothing))
			' The rotation is applied before the L0/2 shift, so the outlet's axis is turned
			' sideways first and then moved to half the body height.
			Dim mm As New Matrix : mm.RotateYMatrix(PI / 2) : mm.TranslateMatrix(0, 0, L0 / 2)
			lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, GetFemaleOutletProfile(lAssemblyView), OD1 / 2, curveResolution, myColor, mm))

			Return lFigures
		End Function

		''' <summary>
		''' The profile outline runs as follows: up L8 from the origin, right to ID1/2, up to the
		''' full height L0, left by L2/2, down by a 5 mm step, then a 45° bevel. From there it jumps
		''' to the cap slope that ends at p6 and returns down a threaded edge at x = -(OD1-ID1)/2.
		''' The lAssemblyView argument is not used.
		''' </summary>
		Private Function GetValveBodyProfile(lAssemblyView As Boolean) As Polyline
			Dim capsStep As Double = 0.005
			Dim capsBevel As Double = 0.002
			' Example: L2 = 0.1, OD1 = 0.06 and a 0.002 bevel give capsW = 0.05 - 0.03 - 0.002 =
			' 0.018.
			Dim capsW As Double = (L2 / 2) - (OD1 / 2) - capsBevel
			Dim origin As New Point(0, 0, 0, -1, -1) : Dim p0 = origin.PolarUp(L8)
			Dim p1 = p0.PolarRight(ID1 / 2)
			Dim p2 = p1.PolarUp(L0 - L8)
			Dim p3 = p2.PolarLeft(L2 / 2)
			Dim p4 = p3.PolarDown(capsStep)
			' Dividing by 0.707 (about cos 45°) makes the diagonal long enough that its horizontal
			' and vertical legs each equal capsBevel.
			Dim p5 = p4.Polar(-PI / 4, capsBevel / 0.707)
			Dim p5b = origin.PolarLeft(((OD1 - ID1) / 2))
			Dim p5a = p5b.PolarUp(L8)
			' The 135° diagonal from p5a has horizontal and vertical legs of capsW each, for the
			' same reason as the bevel.
			Dim p6 = p5a.Polar(3 * PI / 4, capsW / 0.707)


			Dim ppp As New Polyline
			' The vertices follow the outline in order; the thread points are added last so that
			' they fill the edge from p5a down to p5b.
			ppp.Vertexes.Add(New Vertex(origin, 0)) : ppp.Vertexes.Add(New Vertex(p0, 0)) : ppp.Vertexes.Add(New Vertex(p1, 0)) : ppp.Vertexes.Add(New Vertex(p2, 0)) : ppp.Vertexes.Add(New Vertex(p3, 0)) : ppp.Vertexes.Add(New Vertex(p4, 0))
			ppp.Vertexes.Add(New Vertex(p5, 0))
			ppp.Vertexes.Add(New Vertex(p6, 0))
			' The helper supplies the points along the p5a→p5b segment, using the pipe's pitch.
			For Each pt In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p5a, p5b, Me.Pipe1_Pitch)
				ppp.Vertexes.Add(New Vertex(pt, 0))
			Next
			' Closing the polyline joins the last thread point back to the origin, which completes
			' the outline.
			ppp.IsClosed = True


			Return ppp
		End Function

		''' <summary>
		''' The profile is a strip Pipe1_Thickness wide and L1 - L2/2 tall, left of the origin.
		''' Example: L1 = 0.12 and L2 = 0.1 give a height of 0.07. The caller revolves it at OD1/2.
		''' </summary>
		Private Function GetFemaleOutletProfile(lAssemblyView As Boolean) As Polyline
			Dim origin As New Point(0, 0, 0, -1, -1)
			Dim o1 = origin.PolarUp(L1 - L2 / 2)
			Dim o2 = o1.PolarLeft(Pipe1_Thickness)
			Dim o3 = o2.PolarDown(L1 - L2 / 2)
			Dim rigidHose As New Polyline(True, origin, o1, o2, o3)
			Return rigidHose
		End Function

#End Region

#Region " Connections Of Accessory Returning Method "

		''' <summary>
		''' The port lies on the +Z axis. When Port1 is a male thread it starts at Z = L8 instead of
		''' 0, e.g. L8 = 0.015 moves the line to run from 0.015 to 1.015.
		''' </summary>
		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim m As Double = 0
				If Me.AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso Me.AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then
					m = L8
				End If
				Dim origin As New Point(0, 0, m, -1, -1)
				Dim p As New Line(origin, New Point(0, 0, 1 + m, -1, -1), "")
				Return New ConnectionPort(p, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
			End Get
		End Property

		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
			Dim lConnections As New ExtendedList(Of ConnectionPort)
			lConnections.Add(ConnectionPort1)
			Return lConnections
		End Function

		''' <summary>
		''' Only Inlet maps to a port here; Outlet and every other direction fall through and return
		''' Nothing.
		''' </summary>
		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case Else
			End Select
			Return Nothing
		End Function
#End Region

	End Class

	''' <summary>
	''' A zero curve resolution draws a schematic of centrelines and diameter bars. Any other value
	''' assembles shared polypropylene drainage header sketches. The main run lies along +Y and the
	''' branch leaves at Degrees toward +Z.
	''' </summary>
	Public Class TeeDrainagePolypropylene
		Inherits InformationModeler
		Public Sub New(Model As PipeAccessoryModel)
			MyBase.New(Model)
		End Sub

#Region " Accessory 3D Figures Returning Method"

		Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As VelmeMex.Drawings.ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
			Dim lFigures As New List(Of vdFigure)
			' Without L1 there is no branch position, so an empty list is returned.
			If Me.L1 = 0 Then Return lFigures
			Dim p0, p1, p2, p3, p4, p5 As Point
			Dim tmpv As Line

			' Line view: the main axis runs from the origin to L1 + L3 on Y, and the branch runs
			' from (0, L1) back along Y and up in Z. Example: Degrees 45, L1 = 0.2 and L2 = 0.1
			' put p3 at (0, 0.1293, 0.0707).
			If curveResolution = 0 Then
				p0 = New Point(0, 0, 0, -1, -1)
				p1 = New Point(0, L1 + L3, 0, -1, -1)
				p2 = New Point(0, L1, 0, -1, -1)
				p3 = New Point(0, L1 - L2 * Math.Cos(Me.Radians), L2 * Math.Sin(Me.Radians), -1, -1)
				p4 = New Point(-Me.Pipe1_OD / 2, 0, 0, -1, -1)
				p5 = New Point(Me.Pipe1_OD / 2, 0, 0, -1, -1)

				tmpv = New Line(p0, p1, "")
				lFigures.Add(tmpv.ToVdline(doc, myColor, VdConstLineWeight.LW_0, Nothing, "", Nothing))

				tmpv = New Line(p2, p3, "")
				lFigures.Add(tmpv.ToVdline(doc, myColor, VdConstLineWeight.LW_0, Nothing, "", Nothing))

				' Crossbars one Pipe1_OD wide are drawn at the origin, at the branch end and at
				' the top of the main run, which gives the lines a pipe width.
				tmpv = New Line(p4, p5, "")
				lFigures.Add(tmpv.ToVdline(doc, myColor, VdConstLineWeight.LW_0, Nothing, "", Nothing))
				p4 = New Point(-Me.Pipe1_OD / 2, L1 - L2 * Math.Cos(Me.Radians), L2 * Math.Sin(Me.Radians), -1, -1)
				p5 = New Point(Me.Pipe1_OD / 2, L1 - L2 * Math.Cos(Me.Radians), L2 * Math.Sin(Me.Radians), -1, -1)
				tmpv = New Line(p4, p5, "")
				lFigures.Add(tmpv.ToVdline(doc, myColor, VdConstLineWeight.LW_0, Nothing, "", Nothing))

				p4 = New Point(-Me.Pipe1_OD / 2, L1 + L3, 0, -1, -1)
				p5 = New Point(Me.Pipe1_OD / 2, L1 + L3, 0, -1, -1)
				tmpv = New Line(p4, p5, "")
				lFigures.Add(tmpv.ToVdline(doc, myColor, VdConstLineWeight.LW_0, Nothing, "", Nothing))
			Else

				Dim DN_PVC_UPipe As Double
				Dim dn As Double
				Dim e1 As Double
				Dim wj As Double
				Dim sj As Double
				' The helper fills five values from Port1's nominal size; only dn is used below,
				' as the Y offset for the Port1 and Port3 parts.
				CommonSketches.PVC_U_and_PP_pipesParameters(AccessoryModel.Port1.DN_PVC_UPipe, DN_PVC_UPipe, dn, e1, wj, sj)

				Dim m0 As New Matrix : m0.RotateXMatrix(PI / 2) : m0.TranslateMatrix(0, dn, 0)
				lFigures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Female(doc, Me.AccessoryModel.Port1, curveResolution, m0, myColor))


				' The solid branch position comes from L12, not L2. L is how far along Y the
				' branch end sits and h is its height in Z.
				Dim L = L1 - L12 * Math.Cos(Radians)

				Dim h As Double = L12 * Math.Sin(Radians)
				' The rotation about X is 90 - Degrees. Example: an 87° tee tilts the Port2 header
				' by 3° before it is moved to (0, L, h).
				Dim m1 As New Matrix : m1.RotateXMatrix(Angle.DToR(90 - Degrees, False)) : m1.TranslateMatrix(0, L, (h))
				lFigures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Female(doc, Me.AccessoryModel.Port2, curveResolution, m1, myColor))

				' Adding PI points the male part the opposite way from the female header at the
				' same point, with a length of L12.
				Dim m2 As New Matrix : m2.RotateXMatrix(PI + Angle.DToR(90 - Degrees, False)) : m2.TranslateMatrix(0, L, (h))
				lFigures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Male(doc, Me.AccessoryModel.Port2, Me.L12, curveResolution, m2, myColor))

				Dim m3 As New Matrix : m3.RotateXMatrix(-(PI / 2)) : m3.TranslateMatrix(0, dn, 0)
				' The rotation is the reverse of m0's, so Port3's male part faces the other way
				' along the main run, with a length of L3 + L11.
				lFigures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Male(doc, Me.AccessoryModel.Port3, CDbl(Me.L3 + Me.L11), curveResolution, m3, myColor))

				' The solid branch returns here; the final Return below is reached only by the
				' line view.
				Return lFigures

			End If


			Return lFigures
		End Function

		''' <summary>
		''' Maps the tee's table shape to the branch angle used in every cos/sin: 87° gives 87, 135°
		''' gives 45, 157° gives 67, and any other shape falls back to 87.
		''' </summary>
		Private ReadOnly Property Degrees As Double
			Get
				Select Case Me.AccessoryModel.PipeAccessoryTable.Ways
					Case PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY_87deg
						Return 87
					Case PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY_135deg
						Return 45
					Case PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY_157deg
						Return 67
					Case Else
						Return 87
				End Select

			End Get
		End Property

		Private ReadOnly Property Radians As Double
			Get
				Return VelmeMex.Geometry.Angle.DToR(Degrees, False)
			End Get
		End Property
		''' <summary>
		''' Port 1 sits at the origin, facing +Y along the main run.
		''' </summary>
		Private ReadOnly Property Vector1 As Line
			Get
				Dim p0 As New Point(0, 0, 0, -1, -1)
				Return New Line(p0, New Point(p0.X, p0.Y + 1, p0.Z, -1, -1), "")
			End Get
		End Property
		''' <summary>
		''' The line starts at the branch end p1. SetOffset moves p2 by 1 along the p0→p1 line, so
		''' the port faces along the branch direction.
		''' </summary>
		Private ReadOnly Property Vector2 As Line
			Get
				Dim p0 As New Point(0, L1, 0, -1, -1)
				Dim p1 As New Point(0, L1 - L2 * Math.Cos(Me.Radians), L2 * Math.Sin(Me.Radians), -1, -1)
				Dim p2 As New Point(p1)
				p2.SetOffset(New Line(p0, p1, ""), 1)
				Return New Line(p1, p2, "")
			End Get
		End Property

		''' <summary>
		''' Port 3 sits at the top of the main run, Y = L1 + L3, facing +Y.
		''' </summary>
		Private ReadOnly Property Vector3 As Line
			Get
				Dim p0 As New Point(0, L1 + L3, 0, -1, -1)
				Return New Line(p0, New Point(p0.X, p0.Y + 1, p0.Z, -1, -1), "")
			End Get
		End Property


#End Region

#Region " Connections Of Accessory Returning Method "

		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Return New ConnectionPort(Vector1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
			End Get
		End Property

		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				' Port2 is also marked Inlet, but GetConnectionPort returns Port1 for Inlet, so
				' Port2 is reached only through GetConnectionPorts.
				Return New ConnectionPort(Vector2, AccessoryModel.Port2, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Purple, "Port2", Nothing, Nothing, 0.08)
			End Get
		End Property

		Public ReadOnly Property ConnectionPort3 As ConnectionPort
			Get
				Return New ConnectionPort(Vector3, AccessoryModel.Port3, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Blue, "Port3", Nothing, Nothing, 0.08)
			End Get
		End Property
		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
			Dim lConnections As New ExtendedList(Of ConnectionPort)
			lConnections.Add(ConnectionPort1)
			lConnections.Add(ConnectionPort2)
			lConnections.Add(ConnectionPort3)
			Return lConnections
		End Function

		''' <summary>
		''' Inlet gives Port1 and Outlet gives Port3; no flow value selects Port2.
		''' </summary>
		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case ModelConnection.Directions.Outlet
					Return ConnectionPort3
				Case Else
			End Select
			Return Nothing
		End Function
#End Region

	End Class

	''' <summary>
	''' Placeholder for accessories without a dedicated modeler: a 0.1 × 0.1 box, 0.2 long, with
	''' ports at both ends of its length.
	''' </summary>
	Public Class UndefinedModeller
		Inherits InformationModeler
		Public Sub New(Model As PipeAccessoryModel)
			MyBase.New(Model)
		End Sub

		Private Const yDim As Double = 0.2	'm
		Private Const xDim As Double = 0.1	'm
		Private Const zDim As Double = 0.1	'm

#Region " Accessory 3D Figures Returning Method"

		Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As VelmeMex.Drawings.ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
			Dim lFigures As New List(Of vdFigure)
			' There is no line view for this shape, so zero resolution yields no figures.
			If curveResolution = 0 Then Return lFigures
			Dim origin As New VelmeMex.Geometry.Point(0, 0, 0, -1, -1)
			Dim rect As New VelmeMex.Geometry.Rectangle(xDim, zDim, origin, 0)
			' Rotating -90° about X maps local +Z to +Y. The extrusion therefore runs from Y = 0
			' to yDim, matching the two ports.
			Dim m As New Matrix : m.RotateXMatrix(-PI / 2)
			lFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, rect.ToPolyline(), yDim, True, myColor, m))
			Return lFigures
		End Function

#End Region


#Region " Connections Of Accessory Returning Method "

		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim origin As New Point(0, 0, 0, -1, -1)
				Dim p As New Line(origin, New Point(origin.X, origin.Y + 1, origin.Z, -1, -1), "")
				Return New ConnectionPort(p, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
			End Get
		End Property

		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				' The outlet sits at the far face of the box, Y = yDim = 0.2, facing +Y.
				Dim origin As New Point(0, yDim, 0, -1, -1)
				Dim p As New Line(origin, New Point(origin.X, origin.Y + 1, origin.Z, -1, -1), "")
				Return New ConnectionPort(p, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port2", Nothing, Nothing, 0.08)
			End Get
		End Property


		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
			Dim lConnections As New ExtendedList(Of ConnectionPort)
			lConnections.Add(ConnectionPort1)
			lConnections.Add(ConnectionPort2)
			Return lConnections
		End Function

		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case ModelConnection.Directions.Outlet
					Return ConnectionPort2
				Case Else
			End Select
			Return Nothing
		End Function
#End Region

	End Class

	''' <summary>
	''' Geometry comes entirely from the shared female union nut sketch, turned so its axis lies
	''' along Y. The ports sit at Y = 0 and Y = L0.
	''' </summary>
	Public Class UnionNutFemale
		Inherits InformationModeler

		Public Sub New(model As PipeAccessoryModel)
			MyBase.New(model)
		End Sub

		Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
			Dim lFigures As New List(Of vdFigure)
			If curveResolution = 0 Then Return lFigures
			' L0 sets the outlet position and L5 is passed to the sketch; if either is zero,
			' nothing is drawn.
			If Me.L0 = 0 Or Me.L5 = 0 Then Return lFigures
			Dim m As New Matrix : m.RotateXMatrix(-(PI / 2))
			Return PipeAccessorySketches.SpareParts_NutUnionFemale(doc, myColor, AccessoryModel.Port1, AccessoryModel.Port2, L0, L1, L2, L5, L6, m, curveResolution, lAssemblyView)
		End Function


#Region " Connections Of Accessory Returning Method "

		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim origin As New Point(0, 0, 0, -1, -1)
				Dim p As New Line(origin, New Point(origin.X, origin.Y + 1, origin.Z, -1, -1), "")
				Return New ConnectionPort(p, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
			End Get
		End Property

		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				' The outlet sits at the full length L0, facing +Y.
				Dim origin As New Point(0, L0, 0, -1, -1)
				Dim p As New Line(origin, New Point(origin.X, origin.Y + 1, origin.Z, -1, -1), "")
				Return New ConnectionPort(p, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Blue, "Port2", Nothing, Nothing, 0.08)
			End Get
		End Property


		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
			Dim lConnections As New ExtendedList(Of ConnectionPort)
			lConnections.Add(ConnectionPort1)
			lConnections.Add(ConnectionPort2)
			Return lConnections
		End Function

		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case ModelConnection.Directions.Outlet
					Return ConnectionPort2
				Case Else
			End Select
			Return Nothing
		End Function
#End Region

	End Class

	''' <summary>
	''' Geometry comes from the shared male union nut sketch, which also takes L8 and is turned -90°
	''' about X. The outlet port sits L8 short of L0.
	''' </summary>
	Public Class UnionNutMale
		Inherits InformationModeler
		Public Sub New(Model As PipeAccessoryModel)
			MyBase.New(Model)
		End Sub

#Region " Accessory 3D Figures Returning Method"

		Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As VelmeMex.Drawings.ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
			Dim lFigures As New List(Of vdFigure)
			' Missing L0 or L5, or zero resolution, gives an empty list; there is no line view.
			If (Me.L0 = 0 Or Me.L5 = 0 Or curveResolution = 0) Then Return lFigures

			Dim m As New Matrix : m.RotateXMatrix(-(PI / 2))
			Return PipeAccessorySketches.SpareParts_NutUnionMale(doc, myColor, AccessoryModel.Port1, AccessoryModel.Port2, L0, L1, L2, L5, L6, L8, m, curveResolution, lAssemblyView)
		End Function

#End Region

#Region " Connections Of Accessory Returning Method"

		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim origin As New Point(0, 0, 0, -1, -1)
				Dim p As New Line(origin, New Point(origin.X, origin.Y + 1, origin.Z, -1, -1), "")
				Return New ConnectionPort(p, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
			End Get
		End Property
		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				' The outlet sits at L0 - L8. Example: L0 = 0.05 and L8 = 0.012 put it at Y =
				' 0.038.
				Dim origin As New Point(0, L0 - L8, 0, -1, -1)
				Dim p As New Line(origin, New Point(origin.X, origin.Y + 1, origin.Z, -1, -1), "")
				Return New ConnectionPort(p, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Blue, "Port2", Nothing, Nothing, 0.08)
			End Get
		End Property


		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
			Dim lConnections As New ExtendedList(Of ConnectionPort)
			lConnections.Add(ConnectionPort1)
			lConnections.Add(ConnectionPort2)
			Return lConnections
		End Function

		''' <summary>
		''' Inlet gives Port1 and Outlet gives Port2; any other value returns Nothing.
		''' </summary>
		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case ModelConnection.Directions.Outlet
					Return ConnectionPort2
				Case Else
			End Select
			Return Nothing
		End Function
#End Region

	End Class


#End Region


End Namespace
