' Builds and drives the roof ribbon: a "Model" tab with a roof group (roof type and state popups,
' construction-type gallery, offset, slopes, colour) and a skylight group (shape, size, opening
' type). Every tool is found again by its string key through GetTool, so the property getters read
' current choices straight from the tools. Update is the entry point for tool state changes: it
' syncs a popup's icon and caption to its chosen option, applies side effects between tools, and
' raises UpdateVisualisedToolset so the host redraws what changed. GetSelectedElementToolset
' builds a separate editor toolset for one existing roof.
Imports System.Drawing
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Libraries
Imports VelmeMex.Localization

Namespace Tools
	Public Class RoofToolset
		Inherits Toolset
		''' <summary>
		''' The building supplies the opening types and construction types listed in the ribbon and
		''' the default roof construction type.
		''' </summary>
		Private building As Building
		Private strings As Dictionary(Of String, String)
		Public Sub New(building As Building)
			MyBase.New("TabModel")
			Me.building = building
			' Captions come from this per-language dictionary, and each strings(key) lookup below
			' throws if the key is absent from the loaded file.
			Me.strings = New LocalizedStrings("Architectural\RoofTool_" + Application.Current.Language).StringsDictionary
			Dim tab As New RibbonTab("TabModel", "Model", "", True)
			Ribbon.Tabs.Add(tab)

			' Managing
			tab.Groups.AddRange(
				{
					GetRoofGroup(),
					GetSkylightGroup()
				})

		End Sub
		Private Function GetRoofGroup() As RibbonGroup

			Dim group As New RibbonGroup("GroupRoof", strings("Roof"))

			' The popup starts with the Skeleton caption because RoofTypeSkeleton is the option
			' created checked; UpdatePopup later copies the chosen option's caption and icons onto
			' it.
			Dim Roofs As New PopupMenu("RoofType", SimpleLocalization.L("Skeleton", "Πολύριχτη"), "", "architectural\roof-16.png", "architectural\roof-skeleton-32.png", Tool.ToolSize.Large)

			' Option keys must begin with the popup key "RoofType": GetPopupName finds the popup
			' by that prefix, and the RoofType property strips it, so "RoofTypeDouble" reads back
			' as "Double".
			Roofs.Tools.Add(New OptionButton("RoofTypeSingle", SimpleLocalization.L("Single slope", "Μονόριχτη"), "", "architectural\roof-single-16.png", "architectural\roof-single-32.png", "RoofType", Tool.ToolSize.Large, "", Nothing, False))
			Roofs.Tools.Add(New OptionButton("RoofTypeDouble", SimpleLocalization.L("Double slope", "Δίριχτη"), "", "architectural\roof-double-16.png", "architectural\roof-double-32.png", "RoofType", Tool.ToolSize.Large, "", Nothing, False))
			Roofs.Tools.Add(New OptionButton("RoofTypeSkeleton", SimpleLocalization.L("Skeleton", "Πολύριχτη"), "", "architectural\roof_16.png", "architectural\roof-skeleton-32.png", "RoofType", Tool.ToolSize.Large, "", Nothing, True))

			group.Tools.Add(Roofs) ' Roof popup

			Dim autodetectButton = New StateButton("AutoDetectPerimeter", "Αυτόματος εντοπισμός", "Εντοπίζει και προτείνει πιθανές περιμέτρους στεγών", "architectural\\room_fill_16.png", "architectural\\room_fill_32.png", Tool.ToolSize.Large, "", Nothing, False)
			autodetectButton.Checked = True
			group.Tools.Add(autodetectButton)

			' Στέγη - Κλειστή/Ανοικτή στέγη
			Dim RoofState As New PopupMenu("RoofState", SimpleLocalization.L("Open", "Εμφανή ζευκτά"), "", "architectural\roof-open-16.png", "architectural\roof-open-32.png", Tool.ToolSize.Large)
			' As with the type options, the "RoofState" prefix lets the RoofState property return
			' "Open" or "Closed"; Open is the one created checked.
			RoofState.Tools.Add(New OptionButton("RoofStateOpen", SimpleLocalization.L("Open", "Εμφανή ζευκτά"), "", "architectural\roof-open-16.png", "architectural\roof-open-32.png", "RoofState", Tool.ToolSize.Default, "", Nothing, True))
			RoofState.Tools.Add(New OptionButton("RoofStateClosed", SimpleLocalization.L("Closed", "Έδραση σε πλάκα"), "", "architectural\roof-closed-16.png", "architectural\roof-closed-32.png", "RoofState", Tool.ToolSize.Default, "", Nothing, False))
			group.Tools.Add(RoofState)
			group.Tools.Add(GetConstructionTypesGallery)
			group.AddTool(New WindowsForms.Toolsets.NumericUpDown("RoofOffset", strings("Offset"), 0.3, 0.1, 3, 0, 50, System.Windows.Forms.HorizontalAlignment.Right, 3, "", "drawings\offset_16.png"))
			Dim slope1 As New WindowsForms.Toolsets.NumericUpDown("RoofSlope1", strings("Slope") & " (°)", 25, 5, 80, 5, 50, System.Windows.Forms.HorizontalAlignment.Right, 3, "", "drawings\slope_16.png")
			' Both slope fields and the same-slope button share one button group; the second slope
			' and the same-slope button start hidden.
			slope1.ButtonGroup = "RoofSlopeGroup"
			group.AddTool(slope1)
			Dim slope2 As New WindowsForms.Toolsets.NumericUpDown("RoofSlope2", strings("Slope") & " (°)", 35, 5, 80, 5, 50, System.Windows.Forms.HorizontalAlignment.Right, 3, "", "drawings\slope_16.png")
			slope2.ButtonGroup = "RoofSlopeGroup"
			slope2.Visible = False
			group.AddTool(slope2)

			Dim RoofSameSlope As New WindowsForms.Toolsets.StateButton("RoofSameSlope", String.Empty, SimpleLocalization.L("Same slope for both planes", "Ίδια κλίση και για τα δύο επίπεδα"), "architectural\roof-open-16.png", "architectural\roof_open_32.png", Tool.ToolSize.Default, "RoofSlopeGroup", Nothing, True)
			RoofSameSlope.Visible = False
			group.AddTool(RoofSameSlope)

			group.AddTool(New PopupColorPicker("RoofColor", "", strings("Color"), "Levels\floor_color_16.png", "Levels\floor_color_16.png", "", System.Drawing.Color.Purple))
			Dim RoofEditConstructionTypes = New Button("EditRoofConTypes", strings("EditConstructionTypes"), strings("EditConstructionTypes_Tooltip"), "architectural\edit_construction_types_32.png", "architectural\edit_construction_types_32.png", Tool.ToolSize.Large, "", True, True)
			group.AddTool(RoofEditConstructionTypes)

			Return group

		End Function

		Private Function GetSkylightGroup() As RibbonGroup
			Dim group As New RibbonGroup("GroupRoofSkylight", SimpleLocalization.L("Skylight", "Φεγγίτης"))
			' This is the tool whose check state UncheckSkylightButton clears whenever a roof type
			' or state option is chosen.
			Dim SkylightAction = New StateButton("AddRoofSkylight", "Φεγγίτης", "Προσθέτει άνοιγμα (φεγγίτη) στη στέγη", "Architectural\skylight_16.png", "Architectural\skylight_32.png", Tool.ToolSize.Large, "", Nothing, False)
			SkylightAction.IsFirstInGroup = True
			group.AddTool(SkylightAction)

			' Σχήμα ανοίγματος
			Dim shapeCombo As New Combobox("RoofSkylightShape", Combobox.ComboboxStyle.DropDownList, 100)
			shapeCombo.Items.Add(New ComboboxItem("RoofSkylightRectangle", SimpleLocalization.L("Rectangle", "Ορθογώνιος"), ""))
			shapeCombo.Items.Add(New ComboboxItem("RoofSkylightRound", SimpleLocalization.L("Round", "Στρογγυλός"), ""))
			' Rectangle is preselected, which matches Width and Height being visible and Diameter
			' hidden below.
			shapeCombo.Value = "RoofSkylightRectangle"
			group.Tools.Add(shapeCombo)

			' Πλάτος, ύψος, διάμετρος
			group.AddTool(New WindowsForms.Toolsets.NumericUpDown("RoofSkylightWidth", SimpleLocalization.L("Width", "Πλάτος"), 0.5, 0.1, 3, 0.3, 50, System.Windows.Forms.HorizontalAlignment.Right, 2, "", "architectural\wall_width_16.png"))
			group.AddTool(New WindowsForms.Toolsets.NumericUpDown("RoofSkylightHeight", SimpleLocalization.L("Height", "Ύψος"), 0.7, 0.1, 3, 0.3, 50, System.Windows.Forms.HorizontalAlignment.Right, 2, "", "architectural\wall_height_16.png"))
			Dim RoofSkylightDiameter = New WindowsForms.Toolsets.NumericUpDown("RoofSkylightDiameter", SimpleLocalization.L("Diameter", "Διάμετρος"), 0.4, 0.1, 3, 0.3, 50, System.Windows.Forms.HorizontalAlignment.Right, 2, "", "architectural\diameter_16.png") With {.Visible = False}
			group.AddTool(RoofSkylightDiameter)

			' Τύπος κουφώματος φεγγίτη
			Dim openingtypeLabel As New Label("RoofSkylightOpeningTypeLabel", SimpleLocalization.L("Opening type", "Τύπος κουφώματος"), "", "", "", Tool.ToolSize.Default, "")
			openingtypeLabel.IsFirstInGroup = True
			group.Tools.Add(openingtypeLabel)
			Dim openingTypeCombo As New Combobox("RoofSkylightOpeningType", Combobox.ComboboxStyle.DropDownList, 100)
			' Each item carries the opening type object itself as its key, so the combo's value is
			' an opening type and not a string.
			Dim openingItems As IEnumerable(Of ComboboxItem) = From o In building.OpeningTypes Select New ComboboxItem(o, o.Description, "")
			openingTypeCombo.Items.AddRange(openingItems)
			' When the building has no opening types, no value is selected.
			openingTypeCombo.Value = building.OpeningTypes.FirstOrDefault
			group.Tools.Add(openingTypeCombo)

			Return group
		End Function

		Private Function GetConstructionTypesGallery() As PopupGallery
			Dim gallery As New PopupGallery("RoofConstructionTypes", strings("ConstructionType"))
			gallery.PreviewColumns = 3
			For Each ct As ConstructionType In building.ConstructionTypes
				If ct.ElementType = ConstructionType.ElementTypes.Roofs Then
					' Only the third entry is used, as the second tooltip line; a U of 0.35 gives
					' "U: 0.350", with N3 formatting following the current culture.
					Dim parameters = New String() {ct.Code, ct.Name, "U: " & ct.U.ToString("N3")}
					Dim imgThumb As Image = HatchPattern.Thumbnail(ct.HatchPattern, ct.HatchScale, ct.FillColor, ct.FillBkColor, ct.Thickness, ct.Thickness, True, Nothing, 50, 50, Nothing)
					Dim item As New PopupGallery.GalleryItem(ct.guid.ToString, "", "", imgThumb, ct.Code, ct.Name & vbNewLine & parameters(2)) With {.Tag = ct}
					gallery.Items.Add(item)
				End If
			Next
			' The gallery opens on the building's default roof construction type, which
			' ConstructionType later reads back.
			gallery.Value = building.DefaultValues.RoofConstructionType

			Return gallery

		End Function

		''' <summary>
		''' Expects a key containing one of the popup prefixes and naming an option button; Update
		''' calls it only for such keys or with "RoofStateOpen".
		''' </summary>
		Private Sub UpdatePopup(optionButtonKey As String)

			' Get popup tool
			Dim popup As PopupMenu = GetTool(Of PopupMenu)(GetPopupName(optionButtonKey))
			' Get specific optionbutton tool
			Dim optionButton As OptionButton = GetTool(Of OptionButton)(optionButtonKey)
			' Μικρό εικονίδιο
			popup.IconSmall = optionButton.IconSmall
			popup.IconLarge = optionButton.IconLarge
			popup.Caption = optionButton.Caption
			' Notify to update popup on toolbars
			RaiseEvent UpdateVisualisedToolset(popup, False)

			' Picking any roof type or state option ends skylight placement, so the two modes are
			' never active at once.
			If Not (optionButtonKey.Contains("SkylightAction")) Then UncheckSkylightButton()

		End Sub

		Private Sub UncheckSkylightButton()
			Dim sliceAction As StateButton = DirectCast(GetTool("AddRoofSkylight"), StateButton)
			sliceAction.Checked = False
			RaiseEvent UpdateVisualisedToolset(sliceAction, False)
		End Sub
		Public ReadOnly Property RoofType() As String
			Get
				' First throws if no option in the popup is checked, and Cast throws if the popup
				' holds anything other than option buttons.
				Dim toolstate = DirectCast(GetTool("RoofType"), PopupMenu).Tools.Cast(Of OptionButton)

				Return toolstate.First(Function(o) o.Checked).Key.Replace("RoofType", "")
			End Get
		End Property

		Public ReadOnly Property RoofState() As String
			Get
				Dim toolstate = DirectCast(GetTool("RoofState"), PopupMenu).Tools.Cast(Of OptionButton)

				Return toolstate.First(Function(o) o.Checked).Key.Replace("RoofState", "")
			End Get
		End Property

		Private Function GetPopupName(toolkey As String) As String
			' Returns the first prefix the key contains, or Nothing; the match is case-sensitive,
			' so callers must pass keys in their original casing.
			Return {"RoofType", "RoofState", "SkylightAction"}.FirstOrDefault(Function(t) toolkey.Contains(t))
		End Function

		Private Function IsPopup(toolkey As String) As Boolean
			Return (GetPopupName(toolkey) IsNot Nothing)
		End Function

		''' <summary>
		''' UpdateToolState runs first so the tool reflects the change before its value is read; a
		''' Nothing value ends the method with no popup sync and no side effects.
		''' </summary>
		Public Overloads Sub Update(toolkey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs)

			' Διαμόρφωση του tool
			UpdateToolState(toolkey, e)

			' Διαμόρφωση popups
			Dim value As Object = GetToolValue(toolkey, e)
			If value Is Nothing Then Return
			If IsPopup(toolkey) Then UpdatePopup(toolkey)

			Select Case toolkey.ToLowerInvariant
				' Choosing single or double slope resets the roof state to Open and refreshes the
				' state popup, so Closed stays selected only after a Skeleton choice or a later
				' explicit pick.
				Case "rooftypesingle", "rooftypedouble"
					DirectCast(GetTool("RoofStateOpen"), OptionButton).Checked = True
					DirectCast(GetTool("RoofStateClosed"), OptionButton).Checked = False
					UpdatePopup("RoofStateOpen")
				Case "roofconstructiontypes"
					' The setter stores the value back in the gallery; a value that is not a
					' ConstructionType makes DirectCast throw.
					ConstructionType = DirectCast(value, ConstructionType)
				Case "roofoffset"
					DirectCast(GetTool("RoofOffset"), NumericUpDown).Value = CDec(value)
				Case "roofslope1"
					DirectCast(GetTool("RoofSlope1"), NumericUpDown).Value = CDec(value)
				Case "roofslope2"
					DirectCast(GetTool("RoofSlope2"), NumericUpDown).Value = CDec(value)
				Case "roofskylightshape"
					Dim allToolnames As List(Of String) = {"RoofSkylightWidth", "RoofSkylightHeight", "RoofSkylightDiameter"}.ToList
					Dim selectedValue = DirectCast(e, ComboboxChangedEventArgs).SelectedItem.ToString
					' Rectangle keeps the first two names (Width, Height) visible; any other shape
					' keeps only Diameter. This relies on the selected item's string form
					' equalling its item key.
					Dim visibleTools As List(Of String) = If(selectedValue = "RoofSkylightRectangle", allToolnames.Take(2).ToList, allToolnames.Skip(2).ToList)
					allToolnames.ForEach(
						Sub(c)
							DirectCast(Me.GetTool(c), Tool).Visible = visibleTools.Contains(c)
						End Sub)
					' The whole skylight group is sent for redraw because several tools changed
					' visibility together.
					RaiseEvent UpdateVisualisedToolset(Me.GetGroup("GroupRoofSkylight"), False)
				Case "autodetectperimeter"
					DirectCast(GetTool("AutoDetectPerimeter"), StateButton).Checked = DirectCast(e, StateButtonChangedEventArgs).Checked
			End Select

		End Sub

		''' <summary>
		''' Rebuilds the items from the building's current roof construction types with a different
		''' thumbnail renderer than at creation; it leaves the gallery's Value untouched.
		''' </summary>
		Friend Sub ReloadConstructionTypesGallery()
			Dim gallery As PopupGallery = DirectCast(GetTool("RoofConstructionTypes"), PopupGallery)
			gallery.Items.Clear()
			For Each ct As ConstructionType In building.ConstructionTypes
				If ct.ElementType = ConstructionType.ElementTypes.Roofs Then
					Dim parameters = New String() {ct.Code, ct.Name, "U: " & ct.U.ToString("N3")}
					Dim imgThumb As Image = Sketches.ConstructionTypeSketcher.GetConstructionTypeThumbnailImage(ct, False)
					Dim item As New PopupGallery.GalleryItem(ct.guid.ToString, "", "", imgThumb, ct.Code, ct.Name & vbNewLine & parameters(2)) With {.Tag = ct}
					gallery.Items.Add(item)
				End If
			Next

		End Sub

		Public ReadOnly Property ConstructionTypesGallery As PopupGallery
			Get
				Return DirectCast(GetTool("RoofConstructionTypes"), PopupGallery)
			End Get
		End Property

		''' <summary>
		''' Backed entirely by the gallery's Value, so reading it throws if the gallery holds a
		''' value that is not a ConstructionType.
		''' </summary>
		Friend Property ConstructionType As ConstructionType
			Get
				Return DirectCast(ConstructionTypesGallery.Value, ConstructionType)
			End Get
			Set(value As ConstructionType)
				ConstructionTypesGallery.Value = value
			End Set
		End Property

		''' <summary>
		''' The control holds a Decimal; the value is in degrees as labelled, 25 by default.
		''' </summary>
		Public ReadOnly Property Slope1Degrees() As Double
			Get
				Return CDbl(DirectCast(GetTool("RoofSlope1"), NumericUpDown).Value)
			End Get
		End Property

		Public ReadOnly Property Slope2Degrees() As Double
			Get
				Return CDbl(DirectCast(GetTool("RoofSlope2"), NumericUpDown).Value)
			End Get
		End Property

		Public ReadOnly Property SameSlope() As Boolean
			Get
				Return DirectCast(GetTool("RoofSameSlope"), StateButton).Checked
			End Get
		End Property

		Public ReadOnly Property Color As Color
			Get
				Return DirectCast(Me.GetTool("RoofColor"), PopupColorPicker).SelectedColor
			End Get
		End Property

		Public ReadOnly Property Offset() As Double
			Get
				Return CDbl(DirectCast(GetTool("RoofOffset"), NumericUpDown).Value)
			End Get
		End Property

		''' <summary>
		''' t is a single tool or a whole group to redraw; every raise in this class passes False
		''' for DeleteExisting.
		''' </summary>
		Public Event UpdateVisualisedToolset(t As Object, DeleteExisting As Boolean)

		''' <summary>
		''' Builds a separate "RoofEditor" toolset for an existing roof, with a group named after
		''' it.
		''' </summary>
		Public Function GetSelectedElementToolset(roof As Roof) As Toolset
			Dim SelectedToolset = New Toolset("RoofEditor")

			Dim groupTab As New RibbonTab("TabModel", "Model", "", True)
			SelectedToolset.Ribbon.Tabs.Add(groupTab)

			Dim group As New RibbonGroup("GroupEditRoof", roof.Name)
			groupTab.Groups.Add(group)

			' The roof construction gallery is fetched from this toolset rather than built anew,
			' and it is preselected with the roof's own construction type.
			Dim roofConTypeChooser As PopupGallery = DirectCast(Me.GetTool("RoofConstructionTypes"), PopupGallery)
			group.Tools.Add(roofConTypeChooser)
			roofConTypeChooser.Value = roof.ConstructionType

			' Uses the same key as the button in the main roof group, so one handler key serves
			' both toolsets.
			Dim RoofEditConstructionTypes = New Button("EditRoofConTypes", strings("EditConstructionTypes"), strings("EditConstructionTypes_Tooltip"), "architectural\edit_construction_types_32.png", "architectural\edit_construction_types_32.png", Tool.ToolSize.Large, "", True, True)
			group.AddTool(RoofEditConstructionTypes)
			group.AddTool("EditRoofFaces", SimpleLocalization.L("Edit roof faces", "Επεξεργασία επιφανειών"), SimpleLocalization.L("Opens the dialog to edit roof faces manually", "Ανοίγει τη φόρμα επεξεργασίας επιφανειών στέγης"), Tool.ToolType.Button, "architectural\edit-roof-32.png", "architectural\edit-roof-32.png", Tool.ToolSize.Large, True)

			Return SelectedToolset
		End Function

	End Class

End Namespace
