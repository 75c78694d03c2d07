' Builds VectorDraw geometry for construction materials, layered construction types, window and
' door opening types, and thermal-bridge blocks. The Add* methods draw into a document the caller
' supplies. The Get*Image and thumbnail functions draw into one shared hidden document and export
' it as an Image through Drawings.Export.DocumentToImage. A construction type becomes one
' MaterialSlice per detail: each slice is a unit square stacked below the previous one by its
' laminate thickness, extruded, then rotated to suit the element type. An opening becomes a frame
' polyhatch, a grid of glass panes and muntins, and optional roll-box and sheet figures trimmed by
' a sloped clip line. Every shared-document caller resets or clears that one document before
' drawing, so two calls must not overlap.
Imports System.Drawing
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Geometry
Imports VelmeMex.Reflection
Imports VelmeMex.vdUtil
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.Constants
Imports vdObjects = VectorDraw.Professional.vdObjects
Imports vdPrimaries = VectorDraw.Professional.vdPrimaries
Imports vdFigures = VectorDraw.Professional.vdFigures
Imports vdCollections = VectorDraw.Professional.vdCollections
Imports VectorDraw.Render

Namespace Sketches

	''' <summary>
	''' Static helper with no instance state; its only shared state is the lazily created document
	''' component behind TempDoc.
	''' </summary>
	Public Class ConstructionTypeSketcher

		''' <summary>
		''' Selects which leader-line layout GetDescriptionLinePoints computes. Only these two
		''' values have a branch there.
		''' </summary>
		Private Enum Orientation
			Vertical = 1
			Horizontal = 2
		End Enum

		''' <summary>
		''' Created on first use of TempDoc and kept for the life of the process; every off-screen
		''' export reuses it.
		''' </summary>
		Private Shared _dc As vdDocumentComponent
		''' <summary>
		''' Returns the same document on every call. Callers must reset it (New, ClearAll or
		''' RemoveAll) because entities, images and hatch patterns from the previous export
		''' otherwise remain.
		''' </summary>
		Private Shared ReadOnly Property TempDoc As vdObjects.vdDocument
			Get
				If _dc Is Nothing Then _dc = New vdDocumentComponent
				Return _dc.Document
			End Get
		End Property

		Private Shared _HatchImagesCache As New List(Of Image)

		''' <summary>
		''' Replaces everything in the given document with one 1 x 1 x 0.3 block that previews the
		''' material, then switches to perspective render mode and points the camera at it. The
		''' block uses the material's texture when it has one, otherwise its 3D colour and
		''' transparency.
		''' </summary>
		Public Shared Sub AddConstructionMaterial3D(document As vdObjects.vdDocument,
													 material As Elements.ConstructionMaterial)

			' Empties the caller's model space: this preview is meant to be the only content of
			' the document.
			document.Model.Entities.RemoveAll()

			' The square is never added to the document itself; it only serves as the boundary
			' curve of the polyhatch built below.
			Dim s As New vdFigures.vdPolyline
			s.VertexList.Add(New gPoint(0, 0))
			s.VertexList.Add(New gPoint(1, 0))
			s.VertexList.Add(New gPoint(1, 1))
			s.VertexList.Add(New gPoint(0, 1))
			s.PenColor.SystemColor = Color.Blue
			s.Flag = VdConstPlineFlag.PlFlagCLOSE

			Dim cs As New vdCollections.vdCurves
			cs.AddItem(s)


			Dim sl As New vdFigures.vdPolyhatch
			' Binds the hatch to the document without adding it, so setDocumentDefaults can copy
			' the document's current defaults; the hatch becomes visible only through AddItem
			' further down.
			sl.SetUnRegisterDocument(document)
			sl.setDocumentDefaults()
			sl.PolyCurves.AddItem(cs)
			' The flat square is extruded 0.3 along +Z, which turns it into the block.
			sl.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
			sl.Thickness = 0.3
			sl.HatchProperties = New vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)

			If material.HasTexture Then

				' An image definition already loaded for the same full path is reused; a new one
				' is added only on a miss, so repeated previews do not pile up image entries.
				Dim imageDef As vdPrimaries.vdImageDef = document.Images.FindFullPathName(material.TextureFile)
				If imageDef Is Nothing Then imageDef = document.Images.Add(material.TextureFile)
				Dim c As New vdObjects.vdColor(vdObjects.vdColor.ColorType.vdColorMATERIAL)
				c.SystemColor = Color.Blue
				c.MaterialImage = imageDef
				' Uniform scale matrix for the texture mapping. With TextureScale = 2, all three
				' axes are scaled by 2.
				Dim g As New Matrix
				g.ScaleMatrix(material.TextureScale, material.TextureScale, material.TextureScale)
				c.MaterialMatrix = g
				sl.PenColor = c
			Else
				sl.PenColor.SystemColor = material.Color3D
				' CByte rounds Alpha3D and throws OverflowException for values outside 0..255.
				sl.PenColor.AlphaBlending = CByte(material.Alpha3D)
			End If

			document.Model.Entities.AddItem(sl)

			document.PerspectiveMod = vdRender.VdConstPerspectiveMod.PerspectON
			document.RenderMode = vdRender.Mode.Render
			' Camera sits below, left of and above the block, looking at a point 0.4 above the
			' origin, so the top face and two sides are visible.
			document.CommandAction.LookAt(New gPoint(-0.7, -0.9, 0.9), New gPoint(0, 0, 0.4))
			document.Redraw(True)

		End Sub

		''' <summary>
		''' Produces an 800 x 800 preview of a material. Unlike the other exporters it does not call
		''' TempDoc.New, so images and hatch patterns loaded by earlier exports stay in the shared
		''' document.
		''' </summary>
		Public Shared Function GetConstructionMaterial3DImage(m As Elements.ConstructionMaterial) As Image
			TempDoc.Model.Entities.RemoveAll()
			TempDoc.ActiveLayOut.BkColorEx = Color.White
			AddConstructionMaterial3D(TempDoc, m)
			Return Drawings.Export.DocumentToImage(TempDoc, 800, 800, False)
		End Function

		''' <summary>
		''' Draws a hatched rectangle sized by the construction type's element type inside a white
		''' border, and exports it. For a wall 0.25 thick the sample is 1 along X by 0.25 along Y in
		''' a 100 x 50 image; element types not listed keep the 0.8 x 0.8 sample in a 100 x 50
		''' image.
		''' </summary>
		Public Shared Function GetConstructionTypeThumbnailImage(c As Elements.ConstructionType, Optional fixedImageSize As Boolean = False) As Image

			' The pattern table is reset and refilled from the hatch library on every call, so the
			' lookup by name below sees exactly the library patterns.
			TempDoc.New()
			TempDoc.HatchPatterns.RemoveAll()
			LoadHatches(TempDoc)
			TempDoc.Model.Entities.RemoveAll()
			TempDoc.ActiveLayOut.BkColorEx = Color.White

			Dim p1 As New vdFigures.vdPolyline
			Dim p2 As New vdFigures.vdPolyline

			p1.SetUnRegisterDocument(TempDoc)
			p1.setDocumentDefaults()
			p1.PenColor.SystemColor = Color.Black
			p2.SetUnRegisterDocument(TempDoc)
			p2.setDocumentDefaults()

			Dim W As Double = 0.8
			Dim H As Double = 0.8
			Dim ImageWidth As Integer = 100
			Dim ImageHeight As Integer = 50

			Select Case c.ElementType
				Case Elements.ConstructionType.ElementTypes.Walls, Elements.ConstructionType.ElementTypes.Beams
					W = c.Thickness
					H = 1
					ImageWidth = 100
					ImageHeight = 50
				Case Elements.ConstructionType.ElementTypes.Columns
					H = c.Thickness
					W = c.Thickness
					ImageWidth = 50
					ImageHeight = 50
				Case Elements.ConstructionType.ElementTypes.Slabs, Elements.ConstructionType.ElementTypes.Roofs
					H = 0.5
					W = 0.5
					ImageWidth = 50
					ImageHeight = 50
			End Select

			' A fixed size ignores the element type and gives every type the same 3 x 3 sample and
			' 100 x 100 image, so thumbnails line up in a list.
			If fixedImageSize Then
				W = 3
				H = 3
				ImageWidth = 100
				ImageHeight = 100
			End If

			' H is laid along X and W along Y. The trailing zeros give z = 0 and straight
			' segments.
			p1.VertexList.Add(0, 0, 0, 0)
			p1.VertexList.Add(H, 0, 0, 0)
			p1.VertexList.Add(H, W, 0, 0)
			p1.VertexList.Add(0, W, 0, 0)
			p1.Flag = VdConstPlineFlag.PlFlagCLOSE

			' The border is 0.1 larger on every side and drawn white on the white background, so
			' it adds a margin to the drawing's extents without being seen.
			Dim d As Double = 0.1
			p2.VertexList.Add(-d, -d, 0, 0)
			p2.VertexList.Add(H + d, -d, 0, 0)
			p2.VertexList.Add(H + d, W + d, 0, 0)
			p2.VertexList.Add(-d, W + d, 0, 0)
			p2.Flag = VdConstPlineFlag.PlFlagCLOSE
			p2.PenColor.SystemColor = Color.White
			' With no pattern name the sample is only a black outline. A name missing from the
			' loaded library leaves HatchPattern set to Nothing.
			If Not (c.HatchPattern = "") Then
				p1.HatchProperties = New vdObjects.vdHatchProperties
				p1.HatchProperties.FillMode = VdConstFill.VdFillModeHatch
				Dim hatch As vdPrimaries.vdHatchPattern = TempDoc.HatchPatterns.FindName(c.HatchPattern)
				p1.HatchProperties.HatchPattern = hatch
				p1.HatchProperties.HatchScale = c.HatchScale
				p1.HatchProperties.FillBkColor.SystemColor = c.FillBkColor
				p1.HatchProperties.FillColor.SystemColor = c.FillColor
			End If

			' The border is added first, so the hatched sample is the later entity in the model.
			TempDoc.Model.Entities.AddItem(p2)
			TempDoc.Model.Entities.AddItem(p1)

			Dim im As Image = Drawings.Export.DocumentToImage(TempDoc, ImageWidth, ImageHeight, False)

			Return im

		End Function

		''' <summary>
		''' Resets the shared document, switches it to a top view, zooms to extents and then by 1.2,
		''' and exports at the requested size (100 x 500 by default).
		''' </summary>
		Public Shared Function GetConstructionTypeCrossSection(c As Elements.ConstructionType, Optional ImageWidth As Integer = 100, Optional ImageHeight As Integer = 500) As Image
			TempDoc.New()
			TempDoc.Model.Entities.RemoveAll()
			TempDoc.ActiveLayOut.BkColorEx = Color.White

			vdCommandAction.View3D_VTop(TempDoc)
			TempDoc.ZoomExtents()
			TempDoc.ZoomScale(1.2)

			Return Drawings.Export.DocumentToImage(TempDoc, ImageWidth, ImageHeight, False)

		End Function

		''' <summary>
		''' Renders the layered construction type in 3D. The figures are added without
		''' ExtraCommands, so this method sets the render view and camera itself.
		''' </summary>
		Public Shared Function GetConstructionType3DImage(c As Elements.ConstructionType, Optional ImageWidth As Integer = 300,
														   Optional ImageHeight As Integer = 300, Optional Addtext As Boolean = True) As Image

			TempDoc.New()
			TempDoc.Model.Entities.RemoveAll()
			TempDoc.ActiveLayOut.BkColorEx = Color.White
			AddConstructionType3D(TempDoc, c)
			vdCommandAction.View3D_Render(TempDoc)
			' The camera is moved before ZoomExtents, so the zoom fits the slices as seen from
			' this direction; ZoomScale then changes the framing by 1.5.
			TempDoc.CommandAction.LookAt(New gPoint(1.5, -1.5, 1.5), New gPoint(-0.5, 0, 0.4))
			TempDoc.ZoomExtents()
			TempDoc.ZoomScale(1.5)

			Return Drawings.Export.DocumentToImage(TempDoc, ImageWidth, ImageHeight, False)

		End Function

		''' <summary>
		''' Derives the outline arguments from a detail: index 0 gets the curved outline, the Z
		''' value is the laminate elevation, and the cut size grows by ScaleIncrement per index
		''' (index 3 with the default gives 0.15).
		''' </summary>
		Private Shared Function GetLaminatePolyline(Detail As Elements.ConstructionTypeDetail,
													 Optional SampleWidth As Double = 1,
													 Optional SampleHeight As Double = 1,
													 Optional ScaleIncrement As Double = 0.05) As vdFigures.vdPolyline

			Dim Polyline As vdFigures.vdPolyline

			Polyline = GetLaminatePolyline(Detail.Index = 0, Detail.LaminateElevation_Meter, Detail.Index * ScaleIncrement)

			Return Polyline

		End Function

		''' <summary>
		''' Returns a closed unit outline in a plane at height Z with +Z extrusion. Its thickness is
		''' set later, on the polyhatch that uses it as a boundary.
		''' </summary>
		Private Shared Function GetLaminatePolyline(Curved As Boolean, Z As Double, Optional CuttingSize As Double = 0) As vdFigures.vdPolyline

			Dim ThinPolyLine As New vdFigures.vdPolyline

			' The curved outline lowers the far edge by CuttingSize and slopes it down a further
			' 0.05 and 0.1 toward x = 1. The bulges -0.1 and 0.1 on two vertices make that edge
			' wavy. With CuttingSize 0.15 the edge points sit at y = 0.85, 0.8 and 0.75.
			If Curved Then

				Dim p0 As New gPoint(0, 0, Z)
				Dim p1 As New gPoint(0, 1 - CuttingSize, Z)
				Dim p2 As New gPoint(0.5, 1 - CuttingSize - 0.05, Z)
				Dim p3 As New gPoint(1, 1 - CuttingSize - 0.1, Z)
				Dim p4 As New gPoint(1, 0, Z)

				ThinPolyLine.VertexList.Add(p0)
				ThinPolyLine.VertexList.Add(New VectorDraw.Geometry.Vertex(p1, -0.1))
				ThinPolyLine.VertexList.Add(New VectorDraw.Geometry.Vertex(p2, 0.1))
				ThinPolyLine.VertexList.Add(p3)
				ThinPolyLine.VertexList.Add(p4)

			Else

				' Flat case: the plain unit square at height Z.
				ThinPolyLine.VertexList.Add(0, 0, Z, 0)
				ThinPolyLine.VertexList.Add(0, 1, Z, 0)
				ThinPolyLine.VertexList.Add(1, 1, Z, 0)
				ThinPolyLine.VertexList.Add(1, 0, Z, 0)
			End If

			ThinPolyLine.Flag = VdConstPlineFlag.PlFlagCLOSE
			ThinPolyLine.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)

			Return ThinPolyLine

		End Function

		''' <summary>
		''' Wraps a laminate outline into a solid polyhatch extruded along +Z by the layer's
		''' thickness. It is coloured and made transparent from the detail's material, or textured
		''' when the material has a texture file.
		''' </summary>
		Private Shared Function GetLaminatePolyhatch(v As vdFigures.vdPolyline, Document As vdObjects.vdDocument,
													  Detail As Elements.ConstructionTypeDetail) As vdFigures.vdPolyhatch

			Dim Curves As New vdCollections.vdCurves
			Curves.AddItem(v)
			Dim ThinPolyhatch As New vdFigures.vdPolyhatch
			ThinPolyhatch.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
			ThinPolyhatch.SetUnRegisterDocument(Document)
			ThinPolyhatch.setDocumentDefaults()
			ThinPolyhatch.PenColor.SystemColor = Detail.Material.Color3D
			ThinPolyhatch.PolyCurves.AddItem(Curves)
			ThinPolyhatch.HatchProperties = New vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
			' Fill and background colours follow the block, so the visible colour comes from
			' PenColor set above and below.
			ThinPolyhatch.HatchProperties.FillColor.ByBlock = True
			ThinPolyhatch.HatchProperties.FillBkColor.ByBlock = True
			ThinPolyhatch.PenColor.AlphaBlending = CByte(Detail.Material.Alpha3D)
			ThinPolyhatch.Thickness = Detail.LaminateThickness_Meter
			' In the texture branch a new material colour replaces PenColor after the transparency
			' above has been set on the previous one. The image definition is reused by path
			' exactly as in AddConstructionMaterial3D.
			If Detail.Material.HasTexture Then
				Dim imageDef As vdPrimaries.vdImageDef = Document.Images.FindFullPathName(Detail.Material.TextureFile)
				If imageDef Is Nothing Then imageDef = Document.Images.Add(Detail.Material.TextureFile)
				Dim c As New vdObjects.vdColor(vdObjects.vdColor.ColorType.vdColorMATERIAL)
				c.SystemColor = Color.Blue
				c.MaterialImage = imageDef
				Dim g As New Matrix
				g.ScaleMatrix(Detail.Material.TextureScale, Detail.Material.TextureScale, Detail.Material.TextureScale)
				c.MaterialMatrix = g
				ThinPolyhatch.PenColor = c
			End If

			Return ThinPolyhatch

		End Function

		''' <summary>
		''' Computes, through the ByRef arguments, where a layer's label leader starts and ends and
		''' where its marker circle goes. Leaders are spaced evenly by detail index over the detail
		''' count of the owning construction type.
		''' </summary>
		Private Shared Sub GetDescriptionLinePoints(d As Elements.ConstructionTypeDetail, Orientation As Orientation, ByRef StartPoint As gPoint,
													 ByRef EndPoint As gPoint, ByRef CircleCenterPoint As gPoint, Optional SampleWidth As Double = 1,
													 Optional SampleHeight As Double = 1, Optional SampleIncrement As Double = 0.05)

			Const MarginHeight As Double = 0.8

			Select Case Orientation

				' Vertical: the start is on the sample's right edge at the layer's mid-depth, and
				' descends from 0.8 x SampleHeight by equal steps. The end is 0.8 further right
				' and descends from SampleHeight. With 4 details, index 1 and the defaults, the
				' start z is 0.6 and the end z is 0.75.
				Case Sketches.ConstructionTypeSketcher.Orientation.Vertical
					Dim MarginWidth As Double = 0.8
					Dim s1x As Double = SampleWidth
					Dim s1y As Double = -(d.LaminateElevation_Meter + d.LaminateThickness_Meter / 2) + 0.01
					Dim NumD As Integer = d.ConstructionType.Details.Count
					Dim IncrHeight1 As Double = MarginHeight * SampleHeight / NumD
					Dim s1z As Double = MarginHeight * SampleHeight - d.Index * IncrHeight1
					StartPoint = New gPoint(s1x, s1y, s1z)

					Dim s2x As Double = SampleWidth + MarginWidth
					Dim s2y As Double = 0
					Dim IncrHeight2 As Double = (SampleHeight) / NumD
					Dim s2z As Double = SampleHeight - d.Index * IncrHeight2
					EndPoint = New gPoint(s2x, s2y, s2z)

					' The circle centre is the start point without the 0.01 y offset, nudged 0.001
					' in x, so the marker sits on the layer face.
					CircleCenterPoint = New gPoint(s1x + 0.001, -(d.LaminateElevation_Meter + d.LaminateThickness_Meter / 2), s1z)

				' Horizontal: the start and circle share one point at the layer's mid-elevation,
				' and are spread along -Y by index. The end is at x = 0.5 with z rising 0.09 per
				' index. Index 2 of 4 gives start y = -0.5 and end z = 0.18.
				Case Sketches.ConstructionTypeSketcher.Orientation.Horizontal
					Dim NumD As Integer = d.ConstructionType.Details.Count
					Dim IncrHeight As Double = MarginHeight * SampleHeight / NumD
					Dim s1x As Double = 0.001
					Dim s1y As Double = -(SampleHeight * 0.9 - d.Index * IncrHeight)
					Dim s1z As Double = (d.LaminateElevation_Meter + d.LaminateThickness_Meter / 2)
					CircleCenterPoint = New gPoint(s1x, s1y, s1z)
					' A separate copy of the centre, so the start point and the circle centre are
					' not the same object.
					StartPoint = New gPoint(CircleCenterPoint)

					Dim e1x As Double = 0.09
					Dim e2x As Double = 0.5
					Dim e2y As Double = 0
					Dim e2z As Double = d.Index * e1x
					EndPoint = New gPoint(e2x, e2y, e2z)

			End Select
		End Sub

		''' <summary>
		''' Adds a leader for one layer: a small white filled circle at the layer, a foreground line
		''' to the label position, and the material name as text at the end of the line.
		''' </summary>
		Private Shared Sub AddLineDescription(Document As vdObjects.vdDocument, d As Elements.ConstructionTypeDetail, Orientation As Orientation)

			Dim StartPoint As gPoint = Nothing
			Dim EndPoint As gPoint = Nothing
			Dim CircleCenterPoint As gPoint = Nothing

			GetDescriptionLinePoints(d, Orientation, StartPoint, EndPoint, CircleCenterPoint)

			Dim m As New Matrix	'rotate points
			' Translate, rotate, translate back: the circle turns about its own centre and does
			' not move.
			m.TranslateMatrix((-1) * CircleCenterPoint)
			m.RotateXMatrix(HalfPI)
			m.RotateZMatrix(PI / 2)
			m.TranslateMatrix(CircleCenterPoint)

			Dim Circle As New vdFigures.vdCircle
			Circle.SetUnRegisterDocument(Document)
			Circle.setDocumentDefaults()
			Circle.Radius = 0.01
			Circle.Center = CircleCenterPoint
			Circle.PenColor.SystemColor = Color.White
			Circle.HatchProperties = New vdObjects.vdHatchProperties()
			Circle.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
			Circle.Transformby(m)

			Document.Model.Entities.AddItem(Circle)

			Dim l1 As New vdFigures.vdLine()
			l1.SetUnRegisterDocument(Document)
			l1.setDocumentDefaults()
			l1.StartPoint = StartPoint
			l1.EndPoint = EndPoint
			' Foreground colour contrasts with the background, so the leader stays visible on any
			' background.
			l1.PenColor.IsForGround = True
			Document.Model.Entities.AddItem(l1)

			Dim m2 As New Matrix	'rotate points
			' Same pattern about EndPoint: the text turns 90 degrees about X and then 0.93 rad
			' about Z, so it reads in a vertical plane at an angle to the view.
			m2.TranslateMatrix((-1) * EndPoint)
			m2.RotateXMatrix(HalfPI)
			m2.RotateZMatrix(0.93)
			m2.TranslateMatrix(EndPoint)
			Dim t As New vdFigures.vdText
			t.SetUnRegisterDocument(Document)
			t.setDocumentDefaults()
			t.InsertionPoint = EndPoint
			t.Height = 0.05
			t.TextString = d.Material.Name
			t.Transformby(m2)
			t.VerJustify = VdConstVerJust.VdVerMid
			Document.Model.Entities.AddItem(t)

		End Sub

		''' <summary>
		''' Adds a grey slab 0.1 thick, from z = -0.1 to 0, under a sample. It extends 0.2 beyond
		''' the sample on every side. With SampleWidth 1 and DrawThickness 0.3 it spans x -0.2..1.2
		''' and y 0.2..-0.5.
		''' </summary>
		Private Shared Sub AddBase(document As vdObjects.vdDocument, c As Elements.ConstructionType, Optional SampleWidth As Double = 1)

			Dim BaseMargin As Double = 0.2
			Dim BaseThickness As Double = 0.1

			Dim p1 As New vdFigures.vdPolyline
			p1.VertexList.Add(New gPoint(-BaseMargin, BaseMargin, -BaseThickness))
			p1.VertexList.Add(New gPoint(SampleWidth + BaseMargin, BaseMargin, -BaseThickness))
			p1.VertexList.Add(New gPoint(SampleWidth + BaseMargin, -c.DrawThickness_Meter - BaseMargin, -BaseThickness))
			p1.VertexList.Add(New gPoint(-BaseMargin, -c.DrawThickness_Meter - BaseMargin, -BaseThickness))
			p1.Flag = VdConstPlineFlag.PlFlagCLOSE

			Dim curves1 As New vdCollections.vdCurves, SL1 As New vdFigures.vdPolyhatch
			curves1.AddItem(p1)
			SL1.SetUnRegisterDocument(document)
			SL1.setDocumentDefaults()
			SL1.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
			SL1.PenColor.SystemColor = Color.FromArgb(200, 200, 200)
			SL1.PolyCurves.AddItem(curves1)
			SL1.HatchProperties = New vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
			SL1.HatchProperties.FillColor.ByBlock = True
			SL1.HatchProperties.FillBkColor.ByBlock = True
			SL1.Thickness = BaseThickness
			document.Model.Entities.AddItem(SL1)

		End Sub

		''' <summary>
		''' Clears the document and draws a 2D section: one hatched rectangle per detail, w wide and
		''' as tall as the layer, stacked from y = 0 downward. It can also annotate each layer with
		''' its thickness, conductivity, resistance and name, and the section with its total
		''' resistance and the construction type's U value.
		''' </summary>
		Public Shared Sub AddConstructionTypeCrossSection(Document As vdObjects.vdDocument, units As Global.VelmeMex.Units, ConType As Elements.ConstructionType,
														   AddTextDescriptions As Boolean, Optional w As Double = 0.1)

			Dim Unit_ThermalTransmittance_Description As String = units.GetUnitDescription(units.Unit_ThermalTransmittance, False)
			Dim Unit_ThermalResistance_Description As String = units.GetUnitDescription(units.Unit_ThermalResistance, False)
			Dim Unit_ThermalConductivity_Description As String = units.GetUnitDescription(units.Unit_ThermalConductivity, False)

			Document.Model.Entities.RemoveAll()

			' Annotation columns are placed at multiples of Term to the right of the section. With
			' w = 0.1 the columns start at x 0.124, 0.18, 0.28 and 0.42.
			Dim Term As Double = 0.02	'space to line end
			Dim VertMarg As Double = 0.005

			Dim yPos As Double = 0
			Dim TotalR As Double = 0
			Dim TextHeight As Double = 0.0075

			For Each d As Elements.ConstructionTypeDetail In ConType.Details

				Dim p1 As New gPoint(0, yPos)
				' Each rectangle is built from p1 by Polar steps: the layer thickness for the side
				' edge and w for the top and bottom edges.
				Dim p2 As gPoint = p1.Polar(IPI * 1.5, d.LaminateThickness_Meter)
				Dim p3 As gPoint = p2.Polar(0, w)
				Dim p4 As gPoint = p1.Polar(0, w)

				VelmeMex.Architectural.Sketches.ConstructionTypeSketcher.AddPlineWithHatchPattern(Document, {p1, p2, p3, p4},
																								d.Material.FillBkColor,
																								d.Material.FillColor,
																								d.Material.HatchPattern,
																								d.Material.HatchScale)

				' yPos moves to the bottom of this layer before the labels are placed, so the next
				' layer starts there.
				yPos -= d.LaminateThickness_Meter

				If AddTextDescriptions Then

					' Centre of the layer just drawn: the first layer 0.2 thick takes yPos to -0.2
					' and puts the labels at y = -0.1.
					Dim yPosAtLayerCenter As Double = yPos + d.LaminateThickness_Meter / 2

					'start points for text descriptions
					Dim ThicknetStartPoint As New gPoint(w + 1.2 * Term, yPosAtLayerCenter)
					Dim lamdaStartPoint As New gPoint(w + 4 * Term, yPosAtLayerCenter)
					Dim resistanceStartPoint As New gPoint(w + 9 * Term, yPosAtLayerCenter)
					Dim NameStartPoint As New gPoint(w + 16 * Term, yPosAtLayerCenter)

					'points for dimension lines
					Dim p5 As gPoint = p3.Polar(0, Term)
					' p6/p7 and p9/p10 each form a short diagonal tick through the dimension
					' line's ends p5 and p8, 0.005 across and VertMarg up or down.
					Dim p6 As gPoint = p5.Polar(0, 0.005).Polar(Math.PI / 2, VertMarg)	'up
					Dim p7 As gPoint = p5.Polar(Math.PI, 0.005).Polar(Math.PI * 1.5, VertMarg)	'down
					Dim p8 As gPoint = p4.Polar(0, Term)
					Dim p9 As gPoint = p8.Polar(0, 0.005).Polar(Math.PI / 2, VertMarg)   'up
					Dim p10 As gPoint = p8.Polar(Math.PI, 0.005).Polar(Math.PI * 1.5, VertMarg)	'down

					' A layer with thickness gets a dimension line, d, λ and R = d/λ. A
					' zero-thickness layer gets only its R value.
					If d.Thickness > 0 Then	'add dimension lines for thickness

						AddLine(Document, p5, p3, Color.Green)	'add thickness dimension line
						AddLine(Document, p8, p4, Color.Green)
						AddLine(Document, p5, p8, Color.Green)
						AddLine(Document, p6, p7, Color.Green)
						AddLine(Document, p9, p10, Color.Green)

						' The N3/N4 formats follow the current culture's digit grouping and
						' decimal separator.
						AddTextVerticalCenter(Document, $"d={d.Thickness:N3}m", ThicknetStartPoint, TextHeight, Color.Green)
						AddTextVerticalCenter(Document, $"λ={d.Material.Lamda:N3} {Unit_ThermalConductivity_Description}", lamdaStartPoint, TextHeight, Color.Red)
						AddTextVerticalCenter(Document, $"R=d/λ={d.Layer_R:N4} {Unit_ThermalResistance_Description}", resistanceStartPoint, TextHeight, Color.Magenta)

					End If

					If d.Thickness = 0 Then	'point typed by user

						AddTextVerticalCenter(Document, $"R={d.Layer_R:N4} {Unit_ThermalResistance_Description}", resistanceStartPoint, TextHeight, Color.Magenta)

					End If

					AddTextVerticalCenter(Document, d.Material.Name, NameStartPoint, TextHeight, Color.Black)

				End If

				' Summed for every detail whether or not text is drawn; the total is used only in
				' the footer.
				TotalR += d.Layer_R

			Next

			If AddTextDescriptions Then
				' Footer: a magenta rule under the last layer spanning the resistance and name
				' columns, with ΣR and the type's U value written next to it. The U value is read
				' from ConType, not computed from TotalR here.
				Dim ThicknetStartPoint As New gPoint(w + 9 * Term, yPos)
				Dim ResistanceStartPoint As New gPoint(w + 16 * Term, yPos)
				AddLine(Document, ThicknetStartPoint, ResistanceStartPoint, Color.Magenta)	'add thickness dimension line
				AddText(Document, $"ΣR={TotalR:N4} {Unit_ThermalResistance_Description}  ==> U=1/ΣR = {ConType.U:N3} {Unit_ThermalTransmittance_Description}", ThicknetStartPoint.Polar(IPI * 1.5, 1.5 * TextHeight), TextHeight, Color.Magenta)
			End If

		End Sub

		''' <summary>
		''' Draws a 0.07-sized Geometry.Box at (-0.2, -0.1), hatched with the construction type's
		''' own pattern and colours.
		''' </summary>
		Private Shared Sub AddThumbnail(document As vdObjects.vdDocument, ConType As Elements.ConstructionType)

			Dim b As New Geometry.Box(New Geometry.Point(-0.2, -0.1, 0, -1, -1), 0.07, 0.07)
			Dim DrawingPoints As gPoint() = b.Points.Select(Function(p) p.TogPoint()).ToArray
			AddPlineWithHatchPattern(document, DrawingPoints, ConType.FillBkColor, ConType.FillColor, ConType.HatchPattern, ConType.HatchScale)

		End Sub

		''' <summary>
		''' Resets the shared document to an empty white layout with the UCS axis hidden, and writes
		''' it to Filename through the document's SaveAs.
		''' </summary>
		Public Shared Sub SaveConstructionTypeCrossSectionPDF(ConType As Elements.ConstructionType, Filename As String)

			TempDoc.New()
			TempDoc.Model.Entities.RemoveAll()
			TempDoc.ActiveLayOut.BkColorEx = Color.White
			TempDoc.ActiveLayOut.ShowUCSAxis = False
			TempDoc.SaveAs(Filename)

		End Sub

		''' <summary>
		''' Converts each pattern from the hatch library and adds it to the document. It does not
		''' check for existing names; callers either clear the table first or call it only after a
		''' lookup misses.
		''' </summary>
		Public Shared Sub LoadHatches(d As vdObjects.vdDocument)
			Dim ff As New Libraries.Hatches
			For Each f As VelmeMex.Libraries.HatchPattern In ff.Hatches
				Dim h As vdPrimaries.vdHatchPattern = f.TovdHatchPattern
				d.HatchPatterns.AddItem(h)
			Next f
		End Sub

		''' <summary>
		''' Concatenates the figures of every slice, keeping the order of the details.
		''' </summary>
		Private Shared Function GetConstructionType3DFigures(Document As vdObjects.vdDocument, c As Elements.ConstructionType) As List(Of vdPrimaries.vdFigure)

			Dim f As New List(Of vdPrimaries.vdFigure)

			Dim slices As List(Of MaterialSlice) = GetSlices(c)

			For Each Slice As MaterialSlice In slices

				f.AddRange(Slice.Figures(Document))

			Next

			Return f

		End Function

		''' <summary>
		''' Appends the 3D layers of a construction type to the document. With ExtraCommands it
		''' first clears the document, then switches to perspective rendering and aims the camera.
		''' </summary>
		Public Shared Sub AddConstructionType3D(Document As vdObjects.vdDocument, c As Elements.ConstructionType, Optional ExtraCommands As Boolean = False)

			If ExtraCommands Then Document.Model.Entities.RemoveAll()

			For Each s As vdPrimaries.vdFigure In GetConstructionType3DFigures(Document, c)
				Document.Model.Entities.AddItem(s)
			Next

			If ExtraCommands Then
				Document.PerspectiveMod = vdRender.VdConstPerspectiveMod.PerspectON
				Document.RenderMode = vdRender.Mode.Render
				Dim b As VectorDraw.Geometry.Box = Document.Model.Entities.GetBoundingBox(True, True)
				' The eye is 3 units from the bounding-box centre, at -60 degrees in plan. It is
				' raised to z = 2 for walls (which stand up) and to z = 1 for the other types.
				Dim newLookFromPoint As gPoint = b.MidPoint.Polar(-Math.PI / 3, 3)
				If c.ElementType = Elements.ConstructionType.ElementTypes.Walls Then
					newLookFromPoint.z = 2
				Else
					newLookFromPoint.z = 1
				End If
				Document.CommandAction.LookAt(newLookFromPoint, b.MidPoint)
				Document.Redraw(True)
			End If

		End Sub

		''' <summary>
		''' One slice per detail, each 1 x 1 and as thick as its layer. The running offset is
		''' reduced before each slice is made, so a slice's displacement is the bottom of its own
		''' layer: thicknesses 0.02 and 0.2 give displacements -0.02 and -0.22.
		''' </summary>
		Private Shared Function GetSlices(c As Elements.ConstructionType) As List(Of MaterialSlice)

			Dim s As New List(Of MaterialSlice)
			Dim ShiftDown As Double = 0
			For Each Detail As Elements.ConstructionTypeDetail In c.Details
				ShiftDown -= Detail.LaminateThickness_Meter
				s.Add(New MaterialSlice(1, 1, Detail.LaminateThickness_Meter, ShiftDown, False, c.ElementType, Detail))
			Next

			Return s

		End Function

		''' <summary>
		''' Returns name unchanged when that path exists, otherwise the same name under the startup
		''' folder's construction-materials picture folder. The fallback path is not checked here;
		''' callers test it with File.Exists.
		''' </summary>
		Private Shared Function ImageFilename(name As String) As String

			If System.IO.File.Exists(name) Then Return name

			Dim p As String = IO.Path.Combine(Applications.Application.Current.Folders.StartupPath(), "Common\Pictures\ConstructionMaterials\")
			Return IO.Path.Combine(p, name)

		End Function

		''' <summary>
		''' Draws the opening in its own plane (no rotation, no clip, no description) at its initial
		''' size. It can list text lines to the right, and exports the result.
		''' </summary>
		Public Shared Function GetOpeningTypeThumbnail(openType As Elements.OpeningType, Optional width As Integer = 200, Optional height As Integer = 200, Optional text() As String = Nothing) As Image
			TempDoc.New()
			TempDoc.Model.Entities.RemoveAll()
			TempDoc.ActiveLayOut.BkColorEx = Color.White
			AddOpeningType3D(TempDoc, openType, 0, 0, False, False, 0, 0, 0)
			If text IsNot Nothing Then
				' The text starts 1.5 widths to the right and a quarter-height below the top. Each
				' line is 0.2 x height tall, and the next line starts 0.4 x height lower (angle
				' 3π/2). With InitialHeight 1.5 the lines are 0.3 tall and 0.6 apart.
				Dim NextTextPosition As New gPoint(openType.InitialWidth * 1.5, openType.InitialHeight - 0.25 * openType.InitialHeight)
				Dim TextRotation As Double = 3 * PI / 2
				For Each line As String In text
					vdUtil.Documents.AddTextToDocument(TempDoc, line, NextTextPosition, 0.2 * openType.InitialHeight, 0, PenColors.DarkGray, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")
					NextTextPosition = NextTextPosition.Polar(TextRotation, 0.4 * openType.InitialHeight)
				Next
			End If
			Return Drawings.Export.DocumentToImage(TempDoc, width, height, False)
		End Function

		''' <summary>
		''' Adds a 3D opening: an extruded frame, glass panes and muntins for windows and glazed
		''' doors, and roll-box and sheet figures as the exterior sheet type requires. All these
		''' figures share one rotation. Clip cuts the top-right corner diagonally, and
		''' AddDescription writes the U-value text beside the opening.
		''' </summary>
		Public Shared Sub AddOpeningType3D(Document As vdObjects.vdDocument, o As Elements.OpeningType, Optional W As Double = 0, Optional H As Double = 0,
											Optional Clip As Boolean = False, Optional AddDescription As Boolean = False,
											Optional RotateX As Double = 90, Optional RotateY As Double = 0, Optional RotateZ As Double = 0)

			' Angles are in degrees and applied X, then Y, then Z. The default 90 about X stands
			' the drawing, made in the XY plane, upright.
			Dim rotate As New Matrix
			rotate.RotateXMatrix(Geometry.Angle.DToR(RotateX, False))
			rotate.RotateYMatrix(Geometry.Angle.DToR(RotateY, False))
			rotate.RotateZMatrix(Geometry.Angle.DToR(RotateZ, False))

			' Zero or negative W/H means use the type's own size. With a roll box, the frame is
			' shortened by the box height, and the box fills the space above.
			Dim ow As Double = If(W > 0, W, o.InitialWidth)
			Dim oh As Double = If(H > 0, H, o.InitialHeight)
			If o.ExteriorSheet = Elements.OpeningType.ExteriorSheetType.WithRollBoxAndUnusedSheets Then oh -= o.RollBoxHeight
			Dim PLeft As Double = o.FrameLeft
			Dim PBottom As Double = o.FrameBottom
			Dim PRight As Double = o.FrameRight
			Dim PUp As Double = o.FrameTop

			'outer points
			Dim p1 As New gPoint(0, 0)
			Dim p2 As New gPoint(ow, 0)
			Dim p3 As New gPoint(ow, oh)
			Dim p4 As New gPoint(0, oh)

			'inner points
			Dim po1 As New gPoint(PLeft, PBottom)
			Dim po2 As New gPoint(ow - PRight, PBottom)
			Dim po3 As New gPoint(ow - PRight, oh - PUp)
			Dim po4 As New gPoint(PLeft, oh - PUp)

			' p5 lies on the top edge, 0.3 left of the inner right edge, and p6 on the right edge
			' 0.3 below the top. The clip line between them cuts off the top-right corner.
			Dim ClipWidth As Double = 0.3
			Dim p5 As New gPoint(po3.x - ClipWidth, p3.y)
			Dim p5clip As gPoint = p5
			Dim p6 As New gPoint(p3.x, p3.y - ClipWidth)
			Dim p6clip As gPoint = p6
			Dim clipline As New vdFigures.vdLine(p6, p5)

			Dim pl As New vdFigures.vdPolyline
			Dim pv As gPoint()
			' A solid door is only its outer outline (corner cut when clipped). Other types trace
			' the outer edge, cross to the inner edge and trace it back, so one closed polyline
			' describes a frame ring with a hole.
			If o.Type = Elements.OpeningType.SubType.Door And Not o.HasGlassPane Then
				If Clip Then
					pv = {p1, p2, p6, p5, p4}
				Else
					pv = {p1, p2, p3, p4}
				End If
			Else
				If Clip Then
					' With Clip the cut is intersected with the inner right and inner top edges in
					' the VdIntEx mode. When there is no intersection, the outer cut point p6 or
					' p5 is used instead.
					Dim col1 As New gPoints
					Dim cl1 As New vdFigures.vdLine(po2, po3)
					clipline.IntersectWith(cl1, VdConstInters.VdIntEx, col1)
					If col1.Count > 0 Then p6clip = col1(0)
					col1.RemoveAll()
					Dim cl2 As New vdFigures.vdLine(po4, po3)
					clipline.IntersectWith(cl2, VdConstInters.VdIntEx, col1)
					If col1.Count > 0 Then p5clip = col1(0)
					col1.RemoveAll()
					pv = {p1, p2, p6, p6clip, po2, po1, po4, p5clip, p5, p4}
				Else
					pv = {p1, p2, p3, p4, po4, po3, po2, po1, po4, p4}
				End If
			End If
			' Nothing entries in the vertex array are skipped.
			If pv IsNot Nothing Then
				For Each p As gPoint In pv
					If p IsNot Nothing Then pl.VertexList.Add(p)
				Next
			End If
			pl.Flag = VdConstPlineFlag.PlFlagCLOSE

			Dim curves As New vdCollections.vdCurves
			curves.AddItem(pl)

			'add description if needed
			Dim unitIndex As Integer = -1
			' GetPropertyValue also fills the unit index and the number format through its ByRef
			' arguments; both are used to format every value in the description.
			Dim f As String = ""
			Dim u As Double = CDbl(PropertiesUtil.GetPropertyValue(o, "U", unitIndex, f))
			Dim uUT As String = Units.UnitConverter.GetUnitDescription(unitIndex, False)

			If AddDescription Then

				Select Case o.U_mode_Index

					Case Elements.OpeningType.UmodeIndex.FromAnalysis

						Dim tp1 As New gPoint(p3.x + 0.01, p3.y - 0.5, p3.z)
						vdUtil.Documents.AddTextToDocument(Document, o.FrameName, tp1, 0.05, 0, PenColors.Undefined, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")
						Dim tp2 As New gPoint(tp1.x, tp1.y - 0.04 * 2, p3.z)
						vdUtil.Documents.AddTextToDocument(Document, o.PaneName, tp2, 0.05, 0, PenColors.Undefined, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")

						Dim tp3 As New gPoint(tp2.x, tp2.y - 0.04 * 2, p3.z)
						vdUtil.Documents.AddTextToDocument(Document, "Uf= " & o.Uf.ToString(f) & " " & uUT, tp3, 0.05, 0, PenColors.Undefined, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")
						Dim tp4 As New gPoint(tp3.x, tp3.y - 0.04 * 2, p3.z)
						vdUtil.Documents.AddTextToDocument(Document, "Ug= " & o.Ug.ToString(f) & " " & uUT, tp4, 0.05, 0, PenColors.Undefined, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")

						Dim tp5 As New gPoint(tp4.x, tp4.y - 0.04 * 2, p3.z)
						vdUtil.Documents.AddTextToDocument(Document, "Uw= " & o.U.ToString(f) & " " & uUT, tp5, 0.05, 0, PenColors.Undefined, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")

						Dim tp7 As New gPoint(tp5.x, tp5.y - 0.04 * 2, p3.z)
						vdUtil.Documents.AddTextToDocument(Document, "Ff= " & o.F_f_h.ToString(f), tp7, 0.05, 0, PenColors.Undefined, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")

						Dim tp9 As New gPoint(tp7.x, tp7.y - 0.04 * 2, p3.z)
						vdUtil.Documents.AddTextToDocument(Document, "ggl= " & o.G_gl.ToString(f), tp9, 0.05, 0, PenColors.Undefined, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")

					Case Elements.OpeningType.UmodeIndex.UserDefined

						Dim tp1 As New gPoint(p3.x + 0.01, p3.y - 0.5, p3.z)
						vdUtil.Documents.AddTextToDocument(Document, o.Name, tp1, 0.05, 0, PenColors.Undefined, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")
						Dim tp2 As New gPoint(tp1.x, tp1.y - 0.04 * 2, p3.z)
						vdUtil.Documents.AddTextToDocument(Document, "Uw= " & u.ToString(f) & " " & uUT, tp2, 0.05, 0, PenColors.Undefined, VdConstHorJust.VdLeft, VdConstVerJust.VdCenter, "")

				End Select

			End If

			'add frame polyhatch

			Dim fill1 As Color = Color.White
			' Frame colour by material: the frame colour for NotDefined, dark grey 50 for metal,
			' light grey 180 for synthetic, and the wood texture when its image file exists, else
			' BurlyWood. The same choice is repeated for both muntin kinds below, and all three
			' copies must be kept alike.
			Dim frame1 As New vdFigures.vdPolyhatch
			frame1.SetUnRegisterDocument(Document)
			frame1.setDocumentDefaults()
			frame1.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
			Select Case o.FrameMaterial
				Case Elements.OpeningType.FrameMaterialType.NotDefined
					frame1.PenColor.AlphaBlending = 255
					frame1.PenColor.SystemColor = o.FrameColor
				Case Elements.OpeningType.FrameMaterialType.Metal
					frame1.PenColor.AlphaBlending = 255
					frame1.PenColor.FromRGB(50, 50, 50)
				Case Elements.OpeningType.FrameMaterialType.Synthetic
					frame1.PenColor.AlphaBlending = 255
					frame1.PenColor.FromRGB(180, 180, 180)
				Case Elements.OpeningType.FrameMaterialType.Wood
					Dim WoodImageFile As String = ImageFilename("wood.jpg")
					If IO.File.Exists(WoodImageFile) Then
						Dim imgDef6 As vdPrimaries.vdImageDef
						imgDef6 = Document.Images.FindFullPathName(WoodImageFile)
						If imgDef6 Is Nothing Then imgDef6 = Document.Images.Add(WoodImageFile)
						Dim c As New vdObjects.vdColor(vdObjects.vdColor.ColorType.vdColorMATERIAL)
						c.SystemColor = Color.Blue
						c.MaterialImage = imgDef6
						Dim g As New Matrix
						g.ScaleMatrix(1, 1, 1)
						c.MaterialMatrix = g
						frame1.PenColor = c
					Else
						frame1.PenColor.AlphaBlending = 255
						frame1.PenColor.SystemColor = Color.BurlyWood
					End If
			End Select
			' This colour is reused for the sheets and, darkened by 20, for the roll box. For wood
			' texture it reads the Blue base colour set on the material colour.
			fill1 = frame1.PenColor.SystemColor
			frame1.PolyCurves.AddItem(curves)
			frame1.HatchProperties = New vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
			frame1.HatchProperties.FillColor.ByBlock = True
			frame1.HatchProperties.FillBkColor.ByBlock = True
			frame1.Thickness = o.FrameThickness
			frame1.Transformby(rotate)
			Document.Model.Entities.AddItem(frame1)

			'add glass frames etc
			If Not (o.Type = Elements.OpeningType.SubType.Door) Or o.HasGlassPane Then
				Dim vm As Integer = o.VerticalMuntins
				Dim wv As Double = o.VerticalMuntinWidth
				Dim hm As Integer = o.HorizontalMuntins
				Dim wh As Double = o.HorizontalMuntinWidth
				' Pane width and height are what remains inside the frame after the muntins,
				' shared equally. ow 1.2, side frames 0.1 each and one 0.05 muntin give (1.2 - 0.2
				' - 0.05) / 2 = 0.475.
				Dim pw As Double = (ow - PLeft - PRight - vm * wv) / (vm + 1)
				Dim ph As Double = (oh - PUp - PBottom - hm * wh) / (hm + 1)
				' The panes and air gaps are centred in the frame depth. Two 0.004 panes with a
				' 0.016 gap in a 0.07 frame give a total of 0.024, so the first pane starts at
				' 0.023 and the second at 0.043.
				Dim PaneTotalThickness As Double = o.NoOfPanes * o.PaneThickness + (o.NoOfPanes - 1) * o.AirSpaceThickness
				Dim y1 As gPoint = po1

				For row As Integer = 1 To hm + 1 'hm is the number of internal horizontal elements

					Dim x1 As gPoint = y1

					For column As Integer = 1 To vm + 1 'vm is the number of internal vertical elements

						' Reset for each cell, so every cell stacks its panes from the same depth.
						Dim paneStartZ As Double = (o.FrameThickness - PaneTotalThickness) / 2

						For Pane As Integer = 1 To o.NoOfPanes

							'calculate pane points
							Dim pg1 As New vdFigures.vdPolyline
							pg1.VertexList.Add(New gPoint(x1, paneStartZ))
							pg1.VertexList.Add(New gPoint(x1.x + pw, x1.y, paneStartZ))
							' Only the top-right cell takes the clipped corner; its top edge runs
							' through the two clip intersections.
							If Clip AndAlso (column = vm + 1) AndAlso (row = hm + 1) Then
								pg1.VertexList.Add(New gPoint(p6clip, paneStartZ))
								pg1.VertexList.Add(New gPoint(p5clip, paneStartZ))
								pg1.VertexList.Add(New gPoint(x1.x, x1.y + ph, paneStartZ))
							Else
								pg1.VertexList.Add(New gPoint(x1.x + pw, x1.y + ph, paneStartZ))
								pg1.VertexList.Add(New gPoint(x1.x, x1.y + ph, paneStartZ))
							End If

							pg1.Flag = VdConstPlineFlag.PlFlagCLOSE
							Dim curves1 As New vdCollections.vdCurves
							curves1.AddItem(pg1)
							Dim glass1 As New vdFigures.vdPolyhatch
							glass1.SetUnRegisterDocument(Document)
							glass1.setDocumentDefaults()
							glass1.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
							glass1.PenColor.SystemColor = o.PaneColor
							glass1.PolyCurves.AddItem(curves1)
							glass1.HatchProperties = New vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
							glass1.HatchProperties.FillColor.ByBlock = True
							glass1.HatchProperties.FillBkColor.ByBlock = True
							glass1.PenColor.AlphaBlending = CByte(o.PaneTransparency)
							glass1.Thickness = o.PaneThickness
							glass1.Transformby(rotate)
							Document.Model.Entities.AddItem(glass1)

							paneStartZ += o.PaneThickness + o.AirSpaceThickness

						Next

						' A vertical muntin is made only in the first row, but it spans the whole
						' inner height, so it runs through all rows.
						If row = 1 And column <= vm Then 'add vertical muntin
							Dim m11 As gPoint = x1.Polar(0, pw)
							Dim p1m As New vdFigures.vdPolyline
							p1m.VertexList.Add(m11)
							p1m.VertexList.Add(New gPoint(m11.x + wv, m11.y))
							p1m.VertexList.Add(New gPoint(m11.x + wv, m11.y + oh - PUp - PBottom))
							p1m.VertexList.Add(New gPoint(m11.x, m11.y + oh - PUp - PBottom))
							p1m.Flag = VdConstPlineFlag.PlFlagCLOSE
							Dim curves2 As New vdCollections.vdCurves
							curves2.AddItem(p1m)
							Dim fr1 As New vdFigures.vdPolyhatch
							fr1.SetUnRegisterDocument(Document)
							fr1.setDocumentDefaults()
							fr1.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
							Select Case o.FrameMaterial
								Case Elements.OpeningType.FrameMaterialType.NotDefined
									fr1.PenColor.AlphaBlending = 255
									fr1.PenColor.SystemColor = o.FrameColor
								Case Elements.OpeningType.FrameMaterialType.Metal
									fr1.PenColor.AlphaBlending = 255
									fr1.PenColor.FromRGB(50, 50, 50)
								Case Elements.OpeningType.FrameMaterialType.Synthetic
									fr1.PenColor.AlphaBlending = 255
									fr1.PenColor.FromRGB(180, 180, 180)
								Case Elements.OpeningType.FrameMaterialType.Wood
									Dim WoodImageFile As String = ImageFilename("wood.jpg")
									If IO.File.Exists(WoodImageFile) Then
										Dim imgDef6 As vdPrimaries.vdImageDef
										imgDef6 = Document.Images.FindFullPathName(WoodImageFile)
										If imgDef6 Is Nothing Then imgDef6 = Document.Images.Add(WoodImageFile)
										Dim c As New vdObjects.vdColor(vdObjects.vdColor.ColorType.vdColorMATERIAL)
										c.SystemColor = Color.Blue
										c.MaterialImage = imgDef6
										Dim g As New Matrix
										g.ScaleMatrix(1, 1, 1)
										c.MaterialMatrix = g
										fr1.PenColor = c
									Else
										fr1.PenColor.AlphaBlending = 255
										fr1.PenColor.SystemColor = Color.BurlyWood
									End If
							End Select
							fr1.PolyCurves.AddItem(curves2)
							fr1.HatchProperties = New vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
							fr1.HatchProperties.FillColor.ByBlock = True
							fr1.HatchProperties.FillBkColor.ByBlock = True
							fr1.Thickness = o.FrameThickness
							fr1.Transformby(rotate)
							Document.Model.Entities.AddItem(fr1)
						End If

						' The next column starts after the pane and one muntin width.
						x1 = x1.Polar(0, pw + wv)	'move to next column

					Next

					' A horizontal muntin is added above each row except the last, spanning the
					' full inner width.
					If row <= hm Then
						Dim y2 As gPoint = y1.Polar(PI / 2, ph)
						Dim p2m As New vdFigures.vdPolyline
						p2m.VertexList.Add(y2)
						p2m.VertexList.Add(New gPoint(y2.x + ow - PLeft - PRight, y2.y))
						p2m.VertexList.Add(New gPoint(y2.x + ow - PLeft - PRight, y2.y + wh))
						p2m.VertexList.Add(New gPoint(y2.x, y2.y + wh))
						p2m.Flag = VdConstPlineFlag.PlFlagCLOSE
						Dim curves3 As New vdCollections.vdCurves
						curves3.AddItem(p2m)
						Dim fr2 As New vdFigures.vdPolyhatch
						fr2.SetUnRegisterDocument(Document)
						fr2.setDocumentDefaults()
						fr2.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
						Select Case o.FrameMaterial
							Case Elements.OpeningType.FrameMaterialType.NotDefined
								fr2.PenColor.AlphaBlending = 255
								fr2.PenColor.SystemColor = o.FrameColor
							Case Elements.OpeningType.FrameMaterialType.Metal
								fr2.PenColor.AlphaBlending = 255
								fr2.PenColor.FromRGB(50, 50, 50)
							Case Elements.OpeningType.FrameMaterialType.Synthetic
								fr2.PenColor.AlphaBlending = 255
								fr2.PenColor.FromRGB(180, 180, 180)
							Case Elements.OpeningType.FrameMaterialType.Wood
								Dim WoodImageFile As String = ImageFilename("wood.jpg")
								If IO.File.Exists(WoodImageFile) Then
									Dim imgDef6 As vdPrimaries.vdImageDef
									imgDef6 = Document.Images.FindFullPathName(WoodImageFile)
									If imgDef6 Is Nothing Then imgDef6 = Document.Images.Add(WoodImageFile)
									Dim c As New vdObjects.vdColor(vdObjects.vdColor.ColorType.vdColorMATERIAL)
									c.SystemColor = Color.Blue
									c.MaterialImage = imgDef6
									Dim g As New Matrix
									g.ScaleMatrix(1, 1, 1)
									c.MaterialMatrix = g
									fr2.PenColor = c
								Else
									fr2.PenColor.AlphaBlending = 255
									fr2.PenColor.SystemColor = Color.BurlyWood
								End If
						End Select
						fr2.PolyCurves.AddItem(curves3)
						fr2.HatchProperties = New vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
						fr2.HatchProperties.FillColor.ByBlock = True
						fr2.HatchProperties.FillBkColor.ByBlock = True
						fr2.Thickness = o.FrameThickness
						fr2.Transformby(rotate)
						Document.Model.Entities.AddItem(fr2)

					End If

					y1 = y1.Polar(PI / 2, ph + wh) 'move to next row

				Next

			End If

			'add rollbox and sheets
			Document.Model.Entities.AddItems(GetRollBoxFigures(Document, rotate, o, vdUtil.Colors.Darken(fill1, 20)))
			' The roll box and sheet helpers return empty arrays when the exterior sheet type does
			' not call for them, so both calls can run every time. The document is then left in
			' render mode.
			Document.Model.Entities.AddItems(GetSheetFigures(Document, rotate, o, fill1))

			Document.RenderMode = vdRender.Mode.Render

		End Sub

		''' <summary>
		''' The sloped line used to trim the roll box and the sheets. It starts 0.4 left of the
		''' right side at the underside of the roll box, runs down at 37 degrees, and is lengthened
		''' by GetExtended(5) so it crosses the shapes it trims.
		''' </summary>
		Private Shared Function GetClipLine(openingType As Elements.OpeningType) As Line

			Dim topLeft As New Geometry.Point(openingType.InitialWidth - 0.4, openingType.InitialHeight - openingType.RollBoxHeight, 0, -1, -1)
			Dim clipAngle As Double = Geometry.Angle.DToR(37, False)
			Dim botLeft As Geometry.Point = topLeft.Polar(-clipAngle, 1)
			Dim clipLine As Line = New Line(topLeft, botLeft, "").GetExtended(5)

			Return clipLine

		End Function

		''' <summary>
		''' Returns nothing unless the opening has a roll box. Otherwise the top band of the
		''' opening, trimmed by the clip line, is passed to GetExtruded3DPolyline with 0.2, the
		''' given colour, the Sloping style and the rotation matrix.
		''' </summary>
		Private Shared Function GetRollBoxFigures(document As vdObjects.vdDocument, mat As Matrix,
												   openingType As Elements.OpeningType, color As Color) As vdPrimaries.vdFigure()

			If openingType.ExteriorSheet <> Elements.OpeningType.ExteriorSheetType.WithRollBoxAndUnusedSheets Then Return (New List(Of vdPrimaries.vdFigure)).ToArray

			Dim clipLine As Line = GetClipLine(openingType)
			Dim p As Polyline = Polyline.GetRectangle(New Geometry.Point(0, openingType.InitialHeight - openingType.RollBoxHeight, 0, -1, -1),
													   openingType.InitialWidth, openingType.RollBoxHeight)

			p = Trim(p, clipLine)

			'add extruded rbox
			Dim fig As List(Of vdPrimaries.vdFigure) = Drawings.CommonSketches.GetExtruded3DPolyline(document, p, 0.2, color, Drawings.CommonSketches.KapakiaStyles.Sloping, mat, Nothing, Nothing)

			Return fig.ToArray

		End Function

		''' <summary>
		''' Treats vertexes 0→3 and 1→2 as the rectangle's two side edges and moves their far ends
		''' to where the clip line crosses them. A side the line does not cross keeps its original
		''' corner. The input needs at least four vertexes.
		''' </summary>
		Private Shared Function Trim(polyline As Polyline, clipLine As Line) As Polyline

			Dim sideLine1 As New Line(polyline.Vertexes(0), polyline.Vertexes(3), "")
			Dim sideLine2 As New Line(polyline.Vertexes(1), polyline.Vertexes(2), "")
			Dim p1 As Geometry.Point = sideLine1.GetIntersection(clipLine, True)
			If p1 Is Nothing Then p1 = polyline.Vertexes(3)
			Dim p2 As Geometry.Point = sideLine2.GetIntersection(clipLine, True)
			If p2 Is Nothing Then p2 = polyline.Vertexes(2)
			Dim polyline2 As New Polyline(True, New Geometry.Point() {polyline.Vertexes(0), p1, p2, polyline.Vertexes(1)})

			Return polyline2

		End Function

		''' <summary>
		''' Lays horizontal strips 0.03 high with equal gaps from the bottom of the opening up to
		''' its top, or up to the roll box underside. Each strip is trimmed by the clip line and
		''' becomes a flat, partly transparent 3D face.
		''' </summary>
		Private Shared Function GetSheetFigures(document As vdObjects.vdDocument, mat As Matrix,
												 openingType As Elements.OpeningType, color As Color) As vdPrimaries.vdFigure()

			If openingType.ExteriorSheet = Elements.OpeningType.ExteriorSheetType.None Then Return (New List(Of vdPrimaries.vdFigure)).ToArray

			Dim SheetSingleHeight As Double = 0.03

			Dim sheets As New List(Of vdPrimaries.vdFigure)
			Dim MaxSheetHeight As Double = openingType.InitialHeight
			If openingType.ExteriorSheet = Elements.OpeningType.ExteriorSheetType.WithRollBoxAndUnusedSheets Then
				MaxSheetHeight -= openingType.RollBoxHeight
			End If

			Dim StartHeight As Double = 0
			Dim clipLine As Line = GetClipLine(openingType)

			' Strips start at 0, 0.06, 0.12 … while the start is below the limit. A strip starting
			' just below the limit keeps its full 0.03 height, so it can reach past the limit.
			While StartHeight < MaxSheetHeight
				Dim p As Polyline = Polyline.GetRectangle(New Geometry.Point(0, StartHeight, 0, -1, -1), openingType.InitialWidth, SheetSingleHeight)
				p = Trim(p, clipLine)
				StartHeight += SheetSingleHeight * 2
				' Strips stand 0.15 off the frame plane. Vertexes 0 and 3 are lifted another 0.01,
				' so each strip is slightly tilted.
				p.AddZ(0.15)
				p.Vertexes(0).Z += 0.01
				p.Vertexes(3).Z += 0.01
				Const Thickness As Double = 0
				Dim f As vdFigures.vd3DFace = p.To3DFace(document, color, Thickness)
				f.Transformby(mat)
				f.PenColor.AlphaBlending = 100
				sheets.Add(f)
			End While

			Return sheets.ToArray

		End Function

		''' <summary>
		''' add planimetry at X,Y axis
		''' </summary>
		Public Shared Sub AddOpeningType2D(document As vdObjects.vdDocument, openType As Elements.OpeningType, units As Global.VelmeMex.Units,
											Optional W As Double = 0, Optional H As Double = 0, Optional Uw As Double = 0)

			' Draws the opening flat in the XY plane with a U-value table beside it. A missing
			' units object falls back to a new Units instance so the unit labels can still be
			' read.
			If units Is Nothing Then units = New Global.VelmeMex.Units
			Dim Unit_ThermalTransmittance_Description As String = units.GetUnitDescription(units.Unit_ThermalTransmittance, False)
			Dim Unit_LinearThermalTransmittance_Description As String = units.GetUnitDescription(units.Unit_LinearThermalTransmittance, False)
			Dim Unit_Area_Description As String = units.GetUnitDescription(units.Unit_Area, False)

			'assign values to variables for more easy mathematics
			Dim ow As Double = If(W > 0, W, openType.InitialWidth)
			Dim oh As Double = If(H > 0, H, openType.InitialHeight)
			Dim ou As Double = If(Uw > 0, Uw, openType.U)
			Dim PLeft As Double = openType.FrameLeft
			Dim PBottom As Double = openType.FrameBottom
			Dim PRight As Double = openType.FrameRight
			Dim PUp As Double = openType.FrameTop
			Dim MuntinWidthVertical As Double = openType.VerticalMuntinWidth
			Dim NumVerticalMuntins As Integer = openType.VerticalMuntins
			Dim MuntinWidthHorizontal As Double = openType.HorizontalMuntinWidth
			Dim NumHorizontalMuntins As Integer = openType.HorizontalMuntins

			'calculate some values needed for psi calculation needed for table
			Dim GlassWidth As Double = (ow - PLeft - PRight - NumVerticalMuntins * MuntinWidthVertical) / (NumVerticalMuntins + 1)
			' Glass and frame figures for the table: Ag is total glass area, Af is everything
			' else, and lg is the total glass perimeter. 1.2 x 1.5 with 0.1 frames and one 0.05
			' vertical muntin gives panes 0.475 x 1.3, Ag 1.235, Aw 1.8, Af 0.565 and lg 7.1.
			Dim GlassHeight As Double = (oh - PUp - PBottom - NumHorizontalMuntins * MuntinWidthHorizontal) / (NumHorizontalMuntins + 1)
			Dim Ag As Double = GlassWidth * GlassHeight * (NumVerticalMuntins + 1) * (NumHorizontalMuntins + 1)
			Dim Aw As Double = ow * oh
			Dim Af As Double = Aw - Ag
			Dim lg As Double = 2 * (GlassWidth + GlassHeight) * (NumVerticalMuntins + 1) * (NumHorizontalMuntins + 1)

			'create outer and inner polylines, add hatch
			Dim p1 As New gPoint(0, 0)
			' Corners run counter-clockwise from the bottom-left outer corner p1; p5..p8 are the
			' matching inner corners.
			Dim p2 As New gPoint(0, oh)
			Dim p3 As New gPoint(ow, oh)
			Dim p4 As New gPoint(ow, 0)
			Dim p5 As New gPoint(PLeft, PBottom)
			Dim p6 As New gPoint(PLeft, oh - PUp)
			Dim p7 As New gPoint(ow - PRight, oh - PUp)
			Dim p8 As New gPoint(ow - PRight, PBottom)
			Dim DrawingAngle As String = "0"

			' Each frame side is its own quad between outer and inner corners, so the glass
			' opening stays empty.
			AddPlineWithSolidHatch(document, {p1, p2, p6, p5}, Color.Green)	'left frame
			AddPlineWithSolidHatch(document, {p2, p3, p7, p6}, Color.Green)	'up frame
			AddPlineWithSolidHatch(document, {p3, p4, p8, p7}, Color.Green)	'right frame
			AddPlineWithSolidHatch(document, {p4, p1, p5, p8}, Color.Green)	'down frame

			'add glass and muntins
			Dim nextY As gPoint = p5
			' Same grid walk as the 3D version: vertical muntins are drawn once in the first row
			' at full inner height, and horizontal muntins once per row at full inner width.
			For row As Integer = 1 To NumHorizontalMuntins + 1 'NumHorizontalMuntins is the number of internal horizontal elements
				Dim nextX As gPoint = nextY
				For column As Integer = 1 To NumVerticalMuntins + 1 'NumVerticalMuntins is the number of internal vertical elements
					AddRectWithSolidHatch(document, nextX, GlassWidth, GlassHeight, Color.Yellow)
					If row = 1 AndAlso column <= NumVerticalMuntins Then 'add vertical muntin
						AddRectWithSolidHatch(document, nextX.Polar(0, GlassWidth), MuntinWidthVertical, oh - PUp - PBottom, Color.Green)
					End If
					nextX = nextX.Polar(0, GlassWidth + MuntinWidthVertical)	'move to next column
				Next
				If row <= NumHorizontalMuntins Then
					AddRectWithSolidHatch(document, nextY.Polar(PI / 2, GlassHeight), ow - PLeft - PRight, MuntinWidthHorizontal, Color.Green)	'add horizontal muntins
				End If
				nextY = nextY.Polar(PI / 2, GlassHeight + MuntinWidthHorizontal) 'move to next row
			Next

			'add dimensions and dimensiontext for table
			AddDimensionToDocument(document, p1, p4, 0.3, -PI / 2, "", VdConstDimType.VdDimRotate, "DIM", document.ActiveDimStyle.Name, "")
			' Dimensions: overall width below, left and right frame widths above, height on the
			' right, and bottom and top frame heights on the left. Each is offset 0.3 from its
			' measured points.
			AddDimensionToDocument(document, p2, p2.Polar(0, PLeft), 0.3, PI / 2, "", VdConstDimType.VdDimRotate, "DIM", document.ActiveDimStyle.Name, "")
			AddDimensionToDocument(document, p3, p3.Polar(PI, PRight), 0.3, PI / 2, "", VdConstDimType.VdDimRotate, "DIM", document.ActiveDimStyle.Name, "")
			AddDimensionToDocument(document, p4, p3, 0.3, 0, "", VdConstDimType.VdDimRotate, "DIM", document.ActiveDimStyle.Name, "")
			AddDimensionToDocument(document, p1, p1.Polar(PI / 2, PBottom), 0.3, -PI, "", VdConstDimType.VdDimRotate, "DIM", document.ActiveDimStyle.Name, "")
			AddDimensionToDocument(document, p2, p2.Polar(3 * PI / 2, PUp), 0.3, -PI, "", VdConstDimType.VdDimRotate, "DIM", document.ActiveDimStyle.Name, "")

			'define u value text starting point for table
			Dim TextStartPos As New gPoint(ow + 0.4, oh - 0.1)
			' A user-defined U shows only Uw, Ff and gw. Otherwise the full breakdown is listed,
			' with extra spacing between groups and a rule under the Uw and Ff formulas. The
			' computed Uw shown is ou, so a Uw argument overrides the type's U only in that line.
			If openType.U_mode_Index = Elements.OpeningType.UmodeIndex.UserDefined Then
				AddText(document, $"Uw = {openType.U:N3} {Unit_ThermalTransmittance_Description}", TextStartPos, 0.07, Color.Black)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.12)
				AddText(document, $"Ff = {openType.F_f_h:N2}", TextStartPos, 0.07, Color.Black)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.12)
				AddText(document, $"gw = {openType.gw:N2}", TextStartPos, 0.07, Color.Black)
			Else
				'add info text to U-value calculation table
				AddText(document, $"Uf = {openType.Uf:N3} {Unit_ThermalTransmittance_Description}", TextStartPos, 0.07, Color.Green)
				' Lines in a pair are 0.09 apart; groups are 0.12 apart.
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.09)
				AddText(document, $"Af = {Af:N2} {Unit_Area_Description}", TextStartPos, 0.07, Color.Green)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.12)
				AddText(document, $"Ug = {openType.Ug:N3} {Unit_ThermalTransmittance_Description}", TextStartPos, 0.07, Color.Violet)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.09)
				AddText(document, $"Ag = {Ag:N2} {Unit_Area_Description}", TextStartPos, 0.07, Color.Violet)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.12)
				AddText(document, $"ψg = {openType.Pane_Frame_psi:N2} {Unit_LinearThermalTransmittance_Description}", TextStartPos, 0.07, Color.Black)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.09)
				AddText(document, $"lg = {lg:N2} m", TextStartPos, 0.07, Color.Black)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.12)
				AddText(document, $"Aw = {Aw:N2} {Unit_Area_Description}", TextStartPos, 0.07, Color.Black)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.12)
				Dim LinePosition As gPoint = TextStartPos.Polar(3 * PI / 2, 0.03)
				AddText(document, $"Uw = (Uf*Af + Ug*Ag + lg*ψg)/Aw = {ou:N3} {Unit_ThermalTransmittance_Description}", TextStartPos, 0.07, Color.Black)
				AddLine(document, LinePosition, LinePosition.Polar(0, 2), Color.Black)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.15)
				LinePosition = TextStartPos.Polar(3 * PI / 2, 0.03)
				AddText(document, $"Ff = Af/Aw = {openType.F_f_h:N3} ", TextStartPos, 0.07, Color.Black)
				AddLine(document, LinePosition, LinePosition.Polar(0, 2), Color.Black)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.15)
				AddText(document, $"ggl = {openType.G_gl:N2} ", TextStartPos, 0.07, Color.Black)
				TextStartPos = TextStartPos.Polar(3 * PI / 2, 0.12)
				AddText(document, $"gw = ggl*(1-Ff) = {openType.gw:N2} ", TextStartPos, 0.07, Color.Black)
			End If

		End Sub

		''' <summary>
		''' Exports a thermal bridge's drawing block as an image. The file is looked up as given,
		''' then under Blocks\, then under Blocks\ThermalBridges\. When none exists, the exported
		''' image is just the white background.
		''' </summary>
		Public Shared Function GetThermalBridgeThumbnail(t As Libraries.ThermalBridge, Optional width As Integer = 200, Optional height As Integer = 200) As Image

			TempDoc.ClearAll()
			TempDoc.New()
			TempDoc.ActiveLayOut.BkColorEx = Color.White
			Dim Filename As String = t.ImageFile
			If Not IO.File.Exists(Filename) Then Filename = Applications.Application.Current.GetFile("Blocks\" & t.ImageFile)
			If Not IO.File.Exists(Filename) Then Filename = Applications.Application.Current.GetFile("Blocks\ThermalBridges\" & t.ImageFile)
			If IO.File.Exists(Filename) Then
				' The block is inserted at the origin at scale 1, and the view is fitted only when
				' something was inserted.
				vdUtil.Blocks.AddBlockFromFileAndInsert(TempDoc, Filename, New gPoint(0, 0), 0, 1, Nothing, "", Nothing, True)
				TempDoc.ZoomExtents()
			End If
			TempDoc.Redraw(True)
			Dim im As Image = Drawings.Export.DocumentToImage(TempDoc, width, height, False)

			Return im

		End Function

#Region " Add Text and lines"

		''' <summary>
		''' Adds a closed polyline through the given points, hatched with the named pattern and
		''' colours. An empty pattern name gives an unfilled outline in the foreground colour.
		''' </summary>
		Public Shared Sub AddPlineWithHatchPattern(Document As vdObjects.vdDocument, Points As gPoint(), FillBackColor As Color,
													FillColor As Color, HatchPattern As String, HatchScale As Double)
			Dim pl As New vdFigures.vdPolyline
			pl.SetUnRegisterDocument(Document)
			pl.setDocumentDefaults()
			For Each p As gPoint In Points
				pl.VertexList.Add(p)
			Next
			pl.Flag = VdConstPlineFlag.PlFlagCLOSE
			pl.PenColor.IsForGround = True
			If Not (HatchPattern = "") Then
				pl.HatchProperties = New vdObjects.vdHatchProperties
				pl.HatchProperties.FillMode = VdConstFill.VdFillModeHatch
				pl.HatchProperties.FillBkColor.SystemColor = FillBackColor
				pl.HatchProperties.FillColor.SystemColor = FillColor
				Dim hp As vdPrimaries.vdHatchPattern = Document.HatchPatterns.FindName(HatchPattern)
				' A name missing from the document triggers loading the whole library once; if it
				' is still missing, the polyline's pattern is left as Nothing.
				If hp Is Nothing Then
					LoadHatches(Document)
					hp = Document.HatchPatterns.FindName(HatchPattern)
				End If
				pl.HatchProperties.HatchPattern = hp
				pl.HatchProperties.HatchScale = HatchScale
			End If
			Document.Model.Entities.AddItem(pl)
		End Sub

		''' <summary>
		''' Closed polyline whose outline and solid fill share one colour.
		''' </summary>
		Public Shared Sub AddPlineWithSolidHatch(Document As vdObjects.vdDocument, Points As gPoint(), color As Color)
			Dim pl2 As New vdFigures.vdPolyline
			pl2.SetUnRegisterDocument(Document)
			pl2.setDocumentDefaults()
			For Each p As gPoint In Points
				pl2.VertexList.Add(p)
			Next
			pl2.PenColor.SystemColor = color
			pl2.Flag = VdConstPlineFlag.PlFlagCLOSE
			pl2.HatchProperties = New vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
			pl2.HatchProperties.FillColor.SystemColor = color
			Document.Model.Entities.AddItem(pl2)
		End Sub

		''' <summary>
		''' Rectangle from a corner point, width and height, outlined and solid-filled in one
		''' colour.
		''' </summary>
		Public Shared Sub AddRectWithSolidHatch(Document As vdObjects.vdDocument, inspoint As gPoint, w As Double, h As Double, color As Color)
			Dim r2 As New vdFigures.vdRect
			r2.SetUnRegisterDocument(Document)
			r2.setDocumentDefaults()
			r2.InsertionPoint = inspoint
			r2.Width = w
			r2.Height = h
			r2.PenColor.SystemColor = color
			r2.HatchProperties = New vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
			r2.HatchProperties.FillColor.SystemColor = color
			Document.Model.Entities.AddItem(r2)
		End Sub

		''' <summary>
		''' Left-justified single-line text at the given point.
		''' </summary>
		Public Shared Sub AddText(Document As vdObjects.vdDocument, text As String, point As gPoint, TextSize As Double, color As Color)
			Dim t2 As New vdFigures.vdText
			t2.SetUnRegisterDocument(Document)
			t2.setDocumentDefaults()
			t2.InsertionPoint = point
			t2.Height = TextSize
			t2.PenColor.SystemColor = color
			t2.TextString = text
			t2.HorJustify = VdConstHorJust.VdLeft
			Document.Model.Entities.AddItem(t2)
		End Sub

		''' <summary>
		''' Like AddText, but the insertion point is at the vertical middle of the text, so the text
		''' lines up with a line or layer centre.
		''' </summary>
		Public Shared Sub AddTextVerticalCenter(Document As vdObjects.vdDocument, text As String, point As gPoint, TextSize As Double, color As Color)
			Dim t2 As New vdFigures.vdText
			t2.SetUnRegisterDocument(Document)
			t2.setDocumentDefaults()
			t2.InsertionPoint = point
			t2.Height = TextSize
			t2.PenColor.SystemColor = color
			t2.TextString = text
			t2.HorJustify = VdConstHorJust.VdLeft
			t2.VerJustify = VdConstVerJust.VdVerMid
			Document.Model.Entities.AddItem(t2)
		End Sub

		''' <summary>
		''' Plain line between two points in a fixed colour.
		''' </summary>
		Public Shared Sub AddLine(Document As vdObjects.vdDocument, fromPoint As gPoint, toPoint As gPoint, color As Color)
			Dim l1 As New vdFigures.vdLine()
			l1.SetUnRegisterDocument(Document)
			l1.setDocumentDefaults()
			l1.StartPoint = fromPoint
			l1.EndPoint = toPoint
			l1.PenColor.SystemColor = color
			Document.Model.Entities.AddItem(l1)
		End Sub

		''' <summary>
		''' Adds a dimension between two points. A style name not found in the document falls back
		''' to the Standard style, and sText, when not empty, replaces the measured text.
		''' </summary>
		Public Shared Sub AddDimensionToDocument(Document As vdObjects.vdDocument, DefPoint1 As gPoint, DefPoint2 As gPoint,
												  DimDist As Single, Angle As Single, Optional sText As String = "",
												  Optional DimType As VdConstDimType = VdConstDimType.VdDimRotate,
												  Optional sLayer As String = "", Optional sDimensionStyle As String = "",
												  Optional sLabel As String = "")

			Dim theDimStyle As vdObjects.vdDimstyle = Document.DimStyles.FindName(sDimensionStyle)

			If theDimStyle Is Nothing Then theDimStyle = Document.DimStyles.Standard

			Dim pDimension As New vdFigures.vdDimension
			pDimension.SetUnRegisterDocument(Document)
			pDimension.setDocumentDefaults()
			pDimension.DefPoint1 = DefPoint1
			pDimension.DefPoint2 = DefPoint2
			pDimension.Style = theDimStyle
			pDimension.dimType = DimType
			pDimension.Label = sLabel
			pDimension.TextHeight = 0.1
			pDimension.DecimalPrecision = 2
			pDimension.TextDist = 0
			pDimension.DimAdec = 0

			' The dimension line is placed DimDist from the midpoint of the two points, in
			' direction Angle. For p1 = (0,0), p4 = (1.2,0), DimDist 0.3 and Angle -π/2 it passes
			' through (0.6,-0.3).
			Dim MidPoint As gPoint = gPoint.MidPoint(DefPoint1, DefPoint2)
			Dim LinePosition As gPoint = MidPoint.Polar(Angle, DimDist)
			pDimension.LinePosition = LinePosition

			If Not sText = "" Then pDimension.dimText = sText
			Document.Model.Entities.AddItem(pDimension)
		End Sub

#End Region

		''' <summary>
		''' One layer of a construction type in 3D, created by GetSlices. Figures reads only
		''' Displacement, ElementType and Detail.
		''' </summary>
		Public Class MaterialSlice
			Public Width As Double
			Public Height As Double
			Public Thickness As Double
			Public Displacement As Double
			Public Curved As Boolean
			Public ElementType As Elements.ConstructionType.ElementTypes
			Public Detail As Elements.ConstructionTypeDetail

			Public Sub New(nWidth As Double,
							nHeight As Double,
							nThickness As Double,
							nDisplacement As Double,
							lCurved As Boolean,
							lElementType As Elements.ConstructionType.ElementTypes,
							dDetail As Elements.ConstructionTypeDetail)

				Width = nWidth
				Thickness = nThickness
				Displacement = nDisplacement
				Curved = lCurved
				Height = nHeight
				ElementType = lElementType
				Detail = dDetail

			End Sub

			''' <summary>
			''' Builds the layer as a flat unit-square polyhatch at z = Displacement, extruded by
			''' the layer thickness. It then turns it by element type: 90 degrees about X for walls,
			''' columns and beams, 36 degrees about X for roofs, and not at all for slabs, which
			''' stay stacked downward from z = 0.
			''' </summary>
			Public Function Figures(Document As vdObjects.vdDocument) As List(Of vdPrimaries.vdFigure)
				Dim p As New List(Of vdPrimaries.vdFigure)
				Dim thinPolyline As vdFigures.vdPolyline = GetLaminatePolyline(False, Displacement)
				Dim thinPolyhatch As vdFigures.vdPolyhatch = GetLaminatePolyhatch(thinPolyline, Document, Detail)
				Select Case ElementType
					Case Elements.ConstructionType.ElementTypes.Walls, Elements.ConstructionType.ElementTypes.Columns, Elements.ConstructionType.ElementTypes.Beams
						Dim m As New Matrix
						m.RotateXMatrix(HalfPI)
						thinPolyhatch.Transformby(m)
					Case Elements.ConstructionType.ElementTypes.Slabs
						'do nothing
					Case Elements.ConstructionType.ElementTypes.Roofs
						Dim m As New Matrix
						m.RotateXMatrix(36 * PI / 180)
						thinPolyhatch.Transformby(m)
				End Select
				p.Add(thinPolyhatch)
				Return p
			End Function

		End Class

	End Class

End Namespace
