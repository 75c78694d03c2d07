' A modal picker that returns one or more construction types, taken either from a category tree
' over the built-in and user libraries or from the user's favorites grid. The caller creates it
' with units, then calls the ShowDialog overload. That overload loads the user library, binds
' favorites, builds the tree and localizes the grids. The Shown handler then docks the preview
' panel and moves the focus to the original type. Tree node names carry the prefixes "R:", "C:" or
' "T:", and these prefixes decide which library a node belongs to and how a selection is handled.
' After the dialog closes, SelectedCTypes reads the result from whichever tab is active.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Libraries
Imports VelmeMex.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.Models
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids

Namespace UI.ConstructionTypes
Public Class frmSelectLibConstructionTypes

    ''' <summary>
    ''' Source of the localized strings used by the default indexer and passed to both grids as
    ''' their translation table.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    ''' <summary>
    ''' The built-in library is created once in the constructor, while LibUser is only created in
    ''' the ShowDialog overload. So LoadMyTree, FocusSelectedCType and IsItemToFavorites need that
    ''' overload to have run first.
    ''' </summary>
    Private LibVelmeMex As Libraries.ConstructionTypes
    Private LibUser As Libraries.ConstructionTypes
    ''' <summary>
    ''' Read by FocusSelectedCType, which calls Trim on it and parses it with New Guid when it is
    ''' not blank. It must therefore be set before the form is shown, and a non-blank value must be
    ''' a valid Guid string.
    ''' </summary>
    Private _OriginalCTypeID As String
    Private _Units As Units
    Private _pnlCType As pnlEditConType
    Private _xCTypes As XGrid
    Private WithEvents _xFavorites As XGrid

    ''' <summary>
    ''' Default indexer, so Me("Title") resolves here. When _Controls is missing it returns
    ''' "&lt;key&gt; not found!!!" instead of throwing.
    ''' </summary>
    Default Friend ReadOnly Property _strings(ByVal p1 As String, ByVal ParamArray param As String()) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found!!!", p1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The same key array feeds both the grid constructor and LockColumns, so the columns that are
    ''' shown and the columns that are locked stay identical.
    ''' </summary>
    Private Function FavoritesColumns() As String()
        Return {"UNBOUND_Image", "Reference.Code", "Reference.Name", "Reference.U", "Reference.Cm"}
    End Function

    ''' <summary>
    ''' On the Favorites tab, at most one type is returned: the reference of the active data row.
    ''' Otherwise every checked type node is returned. If nothing is checked, the result falls back
    ''' to the panel's active type, so the list can still be empty.
    ''' </summary>
    Public ReadOnly Property SelectedCTypes As List(Of ConstructionType)
        Get
            Dim result As New List(Of ConstructionType)

            If tbcTop.SelectedTab Is tabFavorites.Tab Then

                If DBGridFavorites.ActiveRow IsNot Nothing AndAlso DBGridFavorites.ActiveRow.IsDataRow Then result.Add(DirectCast(DBGridFavorites.ActiveRow.ListObject, Favorite(Of ConstructionType)).Reference)
            Else

                ' The "T:" prefix limits the result to construction-type nodes, so category nodes
                ' ticked through the AfterCheck cascade are never returned as types.
                Dim checkedNodes As List(Of TreeNode) = WindowsForms.Treeview.GetCheckedTreeNodesWithPrefix(MyTree.Nodes, "T:", Nothing, True)

                If checkedNodes.Count > 0 Then

                    For Each n As TreeNode In checkedNodes

                        result.Add(DirectCast(n.Tag, ConstructionType))
                    Next
                Else

                    If _pnlCType.ActiveConstructionType(False) IsNot Nothing Then result.Add(_pnlCType.ActiveConstructionType(False))
                End If
            End If

            Return result
        End Get
    End Property

    Public Sub New(ByVal units As Units, Optional ByVal TwoDPropertiesVisible As Boolean = True, Optional ByVal UMaxCategoryVisible As Boolean = True)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Load the controls (load control strings)
        _Controls = New XControlList(Me, "ConstructionTypes\frmSelectConstructionTypes", False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)


        'Load The Tree on the left
        MyTree = New SearchableTreeView(False, "<Search>", "<No results found.>")

        ' The tree is built here and docked into the left split pane. Its checkbox setting is
        ' replaced later by the multiSelect argument of ShowDialog.
        splitTree.Panel1.Controls.Add(MyTree)
        MyTree.Dock = DockStyle.Fill
        MyTree.CheckBoxes = True

        ' The units are stored so that the user library created later in ShowDialog and the grid
        ' localization use the same units.
        LibVelmeMex = New Libraries.ConstructionTypes(LibraryType.VelmeMex, units)
        _Units = units

        ' The panel is only created here; it is docked into the split container in the Shown
        ' handler.
        _pnlCType = New pnlEditConType(Nothing, "TabLibraries", True, TwoDPropertiesVisible, UMaxCategoryVisible)
        _pnlCType.Units = _Units

        ' The type grid is read-only and shows five columns; InitiateGridCTypes is applied
        ' whenever its layout is initialized.
        _xCTypes = New XGrid(DBGridConstructionTypes, GridMode.Readonly, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, "frmSelectConstructionTypes", {"Code", "Name", "U", "Thickness", "Weight"}, 1)
        _xCTypes.SetInitiateGridMethod(AddressOf InitiateGridCTypes)

        _xFavorites = New XGrid(DBGridFavorites, GridMode.Browse, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, "frmSelectConstructionTypes", FavoritesColumns, 1)
        _xFavorites.SetInitiateGridMethod(AddressOf InitiateDBGridFavorites)

        'Update Language
        Me.Text = Me("Title")
        SetIcons()
    End Sub

    Private _multiSelect As Boolean
    ''' <summary>
    ''' The steps run in a fixed order. The user library must exist before favorites are bound and
    ''' before LoadMyTree reads its categories. _OriginalCTypeID must be set before the base
    ''' ShowDialog, because the Shown handler reads it.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal OriginalCTypeID As String, ByVal multiSelect As Boolean) As DialogResult

        LibUser = New Libraries.ConstructionTypes(LibraryType.User, _Units)
        ' The user library is given the built-in library before its favorites list becomes the
        ' grid's data source.
        LibUser.ResolveFavorites(LibVelmeMex)
        _xFavorites.Datasource = LibUser.Favorites
        DBGridFavorites.DisplayLayout.Bands(0).Columns("Reference.Code").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending

        'Load Searchable Tree
        LoadMyTree()

        'Update Language
        Localize(VelmeMex.Applications.Application.Current.Language)

        'Set Original CTypeID
        _OriginalCTypeID = OriginalCTypeID
        _multiSelect = multiSelect
        ' Checkboxes appear only in multi-select mode, so in single-select mode SelectedCTypes
        ' normally falls back to the panel's active type.
        MyTree.CheckBoxes = multiSelect
        Return Me.ShowDialog
    End Function

    ''' <summary>
    ''' Panel docking and drawing initialization wait until the form is visible. The first root is
    ''' selected before FocusSelectedCType, which may move the selection. This step throws if the
    ''' tree has no root nodes.
    ''' </summary>
    Private Sub frmSelectLibConstructionTypes_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        DBGridConstructionTypes.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
        splitCtype.Panel1.Controls.Add(_pnlCType)
        _pnlCType.Dock = DockStyle.Fill
        ' The panel's drawings tab control is moved into the second pane, and the panel's own
        ' second pane is collapsed, so the drawings appear beside the properties.
        splitCtype.Panel2.Controls.Add(_pnlCType.tabControlDrawings)
        _pnlCType.BringToFront()
        _pnlCType.splitCType.Panel2Collapsed = True
        _pnlCType.InitializeVdraw()
        _pnlCType.Locked = True

        MyTree.SelectedNode = MyTree.Nodes(0)
        FocusSelectedCType()
        UpdateControls()
    End Sub

    Private Sub SetIcons()

        Icon = Imaging.Utils.GetIcon("ConstructionTypes\construction_type_16c.png", -1)
        tabLibrary.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\book_open_red_32x32.png")
        tabFavorites.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\favorite_32x32.png")
        buttonAddToFavorites.Image = Imaging.Utils.GetImage("Common\favorite_16x16.png")
    End Sub

    Private Sub Localize(Language As String)

        ' If no units were supplied, default units are created so that both grids still receive
        ' unit descriptions.
        If _Units Is Nothing Then _Units = New Units()

        _xCTypes.CurrentUnits = _Units.GetUnitDescriptions(True)
        _xCTypes.Localize(Language, True)

        _xFavorites.CurrentUnits = _Units.GetUnitDescriptions(True)
        _xFavorites.Localize(Language, True)
    End Sub

    ''' <summary>
    ''' A blank id returns early and leaves the first root selected. Otherwise the built-in library
    ''' is searched first and the user library second. For example, an id found only in the user
    ''' library selects that type's tree node, its favorites row and its type-grid row. An id found
    ''' in neither library selects the first root.
    ''' </summary>
    Private Sub FocusSelectedCType()

        If _OriginalCTypeID.Trim = "" Then Return

        Dim src As LibraryType = LibraryType.VelmeMex
        Dim tcType As ConstructionType = LibVelmeMex.GetConstructionType(New Guid(_OriginalCTypeID))

        If tcType Is Nothing Then

            src = LibraryType.User
            tcType = LibUser.GetConstructionType(New Guid(_OriginalCTypeID))
        End If

        If tcType IsNot Nothing Then

            ' The favorites row is matched on the ReferenceGuid column against the id string as it
            ' was passed in.
            DBGridFavorites.ActiveRow = GetUltraGridRow(DBGridFavorites, "ReferenceGuid", _OriginalCTypeID)

            Dim nFT As TreeNode = Treeview.GetTreeNodeByTag(tcType, MyTree.Nodes)

            ' A type that has no node in the tree falls back to the first root, so SelectedNode is
            ' never set to Nothing here.
            If nFT Is Nothing Then nFT = MyTree.Nodes(0)
            MyTree.SelectedNode = nFT
            ' The type grid row is matched on the "guid" column using the type's own Guid string.
            DBGridConstructionTypes.ActiveRow = GetUltraGridRow(DBGridConstructionTypes, "guid", tcType.guid.ToString)
        Else

            MyTree.SelectedNode = MyTree.Nodes(0)
        End If
    End Sub

    Private Sub InitiateGridCTypes(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)

        'Set Bands
        With layout.Bands(0)

            ' Three header lines leave room for long localized column captions in the read-only
            ' type grid.
            .ColHeaderLines = 3
        End With
    End Sub

    Private Sub InitiateDBGridFavorites(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)

        _xFavorites.LockColumns(FavoritesColumns, True)

        With layout

            .EmptyRowSettings.ShowEmptyRows = False
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
            .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
            .Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Horizontal

            ' Band settings are applied only after a data source is bound. The unbound image
            ' column is added only if it is missing, so a repeated layout initialization does not
            ' add it twice.
            If _xFavorites.Datasource IsNot Nothing Then

                'Set Bands
                With .Bands(0)

                    If Not .Columns.Exists("UNBOUND_Image") Then .Columns.Add("UNBOUND_Image").DataType = GetType(Image)

                    .Columns("UNBOUND_Image").MaxWidth = 100

                    .Columns("Reference.Code").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                    .Columns("Reference.Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                    .Columns("Reference.U").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                    .Columns("Reference.Cm").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Called with Nothing, this rebuilds the whole tree: the image list, one locked root per
    ''' built-in category, and one root per user category with the localized "MyTree_User" caption.
    ''' Called with a node, it rebuilds that node's children recursively: first its subcategories
    ''' sorted by Name, then its construction types ordered by Code.
    ''' </summary>
    Private Sub LoadMyTree(Optional ByVal mNode As Object = Nothing)

        Dim tNode As TreeNode = DirectCast(mNode, TreeNode)

        If tNode Is Nothing Then ' Load Root Nodes -------------------------------------------------------------------
            'Create New Imagelist
            Dim imgs As New ImageList()
            imgs.ColorDepth = ColorDepth.Depth32Bit
            With imgs

                .Images.Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
                .Images.Add("FolderLocked", Imaging.Utils.GetImage("Common\folder_16_locked.png"))
                .Images.Add("ConstructionTypeSimple", Imaging.Utils.GetImage("ConstructionTypes\construction_type_16c.png"))
            End With

            MyTree.Nodes.Clear()
            MyTree.ImageList = imgs

            Dim nRoot As TreeNode = Nothing

            For Each r As Category In LibVelmeMex.Categories

                ' The root name "R:" plus the library type is what GetNodeLibrary later compares
                ' against "R:User".
                nRoot = MyTree.Nodes.Add($"R:{LibVelmeMex.Type}", r.Name, "FolderLocked", "FolderLocked")
                nRoot.Tag = r

                LoadMyTree(nRoot) 'Load All Sub Categories and Constuction Types
                nRoot.Expand()
            Next

            For Each r As Category In LibUser.Categories

                nRoot = MyTree.Nodes.Add($"R:{LibUser.Type}", Me("MyTree_User"), "Folder", "Folder")
                nRoot.Tag = r

                LoadMyTree(nRoot) 'Load All Sub Categories and Constuction Types
                nRoot.Expand()
            Next
        Else
            ' Load Child Categories and Construction Types ------------------------------------------------

            tNode.Nodes.Clear()

            ' Only category nodes get children; type nodes are leaves.
            If TypeOf tNode.Tag Is Category Then 'Check Node Type Add 

                Dim nCat As Category = DirectCast(tNode.Tag, Category)
                Dim lCTypes As Libraries.ConstructionTypes = GetNodeLibrary(tNode)

                'Search
                Dim SSearch As String = ""

                For Each c As Category In nCat.SubCategories.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)

                    ' Category children are named "C:" plus the Guid and are filled by recursion,
                    ' so nesting of any depth is loaded in one pass.
                    Dim nNODE As TreeNode = tNode.Nodes.Add($"C:{c.guid}", c.Name, "Folder", "Folder")
                    nNODE.Tag = c
                    LoadMyTree(nNODE)
                Next

                For Each c As ConstructionType In lCTypes.GetCategoryCtypes(nCat, False, "Code")

                    ' Type nodes are named "T:" plus the Guid and hold the ConstructionType in
                    ' Tag, which is what SelectedCTypes and MyTree_AfterSelect read.
                    Dim nNODE As TreeNode = tNode.Nodes.Add($"T:{c.guid}", c.CodeU, "ConstructionTypeSimple", "ConstructionTypeSimple")
                    nNODE.Tag = c
                Next
            End If
        End If
    End Sub

    Private Sub UpdateControls()

        ' The button is enabled only when the Library tab is active, the panel shows a type, and
        ' that type is not already a favorite.
        If tbcTop.ActiveTab Is tabLibrary.Tab Then

            If _pnlCType.ActiveConstructionType(False) IsNot Nothing Then

                If IsItemToFavorites(_pnlCType.ActiveConstructionType(False)) Then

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

    Private Function IsItemToFavorites(c As ConstructionType) As Boolean

        ' A type counts as a favorite only if the user library has a favorite entry for it.
        Dim fav As Favorite(Of ConstructionType) = LibUser.GetCTypeFavorite(c)

        Return fav IsNot Nothing
    End Function

    ''' <summary>
    ''' Nothing happens if the type is already a favorite. The library type is taken from the root
    ''' of the selected tree node, not from c itself. If saving fails, the message is shown and the
    ''' new entry is removed from memory again, so memory and storage match.
    ''' </summary>
    Private Sub AddToFavorites(c As ConstructionType)

        If Not IsItemToFavorites(c) Then

            Dim f As New Favorite(Of ConstructionType)
            With f

                .LibType = GetNodeLibrary(MyTree.SelectedNode).Type
                .ReferenceGuid = c.guid.ToString
                .Reference = c
                .Description = c.Name
            End With

            LibUser.Favorites.Add(f)

            Try

                LibUser.Save()
                buttonAddToFavorites.Enabled = False
            Catch ex As Exception

                MsgBox(ex.Message, MsgBoxStyle.Critical)
                LibUser.Favorites.Remove(f)
            End Try
        End If
    End Sub

    Private Function GetNodeLibrary(Node As TreeNode) As Libraries.ConstructionTypes

        ' The walk goes up to the root, so a node at any depth maps to its root's library. Any
        ' root not named "R:User" maps to the built-in library.
        Dim nRoot As TreeNode = Treeview.GetRootNode(Node)

        If nRoot.Name = "R:User" Then

            Return LibUser
        Else

            Return LibVelmeMex
        End If
    End Function

    Private Function GetNodeCategory(node As TreeNode) As Category

        ' The category is found from the node prefix: "R" and "C" nodes hold a Category, while "T"
        ' nodes give their type's Category. Any other prefix, or a missing Tag, yields Nothing.
        If node.Tag Is Nothing Then Return Nothing

        Dim result As Category = Nothing

        Select Case Treeview.NodePrefix(node)

            Case "R", "C"

                result = DirectCast(node.Tag, Category)

            Case "T"

                result = DirectCast(node.Tag, ConstructionType).Category
        End Select

        Return result
    End Function
    ' Utils -------------------------------------------------------------
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect

        ' Selecting a category node binds the grid to that category's types, ordered by Name, and
        ' brings the grid to the front. Selecting a type node shows that type in the panel
        ' instead.
        Select Case Treeview.NodePrefix(e.Node)

            Case "R", "C"

                DBGridConstructionTypes.Text = MyTree.SelectedNode.Text
                Dim ctypes As Libraries.ConstructionTypes = GetNodeLibrary(e.Node)
                _xCTypes.Datasource = ctypes.GetCategoryCtypes(GetNodeCategory(e.Node), True, "Name")
                DBGridConstructionTypes.BringToFront()
            Case "T"
                _pnlCType.ActiveConstructionType(False) = DirectCast(e.Node.Tag, ConstructionType)
                _pnlCType.BringToFront()
        End Select

        UpdateControls()
    End Sub

    Private Sub MyTree_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterCheck

        ' Setting Checked on a child raises AfterCheck for that child in turn, so the check state
        ' spreads to every descendant, not only the direct children.
        For Each n As TreeNode In e.Node.Nodes

            n.Checked = e.Node.Checked
        Next
    End Sub

    Private Sub DBGridConstructionTypes_AfterRowActivate(sender As Object, e As EventArgs) Handles DBGridConstructionTypes.AfterRowActivate

        ' ActiveRow is cast without a null check, so this handler assumes an active row whose list
        ' object is a ConstructionType.
        _pnlCType.ActiveConstructionType(False) = DirectCast(DBGridConstructionTypes.ActiveRow.ListObject, ConstructionType)
        UpdateControls()
    End Sub

    Private Sub DBGridConstructionTypes_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles DBGridConstructionTypes.DoubleClickRow

        ' Double-clicking a data row closes the dialog with OK; the caller then reads
        ' SelectedCTypes, which uses the active tab.
        If e.Row.IsDataRow Then DialogResult = DialogResult.OK
    End Sub

    Private Sub DBGridFavorites_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles DBGridFavorites.DoubleClickRow

        If e.Row.IsDataRow Then DialogResult = DialogResult.OK
    End Sub

    Private Sub tbcTop_ActiveTabChanged(sender As Object, e As Infragistics.Win.UltraWinTabControl.ActiveTabChangedEventArgs) Handles tbcTop.ActiveTabChanged

        ' Only the Library tab's image changes: it shows the red book when that tab is active and
        ' the plain book otherwise.
        Select Case True

            Case e.Tab Is tabLibrary.Tab
                tabLibrary.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\book_open_red_32x32.png")
            Case e.Tab Is tabFavorites.Tab
                tabLibrary.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\book_open_32x32.png")
        End Select

        UpdateControls()
    End Sub

    Private Sub buttonAddToFavorites_Click(sender As Object, e As EventArgs) Handles buttonAddToFavorites.Click

        ' The click only does something when the panel shows a type. The state is refreshed
        ' afterwards, so the button stays disabled once the type is a favorite.
        If _pnlCType.ActiveConstructionType(False) IsNot Nothing Then AddToFavorites(_pnlCType.ActiveConstructionType(False))
        UpdateControls()
    End Sub

    ''' <summary>
    ''' The constructor replaces this initial instance. Because the field is WithEvents, the
    ''' AfterSelect and AfterCheck handlers move to the new tree.
    ''' </summary>
    Private WithEvents MyTree As New SearchableTreeView(False, "<Search>", "<No results found.>")

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub


End Class
End Namespace
