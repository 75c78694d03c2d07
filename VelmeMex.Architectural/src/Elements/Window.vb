' Represents a window set into a wall, taking its position, height and elevation from the Opening
' base. UpdateGeometry derives LeftLine, RightLine and a closed four-point Polyline from the From
' and To points and the wall thickness. Every drawing method reads those results: the outline, the
' 2D sketch, the 3D figures and the flat figures. They must therefore be rebuilt whenever the
' points or the wall change. Floor, Wall and their Building supply the elevations, view settings
' and units used while drawing.
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Reports
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdObjects
Imports System.Math

Namespace Elements
	Public Class Window : Inherits Opening
	   Private _TopSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", 0.1D, 10D, 0.1D, "", "", False, "Cat_Dimensions", SchemaInfo.PropType.Number, False, "")
		Private _TopUnit As Integer = 801

	   Public Sub New()
			MyBase.New
		End Sub

		''' <summary>
		''' Builds the geometry immediately, so a window made this way can be sketched at once; the
		''' parameterless constructor does not do this.
		''' </summary>
		Public Sub New(fFloor As Floor, Name As String, FromPoint As Point, ToPoint As Point, Height As Double, Elevation As Double, OpeningType As OpeningType, Wall As Wall, tagTextVisible As Boolean, tagTextHeight As Decimal)
			MyBase.New(fFloor, Name, FromPoint, ToPoint, Height, Elevation, OpeningType, Wall)
			Me.TagTextVisible = tagTextVisible
			Me.TagTextHeight = tagTextHeight
			UpdateGeometry(Nothing)
		End Sub

#Region "Grips, common properties, updateGeometry"

		''' <summary>
		''' Grip order depends on the tag: when it is visible the tag grip comes first, otherwise
		''' the From grip is first.
		''' </summary>
		Public Overrides ReadOnly Property Grips As List(Of aPoint)
			Get
				Dim grps As New List(Of aPoint)
				If Me.TagTextVisible Then grps.Add(New aPoint(Me.TagPoint, Me, aPoint.PointType.TextBoxGrip, -1, Nothing))
				grps.Add(New aPoint(Me.FromPoint, Me, aPoint.PointType.WindowFromPoint, -1, Nothing))
				grps.Add(New aPoint(Me.ToPoint, Me, aPoint.PointType.WindowToPoint, -1, Nothing))
				Return grps
			End Get
		End Property
	
		Public Overrides ReadOnly Property CommonProperties As System.Collections.Generic.List(Of String)
			Get
				Return New List(Of String) From {"Height", "Elevation"}
			End Get
		End Property

		''' <summary>
		''' Derived from Elevation and Height, so setting it keeps Elevation and changes Height:
		''' with Elevation 0.9, setting Top to 2.1 gives Height 1.2.
		''' </summary>
		Public Property Top As Double
			Get
				Return Elevation + Height
			End Get
			Set(value As Double)
			   Height = value - Elevation
			End Set
		End Property
		
		''' <summary>
		''' Will be called after a grip-drag. Calculates points and lines whic are determined by the From and To points of the element. Then creates polyline.
		''' </summary>
		''' <param name="Args"></param>
	   Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
         ' The left line runs from the From point to the To point, which are kept on the wall's
         ' face.
         Dim lLine As New Line(_FromPoint, _ToPoint, "")
			lLine.Tag = "left"
			_LeftLine = lLine
			' Without a wall, only the left line is refreshed; RightLine, Polyline and the
			' bounding box keep whatever they held before.
			If Wall Is Nothing Then Return
			' The line is displaced by the wall thickness toward angle minus 90° and then
			' inverted, so the vertices From, To, Right.From, Right.To go round the rectangle
			' without crossing. For example, From (0,0), To (1,0) and thickness 0.2 give (0,0),
			' (1,0), (1,-0.2), (0,-0.2).
			_RightLine = lLine.GetDisplaced(lLine.Angle - PI / 2, Wall.Thickness).GetInverted
			_Polyline = New Geometry.Polyline({_FromPoint, _ToPoint, RightLine.FromPoint, RightLine.ToPoint})
			_Polyline.IsClosed = true
			' The box is only expanded to include the new polyline; it is not rebuilt here.
			BoundingBox.ExpandToInclude(Polyline)
		End Sub

