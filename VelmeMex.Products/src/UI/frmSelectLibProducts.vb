' A modal dialog that hosts a pnlLibProducts panel for one product category, so the user can pick
' library model tables or a single model. The constructor lays out the panel according to the
' mode. In SelectModel mode the panel fills the form. Otherwise the panel goes in the library tab
' and its favorites grid goes in the favorites tab. ShowDialog loads the panel, optionally
' preselects a model and shows the form, after which callers read SelectedTables or SelectedModel.
' Tree selection, tab changes and the favorites button all call UpdateControls, which sets the OK
' and add-to-favorites buttons.
Imports System.Windows.Forms
Imports VelmeMex.WindowsForms
Imports VelmeMex.Applications
Imports VelmeMex.Serialization
Imports VelmeMex.Imaging
Imports VelmeMex.Models
Imports VelmeMex.Export
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Reports
Imports VelmeMex.Libraries
Imports VelmeMex.Export.Report
Imports System.Collections.Generic
Imports VectorDraw.Generics
Imports VelmeMex.TSystem
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace UI
Public Class frmSelectLibProducts
  Inherits Form

#Region "References"
  Private WithEvents _Controls As XControlList
  ''' <summary>
  ''' Falls back to "&lt;key&gt; not found" while _Controls is still Nothing; otherwise merges the
  ''' parameters into the localized string.
  ''' </summary>
  Private Shadows ReadOnly Property [_Strings](ByVal p1 As String, ParamArray param() As String) As String
    Get
      Return If(_Controls Is Nothing, String.Format("{0} not found", p1), _Controls.GetMergedString(p1, param))
    End Get
  End Property

  Private WithEvents _pnlLibProducts As pnlLibProducts
  Private _units As Units
  Public Enum Modes
    SelectTables
    SelectTable
    SelectModel
    ''' <summary>
    ''' Other names of SelectModel: one model picked while a system is compiled (a floor heating
    ''' system's tube), or by the library's administrator; the callers then read SelectedModel.
    ''' </summary>
    Compilation = SelectModel
    DBAdmin = SelectModel
  End Enum
  ''' <summary>
  ''' Compilation and DBAdmin share SelectModel's value, so every test against Modes.SelectModel
  ''' also covers them.
  ''' </summary>
  Private _Mode As Modes

  ''' <summary>
  ''' Builds a new list on each read. On the favorites tab it holds at most the active grid row's
  ''' table. Otherwise it holds the checked tree nodes found with the "T:" prefix, or else the
  ''' panel's current table. It is empty when none of these exist.
  ''' </summary>
  Public ReadOnly Property SelectedTables As List(Of ModelTable)
    Get
      Dim toReturn As New List(Of ModelTable)
      If tbcTop.SelectedTab Is tabFavorites.Tab Then
        With _pnlLibProducts
          If .DBGridFavorites.ActiveRow Is Nothing OrElse .DBGridFavorites.ActiveRow.IsDataRow = False Then Return toReturn
          Dim fav As Favorite(Of ModelTable) = CType(.DBGridFavorites.ActiveRow.ListObject, Favorite(Of ModelTable))
          Dim mt As ModelTable = fav.Reference
          toReturn.Add(mt)
        End With
      Else
        ' Under unit tests every table node is checked first, so the result lists all tables
        ' without user input.
        If UnitTestsUtil.InUnitTests Then
          CheckAllTables()
        End If

        Dim nodes As List(Of TreeNode) = WindowsForms.Treeview.GetCheckedTreeNodesWithPrefix(_pnlLibProducts.MyTree.Nodes, "T:", Nothing, True)
        If nodes.Count > 0 Then
          For Each n As TreeNode In nodes
            Dim mt As ModelTable = CType(n.Tag, ModelTable)
            toReturn.Add(mt)
          Next
        Else
          If _pnlLibProducts.CurrentTable IsNot Nothing Then
            toReturn.Add(_pnlLibProducts.CurrentTable)
          End If
        End If

      End If
      Return toReturn
    End Get
  End Property

  ''' <summary>
  ''' Expands the first root node's subtree depth-first with an explicit stack, then checks every
  ''' node in the flattened tree whose Name starts with "T:". Nodes(0) throws if the tree has no
  ''' nodes.
  ''' </summary>
  Private Sub CheckAllTables()
    Dim stack As New Stack(Of TreeNode)
    Dim root As TreeNode
    stack.Push(_pnlLibProducts.MyTree.Tree.Nodes(0))
    While stack.Any()
      root = stack.Pop()
      root.Expand()
      For Each child As TreeNode In root.Nodes
        stack.Push(child)
      Next
    End While
    Dim flat As List(Of TreeNode) = VelmeMex.WindowsForms.Treeview.GetAllNodesFlattened(_pnlLibProducts.MyTree.Tree)
    Dim tableNodes As List(Of TreeNode) = flat.Where(Function(n) n.Name.StartsWith("T:")).ToList()
    tableNodes.ForEach(Sub(t) t.Checked = True)
  End Sub

  Public ReadOnly Property SelectedModel As Model
    Get
      Return _pnlLibProducts.CurrentModel
    End Get
  End Property
#End Region

  Public Sub New(units As Units, ByVal mode As Modes, Language As String, ByVal cat As Categories)

    InitializeComponent()
    _Controls = New XControlList(Me, "pnlLibProducts", VelmeMex.Applications.Application.Current.Language, False)
    _Controls.Localize()
    _Mode = mode
    _units = units
    Dim pcList As List(Of Categories) = Manager.Instance.ProductCategories
    pcList.Remove(Categories.PipeAccessories)

    ' The panel is restricted to the single category passed in.
    _pnlLibProducts = New pnlLibProducts({cat}, "")
    _pnlLibProducts.Dock = DockStyle.Fill
    ' The panel stays in SelectTable mode even when the dialog itself selects a model.
    _pnlLibProducts.PanelMode = pnlLibProducts.Mode.SelectTable

    ' Checkboxes appear only in SelectTables mode. In the other modes SelectedTables therefore
    ' finds no checked nodes and falls back to CurrentTable.
    _pnlLibProducts.MyTree.CheckBoxes = _Mode = Modes.SelectTables
    _pnlLibProducts.MyTree.ContextMenuStrip = Nothing

    AddHandler _pnlLibProducts.MyTree.AfterSelect, AddressOf MyTree_AfterSelect

    Text = String.Format("{0} , {1}", SimpleLocalization.L("BIM Reference Libraries", "ΒΙΜ Βιβλιοθήκες Αναφοράς"), Manager.Instance.GetLocalizedCategoryName(cat))

    ' In SelectModel mode the panel is added to the form itself and brought to front over the tab
    ' control. Favorites are hidden here, and the title gets Title1.
    If _Mode = Modes.SelectModel Then
      Controls.Add(_pnlLibProducts)
      buttonAddToFavorites.Visible = False
      _pnlLibProducts.splitTableData.Panel2Collapsed = True
      _pnlLibProducts.splitter3D.Panel2Collapsed = True

      _pnlLibProducts.splitDrawings.Panel2Collapsed = False
      _pnlLibProducts.BringToFront()

      Text = Text + String.Format(" , {0}", _Strings("Title1"))
    Else
      tabLibrary.Controls.Add(_pnlLibProducts)
      ' The favorites grid is moved out of the panel into the favorites tab; SelectedTables reads
      ' its active row.
      tabFavorites.Controls.Add(_pnlLibProducts.DBGridFavorites)
      Text = Text + String.Format(" , {0}", _Strings("Title2"))
    End If

    SetIcons()
  End Sub

  Public Shadows Function ShowDialog(Optional SelectedModel As Model = Nothing, Optional tablesToShow As IList(Of ModelTable) = Nothing) As DialogResult
    ' TablesToShow must be set before Reload so the reload shows only those tables.
    _pnlLibProducts.TablesToShow = tablesToShow

    _pnlLibProducts.Reload()

    If SelectedModel IsNot Nothing Then
      ' Preselects the tree node tagged with the model's table, then makes the model current in
      ' the panel.
      _pnlLibProducts.MyTree.SelectedNode = WindowsForms.Treeview.GetTreeNodeByTag(SelectedModel.Table, _pnlLibProducts.MyTree.Nodes)
      _pnlLibProducts.CurrentModel = SelectedModel
    End If

    If UnitTestsUtil.InUnitTests Then
      Return DialogResult.OK
    End If

    Return MyBase.ShowDialog()
  End Function

  ''' <summary>
  ''' Expands the root and its direct children. If nothing is selected, it selects the root so
  ''' EnsureVisible has a node; this assumes at least one root node.
  ''' </summary>
  Private Sub frmSelectLibOpeningTypes_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    _pnlLibProducts.MyTree.Nodes(0).Expand()
    For Each n As TreeNode In _pnlLibProducts.MyTree.Nodes(0).Nodes
      n.Expand()
    Next
    If _pnlLibProducts.MyTree.SelectedNode Is Nothing Then
      _pnlLibProducts.MyTree.SelectedNode = _pnlLibProducts.MyTree.Nodes(0)
    End If
    _pnlLibProducts.MyTree.SelectedNode.EnsureVisible()
  End Sub

  Private Sub SetIcons()
    Me.Icon = Imaging.Utils.GetIcon("Common\table.png", -1)
    Me.tabLibrary.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\book_open_red_32x32.png")
    Me.tabFavorites.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\favorite_32x32.png")
    buttonAddToFavorites.Image = Imaging.Utils.GetImage("Common\favorite_16x16.png")
  End Sub

  ''' <summary>
  ''' In SelectModel mode, OK is enabled only when the selected node's tag is a ModelTable with at
  ''' least one model; a table with 0 models leaves OK disabled. The favorites button is enabled
  ''' only on the library tab, with a current table that is not already a favorite.
  ''' </summary>
  Private Sub UpdateControls()
    If _Mode = Modes.SelectModel Then
      Dim modelsExist As Boolean = False
      If _pnlLibProducts.MyTree.SelectedNode IsNot Nothing Then
        If TypeOf _pnlLibProducts.MyTree.SelectedNode.Tag Is ModelTable Then
          If CType(_pnlLibProducts.MyTree.SelectedNode.Tag, ModelTable).Models.Count > 0 Then
            modelsExist = True
          End If
        End If
      End If
      btnOK.Enabled = modelsExist
    End If

    If tbcTop.ActiveTab Is tabLibrary.Tab Then
      If _pnlLibProducts.CurrentTable IsNot Nothing Then
        If _pnlLibProducts.IsItemToFavorites(_pnlLibProducts.CurrentTable) Then
          buttonAddToFavorites.Enabled = False
        Else
          buttonAddToFavorites.Enabled = True
        End If
      Else
        buttonAddToFavorites.Enabled = False
      End If
    Else
      buttonAddToFavorites.Enabled = False
    End If
  End Sub

  Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs)
    UpdateControls()
  End Sub

  Private Sub tbcTop_ActiveTabChanged(sender As Object, e As Infragistics.Win.UltraWinTabControl.ActiveTabChangedEventArgs) Handles tbcTop.ActiveTabChanged
    Select Case True
      ' The library tab shows the red book while active and the plain book otherwise.
      Case e.Tab Is tabLibrary.Tab
        Me.tabLibrary.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\book_open_red_32x32.png")
      Case e.Tab Is tabFavorites.Tab
        Me.tabLibrary.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\book_open_32x32.png")
    End Select
    UpdateControls()
  End Sub

  Private Sub buttonAddToFavorites_Click(sender As Object, e As EventArgs) Handles buttonAddToFavorites.Click
    ' Adds the current item to favorites and persists it. The following UpdateControls then
    ' disables the button, because the table is now a favorite.
    _pnlLibProducts.Action("AddToFavorites", Nothing)
    _pnlLibProducts.SaveChanges()
    UpdateControls()
  End Sub

  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    DialogResult = DialogResult.OK
  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    DialogResult = DialogResult.Cancel
  End Sub

  ''' <summary>
  ''' Names are compared case-insensitively. The ByRef arg lets the panel pull the dialog's units. A
  ''' favorites double-click closes with OK in any mode, while a model double-click closes only in
  ''' SelectModel mode.
  ''' </summary>
  Private Sub _pnlLibProducts_GenericEvent(sender As Object, name As String, ByRef arg As Object) Handles _pnlLibProducts.GenericEvent
    Select Case name.ToLowerInvariant()
      Case "getunits"
        arg = _units
      Case "favoritesdoubleclick"
        DialogResult = DialogResult.OK
      Case "modeldoubleclick"
        If _Mode = Modes.SelectModel Then
          DialogResult = DialogResult.OK
        End If
    End Select
  End Sub


End Class
End Namespace
