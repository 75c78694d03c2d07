' Sets up the 2D editor's VectorDraw canvas, builds its ribbon groups, and merges the toolsets and
' command names that the host uses to route tool clicks. InitiateVDraw must create _vd before
' Document, and so UpdateColors without an argument, can work, since both read the control's
' active document. InitDoc applies the fixed rendering, grid and tooltip settings, then the colour
' settings from ModelSettings. The ToolSet property builds a new combined toolset on each read.
' UpdateMyToolset sends each tool change either to the floor manager alone, or through undo
' recording, view syncing, the extra tools, the active tool and Action.
Option Strict On
Option Explicit On


Imports System.ComponentModel
Imports VelmeMex.TSystem

Imports Infragistics.Win.UltraWinToolbars

Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.Elements.Properties

Imports VelmeMex.Data
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings

Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Undo

Imports VelmeMex.WindowsForms.Toolsets

Imports VelmeMex.Applications
Imports VelmeMex.FileSystem
Imports VelmeMex.Applications.WindowsForms
Imports vdControls
Imports VelmeMex.Licensing
Imports VelmeMex.Projects
Imports VelmeMex.Architectural.Tools.EditingTool
Imports VelmeMex.WindowsForms

Imports VelmeMex.Geometry.VectorF
Imports VelmeMex.Architectural.Numerical

