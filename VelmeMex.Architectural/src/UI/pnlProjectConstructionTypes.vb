' Shows the building's construction types in a list beside a construction type editor and keeps
' the two in step: selecting a type in the list makes it the editor's active type. Adding and
' deleting are done here as undoable commands raised through DataChanged, each followed by a
' reload of the list. Every other action, key stroke and tool update is passed to the editor, and
' the editor's change and toolset events are relayed outward as this panel's own. The ribbon
' toolset joins this panel's group with the editor's and is built on first request.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UI.ConstructionTypes
Imports VelmeMex.DataTypes
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
''' <summary>
''' The construction types panel of the building envelope: the list of the building's construction
''' types on the left and the construction type editor (pnlEditConType) for the one selected, with
''' tools to add a type to the building and to delete one no element uses. Other actions, tools and
''' changes are those of the editor.
''' </summary>
Public Class pnlProjectConstructionTypes
    Inherits UserControl
    Implements IReceivesActions, IHasHelp, IHasToolSet, ILocalizable, IDataChanger, IRaisesGenericEvent

    Private ReadOnly _Building As Building
    Private ReadOnly _List As New ListBox With {.Dock = DockStyle.Left, .Width = 260, .Name = "ConstructionTypesList", .IntegralHeight = False}
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses at the end relay its events.
    ''' </summary>
    Private WithEvents _Editor As pnlEditConType
    ''' <summary>
    ''' Built on the first read of ToolSet; until then EnableTools does nothing.
    ''' </summary>
    Private _Toolset As Toolset

    Public Sub New(building As Building, units As Units)
        _Building = building
        Name = "pnlProjectConstructionTypes"
        _Editor = New pnlEditConType(Nothing, "TabBuildingEnvelope", True) With {.Dock = DockStyle.Fill}
        If units IsNot Nothing Then _Editor.Units = units
        ' The Fill editor is added before the Left list, so the list keeps its 260 pixels and the
        ' editor fills the rest.
        Controls.Add(_Editor)
        Controls.Add(_List)
        AddHandler _List.SelectedIndexChanged, AddressOf List_SelectedIndexChanged
        ' Selects the first type, which also loads it into the editor through
        ' SelectedIndexChanged.
        ReloadList()
    End Sub

    ''' <summary>
    ''' Fills the list with the building's construction types again, keeping the one selected.
    ''' </summary>
    Public Sub ReloadList()
        ' Taken before Clear, which drops the selection.
        Dim selected = _List.SelectedItem
        _List.BeginUpdate()
        _List.Items.Clear()
        If _Building IsNot Nothing Then
            For Each c In _Building.ConstructionTypes
                _List.Items.Add(c)
            Next
        End If
        _List.EndUpdate()
        ' The old selection is restored when its object is still in the building, otherwise the
        ' first type is chosen; an empty building leaves nothing selected and the editor keeps its
        ' last type.
        If selected IsNot Nothing AndAlso _List.Items.Contains(selected) Then
            _List.SelectedItem = selected
        ElseIf _List.Items.Count > 0 Then
            _List.SelectedIndex = 0
        End If
    End Sub

    Private Sub List_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim c = TryCast(_List.SelectedItem, ConstructionType)
        ' A null selection, as while the list is cleared, does not reset the editor; the tools are
        ' re-enabled for every change.
        If c IsNot Nothing Then _Editor.ActiveConstructionType = c
        EnableTools()
    End Sub

    ''' <summary>
    ''' A new wall type, numbered after the building's types as the library panel numbers its own,
    ''' added to the building as one undoable change and selected.
    ''' </summary>
    Private Sub AddConstructionType()
        If _Building Is Nothing Then Exit Sub
        ' With 3 types the new one is Code_4, named "Construction type 4" in English; the number
        ' comes from the types present now.
        Dim n = _Building.ConstructionTypes.Count + 1
        Dim c As New ConstructionType("Code_" & n, ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, Applications.SimpleLocalization.L("Construction type", "Δομικό στοιχείο") & " " & n)
        ' The change adds the type to the building's list; the command is raised through
        ' DataChanged so listeners receive the undoable change.
        Dim cmd As New Command(UndoableChange.AddToList(c, _Building.ConstructionTypes, Nothing, "", -1), "Added ConstructionType")
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)
        ReloadList()
        ' Selected after the reload, which would otherwise have restored the previously selected
        ' type.
        _List.SelectedItem = c
    End Sub

    ''' <summary>
    ''' Deletes the selected type when no element of the building uses it.
    ''' </summary>
    Private Sub DeleteConstructionType()
        Dim c = TryCast(_List.SelectedItem, ConstructionType)
        ' A type still used by an element is left in place; EnableTools also disables the delete
        ' tool for it.
        If c Is Nothing OrElse IsUsed(c) Then Exit Sub
        Dim cmd As New Command(UndoableChange.RemoveFromList(c, _Building.ConstructionTypes, Nothing, "", -1), "Deleted ConstructionType")
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)
        ReloadList()
    End Sub

    Private Function IsUsed(c As ConstructionType) As Boolean
        ' The usages map each type to the elements using it; a type without an entry, or with an
        ' empty one, counts as unused.
        Dim usages = _Building.ConstructionTypesUsages
        Return usages IsNot Nothing AndAlso usages.ContainsKey(c) AndAlso usages(c).Any
    End Function

    Private Sub EnableTools()
        If _Toolset Is Nothing Then Exit Sub
        Dim c = TryCast(_List.SelectedItem, ConstructionType)
        _Toolset.GetTool("AddConstructionType").Enabled = _Building IsNot Nothing
        ' Add needs a building, and delete needs a selected, unused type; the ribbon is then asked
        ' to redraw with the new states.
        _Toolset.GetTool("DeleteConstructionType").Enabled = c IsNot Nothing AndAlso Not IsUsed(c)
        RaiseEvent UpdateVisualisedToolset(_Toolset.Ribbon, False)
    End Sub

