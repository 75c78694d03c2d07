' Provides a panel for browsing and editing a library of text descriptions grouped by category,
' with the descriptions shown in a grid. Whenever the panel becomes visible it reloads the
' library, fills the category combo from the categories given to the constructor and binds the
' grid to the first category's descriptions. Changing the combo rebinds the grid. Ribbon commands
' arrive through Action, which wraps adds and deletes in Commands, raises DataChanged, rebinds the
' grid and then refreshes the delete tool's enabled state. The shared dialog helper hosts a
' non-editable instance and returns the description that is active when the dialog closes with OK.
Imports System.Resources
Imports VelmeMex
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Libraries
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.Toolsets

Public Class pnlDescriptions
    Implements IDataChanger
    Implements IHasHelp
    Implements IHasToolSet
    Implements ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions

    'Events
    Public Event DataChanged(ByVal cmd As Command, ByVal sender As Object) Implements IDataChanger.DataChanged
    Public Event FocusRibbonTab(TabKey As String) Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool(toolKey As String, ByRef tool As Tool) Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent(sender As Object, name As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools(key As String) Implements IHasToolSet.DeleteRibbonGroupTools
    ''' <summary>
    ''' Uses the backing field directly, so it relies on the ToolSet property having built the
    ''' toolset first.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
    End Sub
    Dim WithEvents _Controls As XControlList
    Private WithEvents _Toolset As Toolset
    Private WithEvents _xDescriptions As XGrid
    ''' <summary>
    ''' Each Reload replaces this with a new instance, and the grid binding and the add and delete
    ''' commands all work against whichever instance is current.
    ''' </summary>
    Dim LibUser As Libraries.Descriptions
    Dim _AvailableCategories As List(Of Libraries.Descriptions.CategorySelectors)
    ''' <summary>
    ''' Read by InitiateGrid to decide whether the Text cells can be edited; the shared dialog
    ''' helper passes False.
    ''' </summary>
    Dim _AllowEdit As Boolean = True
    Dim _HelpTopic As String = "libraries/descriptions"
    Dim lChangeByCode As Boolean
    Public Sub New(CategoriesToShow As List(Of Libraries.Descriptions.CategorySelectors), Optional AllowEdit As Boolean = True)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Controls = New XControlList(Me, "Libraries\pnlDescriptions", Applications.Application.Current.Language, False)
        _Controls.Localize()
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
        _xDescriptions = New XGrid(GridDescriptions, GridMode.NameDescription, Applications.Application.Current.Language, _Controls.Translations, "Electrical\" & Me.Name, {"Text"}, 1)
        _xDescriptions.SetInitiateGridMethod(AddressOf InitiateGrid)
        _AvailableCategories = CategoriesToShow
        _AllowEdit = AllowEdit
    End Sub
    ''' <summary>
    ''' Deleting rows inside the grid is always blocked, so rows can only be removed through the
    ''' DeleteDescription command. Text editing is switched on only when the panel was built with
    ''' AllowEdit, and row selectors show each row's list index.
    ''' </summary>
    Private Sub InitiateGrid(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        layout.Bands(0).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        layout.Bands(0).Columns("Text").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        If _AllowEdit = True Then
            layout.Bands(0).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            layout.Bands(0).Columns("Text").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        End If
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex
        layout.Bands(0).Columns("Text").Width = 500
        layout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
    End Sub
    Private ReadOnly Property DescriptionsCategory As Models.Category
        Get
            ' Needs a selected combo item; with none, the cast yields Nothing and reading Item
            ' throws, so this is only usable after Reload has filled the combo.
            Return CType(cbCategory.SelectedItem, XComboItem).Item
        End Get
    End Property
    Private Sub Reload()
        LibUser = New Libraries.Descriptions
        cbCategory.Items.Clear()
        For Each cv In _AvailableCategories
            Dim cc = LibUser.GetCategory(cv)
            cbCategory.Items.Add(New XComboItem(cc.Name, cc))
        Next
        ' Requires at least one category, because index 0 is out of range on an empty combo.
        ' Setting it also raises SelectedIndexChanged, which binds the grid before the next line
        ' binds it again through the wrapper.
        cbCategory.SelectedIndex = 0
        _xDescriptions.Datasource = LibUser.GetDescriptions(DescriptionsCategory)
    End Sub
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
        _xDescriptions.Localize(Language, True)
    End Sub
    ''' <summary>
    ''' Returns the merged localized string, or the key with a suffix when the control list is
    ''' missing, for example "Add" becomes "Add not found".
    ''' </summary>
    Private ReadOnly Property Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If
        End Get
    End Property
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' Built lazily on first access and reused afterwards, so the button captions are taken
            ' from Strings only once.
            If _Toolset Is Nothing Then
                Dim rbTab As RibbonTab, rbGroupElectricians As RibbonGroup
                _Toolset = New Toolset(Me.Name)
                rbTab = New RibbonTab("pnlLibDescriptions", "", "", True)

                '-Edit
                rbGroupElectricians = New RibbonGroup("EditDescriptions", "Τροποποίηση")
                rbGroupElectricians.AddTool("AddDescription", Strings("Add"), "", Tool.ToolType.Button, "Common\list_add32x32.png", "Common\list_add32x32.png", Tool.ToolSize.Large, True)
                rbGroupElectricians.AddTool("DeleteDescription", Strings("Delete"), "", Tool.ToolType.Button, "Common\list_delete32x32.png", "Common\list_delete32x32.png", Tool.ToolSize.Large, True)
                rbTab.Groups.Add(rbGroupElectricians)
                _Toolset.Ribbon.AddTabs(rbTab)
            End If
            Return _Toolset
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' The resource path joins a fixed folder prefix with the control's Name.
            Return ResourceFiles.GetResxFiles("ElectricalInstallations\" & Me.Name)
        End Get
    End Property

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Public ReadOnly Property SelectedDescription As Libraries.Description
        Get
            ' Returns Nothing when no row is active, when the active row has no bound object, or
            ' when that object is not a Description.
            If GridDescriptions.ActiveRow Is Nothing OrElse GridDescriptions.ActiveRow.ListObject Is Nothing Then Return Nothing
            Return TryCast(GridDescriptions.ActiveRow.ListObject, Libraries.Description)
        End Get
    End Property
    Public Sub SelectCategory(c As Models.Category)
        For Each cv As XComboItem In cbCategory.Items
            ' Matches by reference, so an equal but different category object matches nothing and
            ' leaves the selection unchanged.
            If cv.Item Is c Then
                cbCategory.SelectedItem = cv
                Exit For
            End If
        Next
    End Sub
    Public Property IsCategoriesComboVisible As Boolean
        Get
            Return cbCategory.Visible
        End Get
        Set(value As Boolean)
            cbCategory.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Errors are shown in a message box rather than rethrown, so the flag and the wait cursor are
    ''' reset on both paths.
    ''' </summary>
    Private Sub SaveChanges()
        Me.UseWaitCursor = True
        lChangeByCode = True
        Try
            LibUser.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
        lChangeByCode = False
        Me.UseWaitCursor = False
    End Sub
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' Command names match regardless of case, and unknown names fall through, so every call
        ' refreshes the tools and returns True.
        Select Case cmd.ToLowerInvariant
            Case "adddescription"
                ' The new entry goes into the currently selected category with the localized
                ' default text.
                Dim di As New Libraries.Description With {.Category = DescriptionsCategory, .Text = Strings("NewDescription")}
                Dim c = New Command(UndoableChange.AddToList(di, LibUser.Descriptions, Nothing, "", -1), "Προσθήκη περιγραφής", Nothing, Nothing)
                ' Executing applies the addition to LibUser.Descriptions. The same Command is then
                ' passed to DataChanged listeners, and the grid is rebound so the filtered list
                ' includes the new item before it is activated.
                c.Execute(False)
                RaiseEvent DataChanged(c, Me)
                _xDescriptions.Datasource = LibUser.GetDescriptions(DescriptionsCategory)
                ActivateGridRow(GridDescriptions, di)
            Case "deletedescription"
                ' Deletion needs an active row bound to a description, which is the same condition
                ' EnableDisableTools uses to enable the button.
                If GridDescriptions.ActiveRow IsNot Nothing Then
                    Dim di = CType(GridDescriptions.ActiveRow.ListObject, Libraries.Description)
                    If di IsNot Nothing Then
                        Dim c = New Command(UndoableChange.RemoveFromList(di, LibUser.Descriptions, Nothing, "", -1), "Διαγραφή περιγραφής", Nothing, Nothing)
                        ' Removes the item from LibUser.Descriptions and passes the Command on,
                        ' then rebinds so the grid no longer lists the item.
                        c.Execute(False)
                        RaiseEvent DataChanged(c, Me)
                        _xDescriptions.Datasource = LibUser.GetDescriptions(DescriptionsCategory)
                    End If
                End If
            Case "save"
                SaveChanges()
            Case "print" 'Print Descriptions
            Case "printpreview"
            Case "exportexcel"
                ExportDBGridToExcel(GridDescriptions, "")
            Case "columnautofit"
                ' Resizes every column to fit its content.
                GridDescriptions.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None)
        End Select
        ' Runs after every command so the delete button follows the active row.
        EnableDisableTools()
        Action = True
    End Function
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub
    Private Sub EnableDisableTools()
        ' Enabled only when the active row is bound to a Description, after which the host is
        ' asked to redraw the ribbon.
        ToolSet.GetTool("DeleteDescription").Enabled = GridDescriptions.ActiveRow IsNot Nothing AndAlso TypeOf GridDescriptions.ActiveRow.ListObject Is Libraries.Description
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub
    ''' <summary>
    ''' Every time the panel is shown, the library is rebuilt from a fresh instance and the category
    ''' combo returns to its first entry.
    ''' </summary>
    Private Sub pnlLibElectricians_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            Reload()
            EnableDisableTools()
        End If
    End Sub

    Private Sub cbCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCategory.SelectedIndexChanged
        ' Binds the grid control directly, not through the wrapper that Reload and Action use.
        GridDescriptions.DataSource = LibUser.GetDescriptions(DescriptionsCategory)
    End Sub

    ''' <summary>
    ''' Forwards the control's change with the originating control as sender, not this panel.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
    End Sub
    ''' <summary>
    ''' Builds a non-editable panel and shows it in a modal generic dialog. The selection is read
    ''' before disposal, and the finally block disposes both the dialog and the panel whatever the
    ''' result.
    ''' </summary>
    Public Shared Function SelectLibDescriptionFromDialog(CategoriesToShow As List(Of Libraries.Descriptions.CategorySelectors), Optional Title As String = "") As Libraries.Description
        Dim pnl = New pnlDescriptions(CategoriesToShow, False)
        Dim LibBrowse = New Applications.WindowsForms.frmGenericDialog(Title, "common\LibraryBrowse16.png", pnl, Applications.Application.Current.Language)
        Try
            If LibBrowse.ShowDialog = DialogResult.OK Then
                Return pnl.SelectedDescription
            Else
                Return Nothing
            End If
        Finally
            LibBrowse.Dispose()
            pnl.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Edits made in grid cells reach listeners here with the grid wrapper as sender.
    ''' </summary>
    Private Sub _xDescriptions_ChangedData(sender As XControl, cmd As Command) Handles _xDescriptions.ChangedData
        RaiseEvent DataChanged(cmd, sender)
    End Sub
End Class
