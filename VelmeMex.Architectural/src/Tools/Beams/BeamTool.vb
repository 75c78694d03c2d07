' Provides the interactive tool that draws beams in the 2D editor, along with shared helpers that
' edit and move existing beams. The ribbon built at construction stores its options in the
' building's ToolSettings and DefaultValues, so they persist beyond the tool instance. Each
' mouse-up resolves a point through BeamPointGetter. The first point is kept in previousPoint
' until Click returns a command, which is then raised as UndoableCommand. ActionDraw previews from
' the same previousPoint and drawMode, so the preview and the created beam agree. The shared
' Get*Changes functions return UndoableChange lists for moves and edits, and the caller commits
' them.
Imports VelmeMex.Drawings
Imports vdControls
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Constants
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.TSystem.Localization
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Imaging
Imports VelmeMex.Debugging.DrawingViewer
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Localization
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.FileSystem
Imports VelmeMex.Serialization
Imports VelmeMex.Applications.SimpleLocalization

Namespace Tools.Beams
Public Class BeamTool
    Implements ITool
    Implements IToolWithConstructionTypesGallery


#Region "Private Fields"
    Private _language As String
    Private _units As Units
    Private _StatusLabel As System.Windows.Forms.Label
    Private document As vdDocument
    ''' <summary>
    ''' Used only to set the cursor; drawing and redrawing go through the document field.
    ''' </summary>
    Private _vd As vdFramedControl
    ''' <summary>
    ''' Source of the persisted tool options (ToolSettings), the default beam construction type
    ''' (DefaultValues) and the construction type list.
    ''' </summary>
    Private _Building As Building
    Private _ContextMenu As ContextMenuStrip
    ''' <summary>
    ''' Raised with a finished beam command from MouseUp, and with a construction type command when
    ''' one is built.
    ''' </summary>
    Public Event UndoableCommand(cmd As Undo.Command) Implements ITool.UndoableCommand
    Public Event UpdateVisualisedToolset(Control As Object, CompleteRedraw As Boolean) Implements ITool.UpdateVisualisedToolset
    Public Event Deactivate(selectedElements As List(Of Element)) Implements ITool.Deactivate
    Private _Toolset As Toolset
    Private _Strings As LocalizedStrings
    ''' <summary>
    ''' Created on first use in SelectBridgeType and reused afterwards, so it keeps its state
    ''' between openings.
    ''' </summary>
    Private _frmSelectThermalBridge As UI.frmSelectLibThermalBridge
#End Region

    ''' <summary>
    ''' The fields must be assigned before InitializeToolset, because the ribbon reads _Strings and
    ''' _Building.ToolSettings. The document is taken from the control's active document here, and
    ''' SetDocument can replace it later.
    ''' </summary>
    Public Sub New(vd As vdFramedControl, building As Building, StatusLabel As System.Windows.Forms.Label, units As Units, language As String)
        document = vd.BaseControl.ActiveDocument
        _language = language
        _units = units
        _Building = building
        _vd = vd
        _StatusLabel = StatusLabel
        ' The localized string table is chosen by appending the language code to the resource
        ' name.
        _Strings = New LocalizedStrings("Architectural\BeamTool_" & language)
        InitializeToolset()
        InitializeContextMenu()
    End Sub

    ''' <summary>
    ''' Does not clear previousPoint, so a first point given before reactivation is still pending;
    ''' Reset clears it.
    ''' </summary>
    Public Sub Activate(Optional Args As Object = Nothing) Implements ITool.Activate
        _StatusLabel.Text = _Strings.LocalizedString("CreateNewBeam")

        SetCursor(CursorType.Crosshair)
    End Sub

    ''' <summary>
    ''' Passes Nothing to Deactivate, so listeners receive no selection from this tool.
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
    ''' Clearing previousPoint drops any pending first click, so the next click starts a new beam;
    ''' the context menu items call this.
    ''' </summary>
    Public Sub Reset() Implements ITool.Reset
        _StatusLabel.Text = _Strings.LocalizedString("CreateNewBeam")

        SetCursor(CursorType.Crosshair)

        previousPoint = Nothing
    End Sub

    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
        Get
            Return _ContextMenu
        End Get
    End Property

    ''' <summary>
    ''' True while the document is in a view action such as pan or zoom; MouseUp and ActionDraw then
    ''' ignore input.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            Return Util.IsInViewAction(document)
        End Get
    End Property

    Public ReadOnly Property Name As String Implements ITool.Name
        Get
            Return "BeamTool"
        End Get
    End Property

    ''' <summary>
    ''' Initializes the toolset of the tool
    ''' </summary>
    Private Sub InitializeToolset()
        ' The toolset key "BeamEditor" is shared with the toolset built by SelectedBeamToolset.
        _Toolset = New Toolset("BeamEditor")

        Dim TabModel As New RibbonTab("TabModel", "Model", "", True)
        _Toolset.Ribbon.Tabs.Add(TabModel)

        Dim GroupBeam As New RibbonGroup("GroupBeam", _Strings.LocalizedString("CreateNewBeam"))
        TabModel.Groups.Add(GroupBeam)

        ' L returns the English or the Greek text, so each ribbon caption and tooltip is given in
        ' both languages.
        Dim t_SnapColumns As String = L("When on, the beam will snap to columns when near them.", "Όταν είναι ενεργό, το δοκάρι θα έλκεται από τις κολώνες όταν πλησιάζει κοντά τους.")
        Dim t_SnapWalls As String = L("When on, beams can be created with a single click over a wall that lies between two aligned columns", "Όταν είναι ενεργό, ένα δοκάρι δημιουργείται με μονό κλικ πάνω από έναν τοίχο ο οποίος βρίσκεται ανάμεσα σε δύο ευθυγραμμισμένες κολώνες")
        ' Initial pressed states come from ToolSettings; UpdateMyToolset then flips the stored
        ' flag on every state change.
        GroupBeam.AddTool(New StateButton("BeamsSnapToColumns", L("Snap to columns", "Έλξη σε κολώνες"), t_SnapColumns, "architectural\beam_snap_column_16.png", "architectural\beam_snap_column_32.png", Tool.ToolSize.Large, "", Nothing, _Building.ToolSettings.BeamsSnapToColumns))
        GroupBeam.AddTool(New StateButton("BeamsSnapToWalls", L("Snap to walls", "Έλξη σε τοίχους"), t_SnapWalls, "architectural\beam_snap_wall_16.png", "architectural\beam_snap_wall_32.png", Tool.ToolSize.Large, "", Nothing, _Building.ToolSettings.BeamsSnapToWalls))

        Dim t_BeamHeight As String = "(χρησιμοποιείται ΜΟΝΟ όταν η κολώνα δημιουργείται από δύο σημεία δηλαδή όταν δεν υπερισχύει η έλξη σε τοίχους ή κολώνες)"
        Dim t_BeamHeight_en As String = "(ONLY used when the beam is constructed by two points, i.e. no snap on walls or columns)"

        ' Height and elevation accept 0.1 to 100 in steps of 0.1 and show 2 decimals; changes are
        ' written back in UpdateMyToolset.
        GroupBeam.AddTool(New NumericUpDown("BeamHeight", L($"Height", "Ύψος"), _Building.ToolSettings.BeamHeight, 0.1, 100, 0.1, 105, HorizontalAlignment.Right, 2, "", "wall_height_16.png"))
        GroupBeam.AddTool(New NumericUpDown("BeamElevation", L($"Elevation", "Υψόμετρο"), _Building.ToolSettings.BeamElevation, 0.1, 100, 0.1, 105, HorizontalAlignment.Right, 2, "", "wall_elevation_16.png") With {.Tooltip = L($"Floor-relative elevation of the beam's bottom point {t_BeamHeight_en}", $"Το οροφοσχετικό υψόμετρο του κάτω άκρου του δοκαριού {t_BeamHeight}")})

        ' The three option buttons share the group "BeamDrawMode" and are mutually exclusive;
        ' Center starts checked, matching the initial drawMode value "Center".
        GroupBeam.AddTool(New OptionButton("BeamLeft", "Left", L($"Draw beams based on their left line {t_BeamHeight_en}", $"Σχεδιάζει κολώνες με βάση την αριστερή τους γραμμή {t_BeamHeight}"), "architectural\beam_left_16.png", "architectural\beam_left_16.png", "BeamDrawMode", Tool.ToolSize.Small, "BeamDrawMode", Nothing, False))
        GroupBeam.AddTool(New OptionButton("BeamCenter", "Center", L($"Draw beams based on their center line {t_BeamHeight_en}", $"Σχεδιάζει κολώνες με βάση την κεντρική τους γραμμή {t_BeamHeight}"), "architectural\beam_center_16.png", "architectural\beam_center_16.png", "BeamDrawMode", Tool.ToolSize.Small, "BeamDrawMode", Nothing, True))
        GroupBeam.AddTool(New OptionButton("BeamRight", "Right", L($"Draw beams based on their right line {t_BeamHeight_en}", $"Σχεδιάζει κολώνες με βάση τη δεξιά τους γραμμή {t_BeamHeight}"), "architectural\beam_right_16.png", "architectural\beam_right_16.png", "BeamDrawMode", Tool.ToolSize.Small, "BeamDrawMode", Nothing, False))

        'Construction Types Gallery
        Dim CTypeGal As New PopupGallery("BeamConstructionTypes", _Strings.LocalizedString("ConstructionType"))
        ' The gallery is added directly to the group's Tools and filled right away;
        ' ReloadConstructionTypesGallery later refills this same instance by key.
        GroupBeam.Tools.Add(CTypeGal)
        LoadConstructionTypesGallery(CTypeGal)

        Dim t_AutoTB As String = L("Automaticaly adds the preselected thermal bridges at the edges of the beam.", "Προσθέτει αυτόματα τις προεπιλεγμένες θερμογέφυρες στα άρκα του δοκαριού.")
        GroupBeam.AddTool(New StateButton("BeamsAutoAddThermalBridges", L("Add thermal bridges", "Προσθήκη θερμογεφυρών"), t_AutoTB, "architectural\bridge_one_32.png", "architectural\bridge_one_32.png", Tool.ToolSize.Large, "", Nothing, _Building.ToolSettings.BeamsAutoAddThermalBridges))
        ' The button's enabled state follows BeamsAutoAddThermalBridges and is switched in Action
        ' when that toggle changes.
        Dim SelectBeamThermalBridge As New Button("SelectBeamThermalBridge", GetSelectBrigeButtonCaption(), L("Shows the select thermal bridge dialog", "Εμφανίζει τη φόρμα επιλογής θερμογέφυρας"), "thermalbridges\thermal_bridge_16.png", "thermalbridges\thermal_bridge_32.png", Tool.ToolSize.Large, "", _Building.ToolSettings.BeamsAutoAddThermalBridges, True)
        GroupBeam.AddTool(SelectBeamThermalBridge)

        GroupBeam.AddTool(New Button("EditBeamConTypes", _Strings.LocalizedString("EditConstructionTypes"), _Strings.LocalizedString("EditConstructionTypes_Tooltip"), "architectural\edit_construction_types_32.png", "architectural\edit_construction_types_32.png", Tool.ToolSize.Large, "", True, True))

    End Sub

    Private Function GetSelectBrigeButtonCaption() As String
        ' Formats the code and Ψ with three decimals, e.g. code "B1" with Ψ 0.05 gives "B1
        ' (Ψ=0.050)" (the decimal separator follows the current culture).
        Return $"{_Building.ToolSettings.BeamsThermalBridgeCode} (Ψ={_Building.ToolSettings.BeamsThermalBridgePsi.ToString("N3")})"
    End Function

    Private Sub LoadConstructionTypesGallery(conTypeGallery As PopupGallery)
        ' Clearing before AddRange lets this run repeatedly when construction types are added,
        ' modified or removed, without duplicating items.
        conTypeGallery.PreviewColumns = 3
        conTypeGallery.Items.Clear()
        conTypeGallery.Items.AddRange(GetApplicableConstructionTypes().Select(Function(ct) GetConstructionTypeGalleryItem(ct)))

        ' The highlighted item is the building's default beam construction type, which is also
        ' what new beams use through ConstructionType.
        conTypeGallery.Value = _Building.DefaultValues.BeamConstructionType
    End Sub

    Private Function GetApplicableConstructionTypes() As IEnumerable(Of ConstructionType)
        ' Only construction types whose ElementType is Beams are offered; the result is
        ' materialized into a list.
        Dim filter = New ConstructionType.ElementTypes() {ConstructionType.ElementTypes.Beams}
        Dim c = _Building.ConstructionTypes.Where(Function(ct) filter.Contains(ct.ElementType)).ToList
        Return c
    End Function

    Private Function GetConstructionTypeGalleryItem(c As ConstructionType) As PopupGallery.GalleryItem
        Dim image = ConstructionTypeSketcher.GetConstructionTypeThumbnailImage(c, False)
        ' Items are keyed by the construction type guid; the tooltip stacks name, U value and
        ' thickness on separate lines.
        Dim pgItem = New PopupGallery.GalleryItem(c.guid.ToString, "", "", image, c.Code, c.Name & vbCrLf & $"U: {c.U.ToString("N3")} W/m²K" & vbCrLf & L($"Thickness: {c.Thickness.ToString("N3")} m", $"Πάχος: {c.Thickness.ToString("N3")} m"))
        ' The construction type itself rides on Tag so the selected item can be mapped back to it.
        pgItem.Tag = c
        Return pgItem
    End Function

    Private ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            Return Me._Toolset
        End Get
    End Property
    ''' <summary>
    ''' Update one of the tools of the tool
    ''' </summary>
    ''' <param name="toolkey"></param>
    ''' <param name="e"></param>
    Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        ' The toolset records the new state first, and only then is the value read; a Nothing
        ' value ends handling without changing any setting.
        Toolset.UpdateToolState(toolkey, e)
        Dim val = Toolset.GetToolValue(toolkey, e)
        If val Is Nothing Then Exit Sub

        ' Keys are compared in lower case on both sides, so matching ignores the case of the
        ' incoming key.
        Select Case toolkey.ToLowerInvariant
            Case "BeamLeft".ToLowerInvariant, "BeamCenter".ToLowerInvariant, "BeamRight".ToLowerInvariant
                ' Stripping "Beam" yields "Left", "Center" or "Right", the values passed on to
                ' Click and ToActionDrawResult.
                drawMode = toolkey.Replace("Beam", "")

            Case "BeamsSnapToColumns".ToLowerInvariant
                ' The flag is inverted rather than read from val, so it stays in step with the
                ' button only while each state change means exactly one toggle.
                _Building.ToolSettings.BeamsSnapToColumns = Not _Building.ToolSettings.BeamsSnapToColumns
            Case "BeamsSnapToWalls".ToLowerInvariant
                _Building.ToolSettings.BeamsSnapToWalls = Not _Building.ToolSettings.BeamsSnapToWalls

            Case "BeamHeight".ToLowerInvariant
                ' Assumes the event args for numeric tools are NumericValueChangedEventArgs; any
                ' other type would make the cast throw.
                _Building.ToolSettings.BeamHeight = Convert.ToDouble(CType(e, NumericValueChangedEventArgs).Value)
            Case "BeamElevation".ToLowerInvariant
                _Building.ToolSettings.BeamElevation = Convert.ToDouble(CType(e, NumericValueChangedEventArgs).Value)

            ' Matches the gallery key "BeamConstructionTypes"; the value is cast to
            ' ConstructionType and stored as the building default used for new beams.
            Case "Beamconstructiontypes".ToLowerInvariant
                RedrawDocument()
                Me.ConstructionType = CType(val, ConstructionType)
        End Select

    End Sub

    ''' <summary>
    ''' Returns Nothing when the dialog is not confirmed with OK; the form is disposed in both
    ''' cases.
    ''' </summary>
    Public Shared Function SelectConstructionType(building As Building, selected As ConstructionType, units As Units, language As String) As ConstructionType
        Dim res As ConstructionType = Nothing
        Dim frmBrowseConTypes = New UI.ConstructionTypes.frmBrowseConTypes(building.ConstructionTypes, selected, building.ConstructionTypesUsages, units, language)
        If frmBrowseConTypes.ShowDialog() = DialogResult.OK Then res = frmBrowseConTypes.ConstructionType
        frmBrowseConTypes.Dispose()
        Return res
    End Function

    ''' <summary>
    ''' Returns Nothing when the user cancels. Otherwise it returns one ModifyElementsCommand
    ''' holding a single change, with the new type first and the old one second, so undo restores
    ''' the previous type.
    ''' </summary>
    Public Shared Function ChangeConType(Beam As Beam, building As Building, units As Units, language As String) As Command
        Dim cmd As Command = Nothing
        Dim newconst = SelectConstructionType(building, Beam.ConstructionType, units, language)
        If newconst IsNot Nothing Then
            Dim lst As New List(Of UndoableChange)
            lst.Add(New UndoableChange(Beam, NameOf(Beam.ConstructionType), newconst, Beam.ConstructionType, Nothing, ""))

            cmd = New ModifyElementsCommand(lst, "", Nothing)
        End If
        Return cmd
    End Function

    ''' <summary>
    ''' Actions triggered from the command line
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <param name="arg"></param>
    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
        ' Commands are compared in lower case, so callers may send any casing for the keys written
        ' with ToLowerInvariant below.
        Select Case cmd.ToLowerInvariant
            ' Nothing needs preparing before an undo or redo.
            Case "beforeundo", "beforeredo"

            Case "afterundo", "afterredo"
                ResetTool()

            Case "floorchanged"
                ResetTool()
                ' The first ribbon tab is redrawn completely so its controls reflect settings of
                ' the new floor.
                RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
            Case "editBeamcontypes"
                Dim cmdUndoable As Command = Nothing
                Dim newconstyp = SelectConstructionType(_Building, _Building.DefaultValues.BeamConstructionType, _units, _language)
                If newconstyp IsNot Nothing Then
                    _Building.DefaultValues.BeamConstructionType = newconstyp
                    If cmdUndoable IsNot Nothing Then
                        RaiseEvent UndoableCommand(cmdUndoable)
                    End If
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If
            ' Toggles automatic thermal bridges, then enables or disables the bridge selection
            ' button to match, refreshing only that button.
            Case "BeamsAutoAddThermalBridges".ToLowerInvariant
                _Building.ToolSettings.BeamsAutoAddThermalBridges = Not _Building.ToolSettings.BeamsAutoAddThermalBridges

                Dim SelectBeamThermalBridge = DirectCast(_Toolset.GetTool("SelectBeamThermalBridge"), Button)
                SelectBeamThermalBridge.Enabled = _Building.ToolSettings.BeamsAutoAddThermalBridges
                RaiseEvent UpdateVisualisedToolset(SelectBeamThermalBridge, False)

            Case "EditBeamConTypes".ToLowerInvariant
                Dim cmdUndoable As Command = Nothing
                ' The chosen construction type becomes the building default immediately and is not
                ' recorded as an undoable change here.
                Dim newconstyp = SelectConstructionType(_Building, _Building.DefaultValues.BeamConstructionType, _units, _language)
                If newconstyp IsNot Nothing Then
                    _Building.DefaultValues.BeamConstructionType = newconstyp
                    If cmdUndoable IsNot Nothing Then
                        RaiseEvent UndoableCommand(cmdUndoable)
                    End If
                    ' A full redraw of the first tab refreshes the gallery selection after the
                    ' default changed.
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If

            Case "SelectBeamThermalBridge".ToLowerInvariant
                SelectBridgeType()
        End Select

    End Sub
    Private Sub ResetTool()
    End Sub

    ''' <summary>
    ''' Reuses the cached form and preselects the bridge code currently stored in ToolSettings, so
    ''' the dialog opens on the last choice.
    ''' </summary>
    Public Sub SelectBridgeType()
        If _frmSelectThermalBridge Is Nothing Then
            _frmSelectThermalBridge = New UI.frmSelectLibThermalBridge
        End If
        _frmSelectThermalBridge.SetSelectedBridge(_Building.ToolSettings.BeamsThermalBridgeCode)

        ' Under unit tests the dialog is not shown and OK is assumed, so the bridge preselected
        ' above is what gets stored.
        Dim dlgres As DialogResult = If(TSystem.UnitTestsUtil.InUnitTests, DialogResult.OK, _frmSelectThermalBridge.ShowDialog)

        If dlgres = DialogResult.OK Then

            _Building.ToolSettings.BeamsThermalBridgeCode = _frmSelectThermalBridge.SelectedBridge.Code
            ' Psi is converted to Double before storing, because the caption formats it with N3.
            _Building.ToolSettings.BeamsThermalBridgePsi = Convert.ToDouble(_frmSelectThermalBridge.SelectedBridge.Psi)

            Dim SelectBeamThermalBridge = _Toolset.GetTool("SelectBeamThermalBridge")
            ' The caption is rebuilt so the button shows the new code and Ψ.
            SelectBeamThermalBridge.Caption = GetSelectBrigeButtonCaption()

            RaiseEvent UpdateVisualisedToolset(SelectBeamThermalBridge, False)

        End If
    End Sub

    ''' <summary>
    ''' Online edit of selected beam for the WindowsForms.Toolsets UI
    ''' </summary>
    ''' <param name="beam"></param>
    ''' <returns></returns>
    Public Function SelectedBeamToolset(beam As Beam) As Toolset
        ' This local toolset shadows the field and is separate from the tool's own ribbon, but it
        ' is given the same key "BeamEditor".
        Dim _Toolset = New Toolset("BeamEditor")

        Dim TabModel As New RibbonTab("TabModel", "Model", "", True)
        _Toolset.Ribbon.Tabs.Add(TabModel)

        Dim GroupBeam As New RibbonGroup("GroupEditBeam", beam.Name)
        TabModel.Groups.Add(GroupBeam)

        'Construction Types Gallery
        Dim CTypeGal = DirectCast(Me._Toolset.GetTool("BeamConstructionTypes"), PopupGallery)
        GroupBeam.Tools.Add(CTypeGal)
        CTypeGal.Value = beam.ConstructionType

        GroupBeam.AddTool(New Button("EditBeamConTypes", _Strings.LocalizedString("EditConstructionTypes"), _Strings.LocalizedString("EditConstructionTypes_Tooltip"), "architectural\edit_construction_types_32.png", "architectural\edit_construction_types_32.png", Tool.ToolSize.Large, "", True, True))

        Return _Toolset
    End Function

