' Runs the heat-load tab: the constructor prepares the building's geometry and a TreeLoader, and
' TabActivated either rediscovers the surfaces or recalculates the loads before rebuilding the
' tree. Selecting a tree node calls ShowPanelFor, which shows exactly one right-hand view and then
' re-evaluates which ribbon tools are enabled. The room panel is created on the first room
' selection and then reused. Its edits and selections come back through its events, which re-raise
' DataChanged, recalculate the project and feed the selection fields read by EnableTools. Ribbon
' clicks arrive through Action and UpdateMyToolset, and keys are compared without regard to letter
' case.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.SurfaceDiscovery
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo

Namespace UI.HeatLoad
''' <summary>
''' The heat load tab: the tree of building, flats, floors and rooms with their loads on the left,
''' and on the right the room panel (surfaces, thermal bridges, ventilation, heat load) of the
''' selected room, the heating settings, or the list of rooms below the selected node.
''' </summary>
Partial Public Class pnlHeatLoad
    Implements IDataChanger, IReceivesActions, IHasHelp, IHasToolSet, ILocalizable, INotifyOnTabActivate

#Region "Contact type buttons"
    ''' <summary>
    ''' A ribbon toggle that shows or hides, in the building views, the surfaces in contact with
    ''' one kind of space.
    ''' </summary>
    Public Class ContactTypeButton
        Public ReadOnly Property Key As String
        Public ReadOnly Property ContactType As SurfaceHeatingType

        Public Sub New(contactType As SurfaceHeatingType)
            Me.ContactType = contactType
            ' The key is the enum member's name after "ViewSurfaces". UpdateMyToolset matches a
            ' clicked tool against it without regard to case, so the two must keep the same form.
            Me.Key = $"ViewSurfaces{contactType}"
        End Sub

        Public ReadOnly Property Caption As String
            Get
                Return Localization.Attributes.LocalizedTextsAttribute.GetEnumText(Of SurfaceHeatingType)(ContactType, Application.Current.Language)
            End Get
        End Property

        ''' <summary>
        ''' One button per kind of contact that the heat-load calculation distinguishes.
        ''' </summary>
        Public Shared ReadOnly Property Surfaces As List(Of ContactTypeButton)
            Get
                ' A new list is built on every call, so callers compare buttons by Key or
                ' ContactType, never by reference. The order here is the order of the buttons in
                ' the ribbon.
                Return New List(Of ContactTypeButton) From {
                    New ContactTypeButton(SurfaceHeatingType.ToExterior),
                    New ContactTypeButton(SurfaceHeatingType.ToUnheatedSpace),
                    New ContactTypeButton(SurfaceHeatingType.ToHeatedSpace),
                    New ContactTypeButton(SurfaceHeatingType.ToHeatedSpace_DifferentTemperature),
                    New ContactTypeButton(SurfaceHeatingType.ToGround),
                    New ContactTypeButton(SurfaceHeatingType.OtherElement)
                }
            End Get
        End Property
    End Class
#End Region

