' Models a heat recovery ventilator unit as a drawable product. Its size, weight, fan and capacity
' figures live in unit-aware value wrappers, and its four air connections (supply, return, outdoor
' and exhaust) are ModelConnection fields. Each ConnectionSpigot property combines one connection
' with the current dimensions and Center to build a fresh ConnectionPort on every read, so later
' edits always show up. GetModel2DFigures draws a plan rectangle with labelled, coloured flow
' arrows beside each port. GetModel3DFigures extrudes the body and two connection boxes, and both
' methods append the spigot figures from those same ConnectionPort properties.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Imaging
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Products
Public Class HRVModel
	Inherits VelmeMex.Products.Model

	''' <summary>
	''' Reference point for every figure: the rectangles are built around it and the port lines are
	''' computed from it, so moving the unit only needs a change here.
	''' </summary>
	Property Center As New Point(0, 0, 0)

	''' <summary>
	''' Size defaults are 760, 270 and 509; each wrapper keeps its value with a symbol and the "N1"
	''' display format, and the properties below read and write only its Value.
	''' </summary>
	Private ReadOnly _Length As New TDoubleU(760, 2001, "W", "N1")
	Private ReadOnly _Height As New TDoubleU(270, 2001, "H", "N1")
	Private ReadOnly _Depth As New TDoubleU(509, 2001, "D", "N1")
	Private ReadOnly _KG As New TDoubleU(0, 1101, "W", "N1")

	''' <summary>
	''' Shadows hides the base Model member of the same name, so code that holds this object as a
	''' Model reads the base value, not this wrapper.
	''' </summary>
	Public Shadows Property Length As Double
		Get
			Return _Length.Value
		End Get
		Set(ByVal value As Double)
			_Length.Value = value
		End Set
	End Property
	Public Shadows Property Height As Double
		Get
			Return _Height.Value
		End Get
		Set(ByVal value As Double)
			_Height.Value = value
		End Set
	End Property

	Public Property Depth As Double
		Get
			Return _Depth.Value
		End Get
		Set(ByVal value As Double)
			_Depth.Value = value
		End Set
	End Property

	Public Property KG As Double
		Get
			Return _KG.Value
		End Get
		Set(ByVal value As Double)
			_KG.Value = value
		End Set
	End Property

	Public Property HRVTable As HRVTable
		Get
			' DirectCast throws InvalidCastException if Table holds any other type, while Nothing
			' comes back as Nothing.
			Return DirectCast(Table, HRVTable)
		End Get
		Set(ByVal value As HRVTable)
			Table = value
		End Set
	End Property

	''' <summary>
	''' Fan data for three speed steps: flow defaults to 110, 150 and 150, so the High and VeryHigh
	''' flows start equal, while pressure (20, 39, 69) and sound level (21, 27, 28) rise at each
	''' step.
	''' </summary>
	Private ReadOnly _FanNumber As New TInteger(2, "", "N0")
	Private ReadOnly _FanMotorW As New TDoubleU(30, 4201, "Pm", "N0")
	Private ReadOnly _QH As New TDoubleU(5.58, 1901, "QH", "N2")
	Private ReadOnly _QC As New TDoubleU(4.71, 1901, "QC", "N2")
	Private ReadOnly _HumidifierCapacity As New TDoubleU(5, 3501, "mw", "N1")
	Private ReadOnly _FanFlowLow As New TDoubleU(110, 301, "Qa", "N0")
	Private ReadOnly _FanFlowHigh As New TDoubleU(150, 301, "Qa", "N0")
	Private ReadOnly _FanFlowVeryHigh As New TDoubleU(150, 301, "Qa", "N0")
	Private ReadOnly _FanPressureLow As New TDoubleU(20, 2801, "Ps", "N0")
	Private ReadOnly _FanPressureHigh As New TDoubleU(39, 2801, "Ps", "N0")
	Private ReadOnly _FanPressureVeryHigh As New TDoubleU(69, 2801, "Ps", "N0")
	Private ReadOnly _FanSoundPressureLevelLow As New TDoubleU(21, 9101, "Lp", "N1")
	Private ReadOnly _FanSoundPressureLevelHigh As New TDoubleU(27, 9101, "Lp", "N1")
	Private ReadOnly _FanSoundPressureLevelVeryHigh As New TDoubleU(28, 9101, "Lp", "N1")


	''' <summary>
	''' Like every property below, this forwards to the wrapper's Value, so the stored symbol and
	''' format stay attached to the number.
	''' </summary>
	Public Property FanNumber As Integer
		Get
			Return _FanNumber.Value
		End Get
		Set(ByVal value As Integer)
			_FanNumber.Value = value
		End Set
	End Property

	Public Property FanMotorW As Double
		Get
			Return _FanMotorW.Value
		End Get
		Set(ByVal value As Double)
			_FanMotorW.Value = value
		End Set
	End Property

	Public Property QH As Double
		Get
			Return _QH.Value
		End Get
		Set(ByVal value As Double)
			_QH.Value = value
		End Set
	End Property

	Public Property QC As Double
		Get
			Return _QC.Value
		End Get
		Set(ByVal value As Double)
			_QC.Value = value
		End Set
	End Property

	Public Property HumidifierCapacity As Double
		Get
			Return _HumidifierCapacity.Value
		End Get
		Set(ByVal value As Double)
			_HumidifierCapacity.Value = value
		End Set
	End Property

	Public Property FanFlowLow As Double
		Get
			Return _FanFlowLow.Value
		End Get
		Set(ByVal Value As Double)
			_FanFlowLow.Value = Value
		End Set
	End Property
	Public Property FanFlowHigh As Double
		Get
			Return _FanFlowHigh.Value
		End Get
		Set(ByVal Value As Double)
			_FanFlowHigh.Value = Value
		End Set
	End Property
	Public Property FanFlowVeryHigh As Double
		Get
			Return _FanFlowVeryHigh.Value
		End Get
		Set(ByVal Value As Double)
			_FanFlowVeryHigh.Value = Value
		End Set
	End Property
	Public Property FanPressureLow As Double
		Get
			Return _FanPressureLow.Value
		End Get
		Set(ByVal Value As Double)
			_FanPressureLow.Value = Value
		End Set
	End Property
	Public Property FanPressureHigh As Double
		Get
			Return _FanPressureHigh.Value
		End Get
		Set(ByVal Value As Double)
			_FanPressureHigh.Value = Value
		End Set
	End Property

	Public Property FanPressureVeryHigh As Double
		Get
			Return _FanPressureVeryHigh.Value
		End Get
		Set(ByVal Value As Double)
			_FanPressureVeryHigh.Value = Value
		End Set
	End Property
	Public Property FanSoundPressureLevelLow As Double
		Get
			Return _FanSoundPressureLevelLow.Value
		End Get
		Set(ByVal Value As Double)
			_FanSoundPressureLevelLow.Value = Value
		End Set
	End Property

	Public Property FanSoundPressureLevelHigh As Double
		Get
			Return _FanSoundPressureLevelHigh.Value
		End Get
		Set(ByVal Value As Double)
			_FanSoundPressureLevelHigh.Value = Value
		End Set
	End Property

	Public Property FanSoundPressureLevelVeryHigh As Double
		Get
			Return _FanSoundPressureLevelVeryHigh.Value
		End Get
		Set(ByVal Value As Double)
			_FanSoundPressureLevelVeryHigh.Value = Value
		End Set
	End Property

#Region "Connections"

	''' <summary>
	''' Supply and return sit on the Right side and outdoor and exhaust on the Left; the two sides
	''' reuse the same numbers, with 110 and 400 swapped between the pairs.
	''' </summary>
	Private _RightSAOutlet As New ModelConnection(ModelConnection.Sides.Right, 110, 149, 84, 100, ModelConnection.PipeDNViewUnits.Flange, ModelConnection.TypeOfThread.Female)
	Private _RightRAInlet As New ModelConnection(ModelConnection.Sides.Right, 400, 149, 84, 100, ModelConnection.PipeDNViewUnits.Flange, ModelConnection.TypeOfThread.Female)
	Private _LeftOAInlet As New ModelConnection(ModelConnection.Sides.Left, 400, 149, 84, 100, ModelConnection.PipeDNViewUnits.Flange, ModelConnection.TypeOfThread.Female)
	Private _LeftEAoutlet As New ModelConnection(ModelConnection.Sides.Left, 110, 149, 84, 100, ModelConnection.PipeDNViewUnits.Flange, ModelConnection.TypeOfThread.Female)

	'-- connection ports --'

	Property Port1 As ModelConnection 'Supply air outlet
		Get
			Return _RightSAOutlet
		End Get
		Set(value As ModelConnection)
			' ConnectionSpigotSAOutlet rebuilds its port on each read, so a connection set here
			' reaches both sketches without further calls.
			_RightSAOutlet = value
		End Set
	End Property
	''' <summary>
	''' Returns a new ConnectionPort on every access, built from a surface line with the dimensions
	''' divided by 1000; two reads give two distinct objects. Supply and exhaust use DirectionY.
	''' </summary>
	ReadOnly Property ConnectionSpigotSAOutlet As ConnectionPort
		Get
			'--- MODEL CONNECTION ---'
			Dim MyLine As Line = Port1.GetVectorOnSurface(Center, 0, (Length / 1000), (Depth / 1000), (Height / 1000), ModelConnection.Directions.DirectionY)

			'--- CONNECTION SPIGOT ---'
			Return New ConnectionPort(MyLine, Port1, ModelConnection.Directions.DirectionY, ConnectionPort.ConnectionTypes.Spigot, PipeRunningFluid.Supply_Air, Color.Red, $"{Name}-SAOutlet")
		End Get
	End Property
	Property Port2 As ModelConnection 'Return air inlet
		Get
			Return _RightRAInlet
		End Get
		Set(value As ModelConnection)
			_RightRAInlet = value
		End Set
	End Property
	''' <summary>
	''' Built like the supply spigot, but along DirectionX and tagged as return air in blue, the
	''' same colour as the RA arrow in the plan.
	''' </summary>
	ReadOnly Property ConnectionSpigotRAInlet As ConnectionPort
		Get
			'--- MODEL CONNECTION ---'
			Dim MyLine As Line = Port2.GetVectorOnSurface(Center, 0, (Length / 1000), (Depth / 1000), (Height / 1000), ModelConnection.Directions.DirectionX)

			'--- CONNECTION SPIGOT ---'
			Return New ConnectionPort(MyLine, Port2, ModelConnection.Directions.DirectionX, ConnectionPort.ConnectionTypes.Spigot, PipeRunningFluid.Return_Air, Color.Blue, $"{Name}-RAInlet")
		End Get
	End Property
	Property Port3 As ModelConnection 'Outdoor air inlet 
		Get
			Return _LeftOAInlet
		End Get
		Set(value As ModelConnection)
			_LeftOAInlet = value
		End Set
	End Property
	''' <summary>
	''' Outdoor air also uses DirectionX and is drawn in green; the port name is the model Name plus
	''' "-OAInlet".
	''' </summary>
	ReadOnly Property ConnectionSpigotOAInlet As ConnectionPort
		Get
			'--- MODEL CONNECTION ---'
			Dim MyLine As Line = Port3.GetVectorOnSurface(Center, 0, (Length / 1000), (Depth / 1000), (Height / 1000), ModelConnection.Directions.DirectionX)

			'--- CONNECTION SPIGOT ---'
			Return New ConnectionPort(MyLine, Port3, ModelConnection.Directions.DirectionX, ConnectionPort.ConnectionTypes.Spigot, PipeRunningFluid.OutDoor_Air, Color.Green, $"{Name}-OAInlet")
		End Get
	End Property
	Property Port4 As ModelConnection 'Exhaust air outlet 
		Get
			Return _LeftEAoutlet
		End Get
		Set(value As ModelConnection)
			_LeftEAoutlet = value
		End Set
	End Property
	''' <summary>
	''' Exhaust uses DirectionY like supply and is drawn in yellow, matching the EA arrow in the
	''' plan.
	''' </summary>
	ReadOnly Property ConnectionSpigotEAOutlet As ConnectionPort
		Get
			'--- MODEL CONNECTION ---'
			Dim MyLine As Line = Port4.GetVectorOnSurface(Center, 0, (Length / 1000), (Depth / 1000), (Height / 1000), ModelConnection.Directions.DirectionY)

			'--- CONNECTION SPIGOT ---'
			Return New ConnectionPort(MyLine, Port4, ModelConnection.Directions.DirectionY, ConnectionPort.ConnectionTypes.Spigot, PipeRunningFluid.Exhaust_Air, Color.Yellow, $"{Name}-EAOutlet")
		End Get
	End Property

#End Region 'Connection Ports

#Region "Sketch"

	Public Function GetModel2DFigures(ByVal document As vdDocument, ByVal LenUnit As Integer, ByVal selected As Boolean, ByVal sketchType As Architectural.Sketches.Sketcher2D.SketchType) As List(Of vdFigure)
		Dim models2d As New List(Of vdFigure)

		Dim l As Double = Units.ConvertDimensionsToLength(Length, LenUnit) 'm
		Dim d As Double = Units.ConvertDimensionsToLength(Depth, LenUnit) 'm
		Dim h As Double = Units.ConvertDimensionsToLength(Height, LenUnit) 'm

		Dim PenColor As Color = Architectural.Sketches.Sketcher2D.GetProperPenColor2D(selected, sketchType)
		Dim FillColor As Color = Architectural.Sketches.Sketcher2D.GetProperFillColor2D(selected, sketchType)

		'--- DRAW RECTANGLE ---'
		models2d.Add(New Geometry.Rectangle(l, d, Center, 0).ToVdPolyline(document,
									  PenColor,
									  VdConstLineWeight.LW_0,
									  FillColor))

		' Port X values are divided by 1000 to give metres. Right-side ports are measured from one
		' edge of the rectangle, and left-side ports from the opposite edge through d minus X.
		Dim wd As Double = Port1.X / 1000 'm
		Dim wu As Double = Port2.X / 1000 'm
		Dim ed As Double = d - Port3.X / 1000 'm
		Dim eu As Double = d - Port4.X / 1000 'm

		' ArrowLong, ArrowShort and BoundaryAwayFromJoint add up to 0.12 m, the inset from each
		' end of the rectangle where the labels sit.
		Dim ArrowLong As Double = 0.010 '10mm
		Dim ArrowShort As Double = 0.050 '50mm
		Dim BoundaryAwayFromJoint As Double = 0.060 '60mm
		Dim DistanceFromJoint As Double = 0.060 '60mm

		'-SA 
		Dim center11 = Center.PolarRight(l / 2 - (ArrowLong + ArrowShort + BoundaryAwayFromJoint)).PolarDown(d / 2 - wd)
		' RA keeps the same x and moves up by wu - wd, so it ends up wu above the lower edge.
		Dim center12 = center11.PolarUp(wu - wd)

		'-RA
		Dim center21 = Center.PolarLeft(l / 2 - (ArrowLong + ArrowShort + BoundaryAwayFromJoint)).PolarDown(d / 2 - ed)
		Dim center22 = center21.PolarUp(eu - ed)

		'--- DRAW TEXT ---'
		Dim SA As New vdText(document, "SA", center11.TogPoint, DistanceFromJoint, vdConstHorJust.VdTextAlignCenter, vdConstVerJust.VdTextAlignMiddle)
		Dim RA As New vdText(document, "RA", center12.TogPoint, DistanceFromJoint, vdConstHorJust.VdTextAlignCenter, vdConstVerJust.VdTextAlignMiddle)
		Dim OA As New vdText(document, "OA", center21.TogPoint, DistanceFromJoint, vdConstHorJust.VdTextAlignCenter, vdConstVerJust.VdTextAlignMiddle)
		Dim EA As New vdText(document, "EA", center22.TogPoint, DistanceFromJoint, vdConstHorJust.VdTextAlignCenter, vdConstVerJust.VdTextAlignMiddle)
		SA.Label = "018"
		RA.Label = "018"
		OA.Label = "018"
		EA.Label = "018"
		models2d.Add(SA)
		models2d.Add(RA)
		models2d.Add(OA)
		models2d.Add(EA)

		'--- DRAW ARROWS ---'

		'-SA Arrow
		Dim arSRightStart = center11.PolarRight(BoundaryAwayFromJoint + ArrowShort)
		Dim arSRightstartshortup = arSRightStart.PolarLeft(ArrowShort).PolarUp(ArrowShort / 2)
		Dim arSRightstartshortdown = arSRightStart.PolarLeft(ArrowShort).PolarDown(ArrowShort / 2)
		models2d.Add(New Geometry.Polyline({arSRightStart, arSRightstartshortup, arSRightstartshortdown}).ToVdPolyline(document, Color.Red, 0, Geometry.Polyline.ClosedFlagArgument.Open, Color.Red))

		'-RA Arrow
		Dim arRRightStart = center12.PolarRight(BoundaryAwayFromJoint)
		Dim arRRightstartshortup = arRRightStart.PolarRight(ArrowShort).PolarUp(ArrowShort / 2)
		Dim arRRightstartshortdown = arRRightStart.PolarRight(ArrowShort).PolarDown(ArrowShort / 2)
		models2d.Add(New Geometry.Polyline({arRRightStart, arRRightstartshortup, arRRightstartshortdown}).ToVdPolyline(document, Color.Blue, 0, Geometry.Polyline.ClosedFlagArgument.Open, Color.Blue))

		'-OA Arrow
		Dim arOARightStart = center21.PolarLeft(BoundaryAwayFromJoint)
		Dim arOARightstartshortup = arOARightStart.PolarLeft(ArrowShort).PolarUp(ArrowShort / 2)
		Dim arOARightstartshortdown = arOARightStart.PolarLeft(ArrowShort).PolarDown(ArrowShort / 2)
		models2d.Add(New Geometry.Polyline({arOARightStart, arOARightstartshortup, arOARightstartshortdown}).ToVdPolyline(document, Color.Green, 0, Geometry.Polyline.ClosedFlagArgument.Open, Color.Green))

		'-EA Arrow
		Dim arERightStart = center22.PolarLeft(BoundaryAwayFromJoint + ArrowShort)
		Dim arERightstartshortup = arERightStart.PolarRight(ArrowShort).PolarUp(ArrowShort / 2)
		Dim arERightstartshortdown = arERightStart.PolarRight(ArrowShort).PolarDown(ArrowShort / 2)
		models2d.Add(New Geometry.Polyline({arERightStart, arERightstartshortup, arERightstartshortdown}).ToVdPolyline(document, Color.Yellow, 0, Geometry.Polyline.ClosedFlagArgument.Open, Color.Yellow))

		'--- DRAW RECTANGLE FOR LARGETR MODEL CONNECTION ---'
		models2d.AddRange(ConnectionSpigotSAOutlet.GetSketch2D(document, 0.0175, 0.006, True, True, True, True))
		models2d.AddRange(ConnectionSpigotRAInlet.GetSketch2D(document, 0.0175, 0.006, True, True, True, True))
		models2d.AddRange(ConnectionSpigotOAInlet.GetSketch2D(document, 0.0175, 0.006, True, True, True, True))
		models2d.AddRange(ConnectionSpigotEAOutlet.GetSketch2D(document, 0.0175, 0.006, True, True, True, True))

		' The draw order is applied to the whole list once every figure is in it; figures added
		' after this call are not covered.
		Architectural.Sketches.Sketcher2D.SetDrawOrder(models2d, "012")

		Return models2d
	End Function

	''' <summary>
	''' Entry point for callers that give no curve resolution or view flag; it supplies 20 and True.
	''' </summary>
	Public Overrides Function GetModel3DFigures(ByVal doc As vdDocument, ByVal penColor As Color, ByVal LenUnit As Integer, ByVal RenderMode As Drawings.ViewTypes3D) As List(Of vdFigure)
		Return GetModel3DFigures(doc, penColor, LenUnit, RenderMode, 20, True)
	End Function

	Public Overloads Function GetModel3DFigures(ByVal doc As vdDocument, ByVal penColor As Color, ByVal LenUnit As Integer, ByVal RenderMode As Drawings.ViewTypes3D, ByVal CurveResolution As Integer, ByVal lAssemblyView As Boolean) As List(Of vdFigure)
		Dim models3d As New List(Of vdFigure)

		Dim l As Double = Units.ConvertDimensionsToLength(Length, LenUnit) 'm
		Dim d As Double = Units.ConvertDimensionsToLength(Depth, LenUnit) 'm
		Dim h As Double = Units.ConvertDimensionsToLength(Height, LenUnit) 'm

		'Main body
		Dim MainPolyiline As New VelmeMex.Geometry.Rectangle(l, d, Center, 0)
		' Body: the l by d plan rectangle extruded by h in penColor.
		models3d.AddRange(Drawings.CommonSketches.GetExtruded3DPolyline(doc, MainPolyiline.ToPolyline(), h, penColor))

		'Left Conn Extruded:

		Dim WidthLeftConn As Double = 0.2
		Dim LengthLeftConn As Double = 0.2
		Dim HeightLeftConn As Double = 0.05
		Dim LeftConnBase As Double = 0.01
		Dim LeftConnPolyline As New VelmeMex.Geometry.Rectangle(WidthLeftConn, HeightLeftConn, Center, 0)
		Dim LeftConnTransform As New Matrix
		' Offsets are measured from Center. x = (l - 0.2)/2 - 0.01 puts the box's +x face 0.01 m
		' inside the body end; with l = 0.76 that gives 0.27 + 0.1 = 0.37 = 0.38 - 0.01. y = -(d +
		' 0.05)/2 sets the 0.05-deep box just outside the -y face, and z shifts it by half of h
		' minus its 0.2 extrusion.
		LeftConnTransform.TranslateMatrix((l - WidthLeftConn) / 2 - LeftConnBase, -(d + HeightLeftConn) / 2, (h - LengthLeftConn) / 2)

		models3d.AddRange(Drawings.CommonSketches.GetExtruded3DPolyline(doc, LeftConnPolyline.ToPolyline(), LengthLeftConn, Color.DarkGreen, Drawings.CommonSketches.KapakiaStyles.Both, LeftConnTransform))

		'Bottom Conn Extruded:

		Dim LengthBottomConn As Double = 0.25
		Dim WidthBottomConn As Double = 0.25
		Dim HeightBottomConn As Double = 0.03
		Dim BottomConnPolyline As New VelmeMex.Geometry.Rectangle(LengthBottomConn, HeightBottomConn, Center, 0)
		Dim BottomConnTransform As New Matrix
		' Same scheme for the 0.25 m box: it is centred in x, sits flush outside the -y face
		' through -(d + 0.03)/2, and is shifted by (h - 0.25)/2 in z.
		BottomConnTransform.TranslateMatrix(0, -(d + HeightBottomConn) / 2, (h - WidthBottomConn) / 2)

		models3d.AddRange(Drawings.CommonSketches.GetExtruded3DPolyline(doc, BottomConnPolyline.ToPolyline(), WidthBottomConn, Color.DarkBlue, Drawings.CommonSketches.KapakiaStyles.Both, BottomConnTransform))


		' The spigots are added without arrows; CurveResolution and lAssemblyView pass straight
		' through, and the last flag is fixed at False.
		models3d.AddRange(ConnectionSpigotSAOutlet.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView, False))
		models3d.AddRange(ConnectionSpigotRAInlet.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView, False))
		models3d.AddRange(ConnectionSpigotOAInlet.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView, False))
		models3d.AddRange(ConnectionSpigotEAOutlet.GetSketch3D_WithoutArrow(doc, LenUnit, CurveResolution, lAssemblyView, False))
		Return models3d
	End Function

#End Region '(shapes)

End Class
End Namespace
