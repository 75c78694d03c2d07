' Represents a candidate column position under the cursor and turns it into a drawn preview and an
' undoable add-column command. Snapping and error-checking state (snapped walls and columns,
' overlapping elements, extra snap lines and the perimeter Polyline) sits in public fields that
' drawing and clicking read. GetActionDrawFigures and ToActionDrawResult render that state,
' IsValid gates Click, and Click or CreateColumnFromPerimeterPolyline build the Column with a base
' elevation from GetExtraZ and a height taken from slabs or walls. Wall cuts and optional thermal
' bridges are attached as extra undoable changes.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.SurfaceDiscovery
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools.Columns

	''' <summary>
	''' Inherits Point so the instance itself can be stored as ActionDrawResult.Point.
	''' </summary>
	Friend Class ColumnPoint
		Inherits Point

#Region " Drawing-Snapping "

		Friend Sub New(x As Double, y As Double)

			MyBase.New(x, y, 0, -1, -1)

		End Sub

		''' <summary>
		''' Only this constructor stores the building, which IsValid and TooltipText read.
		''' </summary>
		Friend Sub New(point As gPoint, building As Building)

			MyBase.New(point, 1, -1)
			Me.building = building

		End Sub

		Friend Sub New(point As Point)

			MyBase.New(point)

		End Sub

		''' <summary>
		''' Returns a collection of figures to draw the point in the document.
		''' </summary>
		Friend Function GetActionDrawFigures(document As vdDocument) As IEnumerable(Of vdFigure)

			' Each part is built from the current field state, in this order: preview, wall snaps,
			' column snaps, extra snap lines, then error markers.
			Return GetColumnPreviewFigures(document).Concat(GetSnapToWallsFigures(document)).Concat(GetSnapToColumnsFigures(document)).Concat(GetExtraSnapFigures(document)).Concat(GetErrorFigures(document))

		End Function

		Private Function GetColumnPreviewFigures(document As vdDocument) As IEnumerable(Of vdFigure)

			Return New vdPolyline() {Polyline.ToVdPolyline(document, Nothing, Nothing, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)}.Cast(Of vdFigure).ToList

		End Function

		Private Function GetSnapToWallsFigures(document As vdDocument) As IEnumerable(Of vdFigure)

			Return SnappedWalls.SelectMany(Function(w)
											   Dim figures As New List(Of vdFigure)
											   ' A snapped wall without a snap line still
											   ' contributes its dashed cut lines.
											   If w.SnapLine IsNot Nothing Then figures.Add(w.SnapLine.ToVdline(document, green, VdConstLineWeight.LW_100, Nothing, "", Nothing))
											   ' Color.Green is the darker (0,128,0), so dashed cut
											   ' lines stand apart from the bright snap lines.
											   figures.AddRange(w.CutLines.Select(Function(cl) cl.ToVdline(document, Color.Green, VdConstLineWeight.LW_100, Nothing, "DASHED", 0.2)))
											   Return figures
										   End Function).Cast(Of vdFigure).ToList

		End Function

		''' <summary>
		''' Full-intensity green, used for snap lines and snapped-column outlines.
		''' </summary>
		Private green As Color = Color.FromArgb(0, 255, 0)

		Private Function GetExtraSnapFigures(document As vdDocument) As IEnumerable(Of vdFigure)

			Return ExtraSnapLines.Select(Function(sl) sl.ToVdline(document, green, VdConstLineWeight.LW_100, Nothing, "", Nothing))

		End Function

		Private Function GetSnapToColumnsFigures(document As vdDocument) As IEnumerable(Of vdFigure)

			' Each snapped column contributes its bottom outline and the line it was snapped
			' along.
			Return SnappedColumns.SelectMany(Function(c)
												 Dim figures As New List(Of vdFigure)
												 figures.Add(c.Column.Bottom.ToVdPolyline(document, green, Nothing, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
												 figures.Add(c.SnappedLine.ToVdline(document, green, Nothing, Nothing, "", Nothing))
												 Return figures
											 End Function)

		End Function

		Private Function GetErrorFigures(document As vdDocument) As IEnumerable(Of vdFigure)

			Dim figures = OverlappingColumns.Select(Function(c) c.Bottom).Concat(OverlappingWalls.Select(Function(w) w.GrossPolyline)).Concat(OverlappingOpenings.Select(Function(o) o.Polyline)).SelectMany(Function(p) GetXedPolyline(document, p))
			' When any error exists the candidate perimeter is added in red as well, so one
			' overlapping wall yields its outline, two diagonals and the red perimeter: four
			' figures.
			If figures.Any Then figures = figures.Concat(New vdFigure() {Polyline.ToVdPolyline(document, Color.Red, Nothing, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)})
			Return figures

		End Function

		Private Function GetXedPolyline(document As vdDocument, polyline As Geometry.Polyline) As IEnumerable(Of vdFigure)

			Dim figures As New List(Of vdFigure)
			figures.Add(polyline.ToVdPolyline(document, Color.Red, Nothing, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
			' The diagonals 0–2 and 1–3 form an X, so every error outline needs at least four
			' vertexes or the indexing fails.
			figures.Add((New Geometry.Line(polyline.Vertexes(0), polyline.Vertexes(2), "")).ToVdline(document, Color.Red, Nothing, Nothing, "", Nothing))
			figures.Add((New Geometry.Line(polyline.Vertexes(1), polyline.Vertexes(3), "")).ToVdline(document, Color.Red, Nothing, Nothing, "", Nothing))
			Return figures

		End Function

		Friend Function ToActionDrawResult(document As vdDocument) As ActionDrawResult

			Dim action As New ActionDrawResult
			action.Point = Me
			action.Figures = GetActionDrawFigures(document).ToList
			action.TooltipText = TooltipText
			Return action

		End Function

		''' <summary>
		''' False when no column construction type is set or when any overlap list has entries.
		''' </summary>
		Friend ReadOnly Property IsValid As Boolean
			Get

				Return building.DefaultValues.ColumnConstructionType IsNot Nothing AndAlso Not OverlappingColumns.Any AndAlso Not OverlappingWalls.Any AndAlso Not OverlappingOpenings.Any

			End Get
		End Property

		Friend ReadOnly Property TooltipText As String
			Get

				' Explains the construction-type failure only; overlaps are shown by red figures
				' instead of text.
				If building.DefaultValues.ColumnConstructionType Is Nothing Then Return Global.VelmeMex.Applications.L("No construction type available for column.", "Δεν υπάρχει κανένα δομικό στοιχείο για χρήση σε κολώνες.")
				Return ""

			End Get
		End Property

		Friend Function Click(building As Building) As Command

			' Invalid points produce no command, so callers must handle Nothing.
			If Not IsValid Then Return Nothing

			Dim labeler As New VelmeMex.Architectural.Elements.Labeler(building)
			Dim extraZ = GetExtraZ(Polyline, building)

			' lowerSlab comes from the floor above the active floor and higherSlab from the active
			' floor; each is the first slab whose outer outline crosses or contains the perimeter.
			Dim lowerSlab = building.Elements.OfType(Of Slab).Where(Function(s) s.Floor Is building.ActiveFloor.FloorAbove).Where(Function(s) s.OuterPolyline.IntersectsOutline(Polyline) OrElse s.OuterPolyline.Includes(Polyline)).FirstOrDefault
			Dim higherSlab = building.Elements.OfType(Of Slab).Where(Function(s) s.Floor = building.ActiveFloor).Where(Function(s) s.OuterPolyline.IntersectsOutline(Polyline) OrElse s.OuterPolyline.Includes(Polyline)).FirstOrDefault

			Dim height As Double = building.ToolSettings.ColumnHeight
			' With both slabs the column fills the gap between them, e.g. lowerSlab bottom 6.0
			' minus higherSlab top 3.2 gives 2.8.
			If lowerSlab IsNot Nothing AndAlso higherSlab IsNot Nothing Then height = lowerSlab.AbsoluteBottom - higherSlab.AbsoluteTop
			' With only the active-floor slab, e.g. floor height 3.0 minus a slab span of 0.2
			' gives 2.8.
			If lowerSlab Is Nothing AndAlso higherSlab IsNot Nothing Then height = (building.ActiveFloor.Height - higherSlab.HeightSpan.Length)

			' Snapped walls override any slab-derived height with the tallest wall.
			If SnappedWalls.Any Then height = SnappedWalls.Max(Function(sw) sw.Wall.Height)

			Dim newColumn As New Column(labeler.GetNewColumnName, Polyline.WithExtraZ(extraZ), height, building.ActiveFloor, building.DefaultValues.ColumnConstructionType)
			Dim updater As New ColumnUpdater(building)
			updater.UpdateNewColumn(newColumn)
			' Wall cuts, thermal bridges and overlap changes are bundled into the same add
			' command.
			Return Architectural.UndoCommands.ArchElementCommand.AddElement(newColumn, building).WithExtraChanges(GetExtraChanges(building))

		End Function

		''' <summary>
		''' Does not consult IsValid; height comes from walls touching the given perimeter instead
		''' of SnappedWalls, though GetExtraZ still reads SnappedWalls.
		''' </summary>
		Friend Function CreateColumn(building As Building, perimeter As Geometry.Polyline) As Architectural.UndoCommands.ArchElementCommand

			Dim labeler As New Architectural.Elements.Labeler(building)
			Dim extraZ = GetExtraZ(perimeter, building)

			Dim touchingWalls = GetTouchingWalls(perimeter, building)
			' A wall found by both touch tests appears twice, which leaves Max unaffected.
			Dim height = If(touchingWalls.Any, touchingWalls.Max(Function(sw) sw.Height), building.ToolSettings.ColumnHeight)

			Dim column = New Architectural.Elements.Column(labeler.GetNewColumnName, perimeter.WithExtraZ(extraZ), height, building.ActiveFloor, building.DefaultValues.ColumnConstructionType)

			Dim command = Architectural.UndoCommands.ArchElementCommand.AddElement(column, building)
			Return command

		End Function

		Friend Function CreateColumnFromPerimeterPolyline(building As Building, perimeter As Geometry.Polyline) As Architectural.UndoCommands.ArchElementCommand

			Dim command = CreateColumn(building, perimeter)
			' Wall cuts, removals of enclosed walls and optional bridges for the perimeter are
			' appended to the same command.
			command.Changes.AddRange(ColumnPerimeterPolylineCutWallsExtraChanges(building, perimeter))
			Return command

		End Function

		Private Function GetTouchingWalls(perimeter As Geometry.Polyline, building As Building) As IEnumerable(Of Wall)

			' A wall touches when any perimeter vertex lies on one of its outline segments within
			' 1e-6.
			Dim touchesVertexes = From w In building.Elements.OfType(Of Wall) Where w.Floor Is building.ActiveFloor Where perimeter.Vertexes.Any(Function(v) w.GrossPolyline.LineSegments.Any(Function(ls) ls.PointOnLine(v, 0.000001)))
			Dim perimeterSegments = perimeter.LineSegments
			' Also a wall touches when any perimeter segment intersects one of its segments within
			' 1e-4.
			Dim touchesLines = From w In building.Elements.OfType(Of Wall) Where w.Floor Is building.ActiveFloor Where perimeterSegments.Any(Function(ps) w.GrossPolyline.LineSegments.Any(Function(ws) ws.LineIntersection(ps, 0.0001) IsNot Nothing))
			Return touchesVertexes.Concat(touchesLines)

		End Function

		''' <summary>
		''' Returns the absolute base elevation the perimeter is lifted to before becoming a column.
		''' </summary>
		Private Function GetExtraZ(polyline As Geometry.Polyline, building As Building) As Double

			Dim discoverySettings As New DiscoverySettings
			' A slab counts only if its bottom is within MinDistanceBetweenFloorRoof of the active
			' floor's bottom and it crosses or contains the polyline.
			Dim slabAtFloor = building.GetSlabs(building.ActiveFloor).Where(Function(s) s.OuterPolyline.IntersectsOutline(polyline) OrElse s.OuterPolyline.Includes(polyline)).Where(Function(s) System.Math.Abs(s.AbsoluteBottom - building.ActiveFloor.HeightSpan.Bottom) <= discoverySettings.MinDistanceBetweenFloorRoof).FirstOrDefault
			' Snapped walls take precedence over any slab: the first wall's elevation is offset by
			' the floor elevation.
			If SnappedWalls.Any Then Return SnappedWalls.First.Wall.Elevation + building.ActiveFloor.Elevation
			If slabAtFloor Is Nothing Then Return building.ActiveFloor.Elevation
			' Top of the slab, e.g. floor elevation 3.0 plus slab elevation 0 plus thickness 0.2
			' gives 3.2.
			Return slabAtFloor.Floor.Elevation + slabAtFloor.Elevation + slabAtFloor.Thickness

		End Function

		Private Function GetExtraChanges(building As Building) As IEnumerable(Of UndoableChange)

			Dim extraChanges = SnappedWalls.SelectMany(Function(sw) sw.GetCutWallChanges(building, Polyline)).ToList
			' Walls carried by the cut changes get their extra parts recomputed before the changes
			' are returned.
			Dim extraWalls = extraChanges.Select(Function(c) c.DataObject).OfType(Of Wall).ToList
			Dim wallUpdater As New WallUpdater(building)
			For Each wall In extraWalls
				wall.ExtraParts.AddRange(wallUpdater.GetNewWallExtraParts(wall))
			Next

			If building.ToolSettings.ColumnsAutoAddThermalBridges Then
				Dim labeler As New Labeler(building)
				Dim bridges = SnappedWalls.SelectMany(Function(sw) sw.GetThermalBridges(building)).ToList
				' Names are drawn from the labeler one by one, so each bridge gets a distinct new
				' name.
				bridges.ToList.ForEach(Sub(b) b.Name = labeler.GetNewThermalBridgeName)
				Dim bridgeUpdater As New ThermalBridgeUpdater(building)
				For Each bridge In bridges
					bridgeUpdater.UpdateNewThermalBridge(bridge)
				Next
				' Two bridges sharing a vertex meet at one corner, so only the first is kept.
				If bridges.Count = 2 AndAlso bridges.First.Polyline.GetCommonVertexes(bridges.Last.Polyline).Any Then bridges = bridges.Take(1).ToList
				extraChanges.AddRange(UndoableChange.AddToList(building.Elements, bridges))
			End If

			If OverlappingWalls.Any Then extraChanges.AddRange(CutOverlappingWallsExtraChanges())

			Return extraChanges

		End Function

		Private Function ColumnPerimeterPolylineCutWallsExtraChanges(building As Building, perimeter As Geometry.Polyline) As IEnumerable(Of UndoableChange)

			' Walls on the active floor whose gross outline overlaps the perimeter.
			Dim overlappedWalls = From w In building.Elements.OfType(Of Wall) Where w.Floor = building.ActiveFloor Where w.GrossPolyline.Overlaps(perimeter)
			Dim savedWalls = overlappedWalls.ToList.Select(Function(w) New SnappedWall(w, w.ExteriorLine)).ToList ' Save a copy of the walls for the snaplines
			' Cut lines come from the perimeter; walls left without cut lines produce no cut
			' changes.
			savedWalls.ForEach(Sub(sw) sw.AddCutLines(perimeter))

			Dim extraChanges = savedWalls.Where(Function(w) w.CutLines.Any).SelectMany(Function(ow) ow.GetCutWallChanges(building, perimeter)).ToList
			' Walls lying entirely inside the perimeter are removed instead of cut.
			extraChanges.AddRange(UndoableChange.RemoveFromList(building.Elements, savedWalls.Where(Function(w) perimeter.Encloses(w.Wall.GrossPolyline, 0.0001)).Select(Function(ow) ow.Wall)))

			If building.ToolSettings.ColumnsAutoAddThermalBridges Then
				Dim labeler As New Labeler(building)
				Dim bridges = savedWalls.SelectMany(Function(sw) sw.GetThermalBridges(building)).ToList
				bridges.ForEach(Sub(b) b.Name = labeler.GetNewThermalBridgeName)
				Dim bridgeUpdater As New ThermalBridgeUpdater(building)
				bridges.ForEach(Sub(b) bridgeUpdater.UpdateNewThermalBridge(b))
				' Same naming, update and one-bridge-per-corner rule as in GetExtraChanges.
				If bridges.Count = 2 AndAlso bridges.First.Polyline.GetCommonVertexes(bridges.Last.Polyline).Any Then bridges = bridges.Take(1).ToList
				extraChanges.AddRange(UndoableChange.AddToList(building.Elements, bridges))
			End If

			If OverlappingWalls.Any Then extraChanges.AddRange(CutOverlappingWallsExtraChanges())

			Return extraChanges

		End Function

		Private Function CutOverlappingWallsExtraChanges() As IEnumerable(Of UndoableChange)

			Return New List(Of UndoableChange)

		End Function

#End Region

#Region " Element-Snapping "

#Region " Walls-Snap "

		''' <summary>
		''' Read by drawing, by Click for height, by GetExtraZ for elevation and by GetExtraChanges
		''' for cuts and bridges.
		''' </summary>
		Public SnappedWalls As New List(Of SnappedWall)

		Public Function WallsCornerSnapCase() As Boolean

			' True for two connected walls whose snap lines coincide in 2D within 0.001.
			Return SnappedWalls.Count = 2 AndAlso SnappedWalls.First.Wall.ConnectedWith(SnappedWalls.Last.Wall) AndAlso SnappedWalls.First.SnapLine.Equals2d(SnappedWalls.Last.SnapLine, True, 0.001)

		End Function

#End Region

#Region " Columns-Snap "

		Public SnappedColumns As New List(Of SnappedColumn)

#End Region

#Region " Slabs-Snap "

		Public SnappedSlab As SnappedSlab

#End Region

#Region " Error-Checking "

		''' <summary>
		''' Any entry in these lists makes IsValid false and is drawn as a red crossed outline.
		''' </summary>
		Public OverlappingColumns As New List(Of Column)
		Public OverlappingWalls As New List(Of Wall)
		Public OverlappingOpenings As New List(Of Opening)

#End Region

#End Region

#Region " Extra-Snap-Lines "

		Public ExtraSnapLines As New List(Of Line)

#End Region

#Region " Perimeter-Data "

		''' <summary>
		''' Perimeter used for the preview, the slab lookups, the column outline and wall cutting in
		''' Click.
		''' </summary>
		Public Polyline As Geometry.Polyline

#End Region

		Private building As Building

	End Class

End Namespace