#Region "Fields"
    Private ReadOnly _Project As HeatingProject
    Private ReadOnly _TreeLoader As TreeLoader
    Private WithEvents _ToolSet As Toolset
    Private WithEvents _pnlRoom As pnlRoom
    ''' <summary>
    ''' Both selection fields start as empty lists, and the room panel's events replace a null
    ''' selection with an empty list. EnableTools can therefore call Any on them without a null
    ''' check.
    ''' </summary>
    Private _SelectedSurfaces As IEnumerable(Of Surface) = New List(Of Surface)
    Private _SelectedBridges As IEnumerable(Of ThermalBridge) = New List(Of ThermalBridge)
#End Region

#Region "Events"
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
#End Region

    Public Sub New(project As HeatingProject)
        InitializeComponent()
        _Project = project
        _TreeLoader = New TreeLoader(project)

        Dim extratool As New Tools.HeatingExtraTools(project)
        ' The geometry is initialized once, here, with the elements that HeatingExtraTools gives
        ' priority. This happens before the tree is loaded or any surface is discovered.
        project.Building.InitializeGeometry(extratool.ElementsWithUpdateGeometryPriority)
    End Sub

#Region "Tree"
    ''' <summary>
    ''' Rebuilds the tree and selects again the node with the key selected before, if it still
    ''' exists.
    ''' </summary>
    Public Sub ReloadTree()
        ' The key is read before Clear, because clearing removes the selected node. The node is
        ' then looked up again by Name.
        Dim selectedKey As String = HeatLoadTree.SelectedNode?.Name
        HeatLoadTree.BeginUpdate()
        HeatLoadTree.Nodes.Clear()
        _TreeLoader.Load(HeatLoadTree)
        HeatLoadTree.EndUpdate()
        Dim node As TreeNode = Nothing
        ' Find searches every level of the tree. When the key is gone, the first root node is
        ' selected. With an empty tree the selection is cleared.
        If Not String.IsNullOrEmpty(selectedKey) Then node = HeatLoadTree.Nodes.Find(selectedKey, True).FirstOrDefault
        If node Is Nothing AndAlso HeatLoadTree.Nodes.Count > 0 Then node = HeatLoadTree.Nodes(0)
        HeatLoadTree.SelectedNode = node
    End Sub

    ''' <summary>
    ''' Only the loads in the node texts change; the selection and the panel stay.
    ''' </summary>
    Private Sub UpdateTreeLoads()
        _TreeLoader.UpdatePhiHL(HeatLoadTree)
    End Sub

    Private Sub HeatLoadTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles HeatLoadTree.AfterSelect
        ' A null node or tag falls through to the Else branch of ShowPanelFor, which lists every
        ' heated room.
        ShowPanelFor(e.Node?.Tag)
    End Sub

    ''' <summary>
    ''' An architectural room tag shows the room panel of its heating room, the settings tag the
    ''' settings and any other tag the rooms below it.
    ''' </summary>
    Private Sub ShowPanelFor(tag As Object)
        Dim archRoom = TryCast(tag, Architectural.Elements.Room)
        ' All three views are hidden first, so at most one shows. An architectural room with no
        ' matching heating room returns early and leaves the right side empty.
        PanelRoom.Visible = False
        PropertyGridSettings.Visible = False
        GridRooms.Visible = False

        If archRoom IsNot Nothing Then
            Dim room = _Project.GetRoom(archRoom)
            If room Is Nothing Then Return
            ' The room panel is built once and gets UpdateTreeLoads as its callback. Edits inside
            ' it then refresh only the load texts of the tree, not the whole tree.
            If _pnlRoom Is Nothing Then
                _pnlRoom = New pnlRoom() With {.Dock = DockStyle.Fill}
                PanelRoom.Controls.Add(_pnlRoom)
                _pnlRoom.Initialize(_Project, AddressOf UpdateTreeLoads)
            End If
            _pnlRoom.SetRoom(room)
            PanelRoom.Visible = True
        ElseIf TypeOf tag Is CentralHeating Then
            PropertyGridSettings.SelectedObject = _Project.HeatingSettings
            PropertyGridSettings.Visible = True
        Else
            ' The grid is bound to an anonymous projection, so it shows only the name, area and
            ' load of each room and is not bound to the rooms themselves.
            GridRooms.DataSource = RoomsOf(tag).Select(Function(r) New With {r.Name, r.Area, r.PhiHL}).ToList
            GridRooms.Visible = True
        End If
        EnableTools()
    End Sub

    ''' <summary>
    ''' The tag's type picks the filter. A Flat, a Floor or a (Flat, Floor) pair gives the heated
    ''' rooms matched by reference. A String tag gives the unheated rooms. Any other tag, including
    ''' Nothing, gives every heated room.
    ''' </summary>
    Private Function RoomsOf(tag As Object) As IEnumerable(Of Room)
        Dim heated = _Project.Rooms.Where(Function(r) r.ArchRoom.IsHeated)
        If TypeOf tag Is Flat Then Return heated.Where(Function(r) r.ArchRoom.Flat Is tag)
        If TypeOf tag Is Floor Then Return heated.Where(Function(r) r.ArchRoom.Floor Is tag)
        If TypeOf tag Is Tuple(Of Flat, Floor) Then
            Dim ff = CType(tag, Tuple(Of Flat, Floor))
            Return heated.Where(Function(r) r.ArchRoom.Flat Is ff.Item1 AndAlso r.ArchRoom.Floor Is ff.Item2)
        End If
        If TypeOf tag Is String Then Return _Project.Rooms.Where(Function(r) Not r.ArchRoom.IsHeated)
        Return heated
    End Function

    ''' <summary>
    ''' A changed setting marks the project changed and recalculates every room with it.
    ''' </summary>
    Private Sub PropertyGridSettings_PropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles PropertyGridSettings.PropertyValueChanged
        RaiseEvent DataChanged(Nothing, Me)
        ' The whole project is recalculated, since a setting can affect every room. Only the load
        ' texts of the tree are then updated, so the selection and the shown panel stay.
        _Project.CalculateHeatLoad()
        UpdateTreeLoads()
    End Sub

    Private ReadOnly Property SelectedRoom As Room
        Get
            Dim archRoom = TryCast(HeatLoadTree.SelectedNode?.Tag, Architectural.Elements.Room)
            ' The room comes from the tree's selection, not from the panel. It is Nothing for a
            ' node that is not a room or a room with no heating room.
            Return If(archRoom Is Nothing, Nothing, _Project.GetRoom(archRoom))
        End Get
    End Property
