' Provides the interactive tool that places building columns, either around a snapped center point
' or from an outline of clicked perimeter points. It builds a ribbon toolset whose initial states
' come from Building.ToolSettings. UpdateMyToolset and Action write user changes back into those
' settings and into the building's default construction type. On each mouse move ActionDraw draws
' a preview using the same point getter or snapper that MouseUp uses, so the committed column
' matches what was shown. MouseUp passes the resulting command out through the UndoableCommand
' event. Perimeter clicks collect in _perimeterPoints across calls; the list is cleared on
' activation, reset, undo, redo, floor change and after each created column.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UI.ConstructionTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports vdControls

Namespace Tools.Columns
''' <summary>
''' Serves both as the active drawing tool and as the owner of the shared column construction-type
''' gallery, which it rebuilds whenever the building's construction types change.
''' </summary>
Public Class ColumnTool
    Implements ITool,
        IToolWithConstructionTypesGallery

    ''' <summary>
    ''' Raised with the command built from a click, or from picking a default construction type, so
    ''' that a listener can handle it.
    ''' </summary>
    Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
    ''' <summary>
    ''' Raised with a single refreshed tool and False, or with the whole first ribbon tab and True
    ''' after a floor change or a new default construction type.
    ''' </summary>
    Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset
    ''' <summary>
    ''' Raised only by DeactivateTool, with Nothing, after the outline has been cleared and the
    ''' document redrawn.
    ''' </summary>
    Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate

    Private _language As String
    Private _units As Units

    Private _MouseCursor As CursorType = CursorType.Finger

    Private _StatusLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Every point getter, snapper and preview in the tool reads this field, and SetDocument can
    ''' replace it after construction, so it must point at the document the user is drawing in.
    ''' </summary>
    Private document As VectorDraw.Professional.vdObjects.vdDocument
    Private _vd As vdFramedControl

    Private _Building As Building

    Private _ContextMenu As ContextMenuStrip

    Private _Toolset As Toolset

    Private _Strings As LocalizedStrings

    ''' <summary>
    ''' Created on first use and then kept, so later calls reuse the same form and its selection.
    ''' </summary>
    Private _frmSelectThermalBridge As frmSelectLibThermalBridge

    ''' <summary>
    ''' Outline vertices clicked so far in perimeter mode, in click order. MouseUpFromPerimeter adds
    ''' to it and ActionDrawFromPerimeter reads it for snapping and for the rubber-band preview.
    ''' </summary>
    Private _perimeterPoints As New List(Of Point)

    ''' <summary>
    ''' Captures the active document at construction time. It builds the toolset before the context
    ''' menu, and the localized string table name ends with the language code.
    ''' </summary>
    Public Sub New(vd As vdFramedControl, building As Building, ByVal StatusLabel As System.Windows.Forms.Label, units As Units, language As String)
        document = vd.BaseControl.ActiveDocument
        _language = language
        _units = units
        _Building = building
        _vd = vd
        _StatusLabel = StatusLabel
        _Strings = New LocalizedStrings("Architectural\ColumnTool_" & language)

        InitializeToolset()
        InitializeContextMenu()
    End Sub

    ''' <summary>
    ''' Clears any outline left from an earlier session, so each activation starts a new column.
    ''' </summary>
    Public Sub Activate(Optional Args As Object = Nothing) Implements ITool.Activate
        _StatusLabel.Text = _Strings.LocalizedString("CreateNewColumn")
        SetCursor(CursorType.Crosshair)
        _MouseCursor = CursorType.Finger
        _perimeterPoints.Clear()
    End Sub

    ''' <summary>
    ''' Clears the outline before redrawing so that no leftover preview remains, then notifies
    ''' listeners that the tool has ended.
    ''' </summary>
    Private Sub DeactivateTool() Implements ITool.DeactivateTool
        ResetTool()
        RedrawDocument()
        RaiseEvent Deactivate(Nothing)
    End Sub

    Private Sub RedrawDocument()
        document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Drops the unfinished outline but leaves the tool active, unlike DeactivateTool.
    ''' </summary>
    Public Sub Reset() Implements ITool.Reset
        ResetTool()
        _StatusLabel.Text = _Strings.LocalizedString("CreateNewColumn")
        SetCursor(CursorType.Crosshair)
    End Sub

    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
        Get
            Return _ContextMenu
        End Get
    End Property

    ''' <summary>
    ''' Used by MouseUp and ActionDraw to ignore clicks and skip previews while Util reports that
    ''' the document is in a view action.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            Return Util.IsInViewAction(document)
        End Get
    End Property

    Public ReadOnly Property Name As String Implements ITool.Name
        Get
            Return "ColumnTool"
        End Get
    End Property

    Private ReadOnly Property Floor As Floor
        Get
            Return _Building.ActiveFloor
        End Get
    End Property

