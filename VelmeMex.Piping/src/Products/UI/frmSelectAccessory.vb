' Dialog for picking pipe accessory families, or one accessory model, either from the standard
' accessory library tree or from the user's favorites grid. The constructor loads the standard
' library and builds the details panel and the favorites grid. It then calls SetSelectedAccessory,
' which filters families by the public criteria, builds the tree with every ancestor category and
' focuses any preselected model. After the dialog returns OK, callers read SelectedAccessories or
' SelectedAccessoryModel, and both answer from whichever tab is active. Favorites added during the
' session are saved to the user library when the form closes.
Imports System.Collections.Generic
Imports System.Windows.Forms

Imports VelmeMex
Imports VelmeMex.Applications
Imports VelmeMex.Geometry
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Products
Imports VelmeMex.Projects
Imports VelmeMex.Units
Imports VelmeMex.Models
Imports VelmeMex.WindowsForms
Imports VelmeMex.Libraries
Imports Categories = VelmeMex.Products.Categories

Namespace Products.UI
''' <summary>
''' Provides the user interface to select a pipe accessory.
''' </summary>
Partial Public Class frmSelectAccessory
  ''' <summary>
  ''' Localization source for the title, tab captions and the default _Strings property, created in
  ''' the constructor before any text is read.
  ''' </summary>
  Private WithEvents _Controls As XControlList
  ''' <summary>
  ''' Set by the add-to-favorites button; when true, FormClosing saves the user library.
  ''' </summary>
  Private _lFavChanged As Boolean = False
  Private WithEvents _pnlAccessoriesData As pnlAccessoriesData
  Private WithEvents _xFavorites As XGrid
  ''' <summary>
  ''' Decides both whether tree nodes show checkboxes and whether SelectedAccessories reads checked
  ''' nodes or only the selected node.
  ''' </summary>
  Private _MultiSelect As Boolean
  Private _Units As Units
  ''' <summary>
  ''' Standard accessory library fetched for the form's units; tree nodes, the details panel and
  ''' GetTable lookups all use this instance.
  ''' </summary>
  Private _AccsLib As PipeAccessoriesLibrary