#End Region

#Region "Surfaces"
    ''' <summary>
    ''' Discovers again the surfaces and thermal bridges of every room, then recalculates the loads
    ''' (HeatingProject.RediscoverSurfaces), and raises the change as one undoable command.
    ''' </summary>
    Public Sub RediscoverSurfaces()
        Dim cmd = _Project.RediscoverSurfaces(AddressOf AfterSurfacesChanged)
        ' A null command means there is nothing to raise. AfterSurfacesChanged is handed to the
        ' project as a callback and does the recalculation and the full tree reload.
        If cmd IsNot Nothing Then RaiseEvent DataChanged(cmd, Me)
    End Sub

    Private Sub AfterSurfacesChanged()
        _Project.CalculateHeatLoad()
        ReloadTree()
    End Sub

    Private Sub ToggleSurfaceType(contactType As SurfaceHeatingType)
        Dim settings = _Project.Building.ViewSettings
        ' The visible types are stored as a comma-separated list of the enum's integer values. A
        ' type switched on is appended at the end, so the stored order follows the order of the
        ' toggles.
        Dim visible = settings.GetHeatingVisibleSurfaceTypes.ToList
        If visible.Contains(contactType) Then visible.Remove(contactType) Else visible.Add(contactType)
        Dim newValue = String.Join(",", visible.Select(Function(t) CInt(t).ToString))
        ' The command keeps both the new and the old string, so undo restores the previous set
        ' exactly. It is executed here and raised already done.
        Dim cmd As New Command(New UndoableChange(settings, "HeatingVisibleSurfaceTypes", newValue, settings.HeatingVisibleSurfaceTypes), SimpleLocalization.L("Visible surfaces", "Ορατές επιφάνειες"))
        cmd.Execute()
        RaiseEvent DataChanged(cmd, Me)
    End Sub
#End Region

#Region "Actions"
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' Every matched case except the room-panel one falls through to Return True after the
        ' Select. The recursive Action("Recalculate") calls reach the "recalculate" case because
        ' the command is lowered first.
        Select Case cmd.ToLowerInvariant
            Case "rediscoversurfaces"
                RediscoverSurfaces()
            Case "debugsurfaces"
                Dim frm As New frmSurfaceDebugger(_Project.Building)
                frm.Show(Me)
            Case "heatlosscalculationsheet"
                Dim room = SelectedRoom
                ' The selected room is passed as a one-element array. Nothing is passed when no
                ' room node is selected.
                _Project.ViewHeatLoadCalculationSheet(If(room Is Nothing, Nothing, {room}))
            Case "recalculate", "recalcheatlosses"
                _Project.CalculateHeatLoad()
                UpdateTreeLoads()
                _pnlRoom?.UpdateControls()
            Case "addsurface", "deletesurface", "addthermalbridge", "deletethermalbridge", "afterundo", "afterredo"
                ' Room-panel commands are refused while the room panel is not shown. Once
                ' delegated, the project is always recalculated, whether or not the panel handled
                ' the command, and the panel's answer is returned.
                If _pnlRoom Is Nothing OrElse Not _pnlRoom.Visible Then Return False
                Dim handled = _pnlRoom.Action(cmd, arg)
                Action("Recalculate")
                Return handled
            Case Else
                Return False
        End Select
        Return True
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        ' F5 with no modifier keys does the same as the Recalculate button.
        If KeyCode = Keys.F5 AndAlso Not lAlt AndAlso Not lCtrl AndAlso Not lShift Then Action("Recalculate")
    End Sub