#Region "Toolset"
    ''' <summary>
    ''' Each tool key created here is matched again, in lower case, in UpdateMyToolset or Action.
    ''' Every toggle's initial state is read from Building.ToolSettings.
    ''' </summary>
    Private Sub InitializeToolset()
        _Toolset = New Toolset("ColumnEditor")
        'Set tabs, groups and tools
        Dim RibbonTabModel As New RibbonTab("TabModel", "Model")
        _Toolset.Ribbon.Tabs.Add(RibbonTabModel)

        Dim RibbonGroupColumn As New RibbonGroup("GroupColumn", _Strings.LocalizedString("CreateNewColumn"))
        RibbonTabModel.Groups.Add(RibbonGroupColumn)

        RibbonGroupColumn.AddTool(GetCreateModePopup())

        ' Load the pushbuttons on the Ribbon
        Dim ColumnSnapToColumnsButton As New StateButton("ColumnSnapColumn",
            _Strings.LocalizedString("SnapToColumns"),
            _Strings.LocalizedString("SnapToColumns_Tooltip"),
            "architectural\column_snap_to_column_16.png", "architectural\column_snap_to_column_32.png", Tool.ToolSize.Large, "", Nothing,
            _Building.ToolSettings.ColumnsSnapToColumns)
        RibbonGroupColumn.AddTool(ColumnSnapToColumnsButton)

        Dim ColumnSnapToWallSlabCaption As String
        Dim ColumnSnapToWallSlabTooltip As String
        ColumnSnapToWallSlabCaption = SimpleLocalization.L("Snap to walls and slabs", "Έλξη σε τοίχους και πλάκες")
        ColumnSnapToWallSlabTooltip =
            SimpleLocalization.L("This setting is required in order for added columns to cut walls.",
                                 "Αυτή η ρύθμιση απαιτείται για τις κοπές τοίχων από τις κολώνες.")
        Dim ColumnSnapToWallSlabButton As New StateButton("ColumnSnapWall",
                                                          ColumnSnapToWallSlabCaption,
                                                          ColumnSnapToWallSlabTooltip,
                                                          "architectural\column_snap_to_wall_16.png",
                                                          "architectural\column_snap_to_wall_32.png", Tool.ToolSize.Large, "",
                                                          Nothing,
                                                          _Building.ToolSettings.ColumnsSnapToWallsAndSlabs)
        RibbonGroupColumn.AddTool(ColumnSnapToWallSlabButton)

        Dim ColumnCheckOverlapsTooltip As String
        ColumnCheckOverlapsTooltip =
            SimpleLocalization.L(
                "Checks if the column to be added overlaps with existing walls and disallows adding it",
                "Ελέγχει αν η κολώνα που πρόκειται για προστεθεί επικαλύπτει κάποιον τοίχο και απαγορεύει την προσθήκη της")

        Dim CheckOverlapsButton As New StateButton("ColumnCheckOverlaps",
            SimpleLocalization.L("Check wall overlaps", "Έλεγχος για επικάλυψη"), ColumnCheckOverlapsTooltip,
            "architectural\column_check_wall_overlaps_32.png",
            "architectural\column_check_wall_overlaps_32.png", Tool.ToolSize.Large, "", Nothing,
            _Building.ToolSettings.ColumnsCheckForOverlaps)
        RibbonGroupColumn.AddTool(CheckOverlapsButton)

        ' A stored length below 0.001 in magnitude counts as unset. It is seeded from the current
        ' construction type's thickness, for example 0.25 for a 0.25 thick type, or 0.20 when no
        ' type exists. Reading ConstructionType here can itself store a default type on the
        ' building.
        If Math.Abs(_Building.ToolSettings.ColumnLength) < 0.001 Then _Building.ToolSettings.ColumnLength = If(ConstructionType Is Nothing, 0.20, ConstructionType.Thickness)
        Dim numColumnHeight As New NumericUpDown("ColumnHeight", SimpleLocalization.L("Height", "Ύψος"), _Building.ToolSettings.ColumnHeight, 0.1D, 100, 0.1D, 50, , 2, , "architectural\wall_height_16.png")
        RibbonGroupColumn.AddTool(numColumnHeight)

        ' The length spinner shares the ColumnShape group with the square button below, which
        ' overwrites this value with the construction type's thickness.
        Dim numColumnLength As New NumericUpDown("ColumnLength", SimpleLocalization.L("Length", "Μήκος"), _Building.ToolSettings.ColumnLength, 0.1D, 100, 0.1D, 50, , 2, "ColumnShape", "architectural\wall_length_16.png")
        RibbonGroupColumn.AddTool(numColumnLength)

        Dim tooltipCaption As String
        tooltipCaption = SimpleLocalization.L("Sets the column width to length (square column)",
                                              "Θέτει το πλάτος της κολώνας ίδιο με το μήκος (τετράγωνη κολώνα)")
        ' Clicking this button reaches Action as the "squarecolumn" command, because the key is
        ' listed in CommandSet.
        Dim buttonSquareColumn As New Button("SquareColumn", "", tooltipCaption,
                                             "architectural\square_16.png", "architectural\square_16.png",
                                             Tool.ToolSize.Small, "ColumnShape", True, True)
        RibbonGroupColumn.AddTool(buttonSquareColumn)

        Dim numColumnAngle As New NumericUpDown("ColumnAngle", SimpleLocalization.L("Angle", "Γωνία"),
            _Building.ToolSettings.ColumnAngle, 5, 360, -360, 50, , 0, , "drawings\angle_16.png")
        RibbonGroupColumn.AddTool(numColumnAngle)

        ' The gallery is looked up again by the key ColumnConstructionTypes in
        ' ReloadConstructionTypesGallery, SelectedColumnToolset and ConstructionTypesGallery, so
        ' the key must stay the same in all four places.
        Dim ColumnconTypGallery As New PopupGallery("ColumnConstructionTypes", _Strings.LocalizedString("ConstructionType"))
        RibbonGroupColumn.Tools.Add(ColumnconTypGallery)
        LoadConstructionTypesGallery(ColumnconTypGallery)

        Dim ColumnSnapThermalBridges As New StateButton("ColumnsAutoAddThermalBridges",
            SimpleLocalization.L("Add thermal bridges", "Προσθήκη θερμογεφυρών"),
            SimpleLocalization.L("Automaticaly adds the preselected thermal bridges at the edges of the column.", "Προσθέτει αυτόματα τις προεπιλεγμένες θερμογέφυρες στα άρκα της κολώνας"),
            "architectural\bridge_one_32.png", "architectural\bridge_one_32.png",
            Tool.ToolSize.Large, "", Nothing,
            _Building.ToolSettings.ColumnsAutoAddThermalBridges)
        RibbonGroupColumn.AddTool(ColumnSnapThermalBridges)

        ' The caption shows the stored thermal bridge code and psi value. The button's enabled
        ' state follows ColumnsAutoAddThermalBridges and is changed again whenever that toggle
        ' flips.
        Dim selectColumnBridgeButton As New Button("SelectColumnThermalBridge",
                                                   GetSelectBrigeButtonCaption(),
                                                   SimpleLocalization.L("Shows the select thermal bridge dialog", "Εμφανίζει τη φόρμα επιλογής θερμογέφυρας"),
                                                   "thermalbridges\thermal_bridge_16.png", "thermalbridges\thermal_bridge_32.png",
                                                   Tool.ToolSize.Large, "", _Building.ToolSettings.ColumnsAutoAddThermalBridges, True)
        RibbonGroupColumn.AddTool(selectColumnBridgeButton)

        Dim ColumnEditConTypesButton As New Button("EditColumnConTypes",
           _Strings.LocalizedString("EditConstructionTypes"),
           _Strings.LocalizedString("EditConstructionTypes_Tooltip"),
           "architectural\edit_construction_types_32.png", "architectural\edit_construction_types_32.png",
           Tool.ToolSize.Large, , True, True)
        RibbonGroupColumn.AddTool(ColumnEditConTypesButton)
    End Sub

    ''' <summary>
    ''' The popup's face shows the mode currently stored. Its two option buttons share the group
    ''' ColumnCreateMode, and only the button for the stored mode starts checked.
    ''' UpdateCreateModePopup later refreshes the face.
    ''' </summary>
    Private Function GetCreateModePopup() As PopupMenu
        Dim cmpro = GetCreateModeToolProperties(_Building.ToolSettings.ColumnsCreateMode)
        Dim CreateModePopup As New PopupMenu("ColumnCreateMode", cmpro.Caption, cmpro.Tooltip, cmpro.IconSmall, cmpro.IconLarge, Tool.ToolSize.Large)

        cmpro = GetCreateModeToolProperties(CreateMode.FromCenter)
        CreateModePopup.Tools.Add(New OptionButton("ColumnCreateModeFromCenter",
                                                   cmpro.Caption,
                                                   cmpro.Tooltip,
                                                   cmpro.IconSmall,
                                                   cmpro.IconLarge,
                                                   "ColumnCreateMode", Tool.ToolSize.Large, , Nothing, _Building.ToolSettings.ColumnsCreateMode = CreateMode.FromCenter))

        cmpro = GetCreateModeToolProperties(CreateMode.FromPerimeter)
        CreateModePopup.Tools.Add(New OptionButton("ColumnCreateModeFromPerimeter",
                                                   cmpro.Caption,
                                                   cmpro.Tooltip,
                                                   cmpro.IconSmall,
                                                   cmpro.IconLarge,
                                                   "ColumnCreateMode", Tool.ToolSize.Large, , Nothing, _Building.ToolSettings.ColumnsCreateMode = CreateMode.FromPerimeter))
        Return CreateModePopup
    End Function

    ''' <summary>
    ''' Holds the caption, tooltip and small and large icon paths that describe one create mode on
    ''' the ribbon.
    ''' </summary>
    Public Class CreateModeToolProperties
        Public Caption As String
        Public Tooltip As String
        Public IconSmall As String
        Public IconLarge As String
    End Class

    ''' <summary>
    ''' Any mode other than FromCenter gets the perimeter texts. For FromCenter the small icon
    ''' becomes architectural\rect_center_16.png, and replacing "16" with "32" yields the large path
    ''' architectural\rect_center_32.png.
    ''' </summary>
    Private Function GetCreateModeToolProperties(mode As CreateMode) As CreateModeToolProperties
        Dim FromCenterCaption = SimpleLocalization.L("From center point", "Από κεντρικό σημείο")
        Dim FromCenterTooltip = SimpleLocalization.L("Creates a column from a given center point, given length and angle and the width of the selected construction type", "Δημιουργεί μία κολώνα από ένα σημείο κέντρου, με δοσμένο μήκος και γωνία και το πάχος του επιλεγμένου δομικού στοιχείου")
        Dim FromPerimeterCaption = SimpleLocalization.L("From perimeter points", "Από περιμετρικά σημεία")
        Dim FromPerimeterTooltip = SimpleLocalization.L("Creates a column defined by its perimeter points", "Δημιουργεί μία κολώνα που ορίζεται από τα περιμετρικά της σημεία")
        Dim FromCenterIcon = "architectural\rect_center_{0}.png"
        Dim FromPerimeterIcon = "architectural\rect_{0}.png"

        Dim CreateModePopupIsFromCenter As Boolean = mode = CreateMode.FromCenter
        Dim CreateModeCaption = If(CreateModePopupIsFromCenter, FromCenterCaption, FromPerimeterCaption)
        Dim CreateModeTooltip = If(CreateModePopupIsFromCenter, FromCenterTooltip, FromPerimeterTooltip)
        Dim CreateModeIconSmall = If(CreateModePopupIsFromCenter, FromCenterIcon.Replace("{0}", "16"), FromPerimeterIcon.Replace("{0}", "16"))
        Dim CreateModeIconLarge = CreateModeIconSmall.Replace("16", "32")

        Dim props As New CreateModeToolProperties With {
            .Caption = CreateModeCaption,
            .Tooltip = CreateModeTooltip,
            .IconLarge = CreateModeIconLarge,
            .IconSmall = CreateModeIconSmall
        }
        Return props
    End Function

    ''' <summary>
    ''' Finds the popup through its group and tool key, reloads its icons from the paths of the
    ''' newly stored mode, and pushes only that tool to the UI.
    ''' </summary>
    Private Sub UpdateCreateModePopup()
        Dim cmpro = GetCreateModeToolProperties(_Building.ToolSettings.ColumnsCreateMode)
        Dim CreateModePopup As PopupMenu = _Toolset.GetGroup("GroupColumn").GetTool("ColumnCreateMode")
        CreateModePopup.Caption = cmpro.Caption
        CreateModePopup.Tooltip = cmpro.Tooltip
        CreateModePopup.IconSmall = Utils.GetImage(cmpro.IconSmall)
        CreateModePopup.IconLarge = Utils.GetImage(cmpro.IconLarge)
        RaiseEvent UpdateVisualisedToolset(CreateModePopup, False)
    End Sub

    ''' <summary>
    ''' Formats the psi value with N3, so a psi of 0.1234 appears as 0.123 after the stored code.
    ''' The separators follow the current culture.
    ''' </summary>
    Private Function GetSelectBrigeButtonCaption() As String
        Return String.Format("{0} (Ψ={1})", _Building.ToolSettings.ColumnsThermalBridgeCode, _Building.ToolSettings.ColumnsThermalBridgePsi.ToString("N3"))
    End Function

    ''' <summary>
    ''' Clears the items before refilling them, so repeated reloads never duplicate entries. The
    ''' selection is then taken from the building's default column construction type.
    ''' </summary>
    Private Sub LoadConstructionTypesGallery(conTypeGallery As PopupGallery)
        conTypeGallery.PreviewColumns = 3
        conTypeGallery.Items.Clear()
        conTypeGallery.Items.AddRange(
            (From ct In GetApplicableConstructionTypes() Select GetConstructionTypeGalleryItem(ct)))
        conTypeGallery.Value = _Building.DefaultValues.ColumnConstructionType
    End Sub

    ''' <summary>
    ''' Keeps only construction types whose element type is in the array, which at present holds
    ''' only Columns. The result is an empty list when the building has none.
    ''' </summary>
    Private Function GetApplicableConstructionTypes() As IEnumerable(Of ConstructionType)
        Dim applicableDas As ConstructionType.ElementTypes() = {
                                ConstructionType.ElementTypes.Columns
                               }
        Dim applicableConstructionTypes As List(Of ConstructionType) =
            _Building.ConstructionTypes.Where(
                Function(c) applicableDas.Contains(c.ElementType)).ToList()
        Return applicableConstructionTypes
    End Function

    ''' <summary>
    ''' Items are keyed by the construction type's guid and carry the type itself in Tag.
    ''' UpdateMyToolset casts the gallery value back to ConstructionType.
    ''' </summary>
    Private Function GetConstructionTypeGalleryItem(c As ConstructionType) As PopupGallery.GalleryItem
        Dim a As Image = ConstructionTypeSketcher.GetConstructionTypeThumbnailImage(c, False)
        Dim CitemCaption As String = c.Code
        Dim CitemTooltip As String =
                c.Name & vbCrLf &
                String.Format("U: {0} W/m²K", c.U.ToString("N3")) & vbCrLf &
                SimpleLocalization.L(String.Format("Thickness: {0} m", c.Thickness.ToString("N3")),
                                     String.Format("Πάχος: {0} m", c.Thickness.ToString("N3")))

        Dim citem As PopupGallery.GalleryItem =
                New PopupGallery.GalleryItem(c.guid.ToString(), "", "", a, CitemCaption, CitemTooltip)
        citem.Tag = c

        Return citem
    End Function

    Private ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            Return _Toolset
        End Get
    End Property

    ''' <summary>
    ''' Updates the tool's own state before reading its value. A change that yields no value is
    ''' ignored. Toggle keys flip the stored boolean rather than reading the button, so the setting
    ''' and the button stay in step only if each click arrives here exactly once.
    ''' </summary>
    Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        Toolset.UpdateToolState(toolkey, e)
        Dim o As Object = Toolset.GetToolValue(toolkey, e)
        If o Is Nothing Then Return
        Select Case toolkey.ToLowerInvariant
            Case "ColumnCreateModeFromCenter".ToLowerInvariant()
                _Building.ToolSettings.ColumnsCreateMode = CreateMode.FromCenter
                UpdateCreateModePopup()

            Case "ColumnCreateModeFromPerimeter".ToLowerInvariant()
                _Building.ToolSettings.ColumnsCreateMode = CreateMode.FromPerimeter
                UpdateCreateModePopup()

            Case "columnsnapcolumn"
                _Building.ToolSettings.ColumnsSnapToColumns = Not _Building.ToolSettings.ColumnsSnapToColumns

            Case "columnsnapwall"
                _Building.ToolSettings.ColumnsSnapToWallsAndSlabs = Not _Building.ToolSettings.ColumnsSnapToWallsAndSlabs

            Case "ColumnSnapColumn".ToLowerInvariant()
                _Building.ToolSettings.ColumnsSnapToColumns = Not _Building.ToolSettings.ColumnsSnapToColumns

            Case "ColumnSnapWall".ToLowerInvariant()
                _Building.ToolSettings.ColumnsSnapToWallsAndSlabs = Not _Building.ToolSettings.ColumnsSnapToWallsAndSlabs

            Case "ColumnCheckOverlaps".ToLowerInvariant()
                _Building.ToolSettings.ColumnsCheckForOverlaps = Not _Building.ToolSettings.ColumnsCheckForOverlaps

            Case "ColumnHeight".ToLowerInvariant()
                ' Height and length are taken from the event's numeric value, while the angle
                ' below is read from the spinner control itself.
                _Building.ToolSettings.ColumnHeight = Convert.ToDouble(DirectCast(e, NumericValueChangedEventArgs).Value)

            Case "ColumnLength".ToLowerInvariant()
                _Building.ToolSettings.ColumnLength = Convert.ToDouble(DirectCast(e, NumericValueChangedEventArgs).Value)

            ' Assigning the property stores the chosen type as the building's default column
            ' construction type, which later clicks and previews use.
            Case "columnconstructiontypes"
                RedrawDocument()
                ConstructionType = DirectCast(o, ConstructionType)

            ' Besides flipping the setting, this enables or disables the bridge-selection button
            ' to match and refreshes only that button.
            Case "ColumnsAutoAddThermalBridges".ToLowerInvariant()
                _Building.ToolSettings.ColumnsAutoAddThermalBridges = Not _Building.ToolSettings.ColumnsAutoAddThermalBridges
                Dim SetDefaultsForColumnsThermalBridgeButton As Button = _Toolset.GetTool("SelectColumnThermalBridge")
                SetDefaultsForColumnsThermalBridgeButton.Enabled = _Building.ToolSettings.ColumnsAutoAddThermalBridges
                RaiseEvent UpdateVisualisedToolset(SetDefaultsForColumnsThermalBridgeButton, False)

            Case "ColumnAngle".ToLowerInvariant()
                _Building.ToolSettings.ColumnAngle = Convert.ToDouble(DirectCast(_Toolset.GetTool("ColumnAngle"), NumericUpDown).Value)
        End Select
    End Sub

    ''' <summary>
    ''' Returns Nothing when the dialog is not confirmed with OK. The form is disposed in both
    ''' cases, after its chosen type has been read.
    ''' </summary>
    Public Shared Function SelectConstructionType(building As Building, selected As ConstructionType, units As Units, language As String) As ConstructionType
        Dim conType As ConstructionType = Nothing
        Dim frmBrowseConTypes As New VelmeMex.Architectural.UI.ConstructionTypes.frmBrowseConTypes(building.ConstructionTypes, selected, building.ConstructionTypesUsages, units, language)
        If frmBrowseConTypes.ShowDialog() = DialogResult.OK Then
            conType = frmBrowseConTypes.ConstructionType
        End If
        frmBrowseConTypes.Dispose()
        Return conType
    End Function

    ''' <summary>
    ''' Returns Nothing when the user cancels. Otherwise it returns one ModifyElementsCommand that
    ''' records the new type and then the old type of the column, and the caller decides whether to
    ''' run it.
    ''' </summary>
    Public Shared Function ChangeConType(column As Column, building As Building, units As Units, language As String) As Undo.Command
        Dim command As Undo.Command = Nothing
        Dim conType As ConstructionType = SelectConstructionType(building, column.ConstructionType, units, language)
        If conType IsNot Nothing Then
            Dim lstProps As New List(Of UndoableChange)
            lstProps.Add(New UndoableChange(column, "ConstructionType", conType, column.ConstructionType))
            command = New ModifyElementsCommand(lstProps, "")
        End If
        Return command
    End Function