#Region "Properties and variables"

  ''' <summary>
  ''' On manual development the list of pipe accessories table can be set here.
  ''' </summary>
  Public FamiliesToShow As New List(Of PipeAccessoryTable)
  ''' <summary>
  ''' The list of acceptable primary functions of the accessory.
  ''' </summary>
  Public AcceptableFunctions As New List(Of PipeAccessoryTable.PrimaryFunction)
  ''' <summary>
  ''' The list of acceptable number of ways and shapes of the accessory.
  ''' </summary>
  Public AcceptableNoOfWays As New List(Of PipeAccessoryTable.NoOfWaysAndShape)
  ''' <summary>
  ''' The acceptable size of the first port of the accessory.
  ''' </summary>
  Public AcceptablePort1Size As Integer = 0
  ''' <summary>
  ''' The acceptable size of the second port of the accessory.
  ''' </summary>
  Public AcceptablePort2Size As Integer = 0
  ''' <summary>
  ''' The acceptable size of the third port of the accessory.
  ''' </summary>
  Public AcceptablePort3Size As Integer = 0
  ''' <summary>
  ''' The model connection that the second port of the accessory should satisfy.
  ''' </summary>
  Public AcceptablePort2ModelConnection As ModelConnection = Nothing

  ''' <summary>
  ''' Default property, so Me("tabLibrary") resolves here; without _Controls it returns the key with
  ''' a suffix, e.g. "Title" gives "Title not found".
  ''' </summary>
  Public Default ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
    Get
      If _Controls IsNot Nothing Then
        Return _Controls.GetMergedString(p1, param)
      Else
        Return p1 & " not found"
      End If
    End Get
  End Property

#End Region
  ''' <summary>
  ''' Backing field for UserLib, filled on first use and then reused.
  ''' </summary>
  Private _userLib As PipeAccessoriesLibrary = Nothing
  Sub New(Units As Units, Optional MultiSelect As Boolean = True, Optional selectedAccessory As PipeAccessoryModel = Nothing)

    ' This call is required by the designer.
    InitializeComponent()
    _Units = Units
    _MultiSelect = MultiSelect
    ' Several families are chosen by checking their nodes (SelectedAccessories reads the checked nodes).
    MyTree.CheckBoxes = MultiSelect

    ' _Controls must exist before Localize, the Title lookup and the XGrid creation below, which
    ' all read from it.
    _Controls = New XControlList(Me, Me.Name, Applications.Application.Current.Language, False)
    _Controls.Localize(Applications.Application.Current.Language)
    Fonts.SetFont(Me, True)
    WindowsForms.Treeview.SetTreeViewTheme(MyTree)
    Text = _Controls.GetString("Title")

    ' Add any initialization after the InitializeComponent() call.
    SetIcons()
    ' Get the tabledefinition of LibAccessoryModel form library
    _AccsLib = CType(Manager.Instance.GetCachedLibrary(Categories.PipeAcessories, LibraryType.Standard, _Units), PipeAccessoriesLibrary)

    ' Create the Display able object.
    _pnlAccessoriesData = New pnlAccessoriesData(_AccsLib.Categories, _AccsLib.GetAccessories(), _Units, Nothing, False)
    ' Copied here, while the form's fields still hold their initial 0. Port sizes assigned to the
    ' form after construction are passed to the panel again when the form loads.
    _pnlAccessoriesData.AcceptablePort1Size = Me.AcceptablePort1Size
    _pnlAccessoriesData.AcceptablePort2Size = Me.AcceptablePort2Size
    _pnlAccessoriesData.AcceptablePort3Size = Me.AcceptablePort3Size

    Me.splitTree.Panel2.Controls.Add(_pnlAccessoriesData)
    _pnlAccessoriesData.Dock = DockStyle.Fill

    ' Favorites grid showing FavoritesColumns; reading UserLib here loads the user library, whose
    ' Favorites list becomes the rows.
    _xFavorites = New XGrid(DBGridFavorites, WindowsForms.Infragistics.Grids.GridMode.CheckboxSelection, Applications.Application.Current.Language, _Controls.Translations, Me.Name, FavoritesColumns, 1)
    _xFavorites.SetInitiateGridMethod(AddressOf InitiateDBGridFavorites)
    _xFavorites.Datasource = UserLib.Favorites

    Me.UltraTabControl1.SelectedTab = Me.tabLibrary.Tab
    ' Runs while the public filter fields still hold their initial values, so criteria assigned
    ' after construction take effect only when SetSelectedAccessory is called again.
    SetSelectedAccessory(selectedAccessory)


    Me.UltraTabControl1.Tabs(0).Text = Me("tabLibrary")
    Me.UltraTabControl1.Tabs(1).Text = Me("tabFavorites")

  End Sub
  Private _PreSelectedAccessoryModel As PipeAccessoryModel

  ''' <summary>
  ''' Rebuilds the tree from the current filter fields, then selects the given model's family node
  ''' and grid row. An explicit FamiliesToShow list wins over the criteria; with no families and no
  ''' functions the tree gets an empty family list. Otherwise FindAccessories runs once per function
  ''' and number of ways, e.g. 2 functions and 3 shapes make 6 calls, and results are appended as
  ''' returned. Every criterion that is not filtered on is passed as None.
  ''' </summary>
  Public Sub SetSelectedAccessory(accessory As PipeAccessoryModel)
    _PreSelectedAccessoryModel = accessory

    ' Get the list of Accessory families to show
    Dim FamiliesToShow As New List(Of PipeAccessoryTable)

    If Me.FamiliesToShow.Count = 0 Then
      If Me.AcceptableFunctions.Count > 0 Then

        For Each function_ In AcceptableFunctions
          If AcceptableNoOfWays.Count = 0 Then
            FamiliesToShow.AddRange(_AccsLib.FindAccessories(function_, PipeAccessoryTable.ModeOfOperation.None, PipeAccessoryTable.AccessoryMaterial.None, PipeAccessoryTable.NoOfWaysAndShape.None, PipeAccessoryTable.OperationHandleShape.None, PipeAccessoryTable.ColorOfHandle.None, ModelConnection.Connections.None, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.None, ModelConnection.Connections.None, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.None))
          Else
            For Each noOfWays In AcceptableNoOfWays
              If AcceptablePort2ModelConnection IsNot Nothing Then
                With AcceptablePort2ModelConnection
                  ' The port-2 connection fills the last three connection arguments, while the
                  ' first connection triple stays None.
                  FamiliesToShow.AddRange(_AccsLib.FindAccessories(function_, PipeAccessoryTable.ModeOfOperation.None, PipeAccessoryTable.AccessoryMaterial.None, noOfWays, PipeAccessoryTable.OperationHandleShape.None, PipeAccessoryTable.ColorOfHandle.None, ModelConnection.Connections.None, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.None, .Connection, .Thread, .ThreadType))
                End With
              Else
                FamiliesToShow.AddRange(_AccsLib.FindAccessories(function_, PipeAccessoryTable.ModeOfOperation.None, PipeAccessoryTable.AccessoryMaterial.None, noOfWays, PipeAccessoryTable.OperationHandleShape.None, PipeAccessoryTable.ColorOfHandle.None, ModelConnection.Connections.None, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.None, ModelConnection.Connections.None, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.None))
              End If
            Next
          End If
        Next
      End If
    Else
      FamiliesToShow.AddRange(Me.FamiliesToShow)
    End If

    ' Get the categories that should appear on the tree
    Dim categoryList As New List(Of Category)

    ' Climbs from each family's category to the root so the tree can show the full path, e.g.
    ' category C under B under root A adds C, B and A; the Contains check keeps shared ancestors
    ' to one entry.
    For Each table In FamiliesToShow
      Dim category_ As Category = table.Category
      While category_ IsNot Nothing
        If Not categoryList.Contains(category_) Then
          categoryList.Add(category_)
        End If
        category_ = category_.Parent
      End While
    Next
    LoadMyTree(IncludedCategories:=categoryList, IncludedFamilies:=FamiliesToShow)
    ' Put focus on the selected accessory
    If _PreSelectedAccessoryModel IsNot Nothing Then
      ' Looks the table up by guid in this form's library, so the node search compares against the
      ' same table instances the tree was built from.
      Dim table = _AccsLib.GetTable(_PreSelectedAccessoryModel.PipeAccessoryTable.guid)
      If Not table Is Nothing Then
        Dim node As TreeNode = WindowsForms.Treeview.GetTreeNodeByTag(table, MyTree.Nodes)
        If node IsNot Nothing Then
          MyTree.SelectedNode = node
        End If
        ' Takes the model at the same index in the library table as the preselected model holds in
        ' its own table.
        Dim model = table.Models(_PreSelectedAccessoryModel.PipeAccessoryTable.Models.IndexOf(_PreSelectedAccessoryModel))
        Dim row = WindowsForms.Infragistics.Grids.GetUltraGridRow(Me._pnlAccessoriesData.GridDetails, model)
        If row IsNot Nothing Then
          Me._pnlAccessoriesData.GridDetails.ActiveRow = row
        End If
      End If
    End If

  End Sub

#Region "Get Search Filter Selected Accessory Models"
  ''' <summary>
  ''' The model selected by the user.
  ''' </summary>
  Public ReadOnly Property SelectedAccessories As List(Of PipeAccessoryTable)
    Get

      Dim accyModels As New List(Of PipeAccessoryTable)

      ' The active tab decides the source: tree nodes on the library tab, grid rows on the
      ' favorites tab.
      If UltraTabControl1.SelectedTab.Equals(tabLibrary.Tab) Then

        If _MultiSelect Then

          ' Only nodes tagged with a table count, so checked category nodes are ignored.
          For Each node In WindowsForms.Treeview.GetAllCheckedNodes(MyTree)
            If TypeOf node.Tag Is PipeAccessoryTable Then
              accyModels.Add(node.Tag)
            End If
          Next
        Else
          If MyTree.SelectedNode IsNot Nothing AndAlso TypeOf MyTree.SelectedNode.Tag Is PipeAccessoryTable Then
            accyModels.Add(MyTree.SelectedNode.Tag)
          End If
        End If
      Else

        ' Selected rows are added first, then the active row's referenced table.
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In DBGridFavorites.Selected.Rows
          accyModels.Add(CType(CType(row.ListObject, Favorite(Of ModelTable)).Reference, PipeAccessoryTable))
        Next
        If DBGridFavorites.ActiveRow IsNot Nothing Then
          accyModels.Add(CType(DBGridFavorites.ActiveRow.ListObject, Favorite(Of ModelTable)).Reference)
        End If
      End If
      Return accyModels
    End Get
  End Property
  ''' <summary>
  ''' On the library tab this returns the panel's active model or, when there is none, the first
  ''' model of the first selected family (Nothing if that family has no models). On the favorites
  ''' tab it returns the first model of the active favorite's table.
  ''' </summary>
  Public ReadOnly Property SelectedAccessoryModel As PipeAccessoryModel
    Get
      If UltraTabControl1.SelectedTab.Equals(tabLibrary.Tab) Then
        If Me._pnlAccessoriesData.ActiveMaterialModel Is Nothing AndAlso Me.SelectedAccessories.Count > 0 Then
          If Me.SelectedAccessories(0).Models.Count = 0 Then
            Return Nothing
          Else
            Return CType(Me.SelectedAccessories(0).Models(0), PipeAccessoryModel)
          End If
        Else
          Return Me._pnlAccessoriesData.ActiveMaterialModel
        End If
      Else
        If DBGridFavorites.ActiveRow IsNot Nothing Then
          Dim model = CType(DBGridFavorites.ActiveRow.ListObject, Favorite(Of ModelTable)).Reference.Models.FirstItem
          Return CType(model, PipeAccessoryModel)
        Else
          Return Nothing
        End If
      End If
    End Get
  End Property

#End Region

#Region "Data Load"
  ''' <summary>
  ''' Load the treeview that is present on the left hand side of the form.
  ''' </summary>
  Private Sub LoadMyTree(Optional SelectedNodeTag As Object = Nothing, Optional IncludedCategories As List(Of Category) = Nothing, Optional IncludedFamilies As List(Of PipeAccessoryTable) = Nothing)

    pnlLibAccessories.LoadMyTree(MyTree, _AccsLib, SelectedNodeTag, Nothing, IncludedCategories, IncludedFamilies)
  End Sub