Namespace UI
    Partial Public NotInheritable Class Editor2D
        Implements IReceivesActions, IHasToolSet, IDataChanger, IRaisesGenericEvent, IHasHelp

        ''' <summary>
        ''' Applies the editor's fixed display settings to a VectorDraw document: high-quality
        ''' wireframe 2D rendering, no automatic grips, a visible grid without UCS axes, tooltip
        ''' styling and no selection preview.
        ''' </summary>
        Public Sub InitDoc(document As VectorDraw.Professional.vdObjects.vdDocument)
            document.RenderingQuality = VectorDraw.Render.vdRender.RenderingQualityMode.HighQuality
            document.RenderMode = VectorDraw.Render.vdRender.Mode.Wire2d
            document.EnableAutoGripOn = False

            ' The document is passed explicitly, so UpdateColors does not fall back to Document or
            ' ActiveFloorSketch here. It also redraws the document before the remaining settings
            ' below are applied.
            UpdateColors(document)

            ' MinGridLineDistance and TextSize are UInt16 properties, so the integer literals are
            ' converted explicitly to satisfy Option Strict.
            document.GridMeasure.MinGridLineDistance = CType(10, UInt16)
            document.GridMeasure.TextSize = CType(2, UInt16)
            document.GridMeasure.Visible = True
            document.ShowUCSAxis = False

            document.ToolTipDispProps.FrameColor = System.Drawing.Color.Black
            document.ToolTipDispProps.FontStyle = New System.Drawing.Font("Segoe UI", 8)
            document.ToolTipDispProps.BkColor = System.Drawing.Color.LightYellow
            document.ToolTipDispProps.TextColor = System.Drawing.Color.Black
            document.ToolTipDispProps.ToolTipOffset = New System.Drawing.Point(20, 20)
            document.ToolTipDispProps.ToolTipAligment = System.Drawing.StringAlignment.Far
            ' Grip size and the disabled selection preview are set on GlobalRenderProperties
            ' rather than on the tooltip settings.
            document.GlobalRenderProperties.GripSize = 10
            document.GlobalRenderProperties.SelectionPreview = VectorDraw.Render.vdRenderGlobalProperties.SelectionPreviewFlags.NoPreview
            ' These three assignments replace the alignment, background and frame colour set a few
            ' lines above. The tooltip therefore ends near-aligned, with an AliceBlue background
            ' and a blue frame.
            document.ToolTipDispProps.ToolTipAligment = StringAlignment.Near
            document.ToolTipDispProps.BkColor = Color.AliceBlue
            document.ToolTipDispProps.FrameColor = Color.Blue
            document.GlobalRenderProperties.CustomRenderTypeName = ""
        End Sub
        ''' <summary>
        ''' Pushes the background and grid colours from ModelSettings into a document and redraws
        ''' it. Without an argument it uses the control's active document, and only when that is
        ''' Nothing does it use the active floor sketch's document.
        ''' </summary>
        Public Sub UpdateColors(Optional ByVal doc As VectorDraw.Professional.vdObjects.vdDocument = Nothing)
            If doc Is Nothing Then
                If Document Is Nothing Then
                    doc = ActiveFloorSketch.Document
                Else
                    doc = Document
                End If
            End If
            ' The text and grid lines both take the same grid colour setting, so a single setting
            ' controls both.
            doc.ActiveLayOut.BkColorEx = ModelSettings.Instance.Editor2dBackColor
            doc.GridMeasure.TextColor.SystemColor = ModelSettings.Instance.Editor2dGridColor
            doc.GridMeasure.GridColor.SystemColor = ModelSettings.Instance.Editor2dGridColor
            ' The redraw makes the new colours visible at once instead of waiting for the next
            ' repaint.
            doc.Redraw(True)
        End Sub

        ''' <summary>
        ''' Reads through _vd on every access, so it follows whichever document the framed control
        ''' currently has active. It can only be used after InitiateVDraw has run.
        ''' </summary>
        Friend ReadOnly Property Document() As VectorDraw.Professional.vdObjects.vdDocument
            Get
                Return _vd.BaseControl.ActiveDocument
            End Get
        End Property

        ''' <summary>
        ''' Exposes the framed VectorDraw control created by InitiateVDraw.
        ''' </summary>
        Public ReadOnly Property VD() As vdControls.vdFramedControl
            Get
                Return Me._vd
            End Get
        End Property

        Public Property Tooltip() As Tooltip

#Region "Dock and Floor manager"

        ''' <summary>
        ''' Builds the vertical "Building" ribbon group with one small state button per drawing
        ''' tool. The key of each button is the tool name that ToolNames lists in lower case.
        ''' </summary>
        Private Function GetArchToolsGroup() As VelmeMex.WindowsForms.Toolsets.RibbonGroup

            Dim ArchToolsGroup As New Global.VelmeMex.WindowsForms.Toolsets.RibbonGroup("GroupArchTools", _Strings.LocalizedString("Building"))

            ' The final argument is False for every button here; the view group fills that same
            ' position from the building's view settings.
            ArchToolsGroup.AddTool(New StateButton("WallTool", "", _Strings.LocalizedString("Wall"), "Architectural\wall_16.png", "Architectural\wall_16.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))
            ArchToolsGroup.AddTool(New StateButton("WindowTool", "", _Strings.LocalizedString("Window"), "Architectural\window_16.png", "Architectural\window_16.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))
            ArchToolsGroup.AddTool(New StateButton("DoorTool", "", _Strings.LocalizedString("Door"), "Architectural\door_16.png", "Architectural\door_16.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))
            ArchToolsGroup.AddTool(New StateButton("ColumnTool", "", _Strings.LocalizedString("Column"), "Architectural\column_16.png", "Architectural\column_16.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))
            ArchToolsGroup.AddTool(New StateButton("BeamTool", "", _Strings.LocalizedString("Beam"), "Architectural\beam_16.png", "Architectural\beam_16.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))
            ArchToolsGroup.AddTool(New StateButton("SlabTool", "", _Strings.LocalizedString("Slab"), "Architectural\slab_16.png", "Architectural\slab_16.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))
            ArchToolsGroup.AddTool(New StateButton("RoofTool", "", _Strings.LocalizedString("Roof"), "Architectural\roof_16.png", "Architectural\roof_16.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))
            ArchToolsGroup.AddTool(New StateButton("ThermalBridgeTool", "", _Strings.LocalizedString("ThermalBridge"), "Architectural\thermal_bridge_16.png", "Architectural\thermal_bridge_16.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))

            ' The Room button is left out only when the current application's Id equals 27. Every
            ' other button is always added.
            If Not VelmeMex.Applications.Application.Current.Id = 27 Then
                ArchToolsGroup.AddTool(New StateButton("RoomTool", "", _Strings.LocalizedString("Room"), "Architectural\room_16.png", "Architectural\room_16.png",
                                                       Tool.ToolSize.Small, "", Nothing, False))
            End If

            ArchToolsGroup.AddTool(New StateButton("BlockTool", "", _Strings.LocalizedString("Block"), "Architectural\block_16_alt.png", "Architectural\block_16_alt.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))
            ArchToolsGroup.AddTool(New StateButton("SymbolTool", "", _Strings.LocalizedString("Symbol"), "Architectural\symbol_16.png", "Architectural\symbol_16.png",
                                                   Tool.ToolSize.Small, "", Nothing, False))

            ' Vertical layout stacks the small buttons in columns within the group.
            ArchToolsGroup.ToolsLayoutDirection = Global.VelmeMex.WindowsForms.Toolsets.RibbonGroup.LayoutDirection.Vertical

            Return ArchToolsGroup
        End Function

        ''' <summary>
        ''' Builds the 2D view ribbon group. Its tools are added in this order: the optional 3D
        ''' button, full screen, properties toggle, model settings, tree toggle, errors toggle and
        ''' the optional thumbnail toggle.
        ''' </summary>
        Private Function GetViewGroup() As VelmeMex.WindowsForms.Toolsets.RibbonGroup

            Dim ViewGroup As New Global.VelmeMex.WindowsForms.Toolsets.RibbonGroup("GroupView2D", "")

            ' Despite the variable name, this is the ModelSettings button; it is added after the
            ' full-screen and property-grid buttons.
            Dim Full2D As New Button("ModelSettings", "", _Strings.LocalizedString("ModelSettings"), "Common\settings_16.png", "Common\settings_32.png", Tool.ToolSize.Small, "", True, True)
            With _ExtraTools.ToolProperties
                If .Show3D Then
                    Dim View3D As New Button("View3D", "3D",
                                             "", "Architectural\3d_32.png", "Architectural\3d_32.png",
                                              Tool.ToolSize.Large, "", True, True)
                    ViewGroup.Tools.Add(View3D)
                End If
            End With

            Dim FullScreen2D As New Button("FullScreen2D", "", _Strings.LocalizedString("FullScreen"),
                                  "Common\full_screen_16.png", "Common\full_screen_16.png",
                                  Tool.ToolSize.Small, "", True, True)


            ' The initial checked state of each toggle comes from the building's ViewSettings, so
            ' the ribbon matches the saved view layout when it is built.
            Dim ShowHideProperties As New StateButton("PropertyGrid2D", "", _Strings.LocalizedString("ShowHideProperties"),
                                  "Common\property_grid_16.png", "Common\property_grid_16.png", Tool.ToolSize.Small,
                                                      "", Nothing, _Building.ViewSettings.PropertyGridVisible)

            ViewGroup.Tools.Add(FullScreen2D)
            ViewGroup.Tools.Add(ShowHideProperties)
            ViewGroup.Tools.Add(Full2D)

            Dim ToggleTree As New StateButton("ToggleTreeView2D", "", _Strings.LocalizedString("ProjectTreeview"), "common\treeview_16.png", "common\treeview_16.png",
                     Tool.ToolSize.Small,
                     "", Nothing, _Building.ViewSettings.ViewTree)

            ViewGroup.Tools.Add(ToggleTree)

            Dim ToggleErrors As New StateButton("ToggleErrorsIn2D", "", _Strings.LocalizedString("ShowErrorsIn2D"), "common\exclamation_16.png", "common\exclamation_16.png",
                 Tool.ToolSize.Small, "",
                 Nothing, _Building.ViewSettings.ShowErrors)

            ViewGroup.Tools.Add(ToggleErrors)


            ' The 3D thumbnail toggle, like the large 3D button, is only offered when the extra
            ' tools enable Show3D.
            If _ExtraTools.ToolProperties.Show3D Then
                Dim ToggleSmallView As New StateButton("ToggleSmallView2D", "", _Strings.LocalizedString("View2D3DThumb"), "Architectural\thumb_3d_16.png", "Architectural\thumb_3d_16.png", Tool.ToolSize.Small,
                     "", Nothing, _Building.ViewSettings.ViewThumb)

                ViewGroup.Tools.Add(ToggleSmallView)
            End If

            Return ViewGroup
        End Function
        ''' <summary>
        ''' Creates the VectorDraw framed control, docks it to fill the container, and turns off
        ''' every built-in layout element so that only the drawing surface remains.
        ''' </summary>
        Private Sub InitiateVDraw(ByVal Container As Control)
            _vd = New vdControls.vdFramedControl

            _vd.Name = "vd2d"
            Container.Controls.Add(_vd)
            _vd.Dock = DockStyle.Fill

            ' Passing False hides each element: command line, document tabs, outlook buttons,
            ' toolbar, status bar, scroll bars and rulers.
            _vd.SetLayoutStyle(vdFramedControl.layoutStyle.CommandLine, False)
            _vd.SetLayoutStyle(vdFramedControl.layoutStyle.LayoutDocumentTabs, False)
            _vd.SetLayoutStyle(vdFramedControl.layoutStyle.LayoutOutLookButtons_Minimal, False)
            _vd.SetLayoutStyle(vdFramedControl.layoutStyle.Toolbar, False)
            _vd.SetLayoutStyle(vdFramedControl.layoutStyle.StatusBar, False)
            _vd.SetLayoutStyle(vdFramedControl.layoutStyle.ScrollBars, False)
            _vd.SetLayoutStyle(vdFramedControl.layoutStyle.Rulers, False)
        End Sub

        ''' <summary>
        ''' Searches the ribbon tabs for the key "TabModel" and returns Nothing if no tab has it.
        ''' Each read goes through ToolSet, so a full combined toolset is rebuilt first.
        ''' </summary>
        Private ReadOnly Property ModelTab As VelmeMex.WindowsForms.Toolsets.RibbonTab
            Get
                For Each tab As Toolsets.RibbonTab In ToolSet.Ribbon.Tabs
                    If tab.Key = "TabModel" Then Return tab
                Next

                Return Nothing
            End Get
        End Property

