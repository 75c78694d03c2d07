' Builds VectorDraw figures for the heating legend tables and for a display sketch of a
' pipe-network graph. GetSketch2d passes a legend to GetLegend2dFigures, which picks a table
' builder by legend type through GetSymbolsLegend2dFigures. It then recolours the figures and
' moves, rotates and scales them into place. Each table builder turns project data into rows of
' strings, with a header row whose columns must match the order in which its row helper adds
' cells. It hands the rows to VelmeMex.Drawings.Table, rendered against the instance's _Document.
' SketchGraph is shared, uses no instance state and draws graph edges and nodes straight into the
' document it is given.
Imports VelmeMex.Heating.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.MathUtil
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Heating.Drawings
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Sketches

	Public Class SymbolsLegendSketcher
		''' <summary>
		''' A quarter turn in radians, added to or subtracted from an edge angle in SketchGraph to
		''' offset labels perpendicular to the edge.
		''' </summary>
		Const UP As Double = Math.PI / 2

		''' <summary>
		''' Document handed to every Table.GetFigures call; it stays Nothing when the parameterless
		''' constructor is used.
		''' </summary>
		Private _Document As vdDocument

		Public Sub New()

		End Sub

		Public Sub New(ByVal d As vdDocument)
			_Document = d
		End Sub

