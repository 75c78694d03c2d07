' Implements the interactive floor-plan tool for placing photovoltaic strings and for deleting or
' moving single panels inside an existing string. The tool runs in one of three modes, whose state
' is kept entirely in the checked state of three ribbon state buttons. While the cursor moves,
' ActionDraw builds mode-specific preview figures; MouseDown records the grab point for moves and
' MouseUp performs the edit. Every model change is raised as an undoable command rather than
' applied directly, so the host applies and reverts the change. Shared helpers supply move
' previews, move changes, an output dialog and a PDF report for a selected string.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.Snaps
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Reports
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Applications
Imports VelmeMex.Licensing
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.Enumeration
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.Math
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Constants


Namespace Tools
Public Class PV_StringTool
	Implements Architectural.Tools.ITool

#Region "Constructors"

	Public Sub New(ByVal vd As vdControls.vdFramedControl, ByVal project As ElectricalProject, StatusLabel As System.Windows.Forms.Label)
		_project = project
		_vd = vd
		' The string table is picked by the application's current language, so each supported
		' language needs a matching localized file.
		_Strings = New LocalizedStrings($"Electrical\PV_Tool_{Application.Current.Language}")
		' Captures the active document at construction; SetDocument later replaces it, and every
		' preview figure and redraw uses whichever document is current.
		document = vd.BaseControl.ActiveDocument
		_StatusLabel = StatusLabel
		' The toolset must exist before the Mode property or Activate is used, because the mode is
		' read from and written to its buttons.
		InitializeToolset()
		InitializeContextMenu()
	End Sub

	''' <summary>
	''' Maps a button-key suffix such as "MovePanel" back to the enum value; First throws when the
	''' name matches no ToolMode member, so callers must pass an exact member name.
	''' </summary>
	Private Function GetMode(name As String) As ToolMode
		Return GetAllEnumValues(Of ToolMode)().First(Function(e) e.ToString = name)
	End Function