#Region "Implements"
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return "project/buildingenvelope/constructiontypes"
        End Get
    End Property

    Public Sub Localize(language As String) Implements ILocalizable.Localize
        ' Only the editor is localized here; this panel's own captions come from
        ' SimpleLocalization when they are built.
        _Editor.Localize(language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' Looked up by the Name set in the constructor.
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    ''' <summary>
    ''' "ReloadConstructionTypesTree" fills the list again; the add and delete tools act here; every
    ''' other action goes to the editor.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            ' Commands are matched in lower case; these cases reload the list and then fall
            ' through to the editor below, so "Undo" both reloads the list and reaches the
            ' editor's Action.
            Case "reloadconstructiontypestree", "undo", "redo", "afterundo", "afterredo"
                ReloadList()
            ' Add and delete are handled only here and return True without reaching the editor.
            Case "addconstructiontype", "new"
                AddConstructionType()
                Return True
            Case "deleteconstructiontype"
                DeleteConstructionType()
                Return True
        End Select
        Return _Editor.Action(cmd, arg)
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        _Editor.ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End Sub

    ''' <summary>
    ''' The add and delete tools, then the editor's tools.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                Dim grp As New RibbonGroup("GroupProjectConstructionTypes", Applications.SimpleLocalization.L("Construction types", "Δομικά στοιχεία"))
                grp.AddTool("AddConstructionType", Applications.SimpleLocalization.L("Add", "Προσθήκη"), Applications.SimpleLocalization.L("Add a construction type to the project", "Προσθήκη δομικού στοιχείου στο έργο"), Tool.ToolType.Button, "ConstructionTypes\construction_type_32_add.png", "ConstructionTypes\construction_type_32_add.png", Tool.ToolSize.Large, True)
                grp.AddTool("DeleteConstructionType", Applications.SimpleLocalization.L("Delete", "Διαγραφή"), Applications.SimpleLocalization.L("Delete the construction type (when no element uses it)", "Διαγραφή του δομικού στοιχείου"), Tool.ToolType.Button, "ConstructionTypes\construction_type_32_delete.png", "ConstructionTypes\construction_type_32_delete.png", Tool.ToolSize.Large, True)
                Dim own = Toolset.GetToolset("TabBuildingEnvelope", "", "", grp)
                ' This panel's group comes first, followed by the editor's tools.
                _Toolset = New Toolset(own, _Editor.ToolSet)
                ' Tool states are set as soon as the toolset exists, to match the current
                ' selection.
                EnableTools()
            End If
            Return _Toolset
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _Editor.UpdateMyToolset(ToolKey, e)
    End Sub

    Public Event GetTool(toolKey As String, ByRef tool As Tool) Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset(ToolElement As Object, DeleteExisting As Boolean) Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DeleteRibbonGroupTools(key As String) Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab(key As String) Implements IHasToolSet.FocusRibbonTab
    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
    Public Event GenericEvent(sender As Object, name As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent

    Private Sub Editor_DataChanged(cmd As Command, sender As Object) Handles _Editor.DataChanged
        ' The editor's changes are passed on with the editor as sender, then the list is
        ' repainted.
        RaiseEvent DataChanged(cmd, sender)
        _List.Refresh()
    End Sub

    Private Sub Editor_GetTool(toolKey As String, ByRef tool As Tool) Handles _Editor.GetTool
        RaiseEvent GetTool(toolKey, tool)
    End Sub

    Private Sub Editor_UpdateVisualisedToolset(ToolElement As Object, DeleteExisting As Boolean) Handles _Editor.UpdateVisualisedToolset
        RaiseEvent UpdateVisualisedToolset(ToolElement, DeleteExisting)
    End Sub

    Private Sub Editor_FocusRibbonTab(key As String) Handles _Editor.FocusRibbonTab
        RaiseEvent FocusRibbonTab(key)
    End Sub
#End Region
End Class
End Namespace