#End Region

#Region "ToolSet"
        ''' <summary>
        ''' Rebuilds the combined toolset on every read. With an active tool that has a toolset, the
        ''' editor's own toolset, the active tool's toolset and the extra tools' toolset are merged;
        ''' otherwise only the editor's and the extra tools' toolsets are merged.
        ''' </summary>
        Public ReadOnly Property ToolSet As Toolsets.Toolset Implements IHasToolSet.ToolSet
            Get
                Dim CombinedToolset As Toolsets.Toolset = Nothing

                ' Each part is validated before merging and the result is validated again. Only
                ' this branch goes on to load values and set enabled states below.
                If _ActiveTool IsNot Nothing AndAlso _ActiveTool.Toolset IsNot Nothing Then
                    _toolset.Validate()
                    _ActiveTool.Toolset.Validate()
                    _ExtraTools.Toolset(Nothing).Validate()
                    CombinedToolset = New Toolsets.Toolset(New Toolsets.Toolset() {_toolset, _ActiveTool.Toolset, _ExtraTools.Toolset(Nothing)})
                    CombinedToolset.Validate()
                Else
                    ' Returns right away, so in this case tool values are not loaded from the
                    ' building and the enabled and checked states below are not applied.
                    Return New Toolsets.Toolset(New Toolsets.Toolset() {_toolset, _ExtraTools.Toolset(Nothing)})
                End If

                ' Fills the tool values from the matching properties of _Building, with an empty
                ' prefix.
                CombinedToolset.UpdateToolValuesFromObject(_Building, "")

                ' Snap step is editable only while snap to grid is on. UpdateMyToolset refreshes
                ' this tool after a "snaptogrid" change.
                CombinedToolset.GetTool("SnapStep").Enabled = _Building.SnapSettings.SnapToGrid
                ' Example: a floor plan that is a vector drawing and does not keep its original
                ' colours enables FloorPlanColor; an image plan, or one that keeps its colours,
                ' disables it.
                CombinedToolset.GetTool("FloorPlanColor").Enabled = _Building.ActiveFloor.HasFloorPlan AndAlso Not _Building.ActiveFloor.FloorPlan.IsImage AndAlso Not _Building.ActiveFloor.FloorPlan.KeepOriginalColors
                CombinedToolset.GetTool("RemoveFloorPlan").Enabled = _Building.ActiveFloor.HasFloorPlan
                CombinedToolset.GetTool("SnapToFloorPlan").Enabled = _Building.ActiveFloor.HasFloorPlan AndAlso Not _Building.ActiveFloor.FloorPlan.IsImage
                ' The floor below and floor above buttons are enabled only if such a floor exists,
                ' and are checked according to the active floor's show flags.
                CombinedToolset.GetTool("FloorBelow").Enabled = _Building.ActiveFloor.HasFloorBelow
                CombinedToolset.GetTool("FloorAbove").Enabled = _Building.ActiveFloor.HasFloorAbove
                DirectCast(CombinedToolset.GetTool("FloorBelow"), Toolsets.StateButton).Checked = _Building.ActiveFloor.ShowFloorBelow
                DirectCast(CombinedToolset.GetTool("FloorAbove"), Toolsets.StateButton).Checked = _Building.ActiveFloor.ShowFloorAbove

                ' Printing and all three exports (PDF, DWG, and DWG with form) depend on the
                ' single CanPrint licence restriction.
                CombinedToolset.GetTool("sPrint").Enabled = VelmeMex.Licensing.License.Instance.Restrictions.CanPrint
                CombinedToolset.GetTool("PDF").Enabled = VelmeMex.Licensing.License.Instance.Restrictions.CanPrint
                CombinedToolset.GetTool("DWG").Enabled = VelmeMex.Licensing.License.Instance.Restrictions.CanPrint
                CombinedToolset.GetTool("DWGWithForm").Enabled = VelmeMex.Licensing.License.Instance.Restrictions.CanPrint

                CombinedToolset.GetTool("sPrint").Tooltip = _Strings.LocalizedString("PrintFloorPlan")
                CombinedToolset.GetTool("PDF").Tooltip = _Strings.LocalizedString("ExportToPDF_Tooltip")
                CombinedToolset.GetTool("DWG").Tooltip = _Strings.LocalizedString("ExportToDWG_Tooltip")
                CombinedToolset.GetTool("DWGWithForm").Tooltip = _Strings.LocalizedString("ExportToDWGWithForm_Tooltip")

                Return CombinedToolset
            End Get
        End Property

        ''' <summary>
        ''' Collects the lower-case command names this editor handles. These are the fixed names,
        ''' plus the alignment names in lower case, plus the active tool's and the floor manager's
        ''' commands. Duplicates are not removed.
        ''' </summary>
        Public ReadOnly Property CommandSet As System.Collections.Generic.List(Of String)
            Get

                Dim Commands As New List(Of String) From
                    {
                    "editwallcontypes",
                    "editcolumncontypes",
                    "editbeamcontypes",
                    "editwindowtypes",
                    "editdoortypes",
                    "editslabcontypes",
                    "editroofcontypes",
                    "afterundo",
                    "beforeundo",
                    "afterredo",
                    "beforeredo",
                    "importbuildingmodel",
                    "removefloorplan",
                    "editopacity2d",
                    "presave",
                    "cut",
                    "copy",
                    "paste",
                    "rotate",
                    "mirroronhorizontalaxis",
                    "mirroronverticalaxis",
                    "move",
                    "breakwallconnections",
                    "bridgetype",
                    "buildingtree",
                    "vdgrid",
                    "recordactions",
                    "recordbuildingsnapshot",
                    "plineaddvertexbtn",
                    "plinedeletevertexbtn",
                    "debugtoolset", "recalculatezonesurfaces",
                    "arraytabular", "arraypolar", "vdgc", "makeblock"}

                ' AlignmentToolNames is mixed case, so it is lower-cased to match the rest of the
                ' list.
                Commands.AddRange(AlignmentToolNames.ConvertAll(Of String)(Function(n) n.ToLowerInvariant))
                ' Reads _ActiveTool.CommandSet directly, so the result depends on which tool is
                ' active when the property is read.
                Commands.AddRange(_ActiveTool.CommandSet)
                Commands.AddRange(_FloorManager.CommandSet)

                Return Commands

            End Get
        End Property
        ''' <summary>
        ''' Builds a new mixed-case list on every call, so callers cannot change a shared instance.
        ''' </summary>
        Public Shared ReadOnly Property AlignmentToolNames() As List(Of String)
            Get
                Return New List(Of String) From
                {
                "HorizontalAlignLeft",
                "HorizontalAlignCenter",
                "HorizontalAlignRight",
                "VerticalAlignTop",
                "VerticalAlignCenter",
                "VerticalAlignBottom",
                "VerticalDistributeTop",
                "VerticalDistributeCenter",
                "VerticalDistributeBottom",
                "HorizontalDistributeLeft",
                "HorizontalDistributeCenter",
                "HorizontalDistributeRight"
                }
            End Get
        End Property

        ''' <summary>
        ''' Lists the lower-case keys of the built-in tools in a fixed order, then the keys of any
        ''' extra 2D tools.
        ''' </summary>
        Private ReadOnly Property ToolNames() As System.Collections.Generic.List(Of String)
            Get
                Dim Tools As New List(Of String) From {
                    "arrowtool",
                    "walltool",
                    "windowtool",
                    "doortool"
                    }

                Tools.AddRange(New List(Of String) From {
                               "columntool",
                                "beamtool",
                    "slabtool",
                    "rooftool",
                               "overhangtool",
                               "fintool",
                                "obstacletool",
                               "thermalbridgetool",
                                "zonetool"})
                Tools.AddRange(
                            New List(Of String) From {
                            "zoomtool",
                            "zoomextends",
                            "zoomwindow",
                            "zoomin",
                            "zoomout",
                            "pan",
                            "texttool",
                            "annotationtool",
                            "geometrytool",
                            "polylinetool",
                            "rectangletool",
                            "circletool",
                            "roomtool",
                            "dimensiontool",
                            "blocktool",
                            "symboltool"
                            }
                            )

                Tools.Add("legendtool")

                If _ExtraTools.ExtraEditor2DTools IsNot Nothing Then

                    ' Only StateButton tools placed directly in the extra groups are taken here;
                    ' other tool types in a group are skipped by OfType.
                    Tools.AddRange(_ExtraTools.ExtraEditor2DTools.SelectMany(Function(group) group.Tools).OfType(Of StateButton)().Select(Function(t) t.Key.ToLowerInvariant))
                    ' Tools nested one level inside PopupMenu entries are added as well, and their
                    ' keys are also lower-cased.
                    Tools.AddRange(_ExtraTools.ExtraEditor2DTools.SelectMany(Function(group) group.Tools).OfType(Of PopupMenu)().SelectMany(Function(pm) pm.Tools).Select(Function(t) t.Key.ToLowerInvariant))
                End If

                Return Tools
            End Get

        End Property

        ''' <summary>
        ''' Handles a tool state change from the UI. The action is recorded first, then the change
        ''' goes either to the floor manager alone or through the editor's own handling, the extra
        ''' tools, the active tool and Action.
        ''' </summary>
        Public Sub UpdateMyToolset(ByVal toolKey As String, ByVal e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
            ActionRecording(toolKey, e)

            ' Keys are compared in lower case. A key claimed by the floor manager skips all of the
            ' editor's own handling below.
            If _FloorManager.CommandSet.Contains(toolKey.ToLowerInvariant()) Then
                _FloorManager.UpdateMyToolset(toolKey, e)
            Else
                ' Applies the new state to a freshly combined toolset from the ToolSet property.
                ToolSet.UpdateToolState(toolKey, e)

                ' Looks for a building property bound to this tool in the editor's own toolset.
                ' Nothing means the tool is not tied to a building value, so no undo command or
                ' event is produced.
                Dim Change As Triple(Of String, Object, Object) = _toolset.GetObjectValueChangeFromTool(toolKey, e, _Building, "")
                If Change IsNot Nothing Then
                    ' Wraps the change in an undoable command whose label is the localized
                    ' "Modified_" text followed by the tool key.
                    Dim ChangeCommand As New ArchElementCommand(New UndoableChange(_Building, Change.A, Change.B, Change.C, Nothing, ""),
                                                                _Strings.LocalizedString("Modified_") & toolKey)
                    RaiseEvent DataChanged(ChangeCommand, Me)

                    ' These run after DataChanged has been raised. Handlers of that event run
                    ' synchronously, so the building values read here already reflect them.
                    Select Case toolKey.ToLowerInvariant()
                        Case "grid"
                            ActiveFloorSketch.Document.GridMeasure.Visible = _Building.ActiveFloor.GridVisible
                            ActiveFloorSketch.RedrawDocument("Grid changed")
                        ' Snap step's enabled state comes from SnapToGrid, so the visual tool is
                        ' refreshed; the floor below and above cases refresh their checked state
                        ' the same way.
                        Case "snaptogrid"
                            RaiseEvent UpdateVisualisedToolset(ToolSet.GetTool("SnapStep"), False)
                        Case "floorbelow"
                            RaiseEvent UpdateVisualisedToolset(ToolSet.GetTool("FloorBelow"), False)
                        Case "floorabove"
                            RaiseEvent UpdateVisualisedToolset(ToolSet.GetTool("FloorAbove"), False)
                    End Select
                End If

                ' Extra tools get the key only if their own command list contains it in lower
                ' case.
                If _ExtraTools.CommandSet.Contains(toolKey.ToLowerInvariant()) Then _ExtraTools.UpdateMyToolset(toolKey, e)
                ' The TypeOf test is False when _ActiveTool is Nothing, so it also guards against
                ' having no active tool.
                If TypeOf _ActiveTool Is VelmeMex.Architectural.Tools.ITool Then _ActiveTool.UpdateMyToolset(toolKey, e)

                ' Runs last, after all state, undo and view updates, so the action sees the
                ' updated building.
                Action(toolKey, e.Sender)
            End If
        End Sub

        ''' <summary>
        ''' Sets Checked on option buttons, state buttons and popup menus. Any other tool type is
        ''' left unchanged without an error.
        ''' </summary>
        Private Sub SetChecked(ByVal t As Toolsets.Tool, ByVal Checked As Boolean)
            If TypeOf (t) Is Toolsets.OptionButton Then
                DirectCast(t, Toolsets.OptionButton).Checked = Checked
            ElseIf TypeOf (t) Is Toolsets.StateButton Then
                DirectCast(t, Toolsets.StateButton).Checked = Checked
            ElseIf TypeOf (t) Is Toolsets.PopupMenu Then
                DirectCast(t, Toolsets.PopupMenu).Checked = Checked
            End If

        End Sub
#End Region


    End Class
End Namespace
