' Lets the user edit the project's load criticality groups in a grid and hands every add or remove
' from the ribbon to the host as an undoable command. The constructor localizes the panel's
' controls, wraps the grid in an XGrid bound to Project.AbsorbedPower.LoadCriticalities, and binds
' the other controls to ElectricalSettings. Ribbon tools arrive as string commands through Action.
' In Action, "gridadd" builds a new group and "griduninsert" removes one and also clears Kind on
' every load that used it. Edits reported by the controls and the grid are forwarded through
' DataChanged, and the panel does not change the list itself.
Imports System.Windows.Forms
Imports System.Data
Imports System.Text
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.Infragistics
Imports Infragistics.Win.UltraWinGrid

Namespace UI
Public Class pnlElectricalLoadKinds
    Implements IDataChanger, ILocalizable, IHasToolSet, IReceivesActions, IHasHelp
#Region "Properties"
    Public Event DataChanged(cmd As Command, sender As Object) Implements Undo.IDataChanger.DataChanged
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements WindowsForms.Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    Private _Project As ElectricalProject
    Private WithEvents _xControls As XControlList
    Private WithEvents _toolSet As Toolset
    Private WithEvents _xGridLoadGroups As XGrid
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property
    Private _HelpTopic As String = "project/parameters/loads"

    Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles($"Electrical\{Name}")
        End Get
    End Property

    ''' <summary>
    ''' Falls back to the key followed by " not found" when _xControls does not exist yet, so
    ''' callers always get a string.
    ''' </summary>
    Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            If Me._xControls IsNot Nothing Then
                Return Me._xControls.GetMergedString(p1, param)
            Else
                Return $"{p1} not found"
            End If
        End Get
    End Property
#End Region 'Properties

