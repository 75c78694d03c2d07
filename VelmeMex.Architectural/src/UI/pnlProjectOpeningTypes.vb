' Shows the building's opening types in a list docked on the left and edits the selected one in a
' pnlEditOpeningType that fills the rest of the panel. Choosing an item in the list makes it the
' editor's ActiveOpeningType. Actions, keystrokes, the toolset and most toolset events are passed
' straight through to the editor, so the panel itself adds only the list. When the editor reports
' a data change, the panel raises its own DataChanged and then repaints the list.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UI.ConstructionTypes
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
''' <summary>
''' The opening types panel of the building envelope: the list of the building's opening types on
''' the left and the opening type editor (pnlEditOpeningType) for the one selected. Actions, tools
''' and changes are those of the editor.
''' </summary>
Public Class pnlProjectOpeningTypes
    Inherits UserControl
    Implements IReceivesActions, IHasHelp, IHasToolSet, ILocalizable, IDataChanger, IRaisesGenericEvent

    Private ReadOnly _Building As Building
    ''' <summary>
    ''' IntegralHeight off lets the docked list fill its full height instead of shrinking to a whole
    ''' number of items.
    ''' </summary>
    Private ReadOnly _List As New ListBox With {.Dock = DockStyle.Left, .Width = 260, .Name = "OpeningTypesList", .IntegralHeight = False}
    Private WithEvents _Editor As pnlEditOpeningType

    Public Sub New(building As Building)
        _Building = building
        ' The editor starts on the first opening type, or on Nothing when there is no building or
        ' it has none. The selection that ReloadList makes afterwards replaces this through
        ' List_SelectedIndexChanged.
        _Editor = New pnlEditOpeningType(If(building Is Nothing, Nothing, building.OpeningTypes.FirstOrDefault)) With {.Dock = DockStyle.Fill}
        ' The editor is added before the list. The list, being last in the collection, is then
        ' docked first on the left, and the Fill editor takes the space that remains. In the other
        ' order the editor would cover the list.
        Controls.Add(_Editor)
        Controls.Add(_List)
        ' The handler is attached before ReloadList, so that the initial selection already reaches
        ' the editor.
        AddHandler _List.SelectedIndexChanged, AddressOf List_SelectedIndexChanged
        ReloadList()
    End Sub

    ''' <summary>
    ''' Fills the list with the building's opening types again, keeping the one selected.
    ''' </summary>
    Public Sub ReloadList()
        ' The selection is kept as the item object itself. If the same opening type is still in
        ' the building after the rebuild, it is selected again.
        Dim selected = _List.SelectedItem
        _List.BeginUpdate()
        _List.Items.Clear()
        If _Building IsNot Nothing Then
            For Each o In _Building.OpeningTypes
                _List.Items.Add(o)
            Next
        End If
        _List.EndUpdate()
        ' If the old selection is gone, for example because it was deleted, the first item is
        ' selected. With an empty list, no selection is made here.
        If selected IsNot Nothing AndAlso _List.Items.Contains(selected) Then
            _List.SelectedItem = selected
        ElseIf _List.Items.Count > 0 Then
            _List.SelectedIndex = 0
        End If
    End Sub

    Private Sub List_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' TryCast yields Nothing when no item is selected, so the editor is then given Nothing.
        _Editor.ActiveOpeningType = TryCast(_List.SelectedItem, OpeningType)
    End Sub

#Region "Implements"
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return "project/buildingenvelope/openingtypes"
        End Get
    End Property

    Public Sub Localize(language As String) Implements ILocalizable.Localize
        _Editor.Refresh()
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    ''' <summary>
    ''' "ReloadConstructionTypesTree" fills the list again; every action then goes to the editor.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' The list is rebuilt first, and the same command still goes on to the editor, whose
        ' result is returned.
        If cmd = "ReloadConstructionTypesTree" Then ReloadList()
        Return _Editor.Action(cmd, arg)
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        _Editor.ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End Sub

    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            Return _Editor.ToolSet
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
        ' The change is passed on before the list repaints.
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