#Region "Drawing Stuff"

    ''' <summary>
    ''' Start point of a beam in progress; Nothing means the next click begins a new beam. The
    ''' context menu texts and ActionDraw depend on it.
    ''' </summary>
    Private previousPoint As BeamPoint
    ''' <summary>
    ''' One of "Left", "Center" or "Right", set from the option buttons; it picks which beam line
    ''' the clicked points define.
    ''' </summary>
    Private drawMode As String = "Center"

    ''' <summary>
    ''' MouseDown event handler for the tool. If operation has not finished, repeat;
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="cancel"></param>
    Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
        ' Right clicks are left for the context menu; all point handling happens in MouseUp.
        If e.Button = MouseButtons.Right Then
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' MouseUp event handler for the tool. 1st event starts action, 2nd end.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="cancel"></param>
    Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
        If e.Button = MouseButtons.Right Then Exit Sub
        ' Clicks that close the context menu must not be taken as points.
        If UI.Editor2D.ContextMenuVisible Then Exit Sub
        'Prevent accidental mouse click when a command is executing
        If ViewAction Then Exit Sub
        ' A fresh getter per click resolves snapping with the current construction type and the
        ' settings stored in ToolSettings.
        Dim currentPoint = New BeamPointGetter(_Building, document, ConstructionType).GetPoint
        ' Click combines this point with previousPoint and drawMode. A non-Nothing result is a
        ' finished beam command; otherwise the point becomes the pending start.
        Dim beam = currentPoint.Click(_Building, previousPoint, drawMode)

        If beam IsNot Nothing Then
            RaiseEvent UndoableCommand(beam)
            ' Clearing previousPoint after a beam is created makes the next click start an
            ' independent beam rather than chaining from the last one.
            previousPoint = Nothing
        Else
            previousPoint = currentPoint
        End If

    End Sub

    ''' <summary>
    ''' Create preview of 1st or final element of command
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="action"></param>
    ''' <returns></returns>
    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
        'Prevent accidental mouse click when a command is executing
        If ViewAction Then Return New ActionDrawResult

        ' The point is resolved again on every preview so the status label and the preview follow
        ' snapping live; coordinates are shown with 3 decimals separated by commas.
        Dim currentPoint = New BeamPointGetter(_Building, document, ConstructionType).GetPoint
        _StatusLabel.Text = currentPoint.ToString(3, ",", False)
        ' The preview uses the same previousPoint and drawMode as MouseUp, so what is drawn
        ' matches the beam a click would create.
        Return currentPoint.ToActionDrawResult(document, previousPoint, drawMode).SetTooltipTo(document).DrawnOn(action)
    End Function
    Private Sub SetCursor(Cursor As CursorType)
        _vd.SetCursor(Cursor)
    End Sub

    Public Property ConstructionType As ConstructionType
        Get
            ' The default is filled lazily with the first applicable beam type; it stays Nothing
            ' when the building has no beam construction types.
            If _Building.DefaultValues.BeamConstructionType Is Nothing Then _Building.DefaultValues.BeamConstructionType = GetApplicableConstructionTypes.FirstOrDefault
            Return _Building.DefaultValues.BeamConstructionType
        End Get
        Set(ByVal value As ConstructionType)
            _Building.DefaultValues.BeamConstructionType = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Process for keyboard commands
    ''' </summary>
    ''' <param name="lAlt"></param>
    ''' <param name="lCtrl"></param>
    ''' <param name="lShift"></param>
    ''' <param name="KeyCode"></param>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
        ' Keys pressed together with Alt, Ctrl or Shift are ignored, so only a bare Escape
        ' deactivates the tool.
        If lAlt Then Exit Sub
        If lCtrl Then Exit Sub
        If lShift Then Exit Sub
        Select Case KeyCode
            Case Keys.Escape
                DeactivateTool()
        End Select
    End Sub


    ''' <summary>
    ''' Calculate the preview of displacing a beam
    ''' </summary>
    ''' <param name="vd"></param>
    ''' <param name="downPoint"></param>
    ''' <param name="currentPoint"></param>
    ''' <param name="Beam"></param>
    ''' <returns></returns>
    Public Shared Function GetMovePreview(
                vd As vdFramedControl,
                downPoint As aPoint,
                currentPoint As aPoint,
                Beam As Beam) As List(Of vdFigure)
        ' Only the bottom outline is previewed, displaced from downPoint to currentPoint and drawn
        ' as a closed polyline with line weight 0.
        Return {
               Beam.Bottom.GetDisplaced(downPoint, currentPoint).ToVdPolyline(vd.BaseControl.ActiveDocument, Nothing, VdConstLineWeight.lw_0, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
               }.Cast(Of vdFigure).ToList
    End Function

    ''' <summary>
    ''' Builds paired X and Y changes, new value first and old value second, for every vertex of
    ''' both Bottom and Top, so undo restores each vertex; Z values are left as they are.
    ''' </summary>
    Public Shared Function GetMoveChanges(fromPoint As aPoint, currentPoint As aPoint, beam As Beam) As List(Of UndoableChange)
        Dim changed As New List(Of UndoableChange)
        'Apply the change
        For Each p In beam.Bottom.Vertexes
            Dim dp = p.GetDisplaced(fromPoint, currentPoint)
            changed.Add(New UndoableChange(p, NameOf(dp.X), dp.X, p.X, Nothing, ""))
            changed.Add(New UndoableChange(p, NameOf(dp.Y), dp.Y, p.Y, Nothing, ""))
        Next

        For Each p In beam.Top.Vertexes
            Dim dp = p.GetDisplaced(fromPoint, currentPoint)
            changed.Add(New UndoableChange(p, NameOf(dp.X), dp.X, p.X, Nothing, ""))
            changed.Add(New UndoableChange(p, NameOf(dp.Y), dp.Y, p.Y, Nothing, ""))
        Next
        ' Adds an entry for the beam itself whose new and old names are the same, so the beam is
        ' included in the change list without its name changing.
        changed.Add(New UndoableChange(beam, NameOf(beam.Name), beam.Name, beam.Name, Nothing, ""))
        Return changed
    End Function

    ''' <summary>
    ''' Get the changes caused by selecting a tool state
    ''' </summary>
    ''' <param name="toolset"></param>
    ''' <param name="toolkey"></param>
    ''' <param name="e"></param>
    ''' <param name="beam"></param>
    ''' <returns></returns>
    Public Shared Function GetChanges(
                        toolset As Toolset,
                        toolkey As String,
                        e As ToolStateChangedEventArgs,
                        beam As Beam) As List(Of UndoableChange)
        ' Delegates to GetPropertyChanges with the tool key used as the property name.
        Dim Changed As New List(Of UndoableChange)
        Dim value = toolset.GetToolValue(toolkey, e)
        Changed.AddRange(GetPropertyChanges(beam, toolkey, value))
        Return Changed
    End Function

    ''' <summary>
    ''' Import into PropertyGrid toolset for online editing the element
    ''' </summary>
    ''' <param name="proGrid"></param>
    ''' <param name="Selection"></param>
    Public Sub InitializePropertyGrid(proGrid As XPropertyGrid, Selection As List(Of Element)) Implements ITool.InitializePropertyGrid
        ' Requires a non-empty selection of beams, since the first element is cast to Beam; name
        ' and absolute bottom/top are only offered when exactly one beam is selected.
        Dim beam = DirectCast(Selection(0), Beam)
        Dim properties As New List(Of String)
        If Selection.Count = 1 Then properties.Add(NameOf(beam.Name))

        properties.AddRange({NameOf(beam.Elevation), NameOf(beam.Height), NameOf(beam.ConstructionType)})
        If Selection.Count = 1 Then
            properties.AddRange({NameOf(beam.AbsoluteBottom), NameOf(beam.AbsoluteTop)})
        End If
        proGrid.Initialize(properties, True, True)
        ' The grid limits elevation to between -10 and 10.
        proGrid.Properties(NameOf(beam.Elevation)).NumericMaxValue = 10
        proGrid.Properties(NameOf(beam.Elevation)).NumericMinValue = -10

        ' Construction type is edited through a drop-down list that accepts only listed items;
        ' each item shows the type's Description and carries the type as its value.
        proGrid.Properties(NameOf(beam.ConstructionType)).SetProperties("", "", "Cat_General", True, "", EditorTypes.ComboBox, False).ComboBoxStyle = ComboBoxStyle.DropDownList
        Dim comboBoxContent = proGrid.Properties(NameOf(beam.ConstructionType)).ComboBoxItems
        comboBoxContent.AddRange(GetApplicableConstructionTypes.Select(Function(c) New XComboItem(c.Description, c)))
    End Sub

    ''' <summary>
    ''' Changes as a result of online editing the element (changing a propertygrid's property).
    ''' </summary>
    ''' <param name="beam"></param>
    ''' <param name="propertyName"></param>
    ''' <param name="newValue"></param>
    ''' <returns></returns>
    Public Shared Function GetPropertyChanges(beam As Beam,
                                       propertyName As String,
                                       newValue As Object) As List(Of UndoableChange)
        Dim Changed As New List(Of UndoableChange)
        ' Only the gallery key produces a change; any other property name returns an empty list.
        Select Case propertyName.ToLowerInvariant
            Case "Beamconstructiontypes".ToLowerInvariant
                Changed.Add(New UndoableChange(beam, NameOf(beam.ConstructionType), newValue, beam.ConstructionType, Nothing, ""))
        End Select
        Return Changed
    End Function
    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            Return {"SelectBeamThermalBridge"}.ToList
        End Get
    End Property

    ''' <summary>
    ''' Refills the gallery in place; the add, modify and remove notifications call this so the
    ''' choices stay in step with the building's list.
    ''' </summary>
    Private Sub ReloadConstructionTypesGallery()
        Dim conTypeGallery = DirectCast(Me._Toolset.GetTool("BeamConstructionTypes"), PopupGallery)
        LoadConstructionTypesGallery(conTypeGallery)

    End Sub
    Private Sub InitializeContextMenu()
        _ContextMenu = New ContextMenuStrip

        ' Finish and Cancel are the only items added here; Editor2D adds the shared context menu
        ' handlers.
        Dim miFin = New ToolStripMenuItem(L("Finish", "Τέλος"), VelmeMex.Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
        _ContextMenu.Items.Add(miFin)

        Dim miCan = New ToolStripMenuItem(L("Cancel given point", "Ακύρωση δοσμένου σημείου"), VelmeMex.Imaging.Utils.GetImage("Cursors\invalid.png"))
        _ContextMenu.Items.Add(miCan)

        UI.Editor2D.AddToolContextMenuHandlers(_ContextMenu)

        ' Finish clears the pending point and then deactivates the tool.
        AddHandler miFin.Click, Sub()
                                    Reset()
                                    Me.DeactivateTool()
                                End Sub
        AddHandler miCan.Click, Sub()
                                    Reset()
                                End Sub

        ' With no pending point, only Finish is shown. Once a first point exists, Finish is
        ' relabelled as cancel-and-exit and cancelling the given point becomes available.
        AddHandler _ContextMenu.Opening, Sub()
                                             If previousPoint Is Nothing Then
                                                 miFin.Text = L("Finish", "Τέλος")
                                                 miCan.Available = False
                                             Else
                                                 miFin.Text = L("Cancel and exit", "Ακύρωση και έξοδος")
                                                 miCan.Available = True
                                             End If
                                         End Sub
    End Sub

    Public Sub CTypeAdded(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeAdded
        ReloadConstructionTypesGallery()
    End Sub

    Public Sub CTypeModified(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeModified
        ReloadConstructionTypesGallery()
    End Sub

    Public Sub CTypeRemoved(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeRemoved
        ReloadConstructionTypesGallery()
    End Sub

    Public ReadOnly Property ConstructionTypesGallery As PopupGallery Implements IToolWithConstructionTypesGallery.ConstructionTypesGallery
        Get
            Dim conTypeGallery = DirectCast(Me._Toolset.GetTool("BeamConstructionTypes"), PopupGallery)
            Return conTypeGallery
        End Get
    End Property

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
    End Sub

    Public Sub PrefilterCommand(cmd As Undo.Command) Implements ITool.PrefilterCommand
    End Sub

    Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
        Get
            Return GetType(Beam)
        End Get
    End Property

    ''' <summary>
    ''' Later redraws, point resolution and previews use this document instead of the one captured
    ''' in the constructor.
    ''' </summary>
    Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
        Me.document = document
    End Sub

    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

    End Sub
End Class
End Namespace