#End Region

#Region "Room panel events"
    Private Sub _pnlRoom_DataChanged(cmd As Command, sender As Object) Handles _pnlRoom.DataChanged
        RaiseEvent DataChanged(cmd, sender)
        ' The room panel's command is passed on with its own sender, then the whole project is
        ' recalculated and the loads refreshed.
        Action("Recalculate")
    End Sub

    Private Sub _pnlRoom_SurfacesSelectionChanged(selected As IEnumerable(Of Surface)) Handles _pnlRoom.SurfacesSelectionChanged
        _SelectedSurfaces = If(selected, New List(Of Surface))
        EnableTools()
    End Sub

    Private Sub _pnlRoom_ThermalBridgesSelectionChanged(selected As IEnumerable(Of ThermalBridge)) Handles _pnlRoom.ThermalBridgesSelectionChanged
        _SelectedBridges = If(selected, New List(Of ThermalBridge))
        EnableTools()
    End Sub
#End Region

#Region "ToolSet"
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' The toolset is built on first use. EnableTools and UpdateMyToolset both go through
            ' this property, so neither sees a missing toolset.
            If _ToolSet Is Nothing Then _ToolSet = GetToolset()
            Return _ToolSet
        End Get
    End Property

    Private Function GetToolset() As Toolset
        Dim L = Function(en As String, gr As String) SimpleLocalization.L(en, gr)

        Dim groupSurfaces As New RibbonGroup("GroupHeatLoadSurfaces", L("Surfaces", "Επιφάνειες"))
        groupSurfaces.AddTool(New Button("RediscoverSurfaces", L("Rediscover surfaces", "Επαναπροσδιορισμός επιφανειών"), L("Finds again the surfaces and thermal bridges of the rooms", "Εντοπίζει ξανά τις επιφάνειες και τις θερμογέφυρες των χώρων"), "Common\refresh_16.png", "Common\refresh_32.png", Tool.ToolSize.Large))
        groupSurfaces.AddTool(New Button("AddSurface", L("Add surface", "Προσθήκη επιφάνειας"), "", "Common\add_16.png", "Common\add_32.png"))
        groupSurfaces.AddTool(New Button("DeleteSurface", L("Delete surface", "Διαγραφή επιφάνειας"), "", "Common\delete_16.png", "Common\delete_32.png", Enabled:=False))
        ' The button starts in the state of the project setting. UpdateMyToolset later flips the
        ' setting by negation, so the two stay in step only because they start equal here.
        groupSurfaces.AddTool(New StateButton("ViewSurfacesWidthHeight", L("Width and height", "Πλάτος και ύψος"), "", "Common\table_plain.png", "Common\table_plain32.png", Value:=_Project.HeatingSettings.RoomSurfacesViewWidthHeight))
        ' The debug button exists only while a debugger is attached. Its key reaches the
        ' "debugsurfaces" case of Action.
        If Debugger.IsAttached Then groupSurfaces.AddTool(New Button("DebugSurfaces", "Debug surfaces", "", "Common\bug_16.png", "Common\bug_32.png"))

        Dim groupBridges As New RibbonGroup("GroupHeatLoadThermalBridges", L("Thermal bridges", "Θερμογέφυρες"))
        groupBridges.AddTool(New Button("AddThermalBridge", L("Add thermal bridge", "Προσθήκη θερμογέφυρας"), "", "Common\add_16.png", "Common\add_32.png"))
        groupBridges.AddTool(New Button("DeleteThermalBridge", L("Delete thermal bridge", "Διαγραφή θερμογέφυρας"), "", "Common\delete_16.png", "Common\delete_32.png", Enabled:=False))

        ' Each contact-type button starts pressed when its type is among the visible types at the
        ' time the toolset is built.
        Dim visibleTypes = _Project.Building.ViewSettings.GetHeatingVisibleSurfaceTypes.ToList
        Dim groupView As New RibbonGroup("GroupHeatLoadVisibleSurfaces", L("Visible surfaces", "Ορατές επιφάνειες"))
        For Each b In ContactTypeButton.Surfaces
            groupView.AddTool(New StateButton(b.Key, b.Caption, "", "", "", Tool.ToolSize.Default_, "", Nothing, visibleTypes.Contains(b.ContactType)))
        Next

        Dim groupCalculation As New RibbonGroup("GroupHeatLoadCalculation", L("Calculation", "Υπολογισμός"))
        groupCalculation.AddTool(New Button("Recalculate", L("Recalculate", "Επανυπολογισμός"), "", "Common\calc_16x16.png", "Common\calc_32.png", Tool.ToolSize.Large))
        groupCalculation.AddTool(New Button("HeatLossCalculationSheet", L("Calculation sheet", "Φύλλο υπολογισμού"), "", "Common\technical_document_16x16.png", "Common\technical_document_32.png", Tool.ToolSize.Large))

        ' The groups appear on the tab in this order: surfaces, thermal bridges, visible surfaces,
        ' calculation.
        Return Toolset.GetToolset("TabHeatLoad", L("Heat load", "Θερμικό φορτίο"), New List(Of RibbonGroup) From {groupSurfaces, groupBridges, groupView, groupCalculation})
    End Function

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' The tool's new state is stored first. Then either the width/height setting is flipped
        ' and the room panel's columns updated, or the matching contact type is toggled through an
        ' undoable command. Keys matching neither are ignored.
        ToolSet.UpdateToolState(ToolKey, e)
        If ToolKey.Equals("ViewSurfacesWidthHeight", StringComparison.OrdinalIgnoreCase) Then
            _Project.HeatingSettings.RoomSurfacesViewWidthHeight = Not _Project.HeatingSettings.RoomSurfacesViewWidthHeight
            _pnlRoom?.UpdateViewSurfacesWidthHeight()
            ' The change is raised without a command, so it is not recorded as an undoable
            ' command.
            RaiseEvent DataChanged(Nothing, Me)
            Return
        End If
        Dim b = ContactTypeButton.Surfaces.FirstOrDefault(Function(c) c.Key.Equals(ToolKey, StringComparison.OrdinalIgnoreCase))
        If b IsNot Nothing Then ToggleSurfaceType(b.ContactType)
    End Sub

    ''' <summary>
    ''' Adding works on the room shown; deleting needs at least one selected row of the user.
    ''' </summary>
    Private Sub EnableTools()
        ' The tools need both a visible room panel and a selected tree node that resolves to a
        ' heating room.
        Dim roomShown = PanelRoom.Visible AndAlso SelectedRoom IsNot Nothing
        ToolSet.EnableTool("AddSurface", roomShown)
        ToolSet.EnableTool("AddThermalBridge", roomShown)
        ToolSet.EnableTool("DeleteSurface", roomShown AndAlso _SelectedSurfaces.Any(Function(s) s.AddedBy = AddedBy.User))
        ToolSet.EnableTool("DeleteThermalBridge", roomShown AndAlso _SelectedBridges.Any(Function(b) b.AddedBy = AddedBy.User))
        ' The ribbon is told about each of the four tools, so their shown state follows the new
        ' enabled values.
        For Each key In {"AddSurface", "AddThermalBridge", "DeleteSurface", "DeleteThermalBridge"}
            RaiseEvent UpdateVisualisedToolset(ToolSet.GetTool(key), False)
        Next
    End Sub
#End Region

#Region "Help and localization"
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            ' While a room is shown, help opens the room panel's topic; otherwise it opens the
            ' tab's own topic.
            If _pnlRoom IsNot Nothing AndAlso PanelRoom.Visible Then Return _pnlRoom.HelpTopic
            Return "project/heatloss"
        End Get
    End Property

    Public Sub Localize(language As String) Implements ILocalizable.Localize
        ' The texts come from SimpleLocalization in the application's language when built.
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' On activating the tab, the surfaces are discovered again if the building changed since the last
    ''' discovery, the loads are calculated and the tree is rebuilt.
    ''' </summary>
    Public Sub TabActivated() Implements INotifyOnTabActivate.TabActivated
        If _Project.SurfacesAreOutOfDate Then
            RediscoverSurfaces()
        Else
            _Project.CalculateHeatLoad()
        End If
        ' Both branches end in a full rebuild. When a node is selected again, its AfterSelect
        ' refreshes the right-hand view.
        ReloadTree()
    End Sub

End Class
End Namespace