#End Region

    ''' <summary>
    ''' Commands are compared in lower case. Before-undo and before-redo do nothing, while
    ''' after-undo and after-redo drop the unfinished outline.
    ''' </summary>
    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
        Select Case cmd.ToLowerInvariant
            Case "beforeundo", "beforeredo"

            Case "afterundo", "afterredo"
                ResetTool()

            ' Besides dropping the outline, this refreshes the whole model tab for the newly
            ' active floor.
            Case "floorchanged"
                ResetTool()
                RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)

            ' Changes only the default construction type used for new columns, not any existing
            ' column, and refreshes the tab so that the gallery shows the new selection.
            Case "editcolumncontypes"
                Dim command As UndoCommands.ArchElementCommand = Nothing
                Dim ct As ConstructionType = ColumnTool.SelectConstructionType(_Building, _Building.DefaultValues.ColumnConstructionType, _units, _language)
                If ct IsNot Nothing Then
                    _Building.DefaultValues.ColumnConstructionType = ct
                    If command IsNot Nothing Then RaiseEvent UndoableCommand(command)
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If

            Case "SelectColumnThermalBridge".ToLowerInvariant()
                SelectBridgeType()

            ' Does nothing without a construction type. Otherwise the length takes the type's
            ' thickness, so a 0.30 thick type gives a 0.30 length, and the spinner is refreshed to
            ' show it.
            Case "SquareColumn".ToLowerInvariant()
                Dim numColumnLength As NumericUpDown = Toolset.GetTool("ColumnLength")
                If ConstructionType Is Nothing Then Return
                _Building.ToolSettings.ColumnLength = ConstructionType.Thickness
                numColumnLength.Value = _Building.ToolSettings.ColumnLength
                RaiseEvent UpdateVisualisedToolset(numColumnLength, False)

        End Select
    End Sub

    Private Sub ResetTool()
        _perimeterPoints.Clear()
    End Sub

    ''' <summary>
    ''' Preselects the stored bridge code. In unit tests the dialog is not shown and the result
    ''' counts as OK, so the preselected bridge is what gets stored. On OK the code and psi are
    ''' saved and the button caption is rebuilt.
    ''' </summary>
    Public Sub SelectBridgeType()
        If _frmSelectThermalBridge Is Nothing Then
            _frmSelectThermalBridge = New frmSelectLibThermalBridge()
        End If

        _frmSelectThermalBridge.SetSelectedBridge(_Building.ToolSettings.ColumnsThermalBridgeCode)
        Dim dr As DialogResult = If(TSystem.UnitTestsUtil.InUnitTests,
            DialogResult.OK, _frmSelectThermalBridge.ShowDialog())
        If dr = DialogResult.OK Then
            _Building.ToolSettings.ColumnsThermalBridgeCode = _frmSelectThermalBridge.SelectedBridge.Code
            _Building.ToolSettings.ColumnsThermalBridgePsi = _frmSelectThermalBridge.SelectedBridge.Psi

            Dim tool As Tool = _Toolset.GetTool("SelectColumnThermalBridge")
            tool.Caption = GetSelectBrigeButtonCaption()
            RaiseEvent UpdateVisualisedToolset(tool, False)
        End If
    End Sub

    ''' <summary>
    ''' Preselects the stored bridge code on the reused form without showing it.
    ''' </summary>
    Public Sub SetDefaultBridgeType()
        If _frmSelectThermalBridge Is Nothing Then _frmSelectThermalBridge = New frmSelectLibThermalBridge()
        _frmSelectThermalBridge.SetSelectedBridge(_Building.ToolSettings.ColumnsThermalBridgeCode)
    End Sub

    ''' <summary>
    ''' Builds a reduced toolset for an existing column. It reuses the same gallery instance as the
    ''' tool's own toolset, so setting its value here also changes the selection that the creation
    ''' toolset shows.
    ''' </summary>
    Public Function SelectedColumnToolset(column As Column) As Toolset
        Dim columnToolset As New Toolset("ColumnEditor")

        Dim RibbonTabModel As New RibbonTab("TabModel", "Model")
        columnToolset.Ribbon.Tabs.Add(RibbonTabModel)

        Dim RibbonGroupColumn As New RibbonGroup("GroupEditColumn", column.Name)
        RibbonTabModel.Groups.Add(RibbonGroupColumn)

        Dim ColumnconTypGallery As PopupGallery = Me._Toolset.GetTool("ColumnConstructionTypes")
        RibbonGroupColumn.Tools.Add(ColumnconTypGallery)
        ColumnconTypGallery.Value = column.ConstructionType

        Dim ColumnEditConTypesButton As New Button("EditColumnConTypes",
           _Strings.LocalizedString("EditConstructionTypes"),
           _Strings.LocalizedString("EditConstructionTypes_Tooltip"),
           "architectural\edit_construction_types_32.png", "architectural\edit_construction_types_32.png",
           Tool.ToolSize.Large, , True, True)
        RibbonGroupColumn.AddTool(ColumnEditConTypesButton)

        Return columnToolset
    End Function

#Region "Editing"

    Public Sub MouseDown(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then

        End If
    End Sub

    ''' <summary>
    ''' The right button never creates anything. Left clicks are ignored while the context menu is
    ''' open, during a view action, or when no construction type exists, and otherwise are
    ''' dispatched by the stored create mode.
    ''' </summary>
    Public Sub MouseUp(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Return
        Else
            If Editor2D.ContextMenuVisible Then Return
            If ViewAction Then Return
        End If
        If ConstructionType Is Nothing Then Return

        If _Building.ToolSettings.ColumnsCreateMode = CreateMode.FromCenter Then
            MouseUpFromCenter()
        Else
            MouseUpFromPerimeter()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the point just as the preview does. Click can return Nothing, and only a non-null
    ''' command is raised.
    ''' </summary>
    Private Sub MouseUpFromCenter()
        Dim cp As ColumnPoint = (New ColumnPointGetter(_Building, document)).GetPoint()
        Dim command As Undo.Command = cp.Click(_Building)
        If command IsNot Nothing Then RaiseEvent UndoableCommand(command)
    End Sub

    Private Sub MouseUpFromPerimeter()
        ' The snap tolerance below is 15 screen pixels in drawing units, so a pixel size of 0.01
        ' gives a tolerance of 0.15. It is the same snapper call the preview makes, so the click
        ' lands where the preview showed it.
        Dim fromP As New Point(DirectCast(document.ActiveLayOut.ActiveAction, BaseAction).OrthoPoint, 1, -1)

        Dim cs As New ColumnSnapper(_Building, document.ActiveLayOut.PixelSize * 15)
        cs.ApplySnaps(document, _perimeterPoints, fromP)

        ' The outline closes only when at least three points are recorded and the clicked point
        ' lies within 0.001 of the first recorded point in 2D. A click on the first point of a
        ' shorter outline is ignored. The closing click itself is not added, so the first point is not repeated
        ' in the polyline. With no points recorded yet, Any is false and the click always starts a
        ' new outline.
        If _perimeterPoints.Count >= 3 AndAlso (_perimeterPoints.First().Equals2D(fromP, 0.001)) Then 'can close
            ' The outline is closed as a polyline, while the preview draws it open.
            Dim fromPoint As New ColumnPoint(fromP)
            Dim command As ArchElementCommand = fromPoint.CreateColumnFromPerimeterPolyline(_Building, New Geometry.Polyline(True, _perimeterPoints.ToArray()))
            ' ColumnUpdater processes the new column, which is the data object of the command's
            ' first change, before the command is raised.
            Dim cu As New ColumnUpdater(_Building)
            cu.UpdateNewColumn(command.Changes.First().DataObject)
            RaiseEvent UndoableCommand(command)
            ' Empties the list so that the next click starts the outline of a new column.
            _perimeterPoints.Clear()
        ElseIf Not (_perimeterPoints.Any AndAlso _perimeterPoints.First().Equals2D(fromP, 0.001)) Then
            _perimeterPoints.Add(fromP)
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty result during a view action. Without a construction type it shows a message
    ''' tooltip instead of a preview.
    ''' </summary>
    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean,
                               ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
        If ViewAction Then Return New ActionDrawResult()
        If ConstructionType Is Nothing Then Return New ActionDrawResult(SimpleLocalization.L("No construction type found for columns", "Δε βρέθηκε δομικό στοιχείο για κoλώνες")).SetTooltipTo(document).DrawnOn(action)
        If _Building.ToolSettings.ColumnsCreateMode = CreateMode.FromCenter Then
            Return ActionDrawFromCenter(action)
        Else
            Return ActionDrawFromPerimeter(action)
        End If
    End Function

    Private Function ActionDrawFromCenter(action As Object) As ActionDrawResult
        Dim cp As ColumnPoint = (New ColumnPointGetter(_Building, document)).GetPoint()
        ' The status label shows the computed point formatted with three decimals.
        _StatusLabel.Text = cp.ToString(3, ", ")
        Return cp.ToActionDrawResult(document).SetTooltipTo(document).DrawnOn(action)
    End Function

    ''' <summary>
    ''' Draws the recorded outline plus the current cursor point. With two recorded points and the
    ''' cursor this gives a three-vertex open polyline, and nothing is drawn until at least two
    ''' points exist.
    ''' </summary>
    Private Function ActionDrawFromPerimeter(action As Object) As ActionDrawResult
        Dim fromP As New Point(DirectCast(document.ActiveLayOut.ActiveAction, BaseAction).OrthoPoint, 1, -1)

        Dim cs As New ColumnSnapper(_Building, document.ActiveLayOut.PixelSize * 15)
        Dim figures As List(Of vdFigure) = cs.ApplySnaps(document, _perimeterPoints, fromP).ToList()

        _StatusLabel.Text = fromP.ToString(3, ", ")

        ' The concatenation is lazy, so Count and ToArray each enumerate it again, which includes
        ' the cursor point as the last vertex.
        Dim pts As IEnumerable(Of Point) = _perimeterPoints.Concat(New Point() {fromP})
        ' Inserted at the front of the figure list, ahead of the figures the snapper returned.
        If pts.Count > 1 Then figures.Insert(0, New Geometry.Polyline(pts.ToArray()).ToVdPolyline(document))

        Return New ActionDrawResult(New aPoint(fromP), figures).DrawnOn(action)
    End Function
#End Region

#Region "RunTime"

    Private Sub SetCursor(Cursor As CursorType)
        _vd.SetCursor(Cursor)
    End Sub

    ''' <summary>
    ''' Reading this property can write to the building: when no default is set, it stores the first
    ''' applicable type. It still returns Nothing when the building has no column types, which
    ''' MouseUp and ActionDraw check for.
    ''' </summary>
    Public Property ConstructionType As ConstructionType
        Get
            If _Building.DefaultValues.ColumnConstructionType Is Nothing Then
                _Building.DefaultValues.ColumnConstructionType = GetApplicableConstructionTypes().FirstOrDefault()
            End If
            Return _Building.DefaultValues.ColumnConstructionType
        End Get
        Set
            _Building.DefaultValues.ColumnConstructionType = Value
        End Set
    End Property


    ''' <summary>
    ''' Escape deactivates the tool only when no modifier key is held.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As System.Windows.Forms.Keys) Implements ITool.ProcessKeyStroke
        If (Not lAlt And Not lCtrl And Not lShift) Then
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Escape
                    DeactivateTool()

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only the bottom outline is previewed, displaced from the down point to the current point.
    ''' </summary>
    Public Shared Function GetMovePreview(vd As vdFramedControl, downPoint As aPoint,
        currentPoint As aPoint, column As Column) As List(Of vdFigure)
        Dim previewFigures As New List(Of vdFigure)
        Dim figures As New List(Of vdPolyline) From {
            column.Bottom.GetDisplaced(downPoint, currentPoint).ToVdPolyline(vd.BaseControl.ActiveDocument)
        }
        previewFigures.AddRange(figures)
        Return previewFigures
    End Function

    ''' <summary>
    ''' Produces an X and a Y change for every vertex of both the bottom and top outlines, each
    ''' giving the new value before the old one, as ChangeConType does. Z values are left untouched.
    ''' </summary>
    Public Shared Function GetMoveChanges(FromPoint As aPoint, CurrentPoint As aPoint, Column As Column) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)

        For Each p As Geometry.Point In Column.Bottom.Vertexes
            Dim p2 As Geometry.Point = p.GetDisplaced(FromPoint, CurrentPoint)
            changes.Add(New UndoableChange(p, "X", p2.X, p.X))
            changes.Add(New UndoableChange(p, "Y", p2.Y, p.Y))
        Next

        For Each p As Geometry.Point In Column.Top.Vertexes
            Dim p2 As Geometry.Point = p.GetDisplaced(FromPoint, CurrentPoint)
            changes.Add(New UndoableChange(p, "X", p2.X, p.X))
            changes.Add(New UndoableChange(p, "Y", p2.Y, p.Y))
        Next

        '-Regenerate views and cancel vueilisations
        changes.Add(New UndoableChange(Column, "Name", Column.Name, Column.Name))
        Return changes
    End Function

    ''' <summary>
    ''' Reads the tool's value and delegates to GetPropertyChanges, so only the construction-type
    ''' gallery key yields a change.
    ''' </summary>
    Public Shared Function GetChanges(toolset As Toolset, toolkey As String,
                                      e As ToolStateChangedEventArgs, column As Column) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)
        Dim value As Object = toolset.GetToolValue(toolkey, e)

        changes.AddRange(GetPropertyChanges(column, toolkey, value))

        Return changes
    End Function

    ''' <summary>
    ''' Name, AbsoluteBottom and AbsoluteTop are offered only for a single selection. Elevation,
    ''' Height and ConstructionType are offered for any number of selected columns.
    ''' </summary>
    Public Sub InitializePropertyGrid(proGrid As XPropertyGrid, Selection As List(Of Element)) Implements ITool.InitializePropertyGrid
        'Base
        Dim column As Column = Selection(0)
        Dim props As New List(Of String)
        If Selection.Count = 1 Then props.Add("Name")
        props.AddRange(New String() {
                       "Elevation",
                       "Height",
                       "ConstructionType"})

        If Selection.Count = 1 Then
            props.AddRange(New String() {
                           "AbsoluteBottom",
                           "AbsoluteTop"})
        End If
        proGrid.Initialize(props, True)

        ' Elevation can be edited between -100 and 100 in steps of 0.1 and is shown with two
        ' decimals.
        With proGrid.Properties("Elevation")
            .EditorType = EditorTypes.NumericUpDown
            .NumericIncrement = 0.1D
            .AllowEdit = True
            .NumericMinValue = -100
            .NumericMaxValue = 100
            .Format = "N2"
        End With

        With proGrid.Properties("Height")
            .EditorType = EditorTypes.NumericUpDown
            .NumericIncrement = 0.1D
            .AllowEdit = True
            ' Height uses the same maximum, step and format as elevation, but cannot be negative.
            .NumericMinValue = 0
            .NumericMaxValue = 100
            .Format = "N2"
        End With

        ' The drop-down list only allows picking a type from the list, and it offers the same
        ' applicable types as the gallery, each shown by its description.
        proGrid.Properties("ConstructionType").SetProperties("", "", "Cat_General", True, "", EditorTypes.ComboBox).ComboBoxStyle = ComboBoxStyle.DropDownList
        proGrid.Properties("ConstructionType").ComboBoxItems.AddRange((From c In GetApplicableConstructionTypes()
                                                                       Select New XComboItem(c.Description, c)))
    End Sub

    ''' <summary>
    ''' Matches the key case-insensitively. Only "columnconstructiontypes" produces a change, and
    ''' any other key returns an empty list.
    ''' </summary>
    Public Shared Function GetPropertyChanges(Column As Column, propertyName As String,
                                              NewValue As Object) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)
        Select Case propertyName.ToLowerInvariant

            Case "columnconstructiontypes"
                changes.Add(New UndoableChange(Column, "ConstructionType", NewValue, Column.ConstructionType))

        End Select
        Return changes
    End Function

#End Region

    ''' <summary>
    ''' Builds a new list on each read. These keys are delivered to Action as commands, where they
    ''' are matched in lower case.
    ''' </summary>
    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            Dim cs As New List(Of String) From {
                "SelectColumnThermalBridge",
                "SquareColumn"
            }
            Return cs
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the existing gallery instance in place, so every toolset that holds it sees the new
    ''' items.
    ''' </summary>
    Private Sub ReloadConstructionTypesGallery()
        Dim conTypeGallery As PopupGallery = _Toolset.GetTool("ColumnConstructionTypes")
        LoadConstructionTypesGallery(conTypeGallery)
    End Sub

    Private Sub ClickFinish(sender As Object, e As EventArgs)
        DeactivateTool()
    End Sub

    ''' <summary>
    ''' The Finish item deactivates the tool, and Editor2D adds its shared handlers to the same
    ''' menu.
    ''' </summary>
    Private Sub InitializeContextMenu()
        _ContextMenu = New ContextMenuStrip
        Dim ClickedFinishColumn As New ToolStripMenuItem(_Strings.LocalizedString("Finish"), Utils.GetImage("Cursors\black_arrow_16.png"))

        _ContextMenu.Items.Add(ClickedFinishColumn)

        Editor2D.AddToolContextMenuHandlers(_ContextMenu)
        AddHandler ClickedFinishColumn.Click, AddressOf ClickFinish
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs)
        Reset()
    End Sub

    ''' <summary>
    ''' Adding, changing or removing a construction type always rebuilds the gallery from the
    ''' building's current list.
    ''' </summary>
    Public Sub CTypeAdded(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeAdded
        ReloadConstructionTypesGallery()
    End Sub

    Public Sub CTypeModified(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeModified
        ReloadConstructionTypesGallery()
    End Sub

    Public Sub CTypeRemoved(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeRemoved
        ReloadConstructionTypesGallery()
    End Sub

    ReadOnly Property ConstructionTypesGallery As PopupGallery Implements IToolWithConstructionTypesGallery.ConstructionTypesGallery
        Get
            Return _Toolset.GetTool("ColumnConstructionTypes")
        End Get
    End Property

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

    End Sub

    Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand

    End Sub

    ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated

        Get
            Return GetType(Column)
        End Get

    End Property

    ''' <summary>
    ''' Replaces the document captured in the constructor. Later snapping and previews use the new
    ''' one.
    ''' </summary>
    Public Sub SetDocument(document As VectorDraw.Professional.vdObjects.vdDocument) Implements ITool.SetDocument
        Me.document = document
    End Sub

    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

    End Sub

    ''' <summary>
    ''' Stored in ToolSettings.ColumnsCreateMode. Every value other than FromCenter is handled as
    ''' perimeter mode.
    ''' </summary>
    Public Enum CreateMode
        FromCenter
        FromPerimeter
    End Enum

End Class
End Namespace