#Region "Legend2d"

		''' <summary>
		''' Get sketcher's main Group
		''' </summary>
		Friend Function GetSketch2d(ByVal l As Architectural.Elements.Element, ByVal Selected As Boolean,
									Optional ByVal SketchType As VelmeMex.Architectural.Sketches.Sketcher2D.SketchType = Architectural.Sketches.Sketcher2D.SketchType.Normal) _
			As VelmeMex.Architectural.Sketches.Sketch
			' Only Legend elements produce a sketch; any other element, or Nothing, yields Nothing
			' so the caller can skip it.
			Dim legend As Architectural.Elements.Legend = TryCast(l, Architectural.Elements.Legend)
			If legend IsNot Nothing Then
				Return New Architectural.Sketches.Sketch(l, GetLegend2dFigures(legend, Selected), False, "")
			Else
				Return Nothing
			End If
		End Function

		Private Function GetLegend2dFigures(ByVal legend As SymbolsLegend, ByVal selected As Boolean) _
			As List(Of vdFigure)
			' Figures come back in table-local coordinates; placement is applied below, after the
			' selection colour.
			Dim group As List(Of vdFigure) = GetSymbolsLegend2dFigures(CType(legend, SymbolsLegend))

			If selected Then
				' FromArgb with three arguments is red, green, blue, so selected legends turn pure
				' green; the loop below only overwrites the colour when not selected, so the
				' highlight survives.
				group.ForEach(Sub(f) f.PenColor.SystemColor = Color.FromArgb(0, 255, 0))
			End If
			' Bounding box of the untransformed table; its top-left corner is the pivot for
			' rotation and scale.
			Dim bb As Geometry.Box = vdUtil.Figures.GetBoundingBox(group)

			' The order matters. The top-left corner is moved to the origin, then the table is
			' rotated and uniformly scaled about that corner, then moved to legend.TopLeft.
			' legend.TopLeft is therefore where the table's top-left corner lands, and the corner
			' stays fixed under rotation and scale. legend.Angle is in degrees.
			Dim ctm As New VectorDraw.Geometry.Matrix()
			ctm.TranslateMatrix(-1 * bb.TopLeft.TogPoint)
			ctm.RotateZMatrix(Angle.DToR(legend.Angle, False))
			' Worked example with Angle 0: table top-left at (0,5), Scale 2, TopLeft (10,10); the
			' point (4,5) becomes (4,0), then (8,0), then (18,10).
			ctm.ScaleMatrix(legend.Scale, legend.Scale, 1)
			ctm.TranslateMatrix(legend.TopLeft.TogPoint)
			group.ForEach(Sub(f)
							  f.Transformby(ctm)
							  If (Not selected) Then
								  'Note: exeptional case
								  'In order for IsByLayer to work for the legend,
								  'legend color is set ByBlock (Black), so since legend's layer isn't added to the document
								  'at that stage, IsByLayer (Black color) couldn't be determined (since there is no ByBlock Black layer)
								  f.PenColor.SystemColor = legend.Color
							  End If
							  ' Runs after the colour assignment, so it sees the final colour; any
							  ' figure that ends up black is switched to the document's foreground
							  ' colour flag.
							  If vdUtil.Colors.IsBlack(f.PenColor.SystemColor) Then f.PenColor.IsForGround = True
						  End Sub)
			' The stored box is taken after transformation, so it describes the legend as placed
			' in the drawing, not the local table.
			legend.SetBoundingBox(vdUtil.Figures.GetBoundingBox(group))
			Return group
		End Function

		Public Function GetSymbolsLegend2dFigures(ByVal legend As SymbolsLegend) As List(Of vdFigure)
			' Unknown legend types return an empty list, so the caller transforms and measures an
			' empty group instead of failing here.
			Select Case legend.Type
				Case SymbolsLegend.LegendType.UFHCircuitsPerRoom
					Return GetLegendUFHCircuitsPerRoom(legend)
				Case SymbolsLegend.LegendType.UFHCircuitsPerManifold
					Return GetLegendUFHCircuitsPerManifold(legend)
				Case SymbolsLegend.LegendType.RadiatorsPerRoom
					Return GetLegendRadiatorsPerRoom(legend)
				Case SymbolsLegend.LegendType.FCUsPerRoom
					Return GetLegendFanCoilUnitsPerRoom(legend)
				Case SymbolsLegend.LegendType.RoomCoverageRate
					Return GetHeatCoolCoverageTableFigures(legend)
				Case Else
					Return New List(Of vdFigure)
			End Select
		End Function

		''' <summary>
		''' The coverage table is not built from live project data here but from the legend's cached
		''' serialized contents.
		''' </summary>
		Private Function GetHeatCoolCoverageTableFigures(ByVal legend As SymbolsLegend) As List(Of vdFigure)
			Dim str(,) As String = GetHeatCoolCoverageTable(legend)
			Dim tbl As New VelmeMex.Drawings.Table(str, legend.TextHeight, legend.Title, True)
			Return tbl.GetFigures(_Document).ToList
		End Function

		Private Function GetHeatCoolCoverageTable(ByVal legend As SymbolsLegend) As String(,)

			' Contents are computed only when the cache is empty or whitespace; after that the
			' cached text is reused on every redraw.
			If String.IsNullOrWhiteSpace(legend.CachedContents) Then
				legend.CachedContents = HeatCoolCoverageLegend.GetContentBase64(legend)
			End If

			' The cache holds compressed text encoded as Base64, so it must be decompressed before
			' parsing.
			Dim s As String = Compression.DecompressFromBase64(legend.CachedContents)

			' Splits the text into a 2-D string array using the vertical-tab and tab characters as
			' the two separators passed to Deserialize.
			Return ArrayUtil.Deserialize(s, Chr(11), vbTab)
		End Function

		Public Function GetLegendFanCoilUnitsPerRoom(legend As SymbolsLegend) As List(Of vdFigure)
			' Rooms of the legend's floor; the order of this list decides the order of the row
			' groups in the table.
			Dim Rooms As IList(Of Room) = legend.Project.Rooms(Nothing, legend.Floor)
			Dim FCUs As IList(Of FanCoilUnit) = legend.Project.GetFloorFanCoilUnits(legend.Floor)
			Dim lines As New List(Of List(Of String))
			Dim tbl As VelmeMex.Drawings.Table
			' With no fan coil units on the floor the table holds just one cell with a message,
			' and no header is built.
			If (FCUs.Count > 0) Then
				' Unit captions come from the project's unit settings, so header texts follow the
				' project's chosen units.
				Dim areaU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Area, True)
				Dim LengthU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Length, True)
				Dim RtU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_ThermalResistance, True)
				Dim TemperatureU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Temperature, True)
				Dim PowerU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Power, True)
				Dim WeightU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Weight, True)
				Dim capacityU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Capacity, True)
				Dim FlowRateU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_CircuitWaterFlowRate, True)
				Dim PressureDropU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_WaterPressureDrop, True)
				' Fan coil units with no assigned room are collected only to test whether any
				' exist.
				Dim a = (From s In FCUs
						 Where s.Room Is Nothing
						 Select s).ToList
				' A Nothing entry is appended to the room list so that GetRoomFanCoilUnitsRows
				' runs once more and emits the unassigned units as a "No room" group after all
				' real rooms.
				If a.Any() Then Rooms.Add(Nothing)
				' Header row of 17 columns; each caption must stay at the same index as the
				' matching l.Add in GetRoomFanCoilUnitsRows, or values land under the wrong
				' heading.
				lines.Add(New List(Of String) From {
						  SimpleLocalization.L("Flat", "Διαμέρισμα"),
						  SimpleLocalization.L("Room", "Δωμάτιο"),
						  $"{SimpleLocalization.L("Room", "Επιφάνεια")}{vbCrLf}{SimpleLocalization.L("Area", "Δωματίου")}{vbCrLf}(Ar){vbCrLf}{areaU}",
						  $"{SimpleLocalization.L("Heat", "Θερμικές")}{vbCrLf}{SimpleLocalization.L("Losses", "Απώλειες")}{vbCrLf}(QN){vbCrLf}{PowerU}",
						  $"{SimpleLocalization.L("Room design", "Θερμ.σχεδ.")}{vbCrLf}{SimpleLocalization.L("temperature", "δωματίου")}{vbCrLf}(θi){vbCrLf}{TemperatureU}",
						  $"{SimpleLocalization.L("Radiator", "Όνομα")}{vbCrLf}{SimpleLocalization.L("Name", "θερμαντικού")}{vbCrLf}{SimpleLocalization.L("", "σώματος")}",
						  $"{SimpleLocalization.L("Brand", "Εμπορικό")}{vbCrLf}{SimpleLocalization.L("Name", "σήμα")}",
						  $"{SimpleLocalization.L("Product", "Σειρά")}{vbCrLf}{SimpleLocalization.L("Series", "προϊόντος")}",
						  $"{SimpleLocalization.L("Radiator", "Μοντέλο")}{vbCrLf}{SimpleLocalization.L("Model", "θερμαντικού")}{vbCrLf}{SimpleLocalization.L("", "σώματος")}",
						  $"{SimpleLocalization.L("Radiator", "Διαστάσεις")}{vbCrLf}{SimpleLocalization.L("dimensions", "ΠλάτοςxΎψοςxΒάθος")}{vbCrLf}(WxHxD)",
						  $"{SimpleLocalization.L("Net", "Βάρος")}{vbCrLf}{SimpleLocalization.L("weight", "καθαρό")}{vbCrLf}(Wt){vbCrLf}{WeightU}",
						  $"{SimpleLocalization.L("Rated", "Ονομαστική")}{vbCrLf}{SimpleLocalization.L("heat output", "θερμική ισχύς")}{vbCrLf}70-60°C",
						  $"{SimpleLocalization.L("Rated", "Ονομαστική")}{vbCrLf}{SimpleLocalization.L("heat output", "θερμική ισχύς")}{vbCrLf}50-45°C",
						  $"{SimpleLocalization.L("Design", "Θερμοκρασίες")}{vbCrLf}{SimpleLocalization.L("temperatures", "σχεδιασμού")}{vbCrLf}(θv/θr/θi)c{vbCrLf}{TemperatureU}",
						  $"{SimpleLocalization.L("Calculated", "Υπολογιζόμενη")}{vbCrLf}{SimpleLocalization.L("heat output", "θερμική ισχύς")}{vbCrLf}(Pc){vbCrLf}{PowerU}",
						  $"{SimpleLocalization.L("Water", "Παροχή")}{vbCrLf}{SimpleLocalization.L("flow-rate", " νερού")}{vbCrLf}(Gwc){vbCrLf}{FlowRateU}",
						  $"{SimpleLocalization.L("Water", "Π.πίεσης")}{vbCrLf}{SimpleLocalization.L("p.drop", "νερού")}{vbCrLf}(Dpwc){vbCrLf}{PressureDropU}"
						  })
				' Rows are flattened room by room; ToList gives each call its own list of all
				' units, which the helper filters by room.
				lines.AddRange(Rooms.SelectMany(Function(rm) GetRoomFanCoilUnitsRows(legend, rm, FCUs.ToList)).ToList)

			Else
				lines.Add(New List(Of String) From {
						  SimpleLocalization.L("There are Not FCUs in the floor", "Δεν υπάρχουν FCUs στον όροφο")
						  })
			End If

			' To2dArray turns the row lists into the rectangular array Table expects; all data
			' rows have the same cell count as the header.
			tbl = New VelmeMex.Drawings.Table(ArrayUtil.To2dArray(lines), legend.TextHeight, legend.Title, True)
			Return tbl.GetFigures(_Document).ToList
		End Function

		Private Function GetRoomFanCoilUnitsRows(legend As SymbolsLegend, rm As Room, FanCoilUnits As List(Of FanCoilUnit)) _
			As List(Of List(Of String))

			Dim lines As New List(Of List(Of String))
			' Default selection is the unassigned units, which is what the Nothing room entry
			' needs.
			Dim FanCoilUnits0 As List(Of FanCoilUnit) = (From s In FanCoilUnits Where s.Room Is Nothing).ToList
			' A real room matches units by ArchRoom reference rather than by Room object, so a
			' unit whose Room is a different object for the same architectural room still appears.
			If Not rm Is Nothing Then FanCoilUnits0 = (From s In FanCoilUnits Where Not s.Room Is Nothing AndAlso s.Room.ArchRoom Is rm.ArchRoom).ToList
			For Each r0 In FanCoilUnits0
				Dim l As New List(Of String)
				' Placeholder values used for the unassigned group; a real room overwrites them
				' below.
				Dim FlatName As String = "-"
				Dim roomName As String = SimpleLocalization.L("No room", "Εκτός δωματίου")
				Dim roomArea As String = "-"
				Dim roomLosses As String = "-"
				Dim roomTemperature As String = "-"
				If rm IsNot Nothing Then
					' Rooms that belong to no flat show "-" in the flat column.
					FlatName = If(Not rm.ArchRoom.Flat Is Nothing, rm.ArchRoom.Flat.Name, "-")
					roomName = rm.Name
					' N2 and N0 use the current culture, e.g. an area of 12.345 shows as "12.35"
					' and losses of 1234.6 as "1,235" in an English culture.
					roomArea = $"{rm.Area:N2}"
					roomLosses = $"{rm.QN:N0}"
					roomTemperature = $"{rm.Thita_I:N0}"
				End If
				l.Add(FlatName)
				l.Add(roomName)
				l.Add(roomArea)
				l.Add(roomLosses)
				l.Add(roomTemperature)

				' Unit columns start here, in the same order as header captions six to seventeen.
				l.Add(r0.Name)
				l.Add(r0.ModelTable.ManufacturerName)
				l.Add(r0.ModelTable.CategoryName)
				l.Add(r0.Model.Name)
				l.Add(r0.ModelDimensions)
				l.Add($"{r0.Weight:N2}")
				l.Add(r0.Pn_H_70_60)
				l.Add(r0.Pn_H_50_45)
				l.Add(r0.HeatingWaterTemperature)
				l.Add(r0.PcHText)
				l.Add($"{r0.Gwc_H_FromModel:N2}")
				l.Add($"{r0.Dpwc_H:N2}")
				lines.Add(l)
			Next
			Return lines
		End Function

		Public Function GetLegendRadiatorsPerRoom(legend As SymbolsLegend) As List(Of vdFigure)
			Dim Rooms As IList(Of Room) = legend.Project.Rooms(Nothing, legend.Floor)
			' Same structure as the fan coil table: rooms of the floor plus the radiators found on
			' that floor.
			Dim Radiators As IList(Of Radiator) = legend.Project.GetFloorRadiators(legend.Floor)
			Dim lines As New List(Of List(Of String))
			Dim tbl As VelmeMex.Drawings.Table
			' An empty floor gives a one-cell message table with no header.
			If (Radiators.Count > 0) Then
				Dim areaU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Area, True)
				Dim LengthU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Length, True)
				Dim RtU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_ThermalResistance, True)
				Dim TemperatureU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Temperature, True)
				Dim PowerU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Power, True)
				Dim WeightU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Weight, True)
				Dim capacityU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Capacity, True)
				Dim a = (From s In Radiators
						 Where s.Room Is Nothing
						 Select s).ToList
				' As with fan coil units, a Nothing room is appended when any radiator has no
				' room, producing a final "No room" group.
				If a.Any() Then Rooms.Add(Nothing)
				' Header row of 16 columns, index-matched to the l.Add sequence in
				' GetRoomRadiatorsRows.
				lines.Add(New List(Of String) From {
						  SimpleLocalization.L("Flat", "Διαμέρισμα"),
						  SimpleLocalization.L("Room", "Δωμάτιο"),
						  $"{SimpleLocalization.L("Room", "Επιφάνεια")}{vbCrLf}{SimpleLocalization.L("Area", "Δωματίου")}{vbCrLf}(Ar){vbCrLf}{areaU}",
						  $"{SimpleLocalization.L("Heat", "Θερμικές")}{vbCrLf}{SimpleLocalization.L("Losses", "Απώλειες")}{vbCrLf}(QN){vbCrLf}{PowerU}",
						  $"{SimpleLocalization.L("Room design", "Θερμ.σχεδ.")}{vbCrLf}{SimpleLocalization.L("temperature", "δωματίου")}{vbCrLf}(θi){vbCrLf}{TemperatureU}",
						  $"{SimpleLocalization.L("Name", "Όνομα")}",
						  $"{SimpleLocalization.L("Brand", "Εμπορικό")}{vbCrLf}{SimpleLocalization.L("Name", "σήμα")}",
						  $"{SimpleLocalization.L("Product", "Σειρά")}{vbCrLf}{SimpleLocalization.L("Series", "προϊόντος")}",
						  $"{SimpleLocalization.L("Model", "Μοντέλο")}",
						  $"{SimpleLocalization.L("Dimensions", "Διαστάσεις")}{vbCrLf}{vbCrLf}(WxHxD)",
						  $"{SimpleLocalization.L("Net", "Βάρος")}{vbCrLf}{SimpleLocalization.L("weight", "καθαρό")}{vbCrLf}(Wt){vbCrLf}{WeightU}",
						  $"{SimpleLocalization.L("Water", "Χωρητικότητα")}{vbCrLf}{SimpleLocalization.L("capacity", "νερού")}{vbCrLf}(V){vbCrLf}{capacityU}",
						  $"{SimpleLocalization.L("Rated", "Ονομαστική")}{vbCrLf}{SimpleLocalization.L("heat output", "θερμική ισχύς")}{vbCrLf}(Pn){vbCrLf}{PowerU}",
						  $"{SimpleLocalization.L("Rated", "Ονομαστικές")}{vbCrLf}{SimpleLocalization.L("temperatures", "θερμοκρασίες")}{vbCrLf}(θv/θr/θi)n{vbCrLf}{TemperatureU}",
						  $"{SimpleLocalization.L("Calculated", "Υπολογιζόμενη")}{vbCrLf}{SimpleLocalization.L("heat output", "θερμική ισχύς")}{vbCrLf}(Pc){vbCrLf}{PowerU}",
						  $"{SimpleLocalization.L("Design", "Θερμοκρασίες")}{vbCrLf}{SimpleLocalization.L("temperatures", "σχεδιασμού")}{vbCrLf}(θv/θr/θi)c{vbCrLf}{TemperatureU}"
						  })
				' Row groups follow the room order, and each call receives a fresh list of every
				' radiator on the floor.
				lines.AddRange(Rooms.SelectMany(Function(rm) GetRoomRadiatorsRows(legend, rm, Radiators.ToList)).ToList)

			Else
				lines.Add(New List(Of String) From {
						  SimpleLocalization.L("There are not radiators in the floor", "Δεν υπάρχουν θερμαντικά σώματα στον όροφο")
						  })
			End If

			tbl = New VelmeMex.Drawings.Table(ArrayUtil.To2dArray(lines), legend.TextHeight, legend.Title, True)
			Return tbl.GetFigures(_Document).ToList
		End Function

		Private Function GetRoomRadiatorsRows(legend As SymbolsLegend, rm As Room, Radiators As List(Of Radiator)) _
			As List(Of List(Of String))

			Dim lines As New List(Of List(Of String))
			' Starts with the radiators that have no room, the set used when rm is Nothing.
			Dim Radiators0 As List(Of Radiator) = (From s In Radiators Where s.Room Is Nothing).ToList
			' For a real room, radiators are matched by the identity of the architectural room
			' behind their Room.
			If Not rm Is Nothing Then Radiators0 = (From s In Radiators Where Not s.Room Is Nothing AndAlso s.Room.ArchRoom Is rm.ArchRoom).ToList
			For Each r0 In Radiators0
				Dim l As New List(Of String)
				Dim FlatName As String = "-"
				Dim roomName As String = SimpleLocalization.L("No room", "Εκτός δωματίου")
				Dim roomArea As String = "-"
				Dim roomLosses As String = "-"
				Dim roomTemperature As String = "-"
				' Room columns are filled only for a real room; the unassigned group keeps the "-"
				' placeholders and the "No room" label.
				If rm IsNot Nothing Then
					FlatName = If(Not rm.ArchRoom.Flat Is Nothing, rm.ArchRoom.Flat.Name, "-")
					roomName = rm.Name
					roomArea = $"{rm.Area:N2}"
					roomLosses = $"{rm.QN:N0}"
					roomTemperature = $"{rm.Thita_I:N0}"
				End If
				l.Add(FlatName)
				l.Add(roomName)
				l.Add(roomArea)
				l.Add(roomLosses)
				l.Add(roomTemperature)

				' Radiator columns follow header captions six to sixteen; rated and design
				' temperature groups are written as given, while outputs are rounded with N0.
				l.Add(r0.Name)
				l.Add(r0.ModelTable.ManufacturerName)
				l.Add(r0.ModelTable.CategoryName)
				l.Add(r0.Model.Name)
				l.Add(r0.ModelDimensions)
				l.Add($"{r0.Weight:N2}")
				l.Add($"{r0.Water_lt:N2}")
				l.Add($"{r0.Pn:N0}")
				l.Add(r0.TemperatureGroupCat)
				l.Add($"{r0.Pc:N0}")
				l.Add(r0.TemperatureGroup)
				lines.Add(l)
			Next
			Return lines
		End Function

		Public Function GetLegendUFHCircuitsPerRoom(legend As SymbolsLegend) As List(Of vdFigure)
			Dim Rooms As IList(Of Room) = legend.Project.Rooms(Nothing, legend.Floor)
			' Circuits of the floor; rooms come from the same floor, so circuits are grouped by
			' room below.
			Dim UFHCircuits As ExtendedList(Of UnderfloorCircuit) = legend.Project.UnderFloorCircuits(legend.Floor)
			Dim lines As New List(Of List(Of String))
			Dim tbl As VelmeMex.Drawings.Table
			' A floor with no underfloor circuits yields a single message cell instead of a header
			' and rows.
			If (UFHCircuits.Count > 0) Then
				Dim areaU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Area, True)
				Dim LengthU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Length, True)
				Dim RtU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_ThermalResistance, True)
				Dim TemperatureU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Temperature, True)
				Dim PowerU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Power, True)

				Dim a = (From s In UFHCircuits
						 Where s.Room Is Nothing
						 Select s).ToList
				' Appending Nothing makes GetRoomUFHCircuitsRows emit the circuits that have no
				' room as a last group.
				If a.Any() Then Rooms.Add(Nothing)

				' Header row of 12 columns with no flat column, index-matched to
				' GetRoomUFHCircuitsRows.
				lines.Add(New List(Of String) From {
						  SimpleLocalization.L("Room", "Δωμάτιο"),
						  $"{SimpleLocalization.L("Room", "Επιφάνεια")}{vbCrLf}{SimpleLocalization.L("Area", "Δωματίου")}(Ar){vbCrLf}{areaU}",
						  $"{SimpleLocalization.L("Heat", "Θερμικές")}{vbCrLf}{SimpleLocalization.L("Loss", "Απώλειες")}(QN){vbCrLf}{PowerU}",
						  $"{SimpleLocalization.L("Room design", "Θερμ.σχεδιασμού")}{vbCrLf}{SimpleLocalization.L("temperature", "δωματίου")}{vbCrLf}(θi){vbCrLf}{TemperatureU}",
						  $"{SimpleLocalization.L("Name", "Όνομα")}{vbCrLf}{SimpleLocalization.L("of UFH", "UFH")}{vbCrLf}{SimpleLocalization.L("circuit", "κυκλώματος")}",
						  $"{SimpleLocalization.L("UFH", "Επιφάνεια")}{vbCrLf}{SimpleLocalization.L("Area", "δαπέδου")}{vbCrLf}(Ab){vbCrLf}{areaU}",
						  $"{SimpleLocalization.L("Pipe length", "Μήκος σωλήνα")}{vbCrLf}{SimpleLocalization.L("circuit/total", "κύκλωμα/ολικό")}{vbCrLf}(Lahr/Lhk){vbCrLf}{LengthU}",
						  $"{SimpleLocalization.L("Flow / return", "Θερμ.νερού")}{vbCrLf}{SimpleLocalization.L("temperature", "προσ./επιστρ.")}{vbCrLf}(θv/θr){vbCrLf}{TemperatureU}",
						  $"{SimpleLocalization.L("Floor", "Επίστρωση")}{vbCrLf}{SimpleLocalization.L("Covering", "δαπέδου")}",
						  $"{SimpleLocalization.L("Floor covering", "Αντίσταση")}{vbCrLf}{SimpleLocalization.L("Resistance", "Επίστρωσης")}{vbCrLf}(Rb){vbCrLf}{RtU}",
						  $"{SimpleLocalization.L("Pipe", "Απόσταση")}{vbCrLf}{SimpleLocalization.L("Spacing", "σωλήνων")}{vbCrLf}(VA)",
						  $"{SimpleLocalization.L("Design", "Απόδοση")}{vbCrLf}{SimpleLocalization.L("Output", "προς επάνω")}{vbCrLf}(Qot){vbCrLf}{PowerU}"
						  })
				' Each room gets its circuits in turn; rooms without circuits add no rows.
				lines.AddRange(Rooms.SelectMany(Function(rm) GetRoomUFHCircuitsRows(legend, rm, UFHCircuits.ToList)).ToList)

			Else
				lines.Add(New List(Of String) From {
						  SimpleLocalization.L("There are not UFH circuits in the floor", "Δεν υπάρχουν ενδοδαπέδια κυκλώματα (UFH) στον όροφο")
						  })
			End If

			tbl = New VelmeMex.Drawings.Table(ArrayUtil.To2dArray(lines), legend.TextHeight, legend.Title, True)
			Return tbl.GetFigures(_Document).ToList
		End Function

		Private Function GetRoomUFHCircuitsRows(legend As SymbolsLegend, rm As Room, UFHCircuits As List(Of UnderfloorCircuit)) _
			As List(Of List(Of String))

			Dim lines As New List(Of List(Of String))
			' Unassigned circuits are the default, used for the appended Nothing room.
			Dim UFHCircuits0 As List(Of UnderfloorCircuit) = (From s In UFHCircuits Where s.Room Is Nothing).ToList
			' Real rooms take circuits whose Room points at the same architectural room object.
			If Not rm Is Nothing Then UFHCircuits0 = (From s In UFHCircuits Where Not s.Room Is Nothing AndAlso s.Room.ArchRoom Is rm.ArchRoom).ToList
			For Each r0 In UFHCircuits0
				Dim l As New List(Of String)
				Dim roomName As String = SimpleLocalization.L("No room", "Εκτός δωματίου")
				Dim roomArea As String = "-"
				Dim roomLosses As String = "-"
				Dim roomTemperature As String = "-"
				' Room columns stay "-" for the unassigned group; there is no flat column in this
				' table.
				If rm IsNot Nothing Then
					roomName = rm.Name
					roomArea = $"{rm.Area:N2}"
					roomLosses = $"{rm.QN:N0}"
					roomTemperature = $"{rm.Thita_I:N0}"
				End If
				l.Add(roomName)
				l.Add(roomArea)
				l.Add(roomLosses)
				l.Add(roomTemperature)

				l.Add(r0.Name)
				l.Add($"{r0.Area:N2}")
				l.Add(r0.CircuitPipeLengthtext)
				' Flow and return temperatures are rounded and joined, e.g. 45.3 and 35.0 become
				' "45/35".
				l.Add($"{r0.thita_V:N0}/{r0.thita_R:N0}")

				' Floor covering name and resistance come from the circuit's floor heating system,
				' so that object must be set for every listed circuit.
				l.Add(r0.FloorHeatingSystem.FLOOR_COVER_NAME)
				l.Add($"{r0.FloorHeatingSystem.Rb:N2}")
				l.Add(r0.VAText)
				l.Add($"{r0.Q_OT:N0}")

				lines.Add(l)
			Next
			Return lines
		End Function

		Public Function GetLegendUFHCircuitsPerManifold(legend As SymbolsLegend) As List(Of vdFigure)
			' This table is grouped by manifold rather than by room, so no room list or unassigned
			' group is needed.
			Dim Manifolds As IList(Of Manifold) = legend.Project.GetFloorManifolds(legend.Floor)
			Dim lines As New List(Of List(Of String))
			Dim tbl As VelmeMex.Drawings.Table
			' Without manifolds on the floor the table is a single message cell.
			If (Manifolds.Count > 0) Then
				Dim LengthU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Length, True)
				Dim VelocityU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Velocity, True)
				Dim FlowRateU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_WaterFlowRate, True)
				Dim FrictionLossU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_FrictionLoss, True)
				Dim PressureDropU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_WaterPressureDrop, True)
				Dim PowerU As String = Units.UnitConverter.GetUnitDescription(legend.Project.Units.Unit_Power, True)
				' Header row of 15 columns, index-matched to the l.Add sequence in
				' GetManifoldUFHCircuitsRows.
				lines.Add(New List(Of String) From {
						  SimpleLocalization.L("Manifold", "Συλλέκτης"),
						  $"{SimpleLocalization.L("Manifold", "Θύρα")}{vbCrLf}{SimpleLocalization.L("Port", "Συλλέκτη")}",
						  $"{SimpleLocalization.L("Circuit", "Ονομα")}{vbCrLf}{SimpleLocalization.L("Name", "Κυκλώματος")}",
						  SimpleLocalization.L("Pipe", "Σωλήνας"),
						  $"{SimpleLocalization.L("Total", "Συνολικό")}{vbCrLf}{SimpleLocalization.L("pipe", "Μήκος")}{vbCrLf}{SimpleLocalization.L("length", "σωλήνα")}{vbCrLf}(L){vbCrLf}{LengthU}",
						  $"{SimpleLocalization.L("Water", "Ταχύτητα")}{vbCrLf}{SimpleLocalization.L("velocity", "νερού")}{vbCrLf}{vbCrLf}(V){vbCrLf}{VelocityU}",
						  $"{SimpleLocalization.L("Friction", "Τριβές")}{vbCrLf}{SimpleLocalization.L("losses", "σωλήνα")}{vbCrLf}{vbCrLf}(r){vbCrLf}{FrictionLossU}",
						  $"{SimpleLocalization.L("Water", "Παροχή")}{vbCrLf}{SimpleLocalization.L("flow-rate", "νερού")}{vbCrLf}{vbCrLf}(G){vbCrLf}{FlowRateU}",
						  $"{SimpleLocalization.L("Heat", "Θερμική")}{vbCrLf}{SimpleLocalization.L("output", "ισχύς")}{vbCrLf}{vbCrLf}(Q){vbCrLf}{PowerU}",
						  $"kv{vbCrLf}{SimpleLocalization.L("balancing", "εξισορ.")}{vbCrLf}{SimpleLocalization.L("valve", "βαλβίδας")}{vbCrLf}(kv)",
						  $"{SimpleLocalization.L("Turns", "Στροφές")}{vbCrLf}{SimpleLocalization.L("balancing", "εξισορ.βαλβίδας")}{vbCrLf}{SimpleLocalization.L("from closed", "από κλειστή θέση")}{vbCrLf}(N){vbCrLf}{SimpleLocalization.L("turns", "[στρ.]")}",
						  $"{SimpleLocalization.L("Pressure drop", "Πτώση πίεσης")}{vbCrLf}{SimpleLocalization.L("balancing", "βαλβίδα")}{vbCrLf}{SimpleLocalization.L("valve", "εξισορ.")}{vbCrLf}(Δp,valve){vbCrLf}{PressureDropU}",
						  $"{SimpleLocalization.L("Pressure drop", "Πτωση πίεσης")}{vbCrLf}{SimpleLocalization.L("due to", "κύκλωμα")}{vbCrLf}{SimpleLocalization.L("friction", "λόγω τριβών")}{vbCrLf}(r*L){vbCrLf}{PressureDropU}",
						  $"{SimpleLocalization.L("Pressure drop", "Πτωση πίεσης")}{vbCrLf}{SimpleLocalization.L("before", "κύκλωμα")}{vbCrLf}{SimpleLocalization.L("balancing", "πριν εξισορ.")}{vbCrLf}(Δp,FO){vbCrLf}{PressureDropU}",
						  $"{SimpleLocalization.L("Pressure drop", "Πτώση πίεσης")}{vbCrLf}{SimpleLocalization.L("after", "κύκλωμα")}{vbCrLf}{SimpleLocalization.L("balancing", "μετά εξισορ.")}{vbCrLf}(Δp,bal){vbCrLf}{PressureDropU}"
						  })
				' Rows follow the manifold order returned for the floor, one block per manifold.
				lines.AddRange(Manifolds.SelectMany(Function(man) GetManifoldUFHCircuitsRows(legend, man)).ToList)

			Else
				lines.Add(New List(Of String) From {
						  SimpleLocalization.L("There are not manifolds in the floor", "Δεν υπάρχουν συλλέκτες στον όροφο")
						  })
			End If

			tbl = New VelmeMex.Drawings.Table(ArrayUtil.To2dArray(lines), legend.TextHeight, legend.Title, True)
			Return tbl.GetFigures(_Document).ToList
		End Function

		Private Function GetManifoldUFHCircuitsRows(legend As SymbolsLegend, man As Manifold) As List(Of List(Of String))
			Dim lines As New List(Of List(Of String))

			Dim count As Integer = 0
			' One row per outgoing pipe route of the manifold; a manifold with no outgoing routes
			' adds no rows.
			For Each pipe0 As Piping.Elements.PipeRoute In man.OutgoingPipeRoutes
				Dim l As New List(Of String)
				count += 1
				' The manifold name is repeated on every row of its block instead of spanning
				' rows.
				l.Add(man.Name)
				' The null-conditional read leaves the port cell empty when the route has no
				' starting port.
				l.Add($"{pipe0.FromConnectionPort?.Name}")
				l.Add(pipe0.Name)
				l.Add(pipe0.Model.Name)
				l.Add($"{pipe0.Length:N2}")
				l.Add($"{pipe0.V:N2}")
				l.Add($"{pipe0.R:N2}")
				l.Add($"{pipe0.G:N2}")
				l.Add($"{pipe0.Q:N0}")
				l.Add($"{pipe0.Valve_kv_Balanced:N2}")
				l.Add($"{pipe0.Valve_Turns_Balanced:N2}")
				' The last four values fill the valve pressure drop, friction pressure drop, and
				' the drops before and after balancing, in header order.
				l.Add($"{pipe0.Z3_BAL:N2}")
				l.Add($"{pipe0.TubeR:N2}")
				l.Add($"{pipe0.PD_FO:N2}")
				l.Add($"{pipe0.PD_BAL:N2}")

				lines.Add(l)
			Next
			Return lines
		End Function

#End Region

#Region "Graph"

		''' <summary>
		''' Generates snetch of graph for display
		''' </summary>
		Public Shared Sub SketchGraph(ByVal g As List(Of Graphs.Node), ByVal document As vdDocument)
			' Layers are created only when missing, so repeated calls on one document reuse the
			' same three layers.
			If document.Layers.FindName("Nodes") Is Nothing Then document.Layers.Add("Nodes")
			If document.Layers.FindName("Edges") Is Nothing Then document.Layers.Add("Edges")
			If document.Layers.FindName("Labels") Is Nothing Then document.Layers.Add("Labels")
			' Edges are gathered from the node list; every edge's Tag is cast to ConnectionPipe
			' below, so a different tag type throws an InvalidCastException.
			Dim edges As List(Of Graphs.Connector) = Graphs.Node.GetConnectionsBilateral(g)
			For Each edge As Graphs.Connector In edges
				Dim con As Piping.Elements.ConnectionPipe = CType(edge.Tag, Piping.Elements.ConnectionPipe)
				Dim name As String = ""
				' The localized object name from the pipe's resource file becomes a prefix such as
				' "Name: " on both tooltips; it stays empty when the key is missing.
				Dim rf As Dictionary(Of String, String) =
						Localization.ResourceFiles.LoadLocalizedObjectInfo(con.ResourceFile, Applications.Application.Current.Language)
				rf.TryGetValue("ObjectName", name)
				If name <> "" Then name = name & ": "
				Dim cnCol As System.Drawing.Color = CType(edge.Tag, Piping.Elements.ConnectionPipe).Color
				' The edge is drawn from its parent node to its node, both taken with their z
				' coordinates.
				Dim edgeLine As New vdLine(document, New gPoint(edge.Parent.x, edge.Parent.y, edge.Parent.z), New gPoint(edge.Node.x, edge.Node.y, edge.Node.z))
				edgeLine.Layer = document.Layers.FindName("Edges")
				edgeLine.PenColor.SystemColor = cnCol
				edgeLine.ToolTip = name & con.TextInfo
				document.Model.Entities.AddItem(edgeLine)

				' A flow-direction arrow is built along the same line and in the pipe's colour,
				' and put on the edge layer.
				Dim arrow As vdFigure = CommonSketches.GetFlowTriangleFigure(document, New Geometry.Line(edgeLine, 801),
																			   cnCol, 0.02)
				arrow.Layer = document.Layers.FindName("Edges")
				document.Model.Entities.AddItem(arrow)

				' The angle is normalized before use as the basis for the label offsets and the
				' text rotation.
				Dim mainAngle As Double = Angle.NormalizeAnglePi(edgeLine.StartPoint.GetAngle(edgeLine.EndPoint))
				' The label sits at the edge midpoint, moved 0.05 back along the edge and 0.06 to
				' its left, with text height 0.05.
				Dim txt As New vdText(document, edge.Label,
									  gPoint.MidPoint(edgeLine.StartPoint, edgeLine.EndPoint).Polar(mainAngle + Math.PI, 0.05).Polar(mainAngle + UP, 0.06),
									  0.05)
				txt.Layer = document.Layers.FindName("Labels")
				txt.ToolTip = name & con.TextInfo
				' For pipes carrying both fluids the label moves 0.12 to the right, ending 0.06
				' right of the edge, the mirror of the usual place.
				If (CType(edge.Tag, Piping.Elements.ConnectionPipe).PipeFluid = PipeRunningFluid.Both) Then
					txt.InsertionPoint = txt.InsertionPoint.Polar(mainAngle - UP, 0.12)
				End If
				txt.VerJustify = VdConstVerJust.VdTop
				txt.HorJustify = VdConstHorJust.vdAlignCenter

				' Done after the offsets, so only the text rotation flips; an edge at 135 degrees
				' gets text at 315 degrees, which is the same line read the other way, so the
				' label is not upside down.
				If mainAngle > UP Then mainAngle = Angle.NormalizeAngle(mainAngle + Math.PI)

				txt.PenColor.SystemColor = cnCol
				txt.Rotation = mainAngle
				document.Model.Entities.AddItem(txt)
			Next

			For Each nd As Graphs.Node In g

				Dim s As New gPoint(nd.x, nd.y, nd.z)
				' Base radius 0.05; generators become 0.075 and fittings 0.03 through the
				' multiplier, and label height and offset scale with it too.
				Dim actualRadius As Double = 0.05
				Dim radiusMultiplier As Double = 1
				Dim fill As Color = Color.Black
				Dim tooltip As String = ""
				Dim tag As Object = nd.Tag
				' Any tagged object with resources gets its localized name as a tooltip prefix,
				' before the type-specific text is appended.
				If TypeOf tag Is DataTypes.IHasResources Then
					Dim rf As Dictionary(Of String, String) =
						Localization.ResourceFiles.LoadLocalizedObjectInfo(CType(tag, DataTypes.IHasResources).ResourceFile,
																		   Applications.Application.Current.Language)
					rf.TryGetValue("ObjectName", tooltip)
					If tooltip <> "" Then tooltip = tooltip & ": "
				End If
				' Type checks run in order and only the first match applies; a generator is drawn
				' larger and red.
				If TypeOf tag Is HeatGenerator Then
					Dim gen As HeatGenerator = CType(tag, HeatGenerator)
					radiusMultiplier = 1.5
					fill = Color.Red
					tooltip &= gen.TextInfo
				ElseIf TypeOf tag Is HeatEmitter Then
					tooltip &= CType(tag, HeatEmitter).TextInfo

				ElseIf TypeOf tag Is Pump Then
					tooltip &= CType(tag, Pump).TextInfo
					' Pumps keep the default size but take their own colour for both outline and
					' label.
					fill = CType(tag, Pump).Color
				ElseIf TypeOf tag Is Manifold Then
					tooltip &= CType(tag, Manifold).TextInfo
				ElseIf TypeOf tag Is PipeFitting Then
					Dim fit As PipeFitting = CType(tag, PipeFitting)
					radiusMultiplier = 0.6
					tooltip &= fit.TextInfo
				End If

				Dim circ As New vdCircle(document, s, actualRadius * radiusMultiplier)

				circ.Layer = document.Layers.FindName("Nodes")
				circ.ToolTip = tooltip
				circ.PenColor.SystemColor = fill
				' Pumps get a closed triangle instead of a filled circle, centred on the pump's
				' own point, with vertices 120 degrees apart and the first pointing along the pump
				' angle; the polyline's z is taken from the node.
				If TypeOf tag Is Pump Then
					Dim pmp As Pump = CType(tag, Pump)
					Dim rot As Double = Angle.DToR(pmp.Angle, False)
					Dim point1 As Point = pmp.Point.Polar(rot, actualRadius * radiusMultiplier)
					Dim point2 As Point = pmp.Point.Polar(rot + 2 * Math.PI / 3, actualRadius * radiusMultiplier)
					Dim point3 As Point = pmp.Point.Polar(rot - 2 * Math.PI / 3, actualRadius * radiusMultiplier)
					Dim p As New Geometry.Polyline({point1, point2, point3})
					p.AddZ(nd.z)
					p.IsClosed = True
					document.Model.Entities.Add(p.ToVdPolyline(document, fill, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, fill, False, "", Nothing))
				Else
					' Every node that is not a pump gets a solid fill in its pen colour.
					circ.HatchProperties = New vdHatchProperties
					circ.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
				End If
				document.Model.Entities.AddItem(circ)

				' The node label is placed 30 degrees from the node centre at 0.2 times the
				' multiplier, with a text height equal to the drawn radius.
				Dim myText As New vdText(document, nd.Label, s.Polar(Math.PI / 6, 0.2 * radiusMultiplier), actualRadius * radiusMultiplier)
				myText.Layer = document.Layers.FindName("Labels")
				myText.ToolTip = tooltip
				myText.VerJustify = VdConstVerJust.VdTop
				myText.HorJustify = VdConstHorJust.vdAlignCenter
				myText.PenColor.SystemColor = fill
				document.Model.Entities.AddItem(myText)

			Next

		End Sub

#End Region

	End Class

End Namespace
