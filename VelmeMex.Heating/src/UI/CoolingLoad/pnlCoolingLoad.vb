' Shows a tree of the project's cooling-load nodes on the left and, on the right, a panel built
' for whichever node is selected. A tree selection goes through CreatePanelFor, which clears the
' room-load state, builds the node's panel and, for room load nodes, fills that state through
' GetLoadsGrid. ShowPanel then swaps in the panel, moves the DataChanged hook to it, drops the
' cached merged toolset and re-enables Add and Remove. Row edits become Commands raised through
' DataChanged, and AfterLoadsChanged refreshes the grid, the tree figures and the tools. Action,
' ProcessKeyStroke, UpdateMyToolset and HelpTopic handle what they can here and pass everything
' else to the child panel.
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports Infragistics.Win.UltraWinGrid
Imports NodeType = VelmeMex.Heating.UI.CoolingLoad.TreeLoader.NodeType

Namespace UI.CoolingLoad
''' <summary>
''' The cooling load tab: the tree of building, settings, schedules, zones (flats) and rooms on
''' the left, and on the right the panel of the selected node. The ribbon shows this panel's tools
''' merged with those of the panel shown, and commands it does not handle go to that panel.
''' </summary>
Partial Public Class pnlCoolingLoad
    Implements IDataChanger, IReceivesActions, IHasHelp, IHasToolSet, IRaisesGenericEvent, INotifyOnTabActivate

#Region "Fields"
    ''' <summary>
    ''' The project that every child panel and the tree loader are built on.
    ''' </summary>
    Private ReadOnly _Project As HeatingProject
    ''' <summary>
    ''' Builds the tree nodes and later refreshes their load figures in place. It is made once, in
    ''' the constructor.
    ''' </summary>
    Private ReadOnly _TreeLoader As TreeLoader
    ''' <summary>
    ''' Built once by GetToolset, on the first read of ToolSet or the first EnableTools call,
    ''' whichever comes first. After that only its AddRow and SubtractRow enabled states change.
    ''' </summary>
    Private _OwnToolSet As Toolset
    ''' <summary>
    ''' Cache of the merged toolset. ShowPanel sets it to Nothing, so the next ToolSet read merges
    ''' in the new child's tools.
    ''' </summary>
    Private _ToolSet As Toolset
    ''' <summary>
    ''' The panel shown on the right, Nothing when the node has none.
    ''' </summary>
    Private _Child As Control
    ''' <summary>
    ''' For a room load node: the room, the list of loads shown and how a new load is made.
    ''' </summary>
    Private _LoadsRoom As Room
    ''' <summary>
    ''' _LoadsList is the list the loads grid is bound to. When _NewLoad is Nothing, as for surfaces
    ''' and results, rows can be neither added nor removed.
    ''' </summary>
    Private _LoadsList As IList
    Private _NewLoad As Func(Of Object)
#End Region

#Region "Events"
    ''' <summary>
    ''' Commands from the child panels and from row edits are raised through this event. Recalculate
    ''' raises it with no command.
    ''' </summary>
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
#End Region

    Public Sub New(project As HeatingProject)
        InitializeComponent()
        _Project = project
        _TreeLoader = New TreeLoader(project)
    End Sub