#End Region
#Region "UI Presentation"
  ''' <summary>
  ''' Set form icons
  ''' </summary>
  Private Sub SetIcons()
    Me.Icon = Imaging.Utils.GetIcon("Products\ballvalve16.png", -1)
    Me.tabLibrary.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\book_open_red_32x32.png")
    Me.tabFavorites.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\favorite_32x32.png")
    btnΑddToFavorites.Image = Imaging.Utils.GetImage("Common\favorite_16x16.png")
  End Sub
  ''' <summary>
  ''' Disables the OK button if no model is selected otherwise enables it.
  ''' </summary>
  Private Sub EnableDisableTools()
    ' OK needs at least one selected family; adding to favorites also requires the library tab and
    ' that the first selected family is not already a favorite.
    OK_Button.Enabled = SelectedAccessories.Count > 0
    Me.btnΑddToFavorites.Enabled = UltraTabControl1.SelectedTab.Equals(tabLibrary.Tab) AndAlso SelectedAccessories.Count > 0 AndAlso Not IsItemToFavorites(SelectedAccessories(0))
  End Sub
#End Region

#Region "Events"

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub
  ''' <summary>
  ''' Ends the panel's pending action and persists favorites when any were added.
  ''' </summary>
  Private Sub frmSelectAccessory_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    Try
      ' Any exception here is discarded, so closing and the favorites save still go ahead.
      _pnlAccessoriesData.EndVDAction()
    Catch ex As Exception

    End Try
    If _lFavChanged Then
      UserLib.Save()
    End If
  End Sub

  Private Sub MyTree_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles MyTree.AfterSelect
    ' The node tag may be a category or a table; the panel receives whichever the node holds.
    _pnlAccessoriesData.Datasource = e.Node.Tag
    EnableDisableTools()
  End Sub

  Private Sub frmSelectAccessory_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
    ' Repeats the constructor's copy so port sizes set between construction and showing the form
    ' reach the panel.
    _pnlAccessoriesData.AcceptablePort1Size = Me.AcceptablePort1Size
    _pnlAccessoriesData.AcceptablePort2Size = Me.AcceptablePort2Size
    _pnlAccessoriesData.AcceptablePort3Size = Me.AcceptablePort3Size
  End Sub
  ''' <summary>
  ''' Set while this handler checks child nodes itself, because each node.Checked assignment raises
  ''' AfterCheck again.
  ''' </summary>
  Dim _lCheckByCode As Boolean
  Private Sub MyTree_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyTree.AfterCheck
    ' Re-entrant calls return at once, so the whole subtree follows the node the user clicked
    ' without recursing.
    If _lCheckByCode Then Return
    _lCheckByCode = True
    Dim nodes As New List(Of TreeNode)
    WindowsForms.Treeview.GetChildren(e.Node, nodes)
    For Each node In nodes
      node.Checked = e.Node.Checked
    Next
    _lCheckByCode = False
    OK_Button.Enabled = SelectedAccessories.Count > 0
  End Sub
  Private Sub UltraTabControl1_SelectedTabChanged(sender As System.Object, e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControl1.SelectedTabChanged
    EnableDisableTools()
  End Sub
  Private Sub DBGridFavorites_AfterRowActivate() Handles DBGridFavorites.AfterRowActivate
    EnableDisableTools()
  End Sub

  ''' <summary>
  ''' Double-click accepts the dialog only when OK would be enabled; for a modal dialog, setting
  ''' DialogResult closes the form.
  ''' </summary>
  Private Sub MyTree_DoubleClick(sender As Object, e As EventArgs) Handles MyTree.DoubleClick
    EnableDisableTools()
    If OK_Button.Enabled Then
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If
  End Sub
#End Region


#Region "Favorites Tab"

  Public ReadOnly Property FavoritesColumns As String()
    Get

      ' Property paths into each Favorite's Reference table; the grid init method uses the same
      ' names to lock and style columns.
      Return New String() {"Reference.ImageBitmap", "Reference.ManufacturerName", "Reference.Name", "Reference.LastRevision", "Reference.MadeBy"}
    End Get
  End Property

  ''' <summary>
  ''' Layout callback registered with the favorites XGrid; column-specific tweaks run only when a
  ''' data source is bound.
  ''' </summary>
  Private Sub InitiateDBGridFavorites(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
    _xFavorites.LockColumns(FavoritesColumns, True)
    With layout
      .EmptyRowSettings.ShowEmptyRows = False
      .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
      .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
      .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
      .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
      .Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.RowBased
      If _xFavorites.Datasource IsNot Nothing Then
        With .Bands(0)
          .Columns("Reference.ImageBitmap").MaxWidth = 100
          .Columns("Reference.Name").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
          .Columns("Reference.ManufacturerName").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
          .Columns("Reference.LastRevision").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
          .Columns("Reference.MadeBy").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        End With
      End If
    End With
  End Sub

#End Region

#Region "Favorites"
  ''' <summary>
  ''' True when the user library already holds a favorite for the table.
  ''' </summary>
  Private Function IsItemToFavorites(ByVal item As ModelTable) As Boolean
    Dim f = UserLib.GetTableFavorite(item)
    If f Is Nothing Then Return False
    Return True
  End Function
  ''' <summary>
  ''' Adds every selected table that is not yet a favorite, then switches to the favorites tab and
  ''' flags the library for saving, even when nothing new was added.
  ''' </summary>
  Private Sub btnΑddToFavorites_Click(sender As Object, e As EventArgs) Handles btnΑddToFavorites.Click
    For Each table In Me.SelectedAccessories
      If table IsNot Nothing AndAlso Not IsItemToFavorites(table) Then
        Dim item As New Favorite(Of ModelTable)
        item.LibType = LibraryType.Standard
        item.ReferenceGuid = table.guid.ToString
        item.Reference = table
        item.Description = table.Name
        ' Added through an undoable change to the user library's Favorites list, followed by a
        ' grid refresh so the row appears.
        Dim command As New Undo.Command(Undo.UndoableChange.AddToList(item, UserLib.Favorites, Nothing, "", -1), "Added favorite", Nothing, Nothing)
        command.Execute(False)
        Me.EnableDisableTools()
        _xFavorites.Update(Nothing)

      End If
    Next
    ' Changing the tab also raises SelectedTabChanged, which refreshes the buttons for the
    ' favorites tab.
    UltraTabControl1.SelectedTab = tabFavorites.Tab
    EnableDisableTools()

    _lFavChanged = True

  End Sub
  Private ReadOnly Property UserLib As PipeAccessoriesLibrary
    Get
      If _userLib Is Nothing Then
        ' Fetched without units, unlike the standard library in the constructor.
        _userLib = CType(Manager.Instance.GetCachedLibrary(Categories.PipeAcessories, LibraryType.User), PipeAccessoriesLibrary)
      End If
      Return _userLib
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Only the library tab's image changes: the red book while the library tab is active, the plain
  ''' book otherwise.
  ''' </summary>
  Private Sub tbcTop_ActiveTabChanged(sender As Object, e As Infragistics.Win.UltraWinTabControl.ActiveTabChangedEventArgs) Handles UltraTabControl1.ActiveTabChanged
    Select Case True
      Case e.Tab Is tabLibrary.Tab
        tabLibrary.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\book_open_red_32x32.png")
      Case e.Tab Is tabFavorites.Tab
        tabLibrary.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\book_open_32x32.png")
    End Select
  End Sub
End Class
End Namespace