#End Region

		Public overrides ReadOnly Property HasMoveConstraints As Boolean
			Get
				Return True
			End Get
		End Property

#Region "Outline"

		Public Overrides Function GetOutline(Document As vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of vdFigure)
			Dim figures As New List(Of vdFigure)
			figures.Add(Polyline.ToVdPolyline(Document, color, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.AddClosingVertex, Nothing, False, "", Nothing))
			Return figures
		End Function
	
		
#End Region

#Region "Get sketches, vdFigures, vdFaces"

			''' <summary>
			''' Dimensions are drawn only when this window is selected and it is the floor's only
			''' selected element. The -1 length keeps the full, unshortened lines.
			''' </summary>
			Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
			Dim s As New Sketch(Me)
			s.Figures.AddRange(Get2DFigures(Document, selected, sketchType, selected And Floor.Selection.Count = 1, -1))
			If MustSketchThermalBridges Then s.Figures.AddRange(GetThermalBridges2dFigures(Document, selected, sketchType))
			s.SetDrawOrder(s.Figures, "009")
			Return s
		End Function
		
		''' <summary>
		''' Builds the plan view: the outline hatched light green, and the pen black in a normal
		''' sketch or light gray otherwise. It then adds optional dimensions, the tag and two lines
		''' that mark the glazing inside the wall.
		''' </summary>
		Public Function Get2DFigures(document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, addDimensions As Boolean, Optional DrawLength As Double = -1) As List(Of vdFigure)
			'Selected=True indicates both that the base element is selected (color etc.) and that it must be enlarged
			Dim res As New List(Of vdFigure)
			Dim vdPlineO As vdPolyline = Polyline.ToVdPolyline(document, Nothing, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
			If sketchType = Sketcher2D.SketchType.Normal Then
				vdPlineO.PenColor.SystemColor = Color.Black
			Else
				vdPlineO.PenColor.SystemColor = Color.LightGray
			End If
			vdPlineO.HatchProperties = New vdHatchProperties
			vdPlineO.HatchProperties.FillColor.AlphaBlending = 100
			vdPlineO.HatchProperties.FillColor.SystemColor = Color.LightGreen
			If selected Then vdPlineO.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
			
			'Add dimensions
			If addDimensions Then
				' Text height is 15 pixels at the current layout scale, so labels keep their size
				' on screen at any zoom.
				Dim textHeight As Double = document.ActiveLayOut.PixelSize * 15
				' d1 and d2 measure from the ends of the wall's left line to the window's From and
				' To points. d3 and d4 measure the same gaps on the wall's opposite face.
				Dim dist1 As New VelmeMex.Architectural.Sketches.Distance(Wall.LeftLine.FromPoint, FromPoint, textHeight, Wall.Building.LengthUnitDescription, 3, 0.4, True, True, "d1=", -1)
				Dim dist2 As New VelmeMex.Architectural.Sketches.Distance(ToPoint, Wall.LeftLine.ToPoint, textHeight, Wall.Building.LengthUnitDescription, 3, 0.4, True, True, "d2=", -1)
				Dim dist3 As New VelmeMex.Architectural.Sketches.Distance(Wall.RightLine.FromPoint, RightLine.FromPoint, textHeight, Wall.Building.LengthUnitDescription, 3, 0.4, True, True, "d3=", -1)
				Dim dist4 As New VelmeMex.Architectural.Sketches.Distance(RightLine.ToPoint, Wall.RightLine.ToPoint, textHeight, Wall.Building.LengthUnitDescription, 3, 0.4, True, True, "d4=", -1)
				res.AddRange(dist1.GetSketch(document, True))
				res.AddRange(dist2.GetSketch(document, True))
				res.AddRange(dist3.GetSketch(document, True))
				res.AddRange(dist4.GetSketch(document, True))
			End If
			res.Add(vdPlineO)
			
			'Add tag
			If TagTextVisible Then res.AddRange(GetTag2DFigures(document, TagPoint, selected))

			'Shape inside wall
			Dim d As Double = Wall.Thickness / 3
			Dim a As Double = LeftLine.Angle
			Dim r As Double = Wall.Thickness
			Dim FromPointV3 As gPoint = LeftLine.FromPoint.Polar(a - PI / 2, r / 2 - d / 2).TogPoint()
			Dim ToPointV3 As gPoint = LeftLine.ToPoint.Polar(a - PI / 2, r / 2 - d / 2).TogPoint()
			Dim leftLine1 As New vdLine(document, FromPointV3, ToPointV3)
			If sketchType = Sketcher2D.SketchType.Normal Then
				leftLine1.PenColor.SystemColor = Color.Black
			Else
				leftLine1.PenColor.SystemColor = Color.LightGray
			End If
			res.Add(leftLine1)

			Dim FromPointV32 As gPoint = LeftLine.FromPoint.Polar(a - PI / 2, r / 2 + d / 2).TogPoint()
			Dim ToPointV32 As gPoint = LeftLine.ToPoint.Polar(a - PI / 2, r / 2 + d / 2).TogPoint()
			Dim leftLine2 As New vdLine(document, FromPointV32, ToPointV32)
			If sketchType = Sketcher2D.SketchType.Normal Then
				leftLine2.PenColor.SystemColor = Color.Black
			Else
				leftLine2.PenColor.SystemColor = Color.LightGray
			End If
			res.Add(leftLine2)
			
			' A non-negative DrawLength discards everything built so far, including the
			' dimensions, tag and hatch. It keeps only plain lines from the outline segments and
			' the two inner lines, shortened by GetReducedLines.
			If DrawLength > -1 Then
				res.Clear()
				'Generating lines
				Dim lineList As New List(Of Line)
				lineList.AddRange(Polyline.LineSegments)
	   
				lineList.Add(New Line(New Point(FromPointV3, 1, -1), New Point(ToPointV3, 1, -1), ""))
				lineList.Add(New Line(New Point(FromPointV32, 1, -1), New Point(ToPointV32, 1, -1), ""))
	   
				Dim newLineSegments As List(Of Line) = Geometry.Line.GetReducedLines(lineList, DrawLength)
				For Each line As Geometry.Line In newLineSegments
					res.Add(line.ToVdline(document, Nothing, VdConstLineWeight.LW_0, Nothing, "", Nothing))
				Next
			End If

			' Figures with a black pen, or with no pen colour, are marked as foreground; light
			' gray figures are left unchanged.
			res.ForEach(Sub(f) If f.PenColor.SystemColor = Color.Empty OrElse f.PenColor.SystemColor = Color.Black OrElse f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True)
			Return res
		End Function

		''' <summary>
		''' Shown only when the base flag and both building view settings, Windows3D and
		''' ArchElements3D, are on; the setter stores only the base flag.
		''' </summary>
		Public Overrides Property Visible3D As Boolean
			Get
				Return MyBase.Visible3D AndAlso Floor.Building.ViewSettings.Windows3D AndAlso Floor.Building.ViewSettings.ArchElements3D
			End Get
			Set(value As Boolean)
				MyBase.Visible3D = value
			End Set
		End Property

		''' <summary>
		''' Uses the building's current 3D view type to choose the drawing style.
		''' </summary>
		Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
			Dim s As New Sketch(Me)
			s.Figures.AddRange(Get3DFigures(Document, selected, Floor.Building.ViewSettings.ViewType3D, True, -1))
			If MustSketchThermalBridges Then s.Figures.AddRange(GetThermalBridges3dFigures(Document, selected))
			Return s
		End Function
		
		''' <summary>
		'''  Returns 3d vdFigures which have the form of this element in 3d.
		''' </summary>
		''' <param name="d">vdDocument that will be used to create the figures.</param>
		''' <param name="Selected">Whether this figure must have the "Selected" color.</param>
		''' <returns></returns>
		Public Overrides Function Get3DFigures(d As vdDocument, Selected As Boolean, renderMode As ViewTypes3D, Optional AddThermalBridges As Boolean = True, Optional OverrideHeight As Double = -1) As List(Of vdFigure)
			' Light gray normally, opaque green when selected.
			Dim color As Color = Color.LightGray
			If Selected Then color = Color.FromArgb(0, 255, 0)
			Dim Figures3D As New List(Of vdFigure)
			Select Case renderMode
				' Both faces are lifted by the floor elevation. Each left-face vertex is then
				' joined to the opposite side by a line one wall thickness long, drawn
				' perpendicular to the wall in the same direction used to offset RightLine.
				Case ViewTypes3D.Hidden, ViewTypes3D.Shaded
					Dim polyL As vdPolyline = GetLeftFace(-1).ToVdPolyline(d, color, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.AddClosingVertex, Nothing, False, "", Nothing)
					Dim polyR As vdPolyline = GetRightFace().ToVdPolyline(d, color, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.AddClosingVertex, Nothing, False, "", Nothing)
					For Each v As VectorDraw.Geometry.Vertex In polyL.VertexList
						v.Z += Floor.Elevation
					Next
					For Each v As VectorDraw.Geometry.Vertex In polyR.VertexList
						v.Z += Floor.Elevation
					Next
					For i As Integer = 0 To polyL.VertexList.Count - 1
						Dim p2 As gPoint = DirectCast(polyL.VertexList(i), gPoint).Polar(Wall.Angle - PI / 2, Wall.Thickness)
						Dim li1 As New vdLine(d, polyL.VertexList(i), p2)
						li1.PenColor.SystemColor = color
						Figures3D.Add(li1)
					Next
					Figures3D.Add(polyL)
					Figures3D.Add(polyR)
				Case ViewTypes3D.Flat
				    Figures3D.AddRange(Me.GetFlatFigures(d,  selected))
				' Draws a single translucent face along the middle line. Its base is the sum of
				' the floor, wall and window elevations, and its height is the window height.
				Case ViewTypes3D.Plot
					Dim c As Color = If(Selected, Color.FromArgb(100, 0, 255, 0), Color.FromArgb(100, 0, 0, 200))
					Dim response1 As vd3DFace = CommonShapes.GetVDFaceFromLine(d, MiddleLine, Floor.Elevation + Wall.Elevation + Elevation, Height, c)
					Figures3D.Add(response1)
			End Select
			Return Figures3D
		End Function

		''' <summary>
		''' Repeats the plan shapes of the 2D sketch, without dimensions, tag or colour choice, with
		''' every figure placed at the floor elevation and drawn in the foreground.
		''' </summary>
		Protected Overrides Function GetFlatFigures(document As vdDocument, Selected As Boolean) As List(Of vdFigure)
	        Dim Figures As New List(Of vdFigure)
	        Dim elevation As Double = Floor.Elevation
	        ' Z is set on a new Geometry.Polyline built from the outline, not on the element's Polyline
	        ' itself.
	        Dim pl As Geometry.Polyline = New Geometry.Polyline(Polyline)
	        pl.Z = elevation
	        Dim VDPolylineO As vdPolyline = pl.ToVdPolyline(document, Nothing, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
	        VDPolylineO.PenColor.IsForGround = True
	        VDPolylineO.HatchProperties = New vdHatchProperties
	        VDPolylineO.HatchProperties.FillColor.AlphaBlending = 100
	        VDPolylineO.HatchProperties.FillColor.SystemColor = Color.LightGreen
	        If Selected Then VDPolylineO.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
	        Figures.Add(VDPolylineO)

	        'Shape inside wall
	        Dim d As Double = Wall.Thickness / 3
	        Dim a As Double = LeftLine.Angle
	        Dim r As Double = Wall.Thickness
	        Dim FromPointV3 As gPoint = LeftLine.FromPoint.Polar(a - PI / 2, r / 2 - d / 2).TogPoint()
	        Dim ToPointV3 As gPoint = LeftLine.ToPoint.Polar(a - PI / 2, r / 2 - d / 2).TogPoint()
	        Dim leftLine1 As New vdLine(document, FromPointV3, ToPointV3)
	        leftLine1.PenColor.IsForGround = True
			' Both ends of each inner line get the floor elevation, so the lines lie in the same
			' plane as the outline.
			leftLine1.StartPoint.Z = elevation
			leftLine1.EndPoint.Z = elevation
	        Figures.Add(leftLine1)

	        Dim FromPointV32 As gPoint = LeftLine.FromPoint.Polar(a - PI / 2, r / 2 + d / 2).TogPoint()
	        Dim ToPointV32 As gPoint = LeftLine.ToPoint.Polar(a - PI / 2, r / 2 + d / 2).TogPoint()
	        Dim leftLine2 As New vdLine(document, FromPointV32, ToPointV32)
	        leftLine2.PenColor.IsForGround = True
			leftLine2.StartPoint.Z = elevation
			leftLine2.EndPoint.Z = elevation
	        Figures.Add(leftLine2)
	        Return Figures
	    End Function

#End Region

	End Class
End Namespace
