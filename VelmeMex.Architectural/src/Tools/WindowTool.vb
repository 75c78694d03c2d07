' Provides the interactive tool that places windows into walls and edits windows already placed.
' While the tool is active, ActionDraw finds the wall under the cursor on the active floor and
' previews a window of the default opening type centred on the cursor's projection onto the wall's
' left line. MouseUp repeats that lookup, orders the two window ends and raises an add-element
' undo command. Shared helpers build move previews and undoable changes for dragged windows or
' their grips, fill the property grid and turn tool or grid edits into changes. The ribbon gallery
' of opening types is built once in the constructor and rebuilt whenever a type is added, modified
' or removed.
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Imaging
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Units
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Actions
Imports VectorDraw.Professional
Imports VectorDraw.Geometry
Imports VectorDraw.Render
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Architectural.UI.ConstructionTypes
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.Architectural.UndoCommands
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Tools
    Public NotInheritable Class WindowTool
        Implements ITool
        Implements IToolWithOpeningTypesGallery

        Event UndoableCommand(cmd As VelmeMex.Undo.Command) Implements ITool.UndoableCommand
        Event UpdateToolset(t As Object, DeleteExisting As Boolean) Implements ITool.UpdateVisualisedToolset
        Event Deactivate(selectedElements As List(Of Element)) Implements ITool.Deactivate

        ''' <summary>
        ''' Language code; it picks the localized string resource and is passed on to the
        ''' opening-type browsing dialog.
        ''' </summary>
        Private _language As String
        Private _units As Units
        ''' <summary>
        ''' _FromPoint and _ToPoint are the ordered window ends used by AddWindow; _FirstPoint keeps
        ''' the click's projection onto the wall's left line.
        ''' </summary>
        Private _FromPoint, _ToPoint, _FirstPoint As Point
        Private _StatusLabel As System.Windows.Forms.Label
        Private document As VectorDraw.Professional.vdObjects.vdDocument
        Private _vd As vdControls.vdFramedControl
        Private _MouseCursor As CursorType = CursorType.Pan
        Private _Building As Building
        ''' <summary>
        ''' Wall under the cursor, refreshed on every ActionDraw and left click;
        ''' DetermineWindowPoints and AddWindow read it, so it must be set before they run.
        ''' </summary>
        Private _CurWall As Wall
        Private _ChangeByCode As Boolean = False
        Public Enum CurrentAction
            [FirstPoint] = 1
        End Enum
        ''' <summary>
        ''' The enum has a single member, so placing a window is a one-click action and the state
        ''' never leaves FirstPoint.
        ''' </summary>
        Private _Action As CurrentAction = CurrentAction.FirstPoint
        Private _ToolProperties As ToolProperties
        Private _ContextMenu As System.Windows.Forms.ContextMenuStrip
        Private _CMArrow As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' Set when a right click opens the context menu, so that the next MouseUp (the click that
        ''' dismisses the menu) is swallowed instead of placing a window.
        ''' </summary>
        Private _ContextMenuIsVisible As Boolean
        Private _Strings As LocalizedStrings
        Private _Toolset As WindowsForms.Toolsets.Toolset
        Dim _extraTools As IEditingTools

        Public ReadOnly Property Name As String Implements ITool.Name
            Get
                Return "WindowTool"
            End Get
        End Property

        ''' <summary>
        ''' The tool exposes no menu through the interface; its own _ContextMenu is shown directly
        ''' from MouseUp.
        ''' </summary>
        ReadOnly Property ContextMenu As System.Windows.Forms.ContextMenuStrip Implements ITool.ContextMenu
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' True while the drawing is in a view (pan or zoom) action; placement and previews are
        ''' skipped then.
        ''' </summary>
        Private ReadOnly Property ViewAction As Boolean
            Get
                Return Util.IsInViewAction(document)
            End Get
        End Property

        ''' <summary>
        ''' These properties read and write the building's default values, so choices made here
        ''' persist on the building rather than on the tool instance.
        ''' </summary>
        Private Property WindowHeight As Decimal
            Get
                Return _Building.DefaultValues.WindowHeight
            End Get
            Set(ByVal value As Decimal)
                _Building.DefaultValues.WindowHeight = value
            End Set
        End Property
        Private Property WindowElevation As Decimal
            Get
                Return _Building.DefaultValues.WindowElevation
            End Get
            Set(ByVal value As Decimal)
                _Building.DefaultValues.WindowElevation = value
            End Set
        End Property

        Private Property WindowOpeningType As OpeningType
            Get
                Return _Building.DefaultValues.WindowOpeningType
            End Get
            Set(value As OpeningType)
                _Building.DefaultValues.WindowOpeningType = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a separate ribbon for a selected window. The gallery added here is the same
        ''' instance taken from _Toolset, so setting its Value below also changes what the creation
        ''' gallery shows.
        ''' </summary>
        Public Function SelectedWindowToolset(ByVal Window As Window) As WindowsForms.Toolsets.Toolset
            Dim result As New VelmeMex.WindowsForms.Toolsets.Toolset("WindowEditor")
            Dim TabModel As New VelmeMex.WindowsForms.Toolsets.RibbonTab("TabModel", "Model")
            result.Ribbon.Tabs.Add(TabModel)

            Dim gr1 As VelmeMex.WindowsForms.Toolsets.RibbonGroup
            gr1 = New VelmeMex.WindowsForms.Toolsets.RibbonGroup("GroupEditWindow", Window.Name)
            TabModel.Groups.Add(gr1)
            Dim pg1 As VelmeMex.WindowsForms.Toolsets.PopupGallery
            pg1 = _Toolset.GetTool("WindowOpeningTypes")
            gr1.Tools.Add(pg1)
            pg1.Value = Window.OpeningType

            ' Shares the key "EditWindowTypes" with the creation toolset's button, so a click
            ' reaches Action in the same way.
            Dim bt1 As New VelmeMex.WindowsForms.Toolsets.Button("EditWindowTypes", _Strings.LocalizedString("EditOpeningTypes"), _Strings.LocalizedString("EditOpeningTypes_Tooltip"), "architectural\edit_windows_32.png", "architectural\edit_windows_32.png")
            gr1.AddTool(bt1)
            Return result
        End Function

        ''' <summary>
        ''' Needs _Building, _ToolProperties, _units and _Strings to be set first; the constructor
        ''' assigns them before calling this.
        ''' </summary>
        Private Sub InitializeToolset()
            _Toolset = New VelmeMex.WindowsForms.Toolsets.Toolset("WindowEditor")
            Dim TabModel As New VelmeMex.WindowsForms.Toolsets.RibbonTab("TabModel", "Model")
            _Toolset.Ribbon.Tabs.Add(TabModel)

            Dim gr As VelmeMex.WindowsForms.Toolsets.RibbonGroup
            gr = New VelmeMex.WindowsForms.Toolsets.RibbonGroup("GroupWindow", _Strings.LocalizedString("CreateWindow"))
            TabModel.Groups.Add(gr)

            Dim pg As New VelmeMex.WindowsForms.Toolsets.PopupGallery("WindowOpeningTypes", _Strings.LocalizedString("OpeningTypes"))
            pg.PreviewColumns = 3
            gr.AddTool(pg)

            ' Only Door types are skipped, so every other subtype, not only windows and glazing,
            ' appears in the gallery.
            For Each OType As OpeningType In _Building.OpeningTypes
                If Not OType.Type = OpeningType.SubType.Door Then
                    ' PreviewText(2) becomes the second tooltip line: the U value to three
                    ' decimals, or in simple mode the initial size, for example "1.20 x 1.50"
                    ' followed by the length unit description.
                    Dim PreviewText() As String = {OType.Code, OType.Name, "U: " & OType.U.ToString("N3")}
                    If _ToolProperties.SimpleConstructionAndOpeningTypes Then
                        PreviewText = {OType.Code, OType.Name, OType.InitialWidth.ToString("N2") & " x " & OType.InitialHeight.ToString("N2") & " " & Units.GetUnitDescription(_units.Unit_Length, False)}
                    End If
                    Dim Image As System.Drawing.Image = VelmeMex.Architectural.Sketches.ConstructionTypeSketcher.GetOpeningTypeThumbnail(OType, 48, 48)
                    ' Items are keyed by the type's guid, and Tag keeps the OpeningType itself,
                    ' which is the value that comes back from the gallery.
                    Dim GalleryItem As New VelmeMex.WindowsForms.Toolsets.PopupGallery.GalleryItem(OType.guid.ToString, "", "", Image, OType.Code, OType.Name & vbCrLf & PreviewText(2))
                    GalleryItem.Tag = OType
                    pg.Items.Add(GalleryItem)
                End If
            Next
            pg.Value = _Building.DefaultValues.WindowOpeningType

            Dim toolTitle As String = _Strings.LocalizedString("EditOpeningTypes")
            Dim toolTooltip As String = _Strings.LocalizedString("EditOpeningTypes_Tooltip")
            ' In simple mode the button edits types, which lets the dialog add or remove them;
            ' otherwise it only selects, matching the two branches of SelectWindowType.
            If Not _ToolProperties.SimpleConstructionAndOpeningTypes Then
                toolTitle = _Strings.LocalizedString("SelectOpeningTypes")
                toolTooltip = _Strings.LocalizedString("SelectOpeningTypes_Tooltip")
            End If
            Dim bt As New VelmeMex.WindowsForms.Toolsets.Button("EditWindowTypes", toolTitle, toolTooltip, "architectural\edit_windows_32.png", "architectural\edit_windows_32.png")
            gr.AddTool(bt)

            ' The tag toggle and tag text height start from the building's tool settings;
            ' UpdateMyToolset writes changes back to those settings.
            Dim sb1 As New VelmeMex.WindowsForms.Toolsets.StateButton("WindowShowTag", SimpleLocalization.L("With tag", "Με ετικέτα"), SimpleLocalization.L("Insert opening tag", "Εισαγωγή ετικέτας ανοίγματος"), "", "",, "", Nothing, _Building.ToolSettings.AddOpeningTag)
            gr.AddTool(sb1)
            Dim nud As New VelmeMex.WindowsForms.Toolsets.NumericUpDown("WindowTagTextHeight", SimpleLocalization.L("Label text height", "Ύψος κειμένου ετικέτας"), _Building.ToolSettings.OpeningsTagTextHeight, 0.005D, 100, 0.01D, 50, HorizontalAlignment.Right, 3, "WindowTagTextHeight")
            gr.AddTool(nud)
        End Sub

        Public ReadOnly Property Toolset As VelmeMex.WindowsForms.Toolsets.Toolset Implements ITool.Toolset
            Get
                Return _Toolset
            End Get
        End Property
        Private Sub SetCursor(ByVal Cursor As CursorType)
            DocumentExtensions.SetCursor(_vd, Cursor)
        End Sub

        ''' <summary>
        ''' Field assignment must come before InitializeToolset and InitializeContextMenu, because
        ''' both read _Building, _ToolProperties, _units and _Strings.
        ''' </summary>
        Public Sub New(ByVal vd As vdControls.vdFramedControl, building As Building, ByVal StatusLabel As System.Windows.Forms.Label, ByVal units As Units, ByVal language As String, ToolProperties As ToolProperties)
            _ToolProperties = ToolProperties
            _units = units
            _language = language
            _Building = building
            _vd = vd
            ' The document is taken from the control here and can later be replaced through
            ' SetDocument.
            document = vd.BaseControl.ActiveDocument
            _StatusLabel = StatusLabel
            _Strings = New LocalizedStrings($"Architectural\WindowTool_{language}")
            InitializeToolset()
            InitializeContextMenu()
        End Sub
        ''' <summary>
        ''' Sets the tool cursor, then deactivates at once if the building has no usable window
        ''' types.
        ''' </summary>
        Public Sub Activate(Optional ByVal ToolActivationArgs As Object = Nothing) Implements ITool.Activate
            SetCursor(CursorType.WindowIcon)
            CheckForValidOpeningTypes()
        End Sub
        ''' <summary>
        ''' Passes as soon as any Window or Glazing type is found. This is narrower than the gallery
        ''' filter, which shows every non-Door type.
        ''' </summary>
        Private Sub CheckForValidOpeningTypes()
            Dim hasWindow As Boolean = False
            For Each OPType As OpeningType In _Building.OpeningTypes
                If OPType.Type = OpeningType.SubType.Window OrElse OPType.Type = OpeningType.SubType.Glazing Then
                    hasWindow = True
                    Exit For
                End If
            Next
            If Not hasWindow Then
                MsgBox(_Strings.LocalizedString("Msg_NoWindowTypesDefined"), vbExclamation)
                DeactivateTool()
            End If
        End Sub

        ''' <summary>
        ''' Clears the per-placement points and the current wall; the default opening type and tag
        ''' settings are kept.
        ''' </summary>
        Public Sub Reset() Implements ITool.Reset
            _Action = CurrentAction.FirstPoint
            _FirstPoint = Nothing
            _FromPoint = Nothing
            _ToPoint = Nothing
            _CurWall = Nothing
        End Sub
        ''' <summary>
        ''' Deactivate is raised with Nothing, so no elements are handed back as a selection when
        ''' this tool ends.
        ''' </summary>
        Public Sub DeactivateTool() Implements ITool.DeactivateTool
            Reset()
            RedrawDocument()
            RaiseEvent Deactivate(Nothing)
        End Sub

        Private Sub ArrowClick(ByVal sender As Object, ByVal e As System.EventArgs)
            DeactivateTool()
        End Sub
        ''' <summary>
        ''' The single "Finish" item deactivates the tool via ArrowClick.
        ''' </summary>
        Private Sub InitializeContextMenu()
            _ContextMenu = New System.Windows.Forms.ContextMenuStrip
            _CMArrow = New System.Windows.Forms.ToolStripMenuItem(_Strings.LocalizedString("Finish"), VelmeMex.Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
            _ContextMenu.Items.Add(_CMArrow)
            AddHandler _CMArrow.Click, New System.EventHandler(AddressOf Me.ArrowClick)
        End Sub

        Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Reset()
        End Sub
        ''' <summary>
        ''' Returns Nothing when the dialog is cancelled. In simple mode the dialog may add or
        ''' remove types, and its undo command is returned through cmd. Otherwise adding and
        ''' removing are disabled and cmd is left as passed in.
        ''' </summary>
        Public Shared Function SelectWindowType(ByVal Building As Building, ByVal SelectedOType As OpeningType, ByVal Units As Units, ByVal Language As String, ByVal lSimpleOpeningTypes As Boolean, ByRef cmd As VelmeMex.Undo.Command) As OpeningType
            Dim result As VelmeMex.Architectural.Elements.OpeningType = Nothing
            If lSimpleOpeningTypes Then
                Dim ctp As New frmBrowseSimpleOpenTypes(Building.OpeningTypes, SelectedOType, Building.OpeningTypesUsages, Units, Language)
                ' The result and command are read before Dispose, which runs on both OK and
                ' cancel.
                If ctp.ShowDialog = DialogResult.OK Then
                    result = ctp.OpeningType
                    cmd = ctp.UndoCommand
                End If
                ctp.Dispose()
            Else
                Dim ctp As New frmBrowseSimpleOpenTypes(Building.OpeningTypes, SelectedOType, Building.OpeningTypesUsages, Units, Language)
                ctp.CanAddRemove = False
                If ctp.ShowDialog = DialogResult.OK Then
                    result = ctp.OpeningType
                End If
                ctp.Dispose()
            End If
            Return result
        End Function

        ''' <summary>
        ''' Lets the user pick a new type for an existing window, applies it, and returns a command
        ''' that is already applied, or Nothing on cancel.
        ''' </summary>
        Public Shared Function ChangeWindowType(ByVal window As VelmeMex.Architectural.Elements.Window, ByVal Building As Building, ByVal units As Units, ByVal language As String, ByVal lSimpleOpeningTypes As Boolean) As VelmeMex.Undo.Command
            Dim result As VelmeMex.Undo.Command = Nothing
            Dim otype As OpeningType = SelectWindowType(Building, window.OpeningType, units, language, lSimpleOpeningTypes, result)
            If Not otype Is Nothing Then
                Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
                ' Each UndoableChange is built before the assignment below it, so it captures the
                ' window's old value next to the new one; swapping these lines would record the
                ' new value as the old one.
                changes.Add(New VelmeMex.Undo.UndoableChange(window, "OpeningType", otype, window.OpeningType))
                window.OpeningType = otype
                ' Changing the type also resets the window's width and height to the type's
                ' initial size.
                changes.Add(New VelmeMex.Undo.UndoableChange(window, "Width", otype.InitialWidth, window.Width))
                window.Width = otype.InitialWidth
                changes.Add(New VelmeMex.Undo.UndoableChange(window, "Height", otype.InitialHeight, window.Height))
                window.Height = otype.InitialHeight

                ' When the dialog produced no command of its own (selection mode, or no type
                ' edits), a ChangeOpeningTypeCommand is created to carry the property changes.
                If result Is Nothing Then
                    result = New VelmeMex.Architectural.UndoCommands.ChangeOpeningTypeCommand(otype, New List(Of VelmeMex.Undo.UndoableChange))
                End If
                result.Changes.AddRange(changes)
                ' The changes were applied directly above, so the command is marked executed;
                ' whoever receives it should not apply it again.
                result.Executed = True
            End If
            Return result
        End Function

        ''' <summary>
        ''' Commands are matched in lower case. Both keys open the type dialog and set the
        ''' building's default window type.
        ''' </summary>
        Public Sub Action(ByVal cmd As String, ByVal arg As Object) Implements ITool.Action
            Select Case cmd.ToLowerInvariant
                Case "windowtype", "editwindowtypes"
                    Dim result As VelmeMex.Undo.Command = Nothing
                    Dim otype As OpeningType = SelectWindowType(_Building, WindowOpeningType, _units, _language, _ToolProperties.SimpleConstructionAndOpeningTypes, result)
                    If Not otype Is Nothing Then
                        _Building.DefaultValues.WindowOpeningType = otype
                        ' A command is raised only when the dialog created one, for example after
                        ' adding or removing types in simple mode.
                        If Not result Is Nothing Then
                            RaiseEvent UndoableCommand(result)
                        End If
                        ' Refreshes the first ribbon tab with DeleteExisting set to True, so the
                        ' host rebuilds it with the new default type.
                        RaiseEvent UpdateToolset(Toolset.Ribbon.Tabs(0), True)
                    End If
                Case Else
            End Select
        End Sub

        ''' <summary>
        ''' Returns the first wall on the active floor, in element-list order, that contains the
        ''' point within a 0.05 tolerance; where walls overlap, the one listed earliest wins.
        ''' Returns Nothing when no wall matches.
        ''' </summary>
        Private Function GetWallFromPoint(ByVal p As Point) As Wall
            For Each Wall As Element In _Building.Elements
                If Wall.Floor Is _Building.ActiveFloor Then
                    If TypeOf Wall Is Wall Then
                        If Wall.IsPointInside(p, 0.05) Then
                            Return Wall
                        End If
                    End If
                End If
            Next
            Return Nothing
        End Function

        Public Function ActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
            ' During a view action an empty result is returned and nothing is drawn.
            If Me.ViewAction Then
                Return New ActionDrawResult
            End If
            Dim vdAction As VectorDraw.Actions.BaseAction = action
            ' The ortho-corrected cursor point is wrapped with the building's length unit before
            ' the wall lookup.
            _CurWall = GetWallFromPoint(New Point(vdAction.OrthoPoint, _Building.LengthUnit))
            If _CurWall Is Nothing Then
                _StatusLabel.Text = _Strings.LocalizedString("CreateWindowGoNearWall")
                Return ActionDrawResult.Empty
            End If
            Dim result As New ActionDrawResult
            Dim pMid As Point
            ' GetProjection yields Nothing when the point does not project onto the left line, and
            ' then no preview figures are produced.
            pMid = New Point(vdAction.OrthoPoint, _Building.LengthUnit).GetProjection(_CurWall.LeftLine, False)
            If Not pMid Is Nothing Then
                ' The ends sit half the type's initial width on each side of the projection along
                ' the wall direction; a 1.20 wide type gives ends 0.60 either side of pMid.
                Dim p1 As Point = pMid.Polar(_CurWall.LeftLine.Angle + Math.PI, WindowOpeningType.InitialWidth / 2)
                Dim p2 As Point = pMid.Polar(_CurWall.LeftLine.Angle, WindowOpeningType.InitialWidth / 2)
                result.WithFigures(GetOpeningPreview(document, p1, p2, _CurWall.Thickness)).WithFigures(GetHelperDistanceFigures(p1, p2, document, _CurWall))
                ' The status shows the distance from the wall's reference point to p1 with three
                ' decimals and a fixed " m" suffix.
                _StatusLabel.Text = _Strings.LocalizedString("Wall") & _CurWall.Name & _Strings.LocalizedString("DWindowPoint") & _CurWall.RefPoint.Distance2D(p1).ToString("N3") & " m"
            End If
            ' Under unit tests the figures are returned without being drawn onto the action's
            ' render.
            If UnitTestsUtil.InUnitTests Then
                Return result
            End If
            For Each f As vdFigure In result.Figures
                f.Draw(vdAction.Render)
            Next
            Return result
        End Function
        Public Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
        End Sub

        ''' <summary>
        ''' Produces the same two ends as the preview, then orders them so _FromPoint is the one
        ''' nearer the wall's FromPoint. The window's direction then follows the wall's.
        ''' </summary>
        Private Sub DetermineWindowPoints(ByVal pMid As Point)
            Dim p1 As Point = pMid.Polar(_CurWall.LeftLine.Angle + Math.PI, WindowOpeningType.InitialWidth / 2)
            Dim p2 As Point = pMid.Polar(_CurWall.LeftLine.Angle, WindowOpeningType.InitialWidth / 2)
            _FromPoint = _CurWall.FromPoint.GetClosest(p1, p2)
            If _FromPoint = p2 Then
                _ToPoint = p1
            Else
                _ToPoint = p2
            End If
        End Sub
        ''' <summary>
        ''' Right click opens the context menu. Left click places a window centred on the projection
        ''' of the click onto the wall's left line.
        ''' </summary>
        Public Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
            If _ContextMenuIsVisible Then 'context menu was visible, hide it
                _ContextMenuIsVisible = False
                Exit Sub
            End If
            If e.Button = MouseButtons.Right Then
                _ContextMenuIsVisible = True
                _ContextMenu.Show(System.Windows.Forms.Cursor.Position)
            ElseIf e.Button = MouseButtons.Left Then
                If Me.ViewAction Then
                    Exit Sub
                End If
                ' The point is read from the document's active action rather than from the mouse
                ' event, so placement uses the same ortho-corrected point as the preview.
                Dim p As Point = New Point(DirectCast(document.ActiveLayOut.ActiveAction, VectorDraw.Actions.BaseAction).OrthoPoint, _Building.LengthUnit)
                _CurWall = GetWallFromPoint(p)
                If _CurWall Is Nothing Then
                    Exit Sub
                End If
                Dim pMid As Point = p.GetProjection(_CurWall.LeftLine, False)
                If pMid Is Nothing Then
                    Exit Sub
                Else
                    _FirstPoint = New Point(pMid)
                    DetermineWindowPoints(_FirstPoint)
                    ' DetermineWindowPoints must run first, because AddWindow reads _FromPoint,
                    ' _ToPoint and _CurWall.
                    AddWindow()

                    _Action = CurrentAction.FirstPoint
                    RedrawDocument()
                End If
            End If
        End Sub
        Private Sub RedrawDocument()
        End Sub
        ''' <summary>
        ''' The height comes from the opening type's initial height, while elevation and tag
        ''' settings come from the building's defaults. The new window is not added here: an
        ''' add-to-list change is wrapped in a command and raised for the listener.
        ''' </summary>
        Private Sub AddWindow()
            Dim WindowName As String = _Building.GetNewElementName(SimpleLocalization.L("WINDOW_", "ΠΑΡΑΘΥΡΟ_"))
            Dim w As New Window(_Building.ActiveFloor, WindowName, _FromPoint, _ToPoint, WindowOpeningType.InitialHeight, WindowElevation, WindowOpeningType, _CurWall, _Building.ToolSettings.AddOpeningTag, _Building.ToolSettings.OpeningsTagTextHeight)
            Dim changes As New List(Of UndoableChange)
            changes.Add(UndoableChange.AddToList(w, _Building.Elements))
            Dim cmd As New UndoCommands.AddElementsCommand(changes, _Strings.LocalizedString("AddWindow"))
            RaiseEvent UndoableCommand(cmd)
            ' Reset runs after the command is raised, so _CurWall and the points stay valid while
            ' the Window is constructed.
            Reset()
            RaiseEvent UpdateToolset(Toolset, False)
        End Sub

        Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements ITool.ProcessKeyStroke
            ' Only a bare Escape deactivates; Escape with Alt, Ctrl or Shift is ignored.
            If lAlt = False And lCtrl = False And lShift = False And KeyCode = Keys.Escape Then
                DeactivateTool()
            End If
        End Sub

        ''' <summary>
        ''' The tool's own state is updated first, then its value is read; a null value ends
        ''' processing.
        ''' </summary>
        Public Sub UpdateMyToolset(toolkey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
            Toolset.UpdateToolState(toolkey, e)
            Dim val As Object = Toolset.GetToolValue(toolkey, e)
            If val Is Nothing Then
                Exit Sub
            End If

            Select Case toolkey.ToLowerInvariant
                Case "windowopeningtypes"
                    ' The gallery returns the Tag of the chosen item, which is an OpeningType, and
                    ' it becomes the building's default window type.
                    WindowOpeningType = val
                Case "WindowShowTag".ToLowerInvariant
                    ' The tag settings read the control's own current state rather than val.
                    Dim bt As WindowsForms.Toolsets.StateButton = _Toolset.GetTool("WindowShowTag")
                    _Building.ToolSettings.AddOpeningTag = bt.Checked
                Case "WindowTagTextHeight".ToLowerInvariant
                    Dim nud As WindowsForms.Toolsets.NumericUpDown = _Toolset.GetTool("WindowTagTextHeight")
                    _Building.ToolSettings.OpeningsTagTextHeight = nud.Value
            End Select
        End Sub

        ''' <summary>
        ''' Returns preview figures for dragging a window or one of its grips. Dragging an end grip
        ''' moves that end along the wall; a plain drag moves both ends by the same vector; a tag
        ''' grip returns only the tag figures at the cursor.
        ''' </summary>
        Public Shared Function GetMoveWindowPreview(ByVal vd As vdControls.vdFramedControl, ByVal Document As vdDocument, ByVal DownPoint As aPoint, ByVal CurrentPoint As aPoint, ByVal Window As VelmeMex.Architectural.Elements.Window, ByVal MovingGrip As Boolean, Optional ByVal AddHelperDistances As Boolean = True) As List(Of vdFigure)
            Dim result As New List(Of vdFigure)
            Dim newFrom As New Point(Window.FromPoint)
            Dim newTo As New Point(Window.ToPoint)
            ' Both points are projected onto the wall's left line, so movement is limited to the
            ' wall direction whatever the cursor's offset from it.
            Dim DownInWindowLine As Point = DownPoint.GetProjection(Window.Wall.LeftLine, False)
            Dim CurrentPointInWindowLine As Point = CurrentPoint.GetProjection(Window.Wall.LeftLine, False)

            ' A tag grip is exempt, because its figures do not depend on the projections.
            If DownPoint.Type <> aPoint.PointType.TextBoxGrip AndAlso (DownInWindowLine Is Nothing Or CurrentPointInWindowLine Is Nothing) Then
                Return result
            End If

            If MovingGrip Then
                If DownPoint.Type = aPoint.PointType.TextBoxGrip Then
                    Return Window.GetTag2DFigures(vd.BaseControl.ActiveDocument, CurrentPoint, False)
                End If
                DocumentExtensions.SetCursor(vd, CursorType.MoveGrip)
                ' An end moves only if the pressed point equals it, and it moves by the vector
                ' between the two projections. A drag past the other end can invert the pair,
                ' which the swap below corrects.
                If DownPoint = newFrom Then
                    newFrom.Displace(New Line(DownInWindowLine, CurrentPointInWindowLine))
                End If
                If DownPoint = newTo Then
                    newTo.Displace(New Line(DownInWindowLine, CurrentPointInWindowLine))
                End If
                ' Swaps the ends back so newFrom stays the one nearer the wall's FromPoint,
                ' keeping the same order DetermineWindowPoints sets at creation.
                If newTo.Distance2D(Window.Wall.FromPoint) < newFrom.Distance2D(Window.Wall.FromPoint) Then
                    Dim pTemp As Point = newFrom
                    newFrom = newTo
                    newTo = pTemp
                End If
            Else
                DocumentExtensions.SetCursor(vd, CursorType.Move)
                newFrom.Displace(New Line(DownInWindowLine, CurrentPointInWindowLine))
                newTo.Displace(New Line(DownInWindowLine, CurrentPointInWindowLine))
            End If

            ' When the near end leaves the left line (tolerance 0.000001), the window is snapped
            ' to the line's start and keeps its width. For example, on a 5.00 line with width 1.20
            ' the ends become 0.00 and 1.20.
            If Not Window.Wall.LeftLine.PointOnLine(newFrom, 0.000001) Then
                newFrom = New Point(Window.Wall.LeftLine.FromPoint)
                newTo = newFrom.Polar(Window.Wall.LeftLine.Angle, Window.Width)
            End If
            ' When the far end leaves the line, it is anchored at the left line's ToPoint and Width is
            ' measured back along the left line's angle. This check runs after the one above, so
            ' it can override it.
            If Not Window.Wall.LeftLine.PointOnLine(newTo, 0.000001) Then
                newTo = New Point(Window.Wall.LeftLine.ToPoint)
                newFrom = newTo.Polar(Window.Wall.LeftLine.Angle, -Window.Width)
            End If
            ' Helper distances are measured against the active document of the control, while the
            ' opening outline uses the Document argument.
            If AddHelperDistances Then
                result.AddRange(GetHelperDistanceFigures(newFrom, newTo, vd.BaseControl.ActiveDocument, Window.Wall))
            End If
            result.AddRange(GetOpeningPreview(Document, newFrom, newTo, Window.Wall.Thickness))

            Return result
        End Function
        ''' <summary>
        ''' Draws the opening as a rectangle covering the wall thickness across p1–p2, plus two
        ''' parallel glass lines. For a 0.30 thick wall, d1 is 0.10 and the lines lie 0.10 and 0.20
        ''' from the window line, splitting the thickness into thirds.
        ''' </summary>
        Private Shared Function GetOpeningPreview(ByVal document As vdDocument, ByVal p1 As Point, ByVal p2 As Point, ByVal WallThickness As Double) As List(Of vdFigure)
            Dim result As New List(Of vdFigure)

            Dim l1 As New Line(p1, p2)
            ' The second edge is offset by the wall thickness toward angle minus π/2 from the
            ' window line; the glass lines below are offset in the same direction.
            Dim l2 As Line = l1.GetDisplaced(l1.Angle - Math.PI / 2, WallThickness)
            Dim pol As New Geometry.Polyline(p1, p2, l2.ToPoint, l2.FromPoint)
            Dim poly As vdPolyline = pol.ToVdPolyline(document)
            CType(poly, vdFigure).PenColor.SystemColor = System.Drawing.Color.Black
            result.Add(poly)

            Dim d1 As Double = WallThickness / 3
            Dim d As Double = WallThickness

            Dim pp1 As gPoint
            Dim pp2 As gPoint

            Dim ang As Double

            ang = l1.Angle
            pp1 = l1.FromPoint.Polar(ang - Math.PI / 2, d / 2 - d1 / 2).TogPoint()
            pp2 = l1.ToPoint.Polar(ang - Math.PI / 2, d / 2 - d1 / 2).TogPoint()

            Dim vdl As New vdLine(document, pp1, pp2)
            CType(vdl, vdFigure).PenColor.SystemColor = System.Drawing.Color.Black

            result.Add(vdl)

            pp1 = l1.FromPoint.Polar(ang - Math.PI / 2, d / 2 + d1 / 2).TogPoint()
            pp2 = l1.ToPoint.Polar(ang - Math.PI / 2, d / 2 + d1 / 2).TogPoint()

            vdl = New vdLine(document, pp1, pp2)
            CType(vdl, vdFigure).PenColor.SystemColor = System.Drawing.Color.Black

            result.Add(vdl)

            Return result
        End Function

        ''' <summary>
        ''' Builds four dimension figures: from each end of the wall's left line to the nearer
        ''' window end, and the same on the right line. Offsets are 15 pixels converted to drawing
        ''' units by the layout's pixel size, so they stay the same size on screen at any zoom.
        ''' </summary>
        Private Shared Function GetHelperDistanceFigures(ByVal WindowLeftPoint As Point, ByVal WindowRightPoint As Point, ByVal Document As vdDocument, ByVal Wall As Wall) As List(Of vdFigure)
            Dim result As New List(Of vdFigure)
            Dim LeftOffset As Double = (Document.ActiveLayOut.PixelSize) * 15
            Dim RightOffset As Double = (Document.ActiveLayOut.PixelSize) * 15
            Dim distances As New List(Of Sketches.Distance)

            Dim pClosest As Point = Wall.LeftLine.FromPoint.GetClosest(WindowLeftPoint, WindowRightPoint)
            distances.Add(New Sketches.Distance(Wall.LeftLine.FromPoint, pClosest, LeftOffset, Wall.Building.LengthUnitDescription, 2, RightOffset, True))
            pClosest = Wall.LeftLine.ToPoint.GetClosest(WindowLeftPoint, WindowRightPoint)
            distances.Add(New Sketches.Distance(pClosest, Wall.LeftLine.ToPoint, LeftOffset, Wall.Building.LengthUnitDescription, 2, RightOffset, True))

            ' The window ends are carried across the wall by its thickness (angle plus 3π/2, the
            ' same side as GetOpeningPreview) to get the matching points on the right line.
            Dim pWindowRightTotal As Point = WindowLeftPoint.Polar(Wall.LeftLine.Angle + 3 * Math.PI / 2, Wall.Thickness)
            Dim pWindowLeftTotal As Point = WindowRightPoint.Polar(Wall.LeftLine.Angle + 3 * Math.PI / 2, Wall.Thickness)
            pClosest = Wall.RightLine.FromPoint.GetClosest(pWindowRightTotal, pWindowLeftTotal)
            distances.Add(New Sketches.Distance(Wall.RightLine.FromPoint, pClosest, LeftOffset, Wall.Building.LengthUnitDescription, 2, RightOffset, True))
            pClosest = Wall.RightLine.ToPoint.GetClosest(pWindowRightTotal, pWindowLeftTotal)
            distances.Add(New Sketches.Distance(pClosest, Wall.RightLine.ToPoint, LeftOffset, Wall.Building.LengthUnitDescription, 2, RightOffset, True))
            ' Each Distance produces its own sketch figures, which are concatenated in the order
            ' left-start, left-end, right-start, right-end.
            For Each dst As Sketches.Distance In distances
                result.AddRange(dst.GetSketch(Document, True))
            Next

            Return result
        End Function

        ''' <summary>
        ''' Same geometry as GetMoveWindowPreview, but it returns undoable changes to FromPoint and
        ''' ToPoint instead of figures; a tag-grip drag returns only changes to the tag point.
        ''' </summary>
        Public Shared Function GetMoveWindowChanges(ByVal FromPoint As aPoint, ByVal currentPoint As aPoint, ByVal Window As VelmeMex.Architectural.Elements.Window) As List(Of UndoableChange)
            Dim result As New List(Of UndoableChange)
            Dim newFrom As New Point(Window.FromPoint)
            Dim newTo As New Point(Window.ToPoint)
            Dim DownInWindowLine As Point = FromPoint.GetProjection(Window.Wall.LeftLine, False)
            Dim CurrentPointInWindowLine As Point = currentPoint.GetProjection(Window.Wall.LeftLine, False)

            If FromPoint.Type <> aPoint.PointType.TextBoxGrip AndAlso (DownInWindowLine Is Nothing Or CurrentPointInWindowLine Is Nothing) Then
                Return result
            End If

            ' Grip or whole-window move is decided here by the point's IsGrip flag, whereas the
            ' preview takes an explicit MovingGrip argument.
            If FromPoint.IsGrip Then
                If FromPoint = newFrom Then
                    newFrom.Displace(New Line(DownInWindowLine, CurrentPointInWindowLine))
                End If
                If FromPoint = newTo Then
                    newTo.Displace(New Line(DownInWindowLine, CurrentPointInWindowLine))
                End If
                If newTo.Distance2D(Window.Wall.FromPoint) < newFrom.Distance2D(Window.Wall.FromPoint) Then
                    Dim pTemp As Point = newFrom
                    newFrom = newTo
                    newTo = pTemp
                End If
                ' For a tag grip, the end-point work above is discarded and only the tag point
                ' changes are returned.
                If FromPoint.Type = aPoint.PointType.TextBoxGrip Then
                    Return GeometryUtil.GetModifyPointChanges(Window.TagPoint, currentPoint)
                End If
            Else
                newFrom.Displace(New Line(DownInWindowLine, CurrentPointInWindowLine))
                newTo.Displace(New Line(DownInWindowLine, CurrentPointInWindowLine))
            End If
            ' The same clamping as the preview, so the committed window matches what was drawn
            ' while dragging.
            If Not Window.Wall.LeftLine.PointOnLine(newFrom, 0.000001) Then
                newFrom = New Point(Window.Wall.LeftLine.FromPoint)
                newTo = newFrom.Polar(Window.Wall.LeftLine.Angle, Window.Width)
            End If
            If Not Window.Wall.LeftLine.PointOnLine(newTo, 0.000001) Then
                newTo = New Point(Window.Wall.LeftLine.ToPoint)
                newFrom = newTo.Polar(Window.Wall.LeftLine.Angle, -Window.Width)
            End If

            ' Each change carries the new value followed by the window's current value.
            result.Add(New UndoableChange(Window, "FromPoint", newFrom, Window.FromPoint))
            result.Add(New UndoableChange(Window, "ToPoint", newTo, Window.ToPoint))

            Return result
        End Function

        ''' <summary>
        ''' Only the "windowopeningtypes" key produces changes, through GetPropertyChanges; any
        ''' other key gives an empty list.
        ''' </summary>
        Public Shared Function GetWindowToolChanges(ByVal Toolset As WindowsForms.Toolsets.Toolset, ByVal toolkey As String, ByVal e As WindowsForms.Toolsets.ToolStateChangedEventArgs, ByVal Window As Window) As List(Of UndoableChange)
            Dim val As Object = Toolset.GetToolValue(toolkey, e)
            Return GetPropertyChanges(Window, toolkey, val)
        End Function

        Public Sub InitializePropertyGrid(ByVal proGrid As VelmeMex.WindowsForms.XPropertyGrid, ByVal Selection As List(Of Element)) Implements ITool.InitializePropertyGrid
            ' The first selected element must be a Window; it feeds the single-selection button
            ' values set below.
            Dim Window As Window = Selection(0)
            Dim properties As New List(Of String)
            ' Name and U-value properties appear only for a single selection; the list for
            ' application Id 22 adds the shading and orientation properties.
            If Selection.Count = 1 Then
                If Application.Current.Id = 22 Then
                    properties.AddRange({"Name", "U_mode_IndexName", "U", "Umax", "UmaxCategoryName", "LocalShadingName", "OrientationString", "ShadingCoefficient", "ShadingCoefficientGlassType", "ShadingCoefficientShadeName"})
                Else
                    properties.AddRange({"Name", "U_mode_IndexName", "U", "Umax", "UmaxCategoryName"})
                End If
            End If
            properties.AddRange({"Width", "OpeningType", "TagTextVisible", "TagTextHeight"})
            If Selection.Count = 1 Then
                ' The distances d1 to d4 are shown only for a single window.
                properties.AddRange({"d1", "d2", "d3", "d4"})
            End If
            ' For Id 27, Umax entries are removed if present (List.Remove ignores absent items, as
            ' in multi-selection) and Gw is added.
            If Application.Current.Id = 27 Then
                properties.Remove("Umax")
                properties.Remove("UmaxCategoryName")
                properties.Add("Gw")
            End If
            ' Height, elevation and area appear only when 3D is shown, and Top only for a single
            ' selection.
            If _ToolProperties.Show3D Then
                properties.AddRange({"Height", "Elevation"})
                If Selection.Count = 1 Then
                    properties.Add("Top")
                End If
                properties.Add("Area")
            End If
            proGrid.Initialize(properties)
            If Selection.Count = 1 Then
                ' LocalShadingName is present only in the Id 22 list, hence the check before
                ' turning it into a button editor.
                If proGrid.Properties.ContainsKey("LocalShadingName") Then
                    proGrid.Properties("LocalShadingName").ButtonImage = VelmeMex.Imaging.Utils.GetImage("Common\binoculars_16.png")
                    proGrid.Properties("LocalShadingName").EditorType = EditorTypes.Button
                    proGrid.Properties("LocalShadingName").UnboundValue = Window.LocalShadingName
                End If

                If proGrid.Properties.ContainsKey("ShadingCoefficient") Then
                    proGrid.Properties("ShadingCoefficient").AllowEdit = False
                End If
                If proGrid.Properties.ContainsKey("ShadingCoefficientGlassType") Then
                    proGrid.Properties("ShadingCoefficientGlassType").AllowEdit = False
                End If
                If proGrid.Properties.ContainsKey("ShadingCoefficientShadeName") Then
                    proGrid.Properties("ShadingCoefficientShadeName").AllowEdit = False
                End If

                ' U_mode_IndexName is always present for a single selection, so it is accessed
                ' without a check; its button routes to PropertyGridButtonClicked.
                proGrid.Properties("U_mode_IndexName").ButtonImage = VelmeMex.Imaging.Utils.GetImage("Common\binoculars_16.png")
                proGrid.Properties("U_mode_IndexName").EditorType = EditorTypes.Button
                proGrid.Properties("U_mode_IndexName").UnboundValue = Window.U_mode_IndexName
            End If

            proGrid.Properties("OpeningType").SetProperties("", "", "Cat_General", True).ComboBoxStyle = ComboBoxStyle.DropDownList
            ' The combo lists only Window and Glazing types, narrower than the gallery, which
            ' lists every non-Door type. Each item shows "code, name", with the initial size added
            ' in simple mode.
            For Each OPType As OpeningType In Window.Floor.Building.OpeningTypes
                If OPType.Type = OpeningType.SubType.Window Or OPType.Type = OpeningType.SubType.Glazing Then
                    Dim s As String = $"{OPType.Code}, {OPType.Name}"
                    If _ToolProperties.SimpleConstructionAndOpeningTypes Then
                        s = $"{OPType.Code}, {OPType.Name}, {OPType.InitialWidth:N2} x {OPType.InitialHeight:N2} {Units.GetUnitDescription(_units.Unit_Length, False)}"
                    End If
                    proGrid.Properties("OpeningType").ComboBoxItems.Add(New WindowsForms.XComboItem(s, OPType))
                End If
            Next
        End Sub
        ''' <summary>
        ''' For "windowopeningtypes", returns changes for the type and for width and height reset to
        ''' the type's initial size. NewValue must be an OpeningType, or DirectCast throws. Other
        ''' names give an empty list.
        ''' </summary>
        Public Shared Function GetPropertyChanges(ByVal Window As Window, ByVal propertyName As String, ByVal NewValue As Object) As List(Of UndoableChange)
            Dim result As New List(Of UndoableChange)
            Select Case propertyName.ToLowerInvariant
                Case "windowopeningtypes"
                    result.Add(New UndoableChange(Window, "OpeningType", NewValue, Window.OpeningType))
                    result.Add(New UndoableChange(Window, "Width", DirectCast(NewValue, OpeningType).InitialWidth, Window.Width))
                    result.Add(New UndoableChange(Window, "Height", DirectCast(NewValue, OpeningType).InitialHeight, Window.Height))
            End Select
            Return result
        End Function

        ''' <summary>
        ''' A new empty list is returned on each call, so the tool offers no typed commands.
        ''' </summary>
        ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
            Get
                Return New List(Of String)
            End Get
        End Property

        ''' <summary>
        ''' Opens a viewing dialog for the clicked button: the opening-type sketch, or the external
        ''' shading sketch when the project has a location. The dialog's result is not used and no
        ''' changes are returned.
        ''' </summary>
        Public Function PropertyGridButtonClicked(ByVal pg As WindowsForms.XPropertyGrid, ByVal propertyPath As String, ByVal op As Opening, ExtraTools As IEditingTools) As List(Of UndoableChange)
            Select Case propertyPath.ToLowerInvariant
                Case "u_mode_indexname"
                    Dim frm As New frmShowOpenTypeSketch(op, _units)
                    If frm.ShowDialog = DialogResult.OK Then
                    End If
                    frm.Dispose()
                Case "localshadingname"
                    ' Without a project that carries a location, the shading dialog is not shown.
                    If Not TypeOf ExtraTools.Project Is IProjectWithLocation Then
                        Exit Function
                    End If
                    Dim frm As New frmShowWindowExternalShadingSketch(op, ExtraTools)
                    If frm.ShowDialog = DialogResult.OK Then
                    End If
                    frm.Dispose()
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Rebuilds the gallery items from the current types, skipping only Door types. It
        ''' runs after any type is added, modified or removed.
        ''' </summary>
        Private Sub ReloadOpeningTypesGallery()
            Dim pg As WindowsForms.Toolsets.PopupGallery
            pg = _Toolset.GetTool("WindowOpeningTypes")
            ' Items are cleared and rebuilt from the current type list, but unlike
            ' InitializeToolset the gallery's Value is not set again here.
            pg.Items.Clear()
            For Each OType As OpeningType In _Building.OpeningTypes
                If Not OType.Type = OpeningType.SubType.Door Then
                    Dim PreviewText() As String = {OType.Code, OType.Name, "U: " & OType.U.ToString("N3")}
                    If _ToolProperties.SimpleConstructionAndOpeningTypes Then
                        PreviewText = {OType.Code, OType.Name, OType.InitialWidth.ToString("N2") & " x " & OType.InitialHeight.ToString("N2") & " " & Units.GetUnitDescription(_units.Unit_Length, False)}
                    End If
                    Dim Image As System.Drawing.Image = VelmeMex.Architectural.Sketches.ConstructionTypeSketcher.GetOpeningTypeThumbnail(OType, 48, 48)
                    Dim GalleryItem As New VelmeMex.WindowsForms.Toolsets.PopupGallery.GalleryItem(OType.guid.ToString, "", "", Image, OType.Code, OType.Name & vbCrLf & PreviewText(2))
                    GalleryItem.Tag = OType
                    pg.Items.Add(GalleryItem)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the same gallery instance each time, looked up by its key in the creation
        ''' toolset.
        ''' </summary>
        Public ReadOnly Property Gallery As WindowsForms.Toolsets.PopupGallery Implements IToolWithOpeningTypesGallery.Gallery
            Get
                Return _Toolset.GetTool("WindowOpeningTypes")
            End Get
        End Property

        ''' <summary>
        ''' Each type event rebuilds the whole gallery, whichever type changed.
        ''' </summary>
        Public Sub OTypeAdded(c As OpeningType) Implements IToolWithOpeningTypesGallery.OTypeAdded
            ReloadOpeningTypesGallery()
        End Sub

        Public Sub OTypeModified(c As OpeningType) Implements IToolWithOpeningTypesGallery.OTypeModified
            ReloadOpeningTypesGallery()
        End Sub

        Public Sub OTypeRemoved(c As OpeningType) Implements IToolWithOpeningTypesGallery.OTypeRemoved
            ReloadOpeningTypesGallery()
        End Sub

        Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
        End Sub

        ''' <summary>
        ''' Prefiltering is delegated to OpeningTool's shared logic.
        ''' </summary>
        Public Sub PrefilterCommand(cmd As Undo.Command) Implements ITool.PrefilterCommand
            OpeningTool.PrefilterCommand(cmd)
        End Sub

        Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
            Get
                Return GetType(Window)
            End Get
        End Property

        ''' <summary>
        ''' Replaces the document used for view-action checks and previews; _vd and _Toolset are
        ''' unchanged.
        ''' </summary>
        Public Sub SetDocument(document As VectorDraw.Professional.vdObjects.vdDocument) Implements ITool.SetDocument
            Me.document = document
        End Sub

        Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave
        End Sub
    End Class
End Namespace