#Region "Tree"
    ''' <summary>
    ''' Rebuilds the tree and selects again the node with the name selected before, if any.
    ''' </summary>
    Public Sub ReloadTree()
        ' The name is read before the nodes are cleared, because clearing loses the selection. The
        ' ?. keeps an empty tree from failing.
        Dim selectedName As String = CoolingLoadTree.SelectedNode?.Name
        ' Repainting is held off while the whole tree is rebuilt.
        CoolingLoadTree.BeginUpdate()
        CoolingLoadTree.Nodes.Clear()
        _TreeLoader.Load(CoolingLoadTree)
        CoolingLoadTree.EndUpdate()
        Dim node As TreeNode = Nothing
        ' Searches every level by node name. If several nodes share the name, the first one found
        ' is selected.
        If Not String.IsNullOrEmpty(selectedName) Then node = CoolingLoadTree.Nodes.Find(selectedName, True).FirstOrDefault
        ' Falls back to the first root when nothing was selected or the old name is gone. An empty
        ' tree leaves the selection at Nothing.
        If node Is Nothing AndAlso CoolingLoadTree.Nodes.Count > 0 Then node = CoolingLoadTree.Nodes(0)
        ' Selecting the new node raises AfterSelect, so the right-hand panel is rebuilt from the
        ' reloaded data.
        CoolingLoadTree.SelectedNode = node
    End Sub

    ''' <summary>
    ''' Refreshes the load figures of the existing nodes without rebuilding the tree. It is also
    ''' handed to pnlRoomSummary as a callback.
    ''' </summary>
    Private Sub UpdateTreeLoads()
        _TreeLoader.UpdateCoolingLoad(CoolingLoadTree)
    End Sub

    Private Sub CoolingLoadTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles CoolingLoadTree.AfterSelect
        If e.Node Is Nothing Then Return
        ' Each selection makes a fresh panel, and ShowPanel disposes the previous one.
        ShowPanel(CreatePanelFor(e.Node))
    End Sub

    ''' <summary>
    ''' The panel for a node, by the node's type. Room load nodes get a grid of that load kind.
    ''' </summary>
    Private Function CreatePanelFor(node As TreeNode) As Control
        ' Reset first, so a node without a loads grid leaves no stale list behind. AddRow,
        ' SubtractRow and EnableTools then see no loads.
        _LoadsRoom = Nothing
        _LoadsList = Nothing
        _NewLoad = Nothing
        ' The tag holds either a flat or a room, so at most one of these casts is not Nothing.
        Dim flat = TryCast(node.Tag, Elements.Flat)
        Dim room = TryCast(node.Tag, Room)

        Select Case TreeLoader.GetNodeType(node)
            Case NodeType.Building
                Return New pnlBuildingSummary(_Project).WithUpdatedResults()
            Case NodeType.Settings
                Return New pnlCoolingSettings(_Project)
            Case NodeType.Schedules
                Return New pnlProjectSchedules(_Project)
            Case NodeType.Shadings
                ' Shows the first of the project's local shadings.
                Return New PropertyGrid With {.SelectedObject = _Project.LocalShadings(0)}
            Case NodeType.PsychrometricChart
                Return New PropertyGrid With {.SelectedObject = _Project.PsychrometryChartSettings}
            Case NodeType.Flat
                ' When the tag is not a flat, the Select falls through and Nothing is returned,
                ' which leaves the right side empty.
                If flat IsNot Nothing Then Return New pnlFlat(_Project).WithFlat(flat)
            Case NodeType.ZonePeaks
                If flat IsNot Nothing Then Return New pnlViewZoneAndRoomsPeaks(_Project).WithFlat(flat)
            Case NodeType.ZoneProfiles
                If flat IsNot Nothing Then Return New pnlViewCoolingLoadProfiles(_Project).WithFlat(flat)
            Case NodeType.ZoneSummary
                Return New pnlCalculationResultsSummary(_Project)
            Case NodeType.ZonePsychrometry
                If flat IsNot Nothing Then
                    Dim psychrometry As New pnlZonePsychrometry(_Project)
                    psychrometry.SetFlat(flat)
                    Return psychrometry
                End If
            Case NodeType.AirConditionedRoom, NodeType.NonAirConditionedRoom
                If room IsNot Nothing Then Return New pnlRoomSummary(_Project, AddressOf UpdateTreeLoads).WithRoom(room)
            Case NodeType.RoomExternalLoads
                ' For a non-room tag, room?.Surfaces is Nothing and no grid is made. Surfaces get
                ' no newLoad, so their rows cannot be added or removed.
                Return GetLoadsGrid("GridSurfaces", room, room?.Surfaces, Nothing)
            Case NodeType.RoomPeople
                ' The lambdas capture this node's room, so AddRow creates loads that belong to
                ' that room.
                Return GetLoadsGrid("GridRoomPeople", room, room?.People, Function() New RoomPeople(room))
            Case NodeType.RoomLighting
                Return GetLoadsGrid("GridRoomLighting", room, room?.Lights, Function() New RoomLighting(room))
            Case NodeType.RoomMiscellaneous
                Return GetLoadsGrid("GridRoomMiscellaneous", room, room?.Miscellaneous, Function() New RoomMiscellaneous(room))
            Case NodeType.RoomVentilation
                Return GetLoadsGrid("GridRoomVentilation", room, room?.Ventilation, Function() New RoomAir(room, CoolingSettings.AirType.Ventilation))
            Case NodeType.RoomInfiltration
                Return GetLoadsGrid("GridRoomInfiltration", room, room?.Infiltration, Function() New RoomAir(room, CoolingSettings.AirType.Infiltration))
            Case NodeType.HeatGainsAndCoolingLoads
                ' Takes the room's results when the tag is a room and the flat's otherwise, so one
                ' node type serves both rooms and zones.
                Dim results = If(room?.CoolingCalculationResults, flat?.CoolingCalculationResults)
                ' The results become rows in the project's power unit. ToList gives the grid an
                ' IList, and no newLoad is passed, so rows cannot be added or removed.
                If results IsNot Nothing Then Return GetLoadsGrid("GridRoomHeatGainsAndCoolingLoads", room, Cooling.HourlyComponentExtensions.ToResultRows(results, _Project.Units.Unit_Power).ToList, Nothing)
            Case NodeType.NonAirConditionedSpaces
                Dim list As New pnlRoomsList()
                list.Initialize(_Project)
                ' Lists the rooms whose architectural room is not air-conditioned.
                list.SetRooms(_Project.Rooms.Where(Function(r) Not r.ArchRoom.IsAirConditioned))
                Return list
        End Select
        ' Unmatched types and missing tags end here, and ShowPanel then clears the right side.
        Return Nothing
    End Function

    ''' <summary>
    ''' The columns each room-load grid shows, in order, by group (a group of key Nothing makes none).
    ''' Their captions come from langres\Heating\pnlCoolingLoad: a column's under GridName_Column
    ''' (with the unit of a value that has one), a group's under its key.
    ''' </summary>
    Private Shared ReadOnly LoadsGridGroups As New Dictionary(Of String, (Key As String, Columns As String())()) From {
        {"GridSurfaces", {(Nothing, {"Label", "CoolingType", "AddedBy", "ElementTypeCodeAndDescription", "Area", "OrientationName", "WallColor", "ShadingCoefficient", "ShadingCoefficientGlassType", "ShadingCoefficientShadeName", "ExternalShadingName"})}},
        {"GridRoomPeople", {("GridGroupActivity", {"ActivityName", "SensibleWattPerPerson", "LatentWattPerPerson"}), ("GridGroupNumberOfPeople", {"Quantity", "UnitEnum", "NoOfPeople"}), ("GridGroupVarious", {"RadiantFraction", "ScheduleName"})}},
        {"GridRoomLighting", {("GridGroupLightingWatt", {"Name", "Quantity", "UnitEnum", "Watt"}), ("GridGroupVarious", {"RadiantFraction", "BallastFactor", "ScheduleName"})}},
        {"GridRoomMiscellaneous", {("GridGroupMiscellaneousSensible", {"Name", "SensibleValue", "SensibleUnitEnum", "SensibleWatt", "RadiantFraction"}), ("GridGroupMiscellaneousLatent", {"LatentValue", "LatentUnitEnum", "LatentWatt"}), ("GridGroupVarious", {"ScheduleName"})}},
        {"GridRoomVentilation", {("GridGroupAirFlow", {"Quantity", "UnitEnum", "AirFlowRate"}), ("GridGroupVarious", {"ScheduleName"})}},
        {"GridRoomInfiltration", {("GridGroupAirFlow", {"Quantity", "UnitEnum", "AirFlowRate"}), ("GridGroupVarious", {"ScheduleName"})}},
        {"GridRoomHeatGainsAndCoolingLoads", {(Nothing, {"Month", "Name", "Unit"}.Concat(Enumerable.Range(1, 24).Select(Function(h) $"H{h:00}")).ToArray)}}}

    ''' <summary>
    ''' .NET numeric format strings by column key. For example, 1234.5 shows as 1,234.50 under N2 in
    ''' en-US, N1 keeps one decimal and N0 rounds watts to whole numbers. Columns not listed keep
    ''' the grid's default format.
    ''' </summary>
    Private Shared ReadOnly LoadsGridFormats As New Dictionary(Of String, String) From {
        {"Quantity", "N2"}, {"SensibleValue", "N2"}, {"LatentValue", "N2"}, {"BallastFactor", "N2"}, {"AirFlowRate", "N2"}, {"Area", "N2"},
        {"ShadingCoefficient", "N2"}, {"RadiantFraction", "N1"}, {"Watt", "N0"}, {"SensibleWatt", "N0"}, {"LatentWatt", "N0"}}

    ''' <summary>
    ''' A grid of one kind of load of a room (or of a zone's 24-hour results, room Nothing), of the
    ''' columns and groups LoadsGridGroups gives it. A newLoad function makes AddRow and SubtractRow
    ''' available for the list.
    ''' </summary>
    Private Function GetLoadsGrid(gridName As String, room As Room, list As IList, newLoad As Func(Of Object)) As Control
        ' With no list there is no grid, and the fields keep the reset from CreatePanelFor.
        If list Is Nothing Then Return Nothing
        ' The state is stored before the grid is built, so EnableTools, AddRow and SubtractRow
        ' work on this list once ShowPanel shows the grid.
        _LoadsRoom = room
        _LoadsList = list
        _NewLoad = newLoad
        Dim grid As New UltraGrid With {.Name = gridName, .Dock = DockStyle.Fill}
        ' Every grid name that CreatePanelFor passes is a key of LoadsGridGroups.
        Dim groups = LoadsGridGroups(gridName)
        ' Translations grouped by language, read from the Heating resource named after this
        ' control.
        Dim translations = Localization.ResourceFiles.GetTranslations("Heating\" & Name)
        Dim strings As Dictionary(Of String, String) = Nothing
        ' If the lowercased language is missing, strings stays Nothing and group captions fall
        ' back to an empty string.
        translations.TryGetValue(Application.Current.Language.ToLowerInvariant, strings)
        ' The columns are flattened in group order. For example, GridRoomVentilation gives
        ' Quantity, UnitEnum, AirFlowRate and ScheduleName.
        Dim xGrid As New XGrid(grid, WindowsForms.Infragistics.Grids.GridMode.EditOnly, Application.Current.Language, translations, Name, groups.SelectMany(Function(g) g.Columns).ToArray)
        ' The layout method set here allows multi-row selection, applies the number formats and
        ' adds the column groups.
        xGrid.SetInitiateGridMethod(Sub(layout)
                                        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
                                        layout.Override.SelectTypeRow = SelectType.Extended
                                        ' Three header lines leave room for long captions and
                                        ' their units.
                                        layout.Bands(0).ColHeaderLines = 3
                                        For Each col In layout.Bands(0).Columns.Cast(Of UltraGridColumn).Where(Function(c) LoadsGridFormats.ContainsKey(c.Key))
                                            col.Format = LoadsGridFormats(col.Key)
                                        Next
                                        ' Existing groups are cleared first, so they are not
                                        ' repeated if the layout is set up again.
                                        WindowsForms.Infragistics.Grids.ClearGroups(layout)
                                        ' Groups whose key is Nothing add no group, so the
                                        ' surfaces and results grids keep flat headers.
                                        For Each g In groups.Where(Function(x) x.Key IsNot Nothing)
                                            WindowsForms.Infragistics.Grids.AddGroup(layout, g.Key, If(strings IsNot Nothing AndAlso strings.ContainsKey(g.Key), strings(g.Key), ""), g.Columns)
                                        Next
                                    End Sub)
        ' Selecting or clearing rows switches SubtractRow on or off.
        AddHandler grid.AfterSelectChange, Sub(s, e) EnableTools()
        AddHandler grid.AfterCellUpdate, Sub(s, e) AfterLoadsChanged()
        ' Each edit command gets AfterLoadsChanged as its undo/redo action, so undoing an edit
        ' also refreshes the grid and the tree.
        AddHandler xGrid.ChangedData, Sub(s, cmd) RaiseEvent DataChanged(cmd.WithAfterUndoRedoAction(AddressOf AfterLoadsChanged), Me)
        xGrid.CurrentUnits = _Project.Units.GetUnitDescriptions(True)
        xGrid.Datasource = list
        ' The hours are captioned by their time, over the captions the strings give.
        For Each col In grid.DisplayLayout.Bands(0).Columns.Cast(Of UltraGridColumn).Where(Function(c) c.Key Like "H##")
            col.Header.Caption = $"{col.Key.Substring(1)}:00"
        Next
        Return grid
    End Function

    ''' <summary>
    ''' Nothing whenever the shown panel is not a loads grid.
    ''' </summary>
    Private ReadOnly Property LoadsGrid As UltraGrid
        Get
            Return TryCast(_Child, UltraGrid)
        End Get
    End Property

    ''' <summary>
    ''' Replaces the panel on the right, hooks its events and refreshes the ribbon with its tools.
    ''' </summary>
    Private Sub ShowPanel(panel As Control)
        If _Child IsNot Nothing Then
            ' The old child is unhooked before it is disposed, so none of its events reach this
            ' panel any more.
            If TypeOf _Child Is IDataChanger Then RemoveHandler CType(_Child, IDataChanger).DataChanged, AddressOf Child_DataChanged
            PanelContainer.Controls.Remove(_Child)
            _Child.Dispose()
        End If
        ' A Nothing panel simply leaves the area empty.
        _Child = panel
        If _Child IsNot Nothing Then
            _Child.Dock = DockStyle.Fill
            If TypeOf _Child Is IDataChanger Then AddHandler CType(_Child, IDataChanger).DataChanged, AddressOf Child_DataChanged
            PanelContainer.Controls.Add(_Child)
        End If
        ' Clearing the cache makes the next ToolSet read merge with the new child.
        _ToolSet = Nothing
        EnableTools()
        ' Raised after the cache is cleared, so a ToolSet read in response builds the merge for
        ' the new child.
        RaiseEvent UpdateVisualisedToolset(Nothing, True)
    End Sub

    ''' <summary>
    ''' Passes the child's command on with the child as sender, then updates the tree figures the
    ''' change may affect.
    ''' </summary>
    Private Sub Child_DataChanged(cmd As Command, sender As Object)
        RaiseEvent DataChanged(cmd, sender)
        UpdateTreeLoads()
    End Sub
#End Region

#Region "Loads rows"
    Private Sub AddRow()
        If _LoadsList Is Nothing OrElse _NewLoad Is Nothing Then Return
        Dim item = _NewLoad.Invoke()
        ' The command carries AfterLoadsChanged as its follow-up action. It is executed here and
        ' raised so it can be recorded.
        Dim cmd As New Command(SimpleLocalization.L("Add row", "Προσθήκη γραμμής"), AddressOf AfterLoadsChanged, UndoableChange.AddToList(item, _LoadsList))
        cmd.Execute()
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    Private Sub SubtractRow()
        ' Removing also requires _NewLoad, so rows of surfaces and results cannot be removed.
        If _LoadsList Is Nothing OrElse _NewLoad Is Nothing OrElse LoadsGrid Is Nothing Then Return
        ' Selected rows are mapped to their bound objects, and rows without one are skipped.
        Dim items = LoadsGrid.Selected.Rows.Cast(Of UltraGridRow).Select(Function(r) r.ListObject).Where(Function(o) o IsNot Nothing).ToList
        If Not items.Any Then Return
        ' One command holds a RemoveFromList change for each selected item, so removing several
        ' rows is a single undo step.
        Dim cmd As New Command(SimpleLocalization.L("Remove row", "Διαγραφή γραμμής"), AddressOf AfterLoadsChanged, items.Select(Function(o) UndoableChange.RemoveFromList(o, _LoadsList)).ToArray)
        cmd.Execute()
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' Rebinds the grid to show the list changes, then the tree totals, then the tools, since the
    ''' selection may have changed.
    ''' </summary>
    Private Sub AfterLoadsChanged()
        LoadsGrid?.DataBind()
        UpdateTreeLoads()
        EnableTools()
    End Sub
#End Region

#Region "Calculation"
    ''' <summary>
    ''' Calculates the cooling loads of every zone after checking the construction types, then
    ''' shows the new loads in the tree and the panel.
    ''' </summary>
    Public Sub Recalculate()
        ' All the errors arrive as one string, and an empty string means the calculation may run.
        Dim errors = _Project.GetCoolingCalculationErrors()
        If Not String.IsNullOrEmpty(errors) Then
            MessageBox.Show(errors, SimpleLocalization.L("Cooling load", "Ψυκτικό φορτίο"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' The Finally restores the cursor even when the calculation throws.
        Cursor = Cursors.WaitCursor
        Try
            _Project.CalculateCoolingLoad()
        Finally
            Cursor = Cursors.Default
        End Try
        ' No command is attached, because the calculation is not an undoable step here.
        RaiseEvent DataChanged(Nothing, Me)
        ' Rebuilds the nodes with the new results and reselects the node by name, which recreates
        ' its panel.
        ReloadTree()
    End Sub
#End Region

#Region "Actions"
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' Commands are matched case-insensitively.
        Select Case cmd.ToLowerInvariant
            Case "recalculate"
                Recalculate()
                Return True
            Case "addrow"
                ' Handled here only when the current grid allows rows. Otherwise the command falls
                ' through to the child panel.
                If _NewLoad IsNot Nothing Then
                    AddRow()
                    Return True
                End If
            Case "subtractrow"
                If _NewLoad IsNot Nothing Then
                    SubtractRow()
                    Return True
                End If
            ' No Return here, so after the tree figures are refreshed the child panel also
            ' receives the undo or redo.
            Case "afterundo", "afterredo"
                UpdateTreeLoads()
        End Select
        ' Anything not handled above goes to the child. With no child that receives actions, the
        ' result is False.
        If TypeOf _Child Is IReceivesActions Then Return CType(_Child, IReceivesActions).Action(cmd, arg)
        Return False
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        If TypeOf _Child Is IReceivesActions Then CType(_Child, IReceivesActions).ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End Sub
#End Region

#Region "ToolSet"
    ''' <summary>
    ''' This panel's tools merged with the tools of the panel shown.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _OwnToolSet Is Nothing Then _OwnToolSet = GetToolset()
            If _ToolSet Is Nothing Then
                Dim childSet = If(TypeOf _Child Is IHasToolSet, CType(_Child, IHasToolSet).ToolSet, Nothing)
                ' Without child tools, the own set is used alone. Otherwise a new Toolset combines
                ' the two.
                _ToolSet = If(childSet Is Nothing, _OwnToolSet, New Toolset(_OwnToolSet, childSet))
            End If
            Return _ToolSet
        End Get
    End Property

    Private Function GetToolset() As Toolset
        Dim L = Function(en As String, gr As String) SimpleLocalization.L(en, gr)
        Dim groupCalculation As New RibbonGroup("GroupCoolingCalculation", L("Calculation", "Υπολογισμός"))
        groupCalculation.AddTool(New Button("Recalculate", L("Calculate", "Υπολογισμός"), L("Calculates the cooling loads", "Υπολογίζει τα ψυκτικά φορτία"), "Common\calc_16x16.png", "Common\calc_32.png", Tool.ToolSize.Large))
        Dim groupRows As New RibbonGroup("GroupCoolingLoadsRows", L("Loads", "Φορτία"))
        groupRows.AddTool(New Button("AddRow", L("Add", "Προσθήκη"), "", "Common\add_16.png", "Common\add_32.png", Enabled:=False))
        groupRows.AddTool(New Button("SubtractRow", L("Remove", "Αφαίρεση"), "", "Common\delete_16.png", "Common\delete_32.png", Enabled:=False))
        Return Toolset.GetToolset("TabCoolingLoad", L("Cooling load", "Κλιματισμός"), New List(Of RibbonGroup) From {groupCalculation, groupRows})
    End Function

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Tool state changes go to the child when it has tools, and otherwise to the merged set.
        If TypeOf _Child Is IHasToolSet Then
            CType(_Child, IHasToolSet).UpdateMyToolset(ToolKey, e)
        Else
            ToolSet.UpdateToolState(ToolKey, e)
        End If
    End Sub

    ''' <summary>
    ''' Rows can be added to a room's loads list; removing needs a selected row.
    ''' </summary>
    Private Sub EnableTools()
        ' This may run before ToolSet is first read, so the toolset is built here if needed.
        If _OwnToolSet Is Nothing Then _OwnToolSet = GetToolset()
        Dim canAdd = _NewLoad IsNot Nothing
        ' For example, a people grid with two selected rows enables both tools, while a surfaces
        ' grid enables neither.
        Dim canRemove = canAdd AndAlso LoadsGrid IsNot Nothing AndAlso LoadsGrid.Selected.Rows.Count > 0
        _OwnToolSet.EnableTool("AddRow", canAdd)
        _OwnToolSet.EnableTool("SubtractRow", canRemove)
        ' Each tool is raised on its own so the ribbon shows its new enabled state.
        RaiseEvent UpdateVisualisedToolset(_OwnToolSet.GetTool("AddRow"), False)
        RaiseEvent UpdateVisualisedToolset(_OwnToolSet.GetTool("SubtractRow"), False)
    End Sub
#End Region

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            ' The child's help topic takes precedence over this panel's.
            If TypeOf _Child Is IHasHelp Then Return CType(_Child, IHasHelp).HelpTopic
            Return "project/climatisation"
        End Get
    End Property

    ''' <summary>
    ''' The tree follows the building each time the tab is shown.
    ''' </summary>
    Public Sub TabActivated() Implements INotifyOnTabActivate.TabActivated
        ' Rebuilt on every activation, so changes made in other tabs show up.
        ReloadTree()
    End Sub

End Class
End Namespace