#End Region

	''' <summary>
	''' Each member's name is also the suffix of its ribbon button key ("PVToolMode_" plus the
	''' name), so renaming a member requires renaming the button key and adding a member requires a
	''' new button and a new preview entry.
	''' </summary>
	Public Enum ToolMode
		CreatePVString = 0
		DeletePanel = 1
		MovePanel = 2
	End Enum


	Private Shared ReadOnly Property ToolModes As String()
		Get
			Return GetAllEnumValues(Of ToolMode)().Select(Function(e) e.ToString).ToArray
		End Get
	End Property

	Private Shared ReadOnly Property ToolModeButtonNames As String()
		Get
			Return ToolModes.Select(Function(e) $"PVToolMode_{e}").ToArray
		End Get
	End Property

	''' <summary>
	''' The mode lives in the buttons, not in a field: the getter returns the first mode whose
	''' button is checked, so at least one button must be checked or First throws. The setter
	''' unchecks all three buttons and then checks one, keeping exactly one checked.
	''' </summary>
	Public Property Mode As ToolMode
		Get
			Return GetAllEnumValues(Of ToolMode)().First(Function(t) _Toolset.GetTool(Of StateButton)($"PVToolMode_{t}").Checked)
		End Get
		Set(value As ToolMode)
			GetAllEnumValues(Of ToolMode)().ToList().ForEach(Sub(t) _Toolset.GetTool(Of StateButton)($"PVToolMode_{t}").Checked = False)

			_Toolset.GetTool(Of StateButton)($"PVToolMode_{value}").Checked = True
		End Set
	End Property

	Public Sub Activate(Optional Args As Object = Nothing) Implements Architectural.Tools.ITool.Activate
		_StatusLabel.Text = _Strings.LocalizedString("CreateNewPV_String")
		' GetType Is requires the argument to be exactly a boxed ToolMode; an integer or any other
		' object falls back to create mode.
		If Not Args Is Nothing AndAlso Args.GetType Is GetType(ToolMode) Then
			Mode = CType(Args, ToolMode)
		Else
			Mode = ToolMode.CreatePVString
		End If
	End Sub

	Public Sub DeactivateTool() Implements Architectural.Tools.ITool.DeactivateTool
		RaiseEvent Deactivate(Nothing)
	End Sub

	Public Sub Reset() Implements Architectural.Tools.ITool.Reset
		_StatusLabel.Text = _Strings.LocalizedString("CreateNewPV_String")
		Me.SetCursor(CursorType.Default)
		' Clearing the flag lets the next mouse clicks reach the editing logic again after the
		' context menu was cancelled.
		_ContextMenuIsVisible = False
		RedrawDocument()
	End Sub

	Private Sub RedrawDocument()
		document.Redraw(True)
	End Sub

	''' <summary>
	''' Returns the property names shown for one selected string; row and column counts appear only
	''' when the panels are not separated, because separated panels no longer form a regular grid.
	''' </summary>
	Private Function GetPvStringPropertiesToShow(pvString As PVStringFloorPlan) As String()
		Dim lstProps As New List(Of String)({"Name", "Room"})
		If Not pvString.SeparatedPanels Then lstProps.AddRange({"NoOfModulesPerRow", "NoOfRows"})
		lstProps.AddRange({"ModulePosition", "XAxisAngle", "NoOfPVModules", "Area", "kWp", "OrientationAngleDegrees", "AzimuthAngle", "Angle", "ManufacturerName", "ModelSeries", "ModelFamily", "ModelName", "ModelDimensions", "Weight",
					 "P_MPP_STC", "U_MPP_STC", "I_MPP_STC", "U_oc_STC", "I_sc_STC", "Efficiency_STC",
					 "P_MPP_NOCT", "U_MPP_NOCT", "I_MPP_NOCT", "U_oc_NOCT", "I_sc_NOCT",
					 "Location", "AnnualEnergyOutput", "ReductionFactorAging", "ReductionFactorTemperature", "ReductionFactorAuxSystems", "ReductionFactorMaintenance", "ReductionFactorTotal", "AnnualMeanEfficiency",
					 "ShowTag", "Tag", "TagHeight",
					 "Point", "Elevation", "Color", "Transparency"})
		Return lstProps.ToArray
	End Function

	''' <summary>
	''' Expects a non-empty selection of PV strings only, since the first element is cast to
	''' PVStringFloorPlan. A single string gets the full property list; several strings get only a
	''' small set of shared, directly editable properties.
	''' </summary>
	Public Sub InitializePropertyGrid(pg As XPropertyGrid, HomogenousSelection As List(Of Element)) _
	Implements Architectural.Tools.ITool.InitializePropertyGrid
		Dim pvString As PVStringFloorPlan = HomogenousSelection(0)
		Dim props As New List(Of String)
		If HomogenousSelection.Count = 1 Then
			props.AddRange(GetPvStringPropertiesToShow(pvString))
		Else
			props.AddRange({"Angle", "ShowTag", "TagHeight", "Elevation", "Color", "Transparency"})
		End If
		' Properties are configured only after Initialize and only if present, because the
		' multi-selection list omits Point, ModelName, ModelFamily and Room.
		pg.Initialize(props, True, True)

		' 'Point'
		If pg.Properties.ContainsKey("Point") Then
			With pg.Properties("Point")
				.Category = "Cat_Layout"
				.Name = _Strings.LocalizedString("InsertionPoint")
				.EditorType = EditorTypes.SubObject
				.AddSubProperties({"X", "Y"}, True, False)
			End With
		End If

		' 'ModelName'
		If pg.Properties.ContainsKey("ModelName") Then
			With pg.Properties("ModelName")
				.ButtonImage = VelmeMex.Imaging.Utils.GetImage("electrical\PV_String.png")
				.EditorType = EditorTypes.EditorButton
			End With
		End If

		' 'ModelFamily'
		If pg.Properties.ContainsKey("ModelFamily") Then
			With pg.Properties("ModelFamily")
				.ButtonImage = VelmeMex.Imaging.Utils.GetImage("common\PDF.png")
				.EditorType = EditorTypes.EditorButton
			End With
		End If

		' 'Room'
		If pg.Properties.ContainsKey("Room") Then
			With pg.Properties("Room")
				.Category = "Cat_General"
				.EditorType = EditorTypes.ComboBox
				' The "-" entry carries Nothing so the user can detach the string from any room;
				' the remaining entries are the rooms of the string's own floor.
				.ComboBoxItems.Clear()
				.ComboBoxItems.Add(New XComboItem("-", Nothing))
				.ComboBoxItems.AddRange(_project.Building.GetRooms(pvString.Floor).Select(Function(r) New XComboItem(r.Name, r)))
			End With
		End If

	End Sub

	Public Sub PrefilterCommand(cmd As Undo.Command) Implements Architectural.Tools.ITool.PrefilterCommand

	End Sub

	Public Sub ClearActionDrawFigures() Implements Architectural.Tools.ITool.ClearActionDrawFigures
	End Sub

	Public ReadOnly Property CommandSet As List(Of String) Implements Architectural.Tools.ITool.CommandSet
		Get
			Return New List(Of String)
		End Get
	End Property

	Public ReadOnly Property ContextMenu As ContextMenuStrip Implements Architectural.Tools.ITool.ContextMenu
		Get
			Return _ContextMenu
		End Get
	End Property

	''' <summary>
	''' True whenever the active action is something other than the ActionManager; mouse handlers
	''' and previews then do nothing so that other actions on the drawing are not turned into edits.
	''' </summary>
	Private ReadOnly Property ViewAction As Boolean
		Get
			If Not TypeOf document.ActiveLayOut.ActiveAction Is VectorDraw.Professional.Actions.ActionManager Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

	Public ReadOnly Property Name As String Implements Architectural.Tools.ITool.Name
		Get
			Return "PV_StringTool"
		End Get
	End Property

	''' <summary>
	''' Builds the mode ribbon: two counters for grid columns and rows, seeded from the project's
	''' electrical settings, and one state button per mode. The button keys follow the "PVToolMode_"
	''' plus enum-name pattern that Mode and UpdateMyToolset depend on.
	''' </summary>
	Private Sub InitializeToolset()
		_Toolset = New Toolset("PV_StringEditor")
		Dim electricalTab As New RibbonTab("TabModel", "Model", "")
		_Toolset.Ribbon.Tabs.Add(electricalTab)
		Dim pvGroup As New RibbonGroup("GroupPVString", SimpleLocalization.L("P/V string", "Φ/Β στοιχειοσειρά"))

		pvGroup.AddTool(New NumericUpDown("PVStringNoOfColumns", SimpleLocalization.L("# columns", "# στηλών"), _project.ElectricalSettings.NoOfModulesPerRow, 1, 100, 1, 50))
		pvGroup.AddTool(New NumericUpDown("PVStringNoOfRows", SimpleLocalization.L("# rows", "# γραμμών"), _project.ElectricalSettings.NoOfRows, 1, 100, 1, 50))

		Dim addPVStringButton As New StateButton($"PVToolMode_{ToolMode.CreatePVString}", SimpleLocalization.L("Add string", "Προσθ."), SimpleLocalization.L("Adds a new P/V string", "Προσθέτει νέα Φ/Β στοιχειοσειρά"), "common\add16.png", "common\add32.png", Tool.ToolSize.Large, "", Nothing, True)
		addPVStringButton.IsFirstInGroup = True
		Dim deletePVStringButton As New StateButton($"PVToolMode_{ToolMode.DeletePanel}", SimpleLocalization.L("Delete PV", "Διαγρ. ΦΒ"), SimpleLocalization.L("Delete P/V panel", "Διαγραφή Φ/Β πάνελ"), "electrical\delete_pv_16.png", "electrical\delete_pv_32.png", Tool.ToolSize.Large, "", Nothing, False)
		Dim movePVStringButton As New StateButton($"PVToolMode_{ToolMode.MovePanel}", SimpleLocalization.L("Move PV", "Μετακ. ΦΒ"), SimpleLocalization.L("Move P/V panel", "Μετακίνηση Φ/Β πάνελ"), "electrical\move_pv_16.png", "electrical\move_pv_32.png", Tool.ToolSize.Large, "", Nothing, False)

		pvGroup.AddTool(addPVStringButton)
		pvGroup.AddTool(deletePVStringButton)
		pvGroup.AddTool(movePVStringButton)

		electricalTab.Groups.Add(pvGroup)
	End Sub

	Private ReadOnly Property Toolset As Toolset Implements Architectural.Tools.ITool.Toolset
		Get
			Return _Toolset
		End Get
	End Property

	Private Function GetNoOfRows() As Integer
		Return (CType(_Toolset.GetTool("PVStringNoOfRows"), NumericUpDown)).Value
	End Function

	Private Function GetNoOfColumns() As Integer
		Return (CType(_Toolset.GetTool("PVStringNoOfColumns"), NumericUpDown)).Value
	End Function

	''' <summary>
	''' Only mode-button clicks are handled; the key suffix is turned back into a ToolMode and the
	''' group is re-shown so the button states refresh.
	''' </summary>
	Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements Architectural.Tools.ITool.UpdateMyToolset
		If toolkey.StartsWith("PVToolMode_") Then
			Mode = GetMode(toolkey.Replace("PVToolMode_", String.Empty))
			RaiseEvent UpdateVisualisedToolset(_Toolset.GetGroup("GroupPVString"), False)
		End If
	End Sub

	Public Sub Action(cmd As String, arg As Object) Implements Architectural.Tools.ITool.Action
	End Sub

	''' <summary>
	''' Finds the first string within 0.05 of the click, copies its panels as clones, and removes
	''' the clicked panel from the copy. When no panel remains, the whole string is deleted instead
	''' of leaving an empty string. Otherwise the new list replaces the Panels property through an
	''' undoable change, so the string's own panels stay untouched until the command applies.
	''' </summary>
	Private Sub DeletePVPanel()
		Dim FromPoint As aPoint = GetCurrentPoint()
		Dim pvString As PVStringFloorPlan = _project.Building.Elements.OfType(Of PVStringFloorPlan) _
			   .FirstOrDefault(Function(pv) pv.IsPointInside(FromPoint, 0.05))
		If pvString Is Nothing Then Return

		Dim panels As TList(Of PVPanel) = New TList(Of PVPanel)(pvString.GetPanels().Select(Function(p) p.Clone()))
		Dim panelToDelete As PVPanel = panels.FirstOrDefault(Function(p) p.IsPointInside(FromPoint, 0.05))
		If panelToDelete Is Nothing Then Return

		panels.Remove(panelToDelete)
		If Not panels.Any Then
			RaiseEvent UndoableCommand(New DeleteElementsCommand(pvString, _project.Building))
		Else
			Dim cmd As New ArchElementCommand(New UndoableChange(pvString, "Panels", panels),
										  "Delete PV panel from string")
			cmd.UpdatePropertyGrid = True
			cmd.ExtraElementsToResketch.Add(pvString)
			RaiseEvent UndoableCommand(cmd)
		End If
	End Sub

	''' <summary>
	''' Set on mouse down in move mode and cleared after the move on mouse up; while set, the move
	''' preview and snap points are computed relative to it.
	''' </summary>
	Private mouseDownPoint As Point
	''' <summary>
	''' The panel is found at the grab point, not at the release point, and moved by the vector from
	''' the grab point to the snapped release point. With the snap points from
	''' GetAdjacentSnapPoints, this places the panel's bottom-left corner exactly on the chosen
	''' neighbouring slot.
	''' </summary>
	Private Sub MovePVPanel()
		If mouseDownPoint Is Nothing Then Return

		Dim pvString As PVStringFloorPlan = _project.Building.Elements.OfType(Of PVStringFloorPlan)() _
			   .FirstOrDefault(Function(pv) pv.IsPointInside(mouseDownPoint, 0.05))
		If pvString Is Nothing Then Return

		Dim panels As TList(Of PVPanel) = New TList(Of PVPanel)(pvString.GetPanels().Select(Function(p) p.Clone()))
		Dim panelToMove As PVPanel = panels.FirstOrDefault(Function(p) p.IsPointInside(mouseDownPoint, 0.05))
		If panelToMove Is Nothing Then Return

		Dim ToPoint As aPoint = GetMovePanelSnappedPoint()
		panelToMove.BottomLeft.Displace(mouseDownPoint, CType(ToPoint, Point))
		Dim cmd As New ArchElementCommand(New UndoableChange(pvString, "Panels", panels),
										  "Move PV panel")
		cmd.UpdatePropertyGrid = True
		cmd.ExtraElementsToResketch.Add(pvString)
		RaiseEvent UndoableCommand(cmd)
	End Sub

	''' <summary>
	''' Builds a string at the cursor using the ribbon's column and row counts, assigns the first
	''' room of the active floor that contains the point, or Nothing when none does, and sets
	''' elevation from a roof face or, failing that, from a slab.
	''' </summary>
	Private Sub AddPV_String()
		Dim pt As aPoint = GetCurrentPoint()
		Dim pvString As New PVStringFloorPlan(pt, _project, GetNoOfColumns(), GetNoOfRows())
		pvString.Room = _project.Building.GetRooms(_project.Building.ActiveFloor).FirstOrDefault(Function(r) r.Polyline.Includes(pt))
		' Roof placement takes precedence; slab elevation is added only when no roof face lies
		' under the point, so the two offsets are never combined.
		If Not PlacedOnRoof(pvString) Then UpdateElevationFromSlabs(pvString)
		pvString.UpdateGeometry(Nothing)
		' The element is added through an undoable list change rather than directly to the
		' building's element list, so the addition can be undone.
		RaiseEvent UndoableCommand(New ArchElementCommand(UndoableChange.AddToList(pvString, _project.Building.Elements),
									   _Strings.LocalizedString("Add_")))
		RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
	End Sub

	''' <summary>
	''' Uses the first non-ceiling slab of the active floor whose outline contains the insertion
	''' point and lifts both Elevation and Point.Z by the slab's top; for example, a slab at
	''' elevation 0 with thickness 0.25 adds 0.25 to each. Without a matching slab, nothing changes.
	''' </summary>
	Private Sub UpdateElevationFromSlabs(pvString As PVStringFloorPlan)
		Dim slb As Slab = _project.Building.GetSlabs(_project.Building.ActiveFloor). _
						  FirstOrDefault(Function(s) Not s.IsCeiling AndAlso s.OuterPolyline.Includes(pvString.Point))
		If slb Is Nothing Then Return

		pvString.Elevation += (slb.Elevation + slb.Thickness)
		pvString.Point.Z += (slb.Elevation + slb.Thickness)
	End Sub

	''' <summary>
	''' Returns False, leaving the string unchanged, when no roof face is found. Otherwise it aligns
	''' the string with the face's edge, tilts it by the complement of the face slope (a slope of
	''' π/6 gives an XAxisAngle of 60 degrees), and raises it to the roof surface.
	''' </summary>
	Private Function PlacedOnRoof(ByVal pvString As PVStringFloorPlan) As Boolean
		Dim roofAndFace As (Roof, RoofFace) = GetRoofFaceUnderneath(pvString.Point)
		Dim roof As Roof = roofAndFace.Item1
		Dim rf As RoofFace = roofAndFace.Item2
		If roofAndFace.Item2 Is Nothing Then Return False
		pvString.Angle = CType(rf.Edge, Line).Angle.RToD
		pvString.XAxisAngle = (System.Math.PI / 2 - rf.Edge.FaceSlope).RToD
		' A vertical segment through the point is intersected with the face plane to get the roof
		' height at that spot; for example, a surface Z of 3.2, roof thickness 0.2 and floor
		' elevation 3.0 add 0.4 to the elevation.
		Dim verticalLine As New Line(pvString.Point.WithZ(-1), pvString.Point.WithZ(1))
		Dim pointOntoRoof As Point = rf.GetPlane.GetIntersection(verticalLine)
		pvString.Elevation += pointOntoRoof.Z + roof.Thickness - roof.Floor.Elevation
		Return True
	End Function

	''' <summary>
	''' Returns (Nothing, Nothing) when no roof on the active floor contains the point within 0.05,
	''' and (roof, Nothing) when the roof does but none of its faces, flattened to Z 0, includes the
	''' point.
	''' </summary>
	Public Function GetRoofFaceUnderneath(ByVal pt As Point) As (Roof, RoofFace)
		Dim roof As Roof = (From r In _project.Building.Elements.OfType(Of Roof)() Where r.Floor Is _project.Building.ActiveFloor
							Where r.IsPointInside(pt, 0.05)).FirstOrDefault
		If roof Is Nothing Then Return (Nothing, Nothing)
		Return (roof, (From f In roof.Faces Where f.ToPolyline.WithZ(0).Includes(pt)).FirstOrDefault)
	End Function

	Public Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseDown
		' While the context menu is open, clicks belong to the menu, so no grab point is recorded.
		If _ContextMenuIsVisible Then Return
		If e.Button = MouseButtons.Right Then Return

		If ViewAction Then Return

		If Mode = ToolMode.MovePanel Then mouseDownPoint = GetCurrentPoint()
	End Sub


	''' <summary>
	''' A right click opens the context menu and sets the flag; the next mouse-up only clears the
	''' flag, so the click that dismisses the menu is never treated as an edit.
	''' </summary>
	Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseUp
		If _ContextMenuIsVisible Then
			_ContextMenuIsVisible = False
			Return
		End If

		If e.Button = MouseButtons.Right Then
			_ContextMenuIsVisible = True
			_ContextMenu.Show(Cursor.Position)
			Return
		End If

		If ViewAction Then Return

		Select Case Mode
			Case ToolMode.CreatePVString : AddPV_String()
			Case ToolMode.DeletePanel : DeletePVPanel()
			' The grab point is cleared after each move attempt, even when nothing was under it,
			' so the preview returns to hover mode.
			Case ToolMode.MovePanel : MovePVPanel() : mouseDownPoint = Nothing
		End Select

		RedrawDocument()
	End Sub


	''' <summary>
	''' Returns the first point whose Tag equals the given tag, or Nothing when no point matches or
	''' the list is empty.
	''' </summary>
	Private Function GetAPointByTag(ByVal tag As String, ByVal points As List(Of aPoint)) As aPoint
		For Each pt In points
			If pt.Tag = tag Then Return pt
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Runs on every cursor update: it reports the current point in the status label and returns
	''' the figures for the current mode, or an empty result while another action is active.
	''' </summary>
	Public Function ActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements Architectural.Tools.ITool.ActionDraw
		If ViewAction Then Return ActionDrawResult.Empty
		Dim _action As VectorDraw.Actions.BaseAction = CType(action, VectorDraw.Professional.Actions.ActionManager)
		Dim pt As aPoint = GetCurrentPoint()
		_StatusLabel.Text = pt.Description(3, False)
		Return New ActionDrawResult(GetActionDrawFigures(pt), "", Nothing).Drawn(_action)
	End Function

	Public Function GetCurrentPoint() As aPoint
		' Reads the ortho-constrained cursor point of the active ActionManager, so callers must
		' first check ViewAction or the cast fails.
		Return New aPoint(CType(document.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager).OrthoPoint, 801)
	End Function

	Private Sub SetCursor(cursor As CursorType)
		_vd.SetCursor(cursor)
	End Sub

	Private Sub ArrowClick(sender As Object, e As EventArgs)
		DeactivateTool()
	End Sub

	Private Sub Cancel_Click(sender As Object, e As EventArgs)
		Reset()
	End Sub

	Dim _ContextMenu As ContextMenuStrip
	Dim _CMCancel, _CMArrow As ToolStripMenuItem
	Dim _ChangeByCode As Boolean = False

	Private Sub InitializeContextMenu()
		_ContextMenu = New ContextMenuStrip
		_CMCancel = New ToolStripMenuItem(_Strings.LocalizedString("Cancel"))
		_ContextMenu.Items.Add(_CMCancel)
		_CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Select"), VelmeMex.Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
		_ContextMenu.Items.Add(_CMArrow)
		AddHandler _CMCancel.Click, AddressOf Cancel_Click
		AddHandler _CMArrow.Click, AddressOf ArrowClick
	End Sub

	Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements Architectural.Tools.ITool.ProcessKeyStroke
		' Only a bare Escape, with no modifier held, resets the tool and asks the host to
		' deactivate it.
		If Not lAlt And Not lCtrl And Not lShift Then
			If KeyCode = Keys.Escape Then
				Reset()
				RaiseEvent Deactivate(Nothing)
			End If
		End If
	End Sub

	''' <summary>
	''' Produces a preview only when the grabbed point is of Tag type: the string's final tag as
	''' 0.1-high text at the cursor, left-top justified and in the string's colour. Any other grab
	''' returns an empty list.
	''' </summary>
	Public Shared Function GetMovePreview(vd As vdControls.vdFramedControl, downPoint As aPoint, CurrentPoint As aPoint, pv As PVStringFloorPlan) As List(Of vdPrimaries.vdFigure)
		Dim result As New List(Of vdPrimaries.vdFigure)
		If downPoint.Type = aPoint.PointType.Tag Then
			Dim tagFig As New vdFigures.vdText
			tagFig.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
			tagFig.setDocumentDefaults()
			tagFig.TextString = pv.FinalTag
			tagFig.Height = 0.1
			tagFig.InsertionPoint = CurrentPoint.TogPoint
			tagFig.HorJustify = VdConstHorJust.VdTextHorLeft
			tagFig.VerJustify = VdConstVerJust.VdTextVerTop
			tagFig.PenColor.SystemColor = pv.Color
			result.Add(tagFig)
		End If
		Return result
	End Function


	Public Shared Sub ShowOutput(pvstring As PVStringFloorPlan)
		' Shows the output dialog modally; Using disposes the form once the dialog closes.
		Using frm As New frmPVOutput(pvstring)
			frm.ShowDialog()
		End Using
	End Sub

	''' <summary>
	''' Builds a report document with one energy-output section, applies the licence's print
	''' restriction and watermark flags, and writes a PDF named after the document title, with
	''' characters that are not allowed in file names removed, into the user's documents folder.
	''' </summary>
	Public Shared Sub ProduceReport(pvString As PVStringFloorPlan, project As ElectricalProject, openAfterProduction As Boolean)
		Dim doc As New Documents.Document("", Documents.Template.Reports, "VelmeMex", "", "", Date.Now, "", True)
		With doc
			.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
			.IsWatermarked = License.Instance.Restrictions.WatermarkedReports
			.Sections.Add(New PvStringEnergyOutput(doc, pvString, project))
		End With

		Dim fn = FileSystem.FileSystem.RemoveBadCharactersFromFileName(doc.Title)
		Dim ofn = Application.Current.Folders.MyDocumentsFolder($"{fn}.pdf")
		Dim conv As New Documents.PDFConverter_UI
		conv.ProduceView(doc, ofn, openAfterProduction)
	End Sub

	''' <summary>
	''' Turns a drag into property changes. Grabbing the tag moves only TagPoint; grabbing the
	''' string moves TagPoint, Point and a cloned panel list by the same offset, so the whole
	''' string, its panels and its label keep their relative positions.
	''' </summary>
	Public Shared Function GetMoveChanges(FromPoint As aPoint, CurrentPoint As aPoint, pv As PVStringFloorPlan) _
	As List(Of UndoableChange)
		Dim result As New List(Of UndoableChange)
		If FromPoint.Type = aPoint.PointType.Tag Then
			Dim tagPoint As Point = New Point(pv.TagPoint)
			tagPoint.Displace(New Line(FromPoint, CurrentPoint))
			result.Add(New UndoableChange(pv, "TagPoint", tagPoint, pv.TagPoint))
		Else
			'PV string
			Dim tagPoint As Point = New Point(pv.TagPoint)
			tagPoint.Displace(New Line(FromPoint, CurrentPoint))
			result.Add(New UndoableChange(pv, "TagPoint", tagPoint, pv.TagPoint))

			Dim point As Point = New Point(pv.Point)
			point.Displace(New Line(FromPoint, CurrentPoint))
			result.Add(New UndoableChange(pv, "Point", point, pv.Point))

			If pv.Panels.Any Then
				Dim panels As TList(Of PVPanel) = New TList(Of PVPanel)(pv.Panels.Select(Function(p) p.Clone()))
				' ToList iterates the cloned panel list itself, so the displaced corners end up in
				' the list passed to the undoable change.
				panels.ToList.ForEach(Sub(p) p.BottomLeft.Displace(FromPoint, CurrentPoint))
				result.Add(New UndoableChange(pv, "Panels", panels))
			End If
		End If
		Return result
	End Function

	''' <summary>
	''' Every ToolMode value needs an entry here, since indexing with a missing mode throws; the
	''' dictionary is rebuilt on each call.
	''' </summary>
	Private Function GetActionDrawFigures(pt As aPoint) As List(Of vdPrimaries.vdFigure)
		Dim d As New Dictionary(Of ToolMode, Func(Of aPoint, List(Of vdPrimaries.vdFigure)))
		d.Add(ToolMode.CreatePVString, AddressOf GetActionDrawFigures_Create)
		d.Add(ToolMode.DeletePanel, AddressOf GetActionDrawFigures_Delete)
		d.Add(ToolMode.MovePanel, AddressOf GetActionDrawFigures_Move)

		Return d(Mode).Invoke(pt)
	End Function

	''' <summary>
	''' The preview string is never added to the model; it applies roof alignment so the user sees
	''' the tilt and orientation the string will get.
	''' </summary>
	Private Function GetActionDrawFigures_Create(pt As aPoint) As List(Of vdPrimaries.vdFigure)
		SetCursor(CursorType.Default)

		Dim pVStringFloorPlan As New PVStringFloorPlan(pt, _project, GetNoOfColumns(), GetNoOfRows())
		PlacedOnRoof(pVStringFloorPlan)
		Return pVStringFloorPlan.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures
	End Function

	''' <summary>
	''' Marks the panel that would be deleted with a red outline and a red cross; when the cursor is
	''' over no string or over no panel, it returns an empty list.
	''' </summary>
	Private Function GetActionDrawFigures_Delete(pt As aPoint) As List(Of vdPrimaries.vdFigure)
		SetCursor(CursorType.Forbidden)

		Dim pVStringFloorPlan As PVStringFloorPlan = _project.Building.Elements.OfType(Of PVStringFloorPlan)().
											FirstOrDefault(Function(pv) pv.IsPointInside(pt, 0.05))
		If pVStringFloorPlan Is Nothing Then Return New List(Of vdPrimaries.vdFigure)()
		Dim panel As PVPanel = pVStringFloorPlan.GetPanelUnderneath(pt)
		If panel Is Nothing Then Return New List(Of vdPrimaries.vdFigure)()

		Dim result As List(Of vdPrimaries.vdFigure) = {panel.PerimeterPolyline.ToVdPolyline(document, System.Drawing.Color.Red, VdConstLineWeight.LW_100)}.Cast(Of vdPrimaries.vdFigure).ToList
		result.AddRange(AddXOn(panel.PerimeterPolyline, System.Drawing.Color.Red, VdConstLineWeight.LW_100))
		Return result
	End Function

	''' <summary>
	''' Draws the two diagonals, from vertex 0 to vertex 2 and from vertex 1 to vertex 3, so the
	''' polyline needs at least four vertexes in rectangle order.
	''' </summary>
	Private Function AddXOn(rectangle As Geometry.Polyline, color As System.Drawing.Color, lineWeight As VdConstLineWeight) As List(Of vdPrimaries.vdFigure)
		Return {New Line(rectangle.Vertexes(0), rectangle.Vertexes(2)).ToVdline(Me.document, color, lineWeight),
				New Line(rectangle.Vertexes(1), rectangle.Vertexes(3)).ToVdline(Me.document, color, lineWeight)}.Cast(Of vdPrimaries.vdFigure).ToList
	End Function

	Private Function GetActionDrawFigures_Move(pt As aPoint) As List(Of vdPrimaries.vdFigure)
		SetCursor(CursorType.MovePanel)
		If mouseDownPoint Is Nothing Then Return GetActionDrawFigures_Move_NoMouseDown(pt)
		Return GetActionDrawFigures_Move_MouseDown(pt)
	End Function

	''' <summary>
	''' During a drag it combines the highlighted original panel, a grey outline of the panel
	''' shifted from the grab point to the snapped cursor, and a grey arrow between them.
	''' </summary>
	Private Function GetActionDrawFigures_Move_MouseDown(pt As aPoint) As List(Of vdPrimaries.vdFigure)
		Dim pVStringFloorPlan As PVStringFloorPlan = _project.Building.Elements.OfType(Of PVStringFloorPlan)(). _
		FirstOrDefault(Function(pv) pv.IsPointInside(mouseDownPoint, 0.05))
		If pVStringFloorPlan Is Nothing Then Return New List(Of vdPrimaries.vdFigure)()

		Dim panel As PVPanel = pVStringFloorPlan.GetPanelUnderneath(mouseDownPoint)
		If panel Is Nothing Then Return New List(Of vdPrimaries.vdFigure)()

		Dim result As List(Of vdPrimaries.vdFigure) = GetActionDrawFigures_PanelBeingMoved(panel).ToList()

		pt = GetMovePanelSnappedPoint()
		Dim shadow As vdFigures.vdPolyline = panel.PerimeterPolyline.GetDisplaced(mouseDownPoint, pt).ToVdPolyline(document, Color.Gray, VdConstLineWeight.LW_100)

		'An arrow on the line from mouseDownPoint to currentPoint
		Dim arrow As List(Of vdFigures.vdLine) = CommonSketches.GetArrowFigures(document, mouseDownPoint,
			mouseDownPoint.PolarTowards(pt, mouseDownPoint.Distance2D(pt) - 0.3, 0), 0.3, Color.Gray, VdConstLineWeight.LW_0)

		Return result.Concat({shadow}).Concat(arrow).ToList
	End Function

	''' <summary>
	''' Snaps the cursor to the candidate points of GetAdjacentSnapPoints using standard snapping
	''' options and flattens the result to Z 0, matching the flattened candidates.
	''' </summary>
	Private Function GetMovePanelSnappedPoint() As aPoint
		Return New aPoint(New PointSnapper(_project.Building, document, PointSnapper.Options.Standard).
						TrySnapTo(GetAdjacentSnapPoints, True).Go.WithZ(0))
	End Function

	''' <summary>
	''' Each candidate is a panel's adjacent slot shifted by the offset from the grabbed panel's
	''' bottom-left to the grab point. For example, with a grab 0.3 right of and 0.2 above the
	''' corner, a slot at (5, 0) becomes (5.3, 0.2), so snapping there places the corner on (5, 0).
	''' </summary>
	Private Function GetAdjacentSnapPoints() As IEnumerable(Of Point)
		Dim pVStringFloorPlan As PVStringFloorPlan = _project.Building.Elements.OfType(Of PVStringFloorPlan)().
			  FirstOrDefault(Function(pv) pv.IsPointInside(mouseDownPoint, 0.05))
		If pVStringFloorPlan Is Nothing Then Return New List(Of Point)

		Dim panel As PVPanel = pVStringFloorPlan.GetPanelUnderneath(mouseDownPoint)
		If panel Is Nothing Then Return New List(Of Point)
		Dim line As New Line(panel.BottomLeft.WithZ(0), mouseDownPoint.WithZ(0))
		Dim panels = pVStringFloorPlan.GetPanels()

		' Candidates closer than 0.001 in plan are merged, and any that fall inside a panel's
		' perimeter are dropped.
		Return panels.SelectMany(Function(pv) pv.GetAdjacentSnapPoints()). _
			   Select(Function(p) p.GetDisplaced(line)). _
			   Distinct(New Point2dComparer(0.001)).
			   Where(Function(point) Not panels.Any(Function(otherPanel) otherPanel.PerimeterPolyline.Includes(point))).
			   ToArray()
	End Function

	''' <summary>
	''' Before a drag starts, only the panel under the cursor is highlighted, so the user sees which
	''' panel a press would grab.
	''' </summary>
	Private Function GetActionDrawFigures_Move_NoMouseDown(pt As aPoint) As List(Of vdPrimaries.vdFigure)
		Dim pVStringFloorPlan As PVStringFloorPlan = _project.Building.Elements.OfType(Of PVStringFloorPlan)(). _
		FirstOrDefault(Function(pv) pv.IsPointInside(pt, 0.05))
		If pVStringFloorPlan Is Nothing Then Return New List(Of vdPrimaries.vdFigure)()

		Dim panel As PVPanel = pVStringFloorPlan.GetPanelUnderneath(pt)
		If panel Is Nothing Then Return New List(Of vdPrimaries.vdFigure)()
		Return GetActionDrawFigures_PanelBeingMoved(panel).ToList()
	End Function

	''' <summary>
	''' Draws four blue arrows of length 0.2 from the panel centre at 90-degree steps from the first
	''' edge's angle, so they follow the panel's rotation, plus the blue outline.
	''' </summary>
	Private Function GetActionDrawFigures_PanelBeingMoved(pvPanel As PVPanel) As IEnumerable(Of vdPrimaries.vdFigure)
		Dim alpha As Double = pvPanel.PerimeterPolyline.LineSegments.First().Angle
		Dim rectCenter As Point = (New Box(pvPanel.PerimeterPolyline)).Center
		Dim arr As List(Of vdPrimaries.vdFigure) = Enumerable.Range(1, 4).SelectMany(Function(s) CommonSketches.GetArrowFigures(document, rectCenter, rectCenter.Polar(alpha + s * System.Math.PI / 2, 0.2), 0.1, Color.Blue, VdConstLineWeight.LW_50)).Cast(Of vdPrimaries.vdFigure)().ToList()
		Return arr.Concat({pvPanel.PerimeterPolyline.ToVdPolyline(document, Color.Blue, VdConstLineWeight.LW_100)})
	End Function

	Public ReadOnly Property TypeOfElementsCreated As Type Implements Architectural.Tools.ITool.TypeOfElementsCreated
		Get
			Return GetType(PVStringFloorPlan)
		End Get
	End Property

	''' <summary>
	''' Set while the right-click menu is open; the mouse handlers check it so that menu clicks are
	''' not treated as edits.
	''' </summary>
	Private _ContextMenuIsVisible As Boolean
	Private _Toolset As Toolset
	Private _Strings As LocalizedStrings
	Public Event UndoableCommand(cmd As Undo.Command) Implements Architectural.Tools.ITool.UndoableCommand
	Public Event UpdateVisualisedToolset(obj As Object, activateContextTab As Boolean) Implements Architectural.Tools.ITool.UpdateVisualisedToolset
	Private _MouseCursor As CursorType = CursorType.Pan
	Public Event Deactivate(addToSelection As List(Of Element)) Implements Architectural.Tools.ITool.Deactivate
	Private _StatusLabel As System.Windows.Forms.Label
	Private document As vdObjects.vdDocument
	Private _vd As vdControls.vdFramedControl
	Private _project As ElectricalProject

	''' <summary>
	''' Builds a separate ribbon for a selected string with array, delete, move, monthly-output and
	''' report buttons; these are plain buttons, unlike the state buttons of the mode ribbon.
	''' </summary>
	Public Function SelectedPvStringToolset() As Toolset
		Dim selectedToolset As New Toolset("PvStringEditor")
		Dim tab As New RibbonTab("TabModel", "Model", "")
		selectedToolset.Ribbon.Tabs.Add(tab)
		Dim selectionGroup As New RibbonGroup("GroupSelection", SimpleLocalization.L("Tools", "Εργαλεία"))
		Dim tabularArray As New Button("ArrayTabular", String.Empty, _Strings.LocalizedString("ArrayTabular_Tooltip"), "architectural\array_tabular_16.png", "architectural\array_tabular_32.png", Tool.ToolSize.Small, "", True, True)
		Dim polarArray As New Button("ArrayPolar", String.Empty, _Strings.LocalizedString("ArrayPolar_Tooltip"), "architectural\array_polar_16.png", "architectural\array_polar_32.png", Tool.ToolSize.Small, "", True, True)
		Dim deleteButton As New Button("DeletePVPanel", SimpleLocalization.L("Delete PV", "Διαγρ. ΦΒ"), SimpleLocalization.L("Delete P/V panel", "Διαγραφή Φ/Β πάνελ"), "electrical\delete_pv_16.png", "electrical\delete_pv_32.png", Tool.ToolSize.Large, "", True, True)
		Dim moveButton As New Button("MovePVPanel", SimpleLocalization.L("Move PV", "Μετακ. ΦΒ"), SimpleLocalization.L("Move P/V panel", "Μετακίνηση Φ/Β πάνελ"), "electrical\move_pv_16.png", "electrical\move_pv_32.png", Tool.ToolSize.Large, "", True, True)
		Dim outputPV As New Button("PVMonthlyOutput", SimpleLocalization.L("Monthly output", "Μηνιαίες αποδόσεις"), SimpleLocalization.L("Opens the dialog that shows the PV string's monthly output table and chart", "Εμφανίζει τη φόρμα που δείχνει τη μηνιαία απόδοση της στοιχειοσειράς σε πίνακα και γράφημα"), "common\chart16x16.png", "common\chart32x32.png", Tool.ToolSize.Large, "", True, True)
		Dim reportPV As New Button("PVStringReport", SimpleLocalization.L("PV data report", "Φύλλο δεδομένων Φ/Β"), SimpleLocalization.L("Produces and displays the P/V string's data report", "Παράγει και δείχνει το φύλλο δεδομένων της Φ/Β στοιχειοσειράς"), "common\pdf.png", "common\pdf_32.png", Tool.ToolSize.Large, "", True, True)
		selectionGroup.AddTools(tabularArray, polarArray, deleteButton, moveButton, outputPV, reportPV)
		tab.Groups.Add(selectionGroup)
		Return selectedToolset
	End Function

	Public Sub SetDocument(document As vdObjects.vdDocument) Implements Architectural.Tools.ITool.SetDocument
		Me.document = document
	End Sub

	Public Sub MouseLeave(ByVal e As System.EventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseLeave
	End Sub

End Class
End Namespace
