' Builds the ribbon toolset for the arrow (selection) tool from whatever is selected on the
' building's active floor, and holds the tool's state and its ITool plumbing. The Toolset property
' branches on the selection: nothing selected gives the floor tools, one element gives the toolset
' of the tool that edits that element type, and several give a toolset of shared actions built by
' MultiToolSet. Other tools are fetched through the GetTool event, and units through GenericEvent,
' so the host must handle both. Every toolset that has ribbon tabs also gets a clipboard group
' whose Paste, Cut and Copy buttons are enabled from the current clipboard data and selection.
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Architectural.Libraries
Imports VelmeMex.Architectural.Libraries.BuildingElements
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UI.Editor2D
Imports VelmeMex.Architectural.UI.Tools
Imports VelmeMex.Architectural.UI.Tools.Beams
Imports VelmeMex.Architectural.UI.Tools.Columns
Imports VelmeMex.Architectural.UI.Tools.ThermalBridges
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Localization
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Element = VelmeMex.Architectural.Elements.Element
Imports VelmeMex.Architectural.Elements
Imports VectorDraw.Render
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural.UI.VectorDrawToVelmeMexConverters
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.TSystem.Collections
Imports VelmeMex.WindowsForms.Inputs
Imports VectorDraw.Professional.Constants
Imports vdControls

Namespace Tools
    Partial Public Class ArrowTool
        Implements ITool

#Region "Tool interface"

        Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
        Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset
        Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate

#End Region

        ''' <summary>
        ''' Acts as a keyed request channel to the host: the Units property raises it with the key
        ''' "GetUnits" and reads back whatever value a handler assigned.
        ''' </summary>
        Public Event GenericEvent As GenericEventEventHandler

        Public Shared UnitTestModifierKeys As Keys = Keys.None

        ''' <summary>
        ''' Point captured at mouse down; Reset sets it back to Nothing.
        ''' </summary>
        Private _MouseDownPoint As Elements.aPoint
        Private document As vdDocument
        Private _vd As vdFramedControl
        Private _Building As Elements.Building
        Private _StatusLabel As System.Windows.Forms.Label

        ''' <summary>
        ''' Interaction state; Reset returns it to ActionType.None.
        ''' </summary>
        Private _currentAction As ActionType = ActionType.None
        Private _currentActionParameters As String
        Private _currentToolset As Toolset

        Private _LockedElement As Element

        ''' <summary>
        ''' Working state for moving elements: the elements being moved, their preview outlines and
        ''' the last preview point.
        ''' </summary>
        Private _ElementsToMove As New List(Of Elements.Element)
        Private _MovePreviewOutlines As New List(Of vdFigure)
        Private _PrevMovePoint As gPoint = Nothing

        Private _language As String
        Private _ExtraTools As IEditingTools 'Specific tools for elements from extension assemblies, which aren't default tools for these elements.

        Private _ContextMenu As ContextMenuStrip
        Dim _ContextMenuIsVisible As Boolean

        ''' <summary>
        ''' Counter for cycling through selection candidates; Activate and DeactivateTool both reset
        ''' it to 0, so cycling always restarts when the tool is switched.
        ''' </summary>
        Private _CycleSelect As Integer = 0

        Private _Strings As LocalizedStrings
        Private _ClipboardStrings As LocalizedStrings
        Private pointInputAcceptor As UI.IPointInputAcceptor

        ''' <summary>
        ''' The vdDocument is taken from the control's active document once, here, so later document
        ''' switches on the control are not followed by this instance.
        ''' </summary>
        Sub New(vd As vdFramedControl, building As Elements.Building, statusLabel As System.Windows.Forms.Label, language As String, extraTools As IEditingTools, buildingModelToolset As Toolset)
            _vd = vd
            document = vd.BaseControl.ActiveDocument
            _Building = building
            _StatusLabel = statusLabel
            _language = language
            _ExtraTools = extraTools
            ' Resource names carry the language as a suffix, e.g. language "en" loads
            ' "Architectural\ArrowTool_en" and "clipboard\clipboard-ribbon_en".
            _Strings = New LocalizedStrings("Architectural\ArrowTool_" & language)
            _ClipboardStrings = New LocalizedStrings("clipboard\clipboard-ribbon_" & language)
            ' Runs last, after every field including both string tables has been assigned.
            InitializeContextMenu(buildingModelToolset)
        End Sub


        ''' <summary>
        ''' Drops any action in progress: no mouse-down point, default cursor and ActionType.None.
        ''' </summary>
        Public Sub Reset() Implements ITool.Reset
            _MouseDownPoint = Nothing
            SetCursor(CursorType.Default)
            _currentAction = ActionType.None
        End Sub

        Public Sub Activate(Optional Args As Object = Nothing) Implements ITool.Activate
            _vd.SetCursor(CursorType.Default)
            _CycleSelect = 0
        End Sub

        Public Sub DeactivateTool() Implements ITool.DeactivateTool
            _CycleSelect = 0
        End Sub

        Private ReadOnly Property Units As Units
            Get
                ' The handler must assign the value through the event argument; if no handler
                ' does, or it leaves it Nothing, a default Units instance is returned instead.
                Dim unitsValue As Object = Nothing
                RaiseEvent GenericEvent("GetUnits", unitsValue)
                If Not unitsValue Is Nothing Then Return DirectCast(unitsValue, Units)
                Return New Units()
            End Get
        End Property

        Public ReadOnly Property Name As String Implements ITool.Name
            Get
                Return "ArrowTool"
            End Get
        End Property

        Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
            Get
                Return _ContextMenu
            End Get
        End Property

        Public ReadOnly Property ViewAction As Boolean
            Get
                Return Util.IsInViewAction(document)
            End Get
        End Property

        Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
            Get
                ' The toolset is rebuilt on every read, and the result is also kept in
                ' _currentToolset.
                _currentToolset = Nothing
                ' A fresh clipboard group is made on each read; it is only inserted further down
                ' if the chosen toolset lacks one.
                Dim clipboardGroup As New RibbonGroup("Clipboard", _Strings.LocalizedString("Clipboard"))
                clipboardGroup.Tools.Add(New Button("Paste", _ClipboardStrings.LocalizedString("toolPaste"), "", "Common\paste_32.png", "Common\paste_32.png", Tool.ToolSize.Large, "", False, True))
                clipboardGroup.Tools.Add(New Button("Cut", "", _ClipboardStrings.LocalizedString("toolCut"), "Common\cut_16.png", "Common\cut_16.png", Tool.ToolSize.Small, "", False, True))
                clipboardGroup.Tools.Add(New Button("Copy", "", _ClipboardStrings.LocalizedString("toolCopy"), "Common\copy_16.png", "Common\copy_16.png", Tool.ToolSize.Small, "", False, True))
                ' With nothing selected the shared floor toolset is shown and renamed
                ' "FloorTools".
                If _Building.ActiveFloor.Selection.Count = 0 Then
                    _currentToolset = FloorManager.SharedToolset(_Building)
                    _currentToolset.Name = "FloorTools"
                ElseIf _Building.ActiveFloor.Selection.Count = 1 Then
                    ' Single selection: the branches are tested in order and the first match wins;
                    ' TypeOf also matches subclasses. A NorthAngle falls back to the floor tools
                    ' like an empty selection.
                    Dim selection As Element = _Building.ActiveFloor.Selection.Item(0)
                    If TypeOf (selection) Is Elements.NorthAngle Then
                        _currentToolset = FloorManager.SharedToolset(_Building)
                        _currentToolset.Name = "FloorTools"
                    ElseIf TypeOf (selection) Is Elements.Wall Then
                        ' Each branch follows one pattern: ask the host for the tool registered
                        ' under a name through GetTool, cast it to its concrete type, take its
                        ' toolset for the selected element and set the toolset name.
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("WallTool", tool)
                        Dim wallTool = CType(tool, WallTool)
                        _currentToolset = wallTool.SelectedWallToolset(DirectCast(selection, Elements.Wall))
                        _currentToolset.Name = "WallTools"
                    ElseIf selection.GetType = GetType(Elements.Door) Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("DoorTool", tool)
                        Dim doorTool = CType(tool, DoorTool)
                        _currentToolset = doorTool.SelectedDoorToolset(DirectCast(selection, Elements.Door))
                        _currentToolset.Name = "DoorTools"
                    ElseIf TypeOf (selection) Is Elements.Window Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("WindowTool", tool)
                        Dim windowTool = CType(tool, WindowTool)
                        _currentToolset = windowTool.SelectedWindowToolset(DirectCast(selection, Elements.Window))
                        _currentToolset.Name = "WindowTools"
                    ElseIf TypeOf (selection) Is Elements.Text Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("TextTool", tool)
                        Dim textTool = CType(tool, TextTool)
                        _currentToolset = textTool.SelectedTextToolset(DirectCast(selection, Elements.Text))
                        _currentToolset.Name = "TextTools"
                    ElseIf TypeOf (selection) Is Elements.Annotation Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("AnnotationTool", tool)
                        Dim textTool = CType(tool, AnnotationTool)
                        _currentToolset = textTool.SelectedToolset(DirectCast(selection, Elements.Annotation))
                        _currentToolset.Name = "AnnotationTools"
                    ElseIf TypeOf selection Is Elements.Polyline Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("PolylineTool", tool)
                        Dim polylineTool = CType(tool, PolylineTool)
                        _currentToolset = polylineTool.SelectedToolset(DirectCast(selection, Elements.Polyline))
                        _currentToolset.Name = "Polylinetools"
                    ElseIf TypeOf selection Is Elements.Rectangle Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("RectangleTool", tool)
                        Dim rectangleTool = CType(tool, RectangleTool)
                        _currentToolset = rectangleTool.SelectedToolset(DirectCast(selection, Elements.Rectangle))
                        _currentToolset.Name = "Rectangletools"
                    ElseIf TypeOf selection Is Elements.Circle Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("CircleTool", tool)
                        Dim circleTool = CType(tool, CircleTool)
                        _currentToolset = circleTool.SelectedToolset(DirectCast(selection, Elements.Circle))
                        _currentToolset.Name = "CircleTool"
                    ElseIf TypeOf selection Is Elements.Room Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("RoomTool", tool)
                        Dim roomTool = CType(tool, RoomTool)
                        _currentToolset = roomTool.SelectedToolset(DirectCast(selection, Elements.Room))
                        _currentToolset.Name = "RoomTools"
                    ElseIf TypeOf (selection) Is Elements.Slab Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("SlabTool", tool)
                        Dim slabTool = CType(tool, SlabTool)
                        _currentToolset = slabTool.SelectedElementToolset(DirectCast(selection, Elements.Slab))
                        _currentToolset.Name = "SlabTools"
                    ElseIf TypeOf (selection) Is Elements.Column Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("ColumnTool", tool)
                        Dim columnTool = CType(tool, Columns.ColumnTool)
                        _currentToolset = columnTool.SelectedColumnToolset(DirectCast(selection, Elements.Column))
                        _currentToolset.Name = "ColumnTools"
                    ElseIf TypeOf (selection) Is Elements.Beam Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("BeamTool", tool)
                        Dim beamTool = CType(tool, Beams.BeamTool)
                        _currentToolset = beamTool.SelectedBeamToolset(DirectCast(selection, Elements.Beam))
                        _currentToolset.Name = "BeamTools"
                    ElseIf TypeOf (selection) Is Elements.Roof Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("RoofTool", tool)
                        Dim roofTool = CType(tool, RoofTool)
                        _currentToolset = roofTool.GetSelectedElementToolset(DirectCast(selection, Elements.Roof))
                        _currentToolset.Name = "RoofTools"
                    ElseIf TypeOf (selection) Is Elements.ThermalBridge Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("ThermalBridgeTool", tool)
                        Dim thermalBridgeTool = CType(tool, Tools.ThermalBridges.ThermalBridgeTool)
                        _currentToolset = thermalBridgeTool.SelectedThermalBridgeToolset(DirectCast(selection, Elements.ThermalBridge))
                        _currentToolset.Name = "ThermalBridgeTools"
                    ElseIf TypeOf selection Is Elements.Dimension Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("DimensionTool", tool)
                        Dim dimensionTool = CType(tool, DimensionTool)
                        _currentToolset = dimensionTool.SelectedDimensionToolset(DirectCast(selection, Elements.Dimension))
                        _currentToolset.Name = "DimensionTools"
                    ElseIf TypeOf selection Is Elements.SolarPath Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("SolarPathTool", tool)
                        Dim solarPathTool = CType(tool, SolarPathTool)
                        ' Solar paths use the tool's general toolset rather than one built for the
                        ' selected element, and the name is left as the tool set it.
                        _currentToolset = solarPathTool.Toolset
                    ElseIf TypeOf selection Is Elements.Symbol Then
                        Dim tool As ITool = Nothing
                        RaiseEvent GetTool("SymbolTool", tool)
                        Dim symbolTool = CType(tool, SymbolTool)
                        _currentToolset = symbolTool.SelectedSymbolToolset(DirectCast(selection, Elements.Symbol))
                    Else
                        ' Any element type not handled above is passed to the extension-assembly
                        ' tools, which supply its toolset.
                        _currentToolset = _ExtraTools.Toolset(selection)
                    End If
                Else
                    ' Two or more selected elements get the combined multi-selection toolset.
                    _currentToolset = MultiToolSet()
                End If
                ' The null-conditional chain gives Nothing when there is no toolset or ribbon, and
                ' VB treats that as False, so such toolsets are returned without clipboard
                ' buttons.
                If _currentToolset?.Ribbon?.Tabs.Any() Then
                    ' Only the first tab is checked and changed; inserting at index 0 puts the
                    ' clipboard group first, and the check keeps it from appearing twice.
                    If _currentToolset.Ribbon.Tabs(0).Group("Clipboard") Is Nothing Then
                        _currentToolset.Ribbon.Tabs(0).Groups.Insert(0, clipboardGroup)
                    End If
                    ' The button states are recalculated on every read, so they reflect the
                    ' clipboard and selection at the time the toolset is requested.
                    _currentToolset.GetTool("Paste").Enabled = HaveDataForPaste()
                    ' Cut and Copy share one test because both need something copyable selected.
                    Dim haveSelection = CanCopySelection()
                    _currentToolset.GetTool("Cut").Enabled = haveSelection
                    _currentToolset.GetTool("Copy").Enabled = haveSelection
                End If
                Return _currentToolset
            End Get
        End Property
        ''' <summary>
        ''' True as soon as any selected element is not a NorthAngle. E.g. a selection of one
        ''' NorthAngle plus one Wall returns True at the Wall, while a selection of only a
        ''' NorthAngle loops through and returns False.
        ''' </summary>
        Private Function CanCopySelection() As Boolean
            If _Building.ActiveFloor.Selection.Count = 0 Then
                Return False
            Else
                For Each element As Element In _Building.ActiveFloor.Selection
                    If TypeOf element Is Elements.NorthAngle Then
                    Else
                        Return True
                    End If
                Next
                Return False
            End If
        End Function
        ''' <summary>
        ''' Builds the toolset shown when several elements are selected: one "Model" tab with one
        ''' selection group holding move, rotate, mirror, alignment and block buttons.
        ''' </summary>
        Private Function MultiToolSet() As Toolset

            ' Each selected element contributes its list of common property keys, and the
            ' intersection keeps only the keys that all of them share.
            Dim ToolsLists As New List(Of List(Of String))
            For Each element As Element In _Building.ActiveFloor.Selection
                ToolsLists.Add(element.CommonProperties)
            Next
            Dim commonToolKeys As List(Of String) = TSystem.Collections.Utils.Intersect(ToolsLists)

            Dim multiSelectionToolset As New Toolset("MultiTools")
            Dim tabModel As New RibbonTab("TabModel", "Model", "", True)
            multiSelectionToolset.Ribbon.Tabs.Add(tabModel)
            ' The caption puts the count in front of the localized text, e.g. three selected
            ' elements give "3" followed by the "SelectedItems" string with no separator added.
            Dim selectionGroup As New RibbonGroup("GroupSelection", CStr(_Building.ActiveFloor.Selection.Count) & _Strings.LocalizedString("SelectedItems"))
            tabModel.Groups.Add(selectionGroup)
            For Each tool In selectionGroup.Tools
                tool.Visible = commonToolKeys.Contains(tool.Key)
            Next

            ' Move, Rotate, both mirror buttons and MakeBlock are added unconditionally and pass
            ' the same trailing arguments as the clipboard buttons.
            selectionGroup.AddTool(New Button("Move", _Strings.LocalizedString("Move"),
                                              _Strings.LocalizedString("Move_Tooltip"),
                                              "architectural\move_16.png", "architectural\move_32.png",
                                              Tool.ToolSize.Large, "", True, True))

            selectionGroup.AddTool(New Button("Rotate", _Strings.LocalizedString("Rotate"),
                                              _Strings.LocalizedString("Rotate_Tooltip"),
                                              "architectural\rotate_16.png", "architectural\rotate_32.png",
                                              Tool.ToolSize.Large, "", True, True))

            selectionGroup.AddTool(New Button("MirrorOnHorizontalAxis", _Strings.LocalizedString("MirrorH"),
                                              _Strings.LocalizedString("MirrorH_Tooltip"),
                                              "architectural\mirror_horizontal_axis_16.png",
                                              "architectural\mirror_horizontal_axis_32.png", Tool.ToolSize.Large, "", True, True))
            selectionGroup.AddTool(New Button("MirrorOnVerticalAxis", _Strings.LocalizedString("MirrorV"),
                                              _Strings.LocalizedString("MirrorV_Tooltip"),
                                              "architectural\mirror_vertical_axis_16.png",
                                              "architectural\mirror_vertical_axis_32.png", Tool.ToolSize.Large, "", True, True))

            ' One button per alignment name; the name serves as the tool key, the localized label
            ' key, the tooltip key with "_Tooltip" appended and the stem of both icon paths, e.g.
            ' "architectural\Align_select_" & name & "_16.png". These buttons omit the trailing
            ' arguments the other buttons pass.
            AlignmentToolNames.ForEach(
                Sub(itemName)
                    selectionGroup.AddTool(New Button(itemName, _Strings.LocalizedString(itemName),
                                                      _Strings.LocalizedString(itemName & "_Tooltip"),
                                                      "architectural\Align_select_" & itemName & "_16.png",
                                                      "architectural\Align_select_" & itemName & "_32.png", Tool.ToolSize.Large))
                End Sub)


            ' The block button uses the 32-pixel icon for both its small and large images.
            selectionGroup.AddTool(New Button("MakeBlock", _Strings.LocalizedString("MakeBlock"),
                                              _Strings.LocalizedString("MakeBlock_Tooltip"),
                                              "architectural\block_32.png", "architectural\block_32.png",
                                              Tool.ToolSize.Large, "", True, True))

            Return multiSelectionToolset
        End Function

        Public Event SketchAsPreview As SketchAsPreviewEventHandler

        ''' <summary>
        ''' Raised by the Toolset property with a tool name; a handler has to return the matching
        ''' tool instance through the second argument before the cast that follows it.
        ''' </summary>
        Public Event GetTool As GetToolEventHandler
        Public Event CanDeleteElement As CanDeleteElementEventHandler
    End Class
End Namespace
