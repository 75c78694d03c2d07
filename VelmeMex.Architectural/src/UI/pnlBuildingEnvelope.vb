' Shows one of two child panels at a time, construction types or opening types, stacked in the
' same docked area, and routes help, ribbon tools, keystrokes and actions to whichever one is in
' front. The constructor subscribes to each child's data, toolset and generic events and re-raises
' them as this panel's own, so the host listens to one source. The ribbon toolset joins a cached
' group of two option buttons, each tagged with the panel it selects, to the active panel's
' groups. Pressing a "panelview" button swaps the active panel and asks the host to redraw the
' tab; every other tool key goes to the active panel.
Imports VelmeMex.DataTypes
Imports VelmeMex.WindowsForms
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural.UI.ConstructionTypes
Imports VelmeMex.Undo

Namespace UI
Public Class pnlBuildingEnvelope
    Implements IReceivesActions, IHasHelp, IHasToolSet, ILocalizable, IDataChanger, IRaisesGenericEvent
    Private _pnlOpeningTypes As pnlProjectOpeningTypes
    Private _pnlProjectConstructionTypes As pnlProjectConstructionTypes
    Private building As Building
    Private _MyToolSet As Toolset
    Private WithEvents _Controls As XControlList
    ''' <summary>
    ''' The child currently in front; every delegated call casts it to an interface, so it must
    ''' always be one of the two panels.
    ''' </summary>
    Private _ActivePanel As Control

    ''' <summary>
    ''' The building's construction types panel and its opening types panel, one above the other;
    ''' the construction types show first. The extra tools are the program's (not used by the two
    ''' panels, which keep their own tools).
    ''' </summary>
    Public Sub New(building As Building, units As Units, extraTools As Tools.IEditingTools)
        InitializeComponent()
        Me.building = building
        _pnlProjectConstructionTypes = New pnlProjectConstructionTypes(building, units) With {.Dock = DockStyle.Fill}
        _pnlOpeningTypes = New pnlProjectOpeningTypes(building) With {.Dock = DockStyle.Fill}
        ' Each child must implement IDataChanger, IHasToolSet and IRaisesGenericEvent, or these
        ' casts throw during construction.
        For Each child As Object In {_pnlProjectConstructionTypes, _pnlOpeningTypes}
            AddHandler CType(child, IDataChanger).DataChanged, AddressOf DataChangedHandler
            AddHandler CType(child, IHasToolSet).DeleteRibbonGroupTools, AddressOf DeleteRibbonGroupHandler
            AddHandler CType(child, IHasToolSet).FocusRibbonTab, AddressOf FocusRibbonTabHandler
            AddHandler CType(child, IHasToolSet).GetTool, AddressOf GetToolHandler
            AddHandler CType(child, IHasToolSet).UpdateVisualisedToolset, AddressOf UpdateVisualisedToolsetHandler
            AddHandler CType(child, IRaisesGenericEvent).GenericEvent, AddressOf GenericEventHandler
        Next
        Controls.Add(_pnlOpeningTypes)
        Controls.Add(_pnlProjectConstructionTypes)
        ' Built after InitializeComponent so that Name is set when it forms the list key.
        _Controls = New XControlList(Me, "Architectural\" & Name, False)
        ' Both children fill the same area, so only the one brought to front is visible.
        _ActivePanel = _pnlProjectConstructionTypes : _ActivePanel.BringToFront()
        ' The control lists were made without a language; the ribbon reads their strings before the
        ' main form would localize the panel, so the panel takes the program's language here.
        Localize(Applications.Application.Current.Language)
    End Sub

    Public ReadOnly Property HelpTopic() As String Implements IHasHelp.HelpTopic
        Get
            ' Help follows the visible panel, so it changes when the view buttons switch panels.
            Return CType(_ActivePanel, IHasHelp).HelpTopic
        End Get
    End Property

    Public ReadOnly Property ToolSet() As Toolset Implements IHasToolSet.ToolSet
        Get
            ' The group of view buttons is built once and reused; its strings are read on first
            ' access.
            If _MyToolSet Is Nothing Then
                Dim tg As New RibbonGroup("Building Data", _Controls.GetString("GroupBuildingData"))
                ' Both buttons share the "PanelViewMode" option group, and each Tag holds the
                ' panel it brings forward.
                Dim tbProjectConstructionTypes As New OptionButton("PanelViewConstructionTypes", _Controls.GetString("ToolPanelViewConstructionTypes"), _Controls.GetString("ToolTipPanelViewConstructionTypes"), "ConstructionTypes/construction_type_16c.png", "ConstructionTypes/construction_type_32i.png", "PanelViewMode", Tool.ToolSize.Wide)
                tbProjectConstructionTypes.Tag = _pnlProjectConstructionTypes : tg.AddTool(tbProjectConstructionTypes)
                Dim tbOpeningTypes As New OptionButton("PanelViewOpeningTypes", _Controls.GetString("ToolPanelViewOpeningTypes"), _Controls.GetString("ToolTipPanelViewOpeningTypes"), "Openings/window_16.png", "Openings/opening_32.png", "PanelViewMode", Tool.ToolSize.Wide, , , False)
                tbOpeningTypes.Tag = _pnlOpeningTypes : tg.AddTool(tbOpeningTypes)
                _MyToolSet = Toolset.GetToolset("TabBuildingEnvelope", _Controls.GetString("BuildingEnvelope"), "", {tg})
            End If
            'Add child tools
            ToolSet = New Toolset(_MyToolSet) : ToolSet.Ribbon.Tab("TabBuildingEnvelope").AddGroups(CType(_ActivePanel, IHasToolSet).ToolSet.RibbonGroups.ToArray())
        End Get
    End Property

    Public Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Matching is case-insensitive; for example "PanelViewOpeningTypes" takes the opening
        ' types panel from the button's Tag and brings it to front.
        If ToolKey.ToLowerInvariant.StartsWith("panelview") Then
            _ActivePanel = CType(ToolSet.GetTool(ToolKey).Tag, Control) : _ActivePanel.BringToFront()
            ' ToolSet is rebuilt here for the new panel, and DeleteExisting is True so the host
            ' replaces the tab's old groups with the new panel's.
            ToolSet.UpdateToolState(ToolKey, e) : RaiseEvent UpdateVisualisedToolset(Me.ToolSet.Ribbon.Tab("TabBuildingEnvelope"), True)
        Else
            CType(_ActivePanel, IHasToolSet).UpdateMyToolset(ToolKey, e)
        End If
    End Sub

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language) : _pnlOpeningTypes.Localize(Language) : _pnlProjectConstructionTypes.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles() As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Dim List As New List(Of String)
            ' Combines this panel's resource files with both children's, with no duplicate check.
            List.AddRange(ResourceFiles.GetResxFiles(Me.Name)) : List.AddRange(_pnlOpeningTypes.ResxFiles)
            List.AddRange(_pnlProjectConstructionTypes.ResxFiles) : Return List
        End Get
    End Property

    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' The reload goes to both children so the hidden one also refreshes; the returned value
        ' always comes from the active panel's call below.
        If cmd = "ReloadConstructionTypesTree" Then
            _pnlProjectConstructionTypes.Action(cmd, arg) : _pnlOpeningTypes.Action(cmd, arg)
        End If
        Return CType(_ActivePanel, IReceivesActions).Action(cmd, arg)
    End Function

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
        CType(_ActivePanel, IReceivesActions).ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End Sub

#Region "Toolset Visualisation"
    Public Shadows Event UpdateVisualisedToolset(ByVal ToolElement As Object, ByVal DeleteExisting As Boolean) Implements IHasToolSet.UpdateVisualisedToolset
    Public Shadows Event DeleteRibbonGroupTools(ByVal key As String) Implements IHasToolSet.DeleteRibbonGroupTools
    Public Shadows Event FocusRibbonTab(ByVal key As String) Implements IHasToolSet.FocusRibbonTab
    ''' <summary>
    ''' Because tool is ByRef, a host handler can fill it in, and the value flows back through
    ''' GetToolHandler to the child that asked.
    ''' </summary>
    Public Shadows Event GetTool(ByVal toolKey As String, ByRef tool As Tool) Implements IHasToolSet.GetTool
#End Region

    Public Shadows Event DataChanged(ByVal cmd As Command, ByVal sender As Object) Implements IDataChanger.DataChanged
    Private Sub DataChangedHandler(ByVal cmd As Command, ByVal sender As Object)
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub DeleteRibbonGroupHandler(ByVal key As String)
        RaiseEvent DeleteRibbonGroupTools(key)
    End Sub

    Private Sub FocusRibbonTabHandler(ByVal key As String)
        RaiseEvent FocusRibbonTab(key)
    End Sub

    Private Sub GetToolHandler(ByVal toolKey As String, ByRef tool As Tool)
        RaiseEvent GetTool(toolKey, tool)
    End Sub

    Private Sub UpdateVisualisedToolsetHandler(ByVal ToolElement As Object, ByVal DeleteExisting As Boolean)
        ' Passes the whole combined toolset rather than the child's element, so the host redraws
        ' the full tab including the view buttons.
        RaiseEvent UpdateVisualisedToolset(ToolSet, DeleteExisting)
    End Sub

    Public Event GenericEvent(ByVal sender As Object, ByVal name As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent
    Private Sub GenericEventHandler(ByVal sender As Object, ByVal name As String, ByRef arg As Object)
        ' Passing arg on ByRef lets a change made by a host handler reach the child that raised
        ' the event.
        RaiseEvent GenericEvent(sender, name, arg)
    End Sub
End Class
End Namespace