#Region "Init"
    Public Sub New(Project As ElectricalProject)
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        Fonts.SetFont(Me, True)

        'Set controls
        _xControls = New XControlList(Me, $"Electrical\{Name}", False)
        ' _xControls must be created before the XGrid below, which takes its Translations.
        _xControls.Localize(Applications.Application.Current.Language)
        'grid
        _xGridLoadGroups = New XGrid(GridLoadGroups, WindowsForms.Infragistics.Grids.GridMode.EditWithInsertAndDelete,
                                            Applications.Application.Current.Language, _xControls.Translations, Me.Name,
                                            {"Name", "CriticalityName"}, 1)

        _xGridLoadGroups.SetInitiateGridMethod(AddressOf InitializeGridLoadGroups)
        _xGridLoadGroups.Datasource = Project.AbsorbedPower.LoadCriticalities
        WindowsForms.Infragistics.Grids.SetDBGridColorsAndStyles(GridLoadGroups.DisplayLayout)

        ' Action reads _Project, so the panel cannot add or remove groups until this assignment
        ' runs.
        Me._Project = Project

        _xControls.SetDatasource(Project.ElectricalSettings, "Electrical")

    End Sub

    ''' <summary>
    ''' The third argument of SortedColumns.Add turns Criticality into a group-by column, so rows
    ''' appear under group headers in ascending order; this is why Action must cope with an active
    ''' row that is a group-by row.
    ''' </summary>
    Private Sub InitializeGridLoadGroups(layout As UltraGridLayout)
        Dim B As UltraGridBand = layout.Bands(0)
        B.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        B.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
        B.ColHeaderLines = 2
        B.SortedColumns.Add("Criticality", False, True)
        layout.Override.HeaderPlacement = HeaderPlacement.FixedOnTop
        layout.Grid.Rows.ExpandAll(True)


        ' Adding a value list under an existing key would fail, so the list and the column's
        ' drop-down style are set up only the first time this layout is initialized.
        If Not layout.ValueLists.Exists("CriticalityName") Then
            Dim vlist As Infragistics.Win.ValueList = layout.ValueLists.Add("CriticalityName")
            vlist.ValueListItems.Add(New Infragistics.Win.ValueListItem(LoadCriticality.LoadCriticalities.Normal_Loads, _xControls.GetString("NormalLoads")))
            vlist.ValueListItems.Add(New Infragistics.Win.ValueListItem(LoadCriticality.LoadCriticalities.Essential_Loads, _xControls.GetString("EssentialLoads")))
            vlist.ValueListItems.Add(New Infragistics.Win.ValueListItem(LoadCriticality.LoadCriticalities.Critical_Loads, _xControls.GetString("CriticalLoads")))

            B.Columns("CriticalityName").ValueList = vlist
            B.Columns("CriticalityName").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
        End If

        B.Columns("Name").Width = 300
        B.Columns("Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        B.Columns("CriticalityName").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

        B = Nothing
        ' Localization runs after the layout is built so that it also covers the columns
        ' configured above.
        _xGridLoadGroups.Localize(Applications.Application.Current.Language, True)

    End Sub

#End Region 'Init

#Region "IHasToolSet"

    ''' <summary>
    ''' Built lazily on first access and cached, so every caller gets the same Toolset with one
    ''' "TabGeneral" tab holding the standard grid tools.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _toolSet Is Nothing Then
                _toolSet = New Toolset()
                _toolSet.Ribbon.AddTabs(New RibbonTab("TabGeneral", "", "", True))
                _toolSet.Ribbon.Tab("TabGeneral").AddGroups(RibbonGroups.GetDBGridToolsGroup(Applications.Application.Current.Language))

            End If
            Return _toolSet
        End Get
    End Property

    '====================================================================
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub

    Private Sub EnableDisableTools()
        '====================================================================
        ToolSet.GetTool("GridUnInsert").Enabled = True
        ToolSet.GetTool("GridInsert").Enabled = True
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)

    End Sub

    ''' <summary>
    ''' The command is matched case-insensitively. The function returns False only when the user
    ''' declines a removal, and unknown commands fall through and return True.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "gridadd"
                Dim lc As New LoadCriticality
                lc.Criticality = LoadCriticality.LoadCriticalities.Normal_Loads
                ' VB's + binds tighter than &, so with three existing groups the name becomes the
                ' localized "LoadGroupName" text followed by " 4".
                lc.Name = Me._Strings("LoadGroupName") & " " & _Project.AbsorbedPower.LoadCriticalities.Count + 1
                ' A new group copies the criticality of the active row. A data row supplies it
                ' through its ListObject, and a group-by row has no ListObject, so its group value
                ' is used instead. With no active row the group stays Normal_Loads.
                If GridLoadGroups.ActiveRow IsNot Nothing Then
                    If GridLoadGroups.ActiveRow.ListObject IsNot Nothing Then
                        lc.Criticality = CType(GridLoadGroups.ActiveRow.ListObject, LoadCriticality).Criticality
                    Else
                        lc.Criticality = CType(GridLoadGroups.ActiveRow, Infragistics.Win.UltraWinGrid.UltraGridGroupByRow).Value
                    End If
                End If

                Dim command As New List(Of UndoableChange)
                ' The list is not modified here; the addition is wrapped in an ElementCommand and
                ' raised through DataChanged.
                command.Add(UndoableChange.AddToList(lc, _Project.AbsorbedPower.LoadCriticalities, Nothing, "", -1))
                Dim crcmd As New Electrical.Tools.ElementCommand(command, "")
                RaiseEvent DataChanged(crcmd, Me)

            Case "griduninsert"

                If GridLoadGroups.ActiveRow IsNot Nothing Then
                    ' Group-by rows have no ListObject, so activating a group header and removing
                    ' does nothing.
                    Dim lc As LoadCriticality = GridLoadGroups.ActiveRow.ListObject
                    If lc IsNot Nothing Then
                        ' Counts the other groups that share this criticality. For groups A
                        ' (Normal), B (Essential) and C (Critical), removing B finds 0 and is
                        ' refused, so each criticality keeps at least one group.
                        Dim Do_GR_Exist As Integer = 0
                        For Each l As LoadCriticality In _Project.AbsorbedPower.LoadCriticalities
                            If l Is lc Then Continue For
                            If l.Criticality = lc.Criticality Then
                                Do_GR_Exist += 1
                            End If
                        Next

                        If Do_GR_Exist = 0 Then
                            MsgBox(Me._xControls.GetString("LockedLoad"))
                            Exit Select
                        End If
                        Dim Ld As New List(Of Load), pnk As Electrical.Elements.Pinakas, c As Circuit
                        ' Walks every sub-pinakas below the project's PPCNode and collects loads
                        ' whose Criticality is this exact object, compared by reference.
                        For Each pnk In Me._Project.PPCNode.GetSubPinakesRecursive()
                            For Each c In pnk.AllCircuits
                                If c.Load.Criticality Is lc Then Ld.Add(c.Load)
                            Next
                        Next
                        If Ld.Count > 0 Then
                            Dim dr As DialogResult = MessageBox.Show(Me._xControls.GetString("LoadKindInUse"), Me._xControls.GetString("LoadKindInUseTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            ' Declining returns False before any command is built, so nothing
                            ' changes.
                            If dr = Windows.Forms.DialogResult.No Then Return False

                        End If

                        ' The index and parent collection are captured before the command is
                        ' raised, because the active row may no longer exist afterwards.
                        Dim rowidx As Integer = GridLoadGroups.ActiveRow.Index
                        Dim parentRows As RowsCollection = GridLoadGroups.ActiveRow.ParentCollection
                        Dim command As New List(Of Undo.UndoableChange)
                        command.Add(UndoableChange.RemoveFromList(lc, _Project.AbsorbedPower.LoadCriticalities, Nothing, "", -1))
                        Dim dt As Load
                        For Each dt In Ld
                            ' One change on property Kind per affected load, carrying Nothing and
                            ' the removed group, is placed in the same command, so undoing
                            ' restores the group and its loads together.
                            command.Add(New UndoableChange(dt, "Kind", Nothing, lc, Nothing, ""))
                        Next
                        Dim crcmd As New Electrical.Tools.ElementCommand(command, "")
                        RaiseEvent DataChanged(crcmd, Me)
                        ' Re-selects a sibling at the same index, clamped to the end. Removing
                        ' index 2 when two rows remain selects index Min(2, 1) = 1.
                        If parentRows.Count > 0 Then GridLoadGroups.ActiveRow = parentRows(Math.Min(rowidx, parentRows.Count - 1))
                    End If

                End If

            ' These grid commands are accepted and return True, but this panel does nothing for
            ' them.
            Case "gridabcsort"
            Case "gridselectall"
        End Select
        Return True
    End Function


    Public Sub UpdateControls()
        _xControls.Update("")
    End Sub

    '====================================================================
    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
        _xControls.Localize(Language)
    End Sub

    Private Sub UpdateUnboundControls()
    End Sub

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

#End Region 'Toolset

    ''' <summary>
    ''' Edits made in the bound settings controls reach the host with this panel as sender.
    ''' </summary>
    Private Sub _xControls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _xControls.ControlChangedData
        '====================================================================
        RaiseEvent DataChanged(cmd, Me)
    End Sub


    ''' <summary>
    ''' Unlike the handler above, grid edits pass on the XGrid's own sender.
    ''' </summary>
    Private Sub xGridDetails_ChangedData(sender As XControl, cmd As Undo.Command) Handles _xGridLoadGroups.ChangedData
        '====================================================================
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub GridLoadGroups_AfterRowActivate(sender As Object, e As System.EventArgs) Handles GridLoadGroups.AfterRowActivate
        '====================================================================
        EnableDisableTools()
    End Sub

    Private Sub GridLoadGroups_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridLoadGroups.InitializeRow
        '====================================================================
        Dim kind As LoadCriticality = CType(e.Row.ListObject, LoadCriticality)

        ' Every row, including group-by rows, is made editable.
        e.Row.Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
    End Sub

    ''' <summary>
    ''' Rows inserted directly in the grid get Normal_Loads as their criticality, matching the
    ''' default used by "gridadd".
    ''' </summary>
    Private Sub GridLoadGroups_AfterRowInsert(sender As Object, e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles GridLoadGroups.AfterRowInsert
        '====================================================================
        e.Row.Cells("CriticalityName").Value = LoadCriticality.LoadCriticalities.Normal_Loads
    End Sub


    Private Sub GridLoadGroups_BeforeCellActivate(sender As Object, e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles GridLoadGroups.BeforeCellActivate
        '====================================================================
    End Sub

    ''' <summary>
    ''' Bound controls are refreshed each time the panel is shown or hidden, so edits made elsewhere
    ''' appear when it reopens.
    ''' </summary>
    Private Sub pnlElectricalLoadKinds_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        '====================================================================
        UpdateControls()
    End Sub
End Class
End Namespace
