' Lets the user pick an electrical symbol, either from a tree of symbol groups for one category or
' from a grid of favorites. ShowDialog rebuilds the tree only when the category changes, and the
' Shown handler then selects the first node, whose AfterSelect fills the flow panel with one
' button per symbol. Buttons are cached per symbol, and their images are PNG files under the
' Electrical app data folder, rendered from the drawing file on first use. Pressing a button or
' double-clicking a favorite row sets SelectedSymbol, and a double-click or OK closes the dialog
' with OK. Favorites live in a separate Symbols instance and are saved as soon as one is added.
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms.TreeNode
Imports System.Windows.Forms.TreeView
Imports VelmeMex.Libraries
Imports VelmeMex.Libraries.UI
Imports VelmeMex.Windows
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Namespace Libraries.UI
Public Class frmBrowseElectricalSymbols
    Private _libSymbols As Symbols
    Private _libUserSymbols As Symbols
    Private _SelectedSymbolButton As Button
    ''' <summary>
    ''' Entries are never removed, so clearing FlowSymbols.Controls only detaches buttons, and
    ''' AddSymbolButton later re-adds the same button without rendering its image again.
    ''' </summary>
    Private _SymbolToButtonMap As New Dictionary(Of Symbol, Button)
    Public Property SelectedSymbol As Symbol
    Private WithEvents _Controls As XControlList
    Private WithEvents _xFavorites As XGrid
    ''' <summary>
    ''' The category the tree was last built for; ShowDialog compares against it to skip rebuilding.
    ''' </summary>
    Private _CategoryID As Symbols.CategoryIDs
    ''' <summary>
    ''' Written by ShowDialog before the form is shown and read by the Shown handler.
    ''' </summary>
    Private _ResetSelectedNode As Boolean = False

    ''' <summary>
    ''' Returns the localized merged text for key p1, or the key followed by " not found" when no
    ''' control list exists.
    ''' </summary>
    Private Overloads ReadOnly Property Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If Not (_Controls Is Nothing) Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Scratch VectorDraw document that GetSymbolImage uses to render block drawing files into
    ''' images.
    ''' </summary>
    Private _dc As New VectorDraw.Professional.Components.vdDocumentComponent

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Controls = New XControlList(Me, "electrical\" & Name, False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)
        VelmeMex.WindowsForms.Treeview.SetTreeViewTheme(MyTree)
        _libSymbols = Symbols.SharedLib
        _libUserSymbols = New Symbols(9999)
        ' Links the user library's favorites to symbols of the shared library, so each favorite's
        ' Reference can be shown and returned.
        _libUserSymbols.ResolveFavorites(_libSymbols)
        _xFavorites = New XGrid(DBGridFavorites, GridMode.ReadOnly, Applications.Application.Current.Language, _Controls.Translations, Name,
                              FavoritesColumns, 1)
        ' The grid calls InitiateDBGridFavorites to configure its layout.
        _xFavorites.SetInitiateGridMethod(AddressOf InitiateDBGridFavorites)
        _xFavorites.Datasource = _libUserSymbols.Favorites
        ProgressBar1.Visible = False

        SetIcons()
    End Sub

    ''' <summary>
    ''' The tree is reloaded only for a new category, and only then is the first node reselected on
    ''' Shown; reopening with the same category keeps the previous selection and buttons.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal categoryID As Symbols.CategoryIDs) As DialogResult
        If _CategoryID <> categoryID Then

            _CategoryID = categoryID
            LoadTree()
            _ResetSelectedNode = True
        Else
            _ResetSelectedNode = False
        End If

        Return MyBase.ShowDialog()
    End Function

    Private Sub SetIcons()
        Icon = VelmeMex.Imaging.Utils.GetIcon("Common\symbol.png", -1)

        tabLibrary.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Common\book_open_red_32x32.png")
        tabFavorites.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Common\favorite_32x32.png")
        btnΑddToFavorites.Image = VelmeMex.Imaging.Utils.GetImage("Common\favorite_16x16.png")
    End Sub

  
    ''' <summary>
    ''' Does work only when Node is Nothing. It adds one root node per symbol group of the current
    ''' category, keyed "G:" plus the group guid, with the group in Tag for AfterSelect.
    ''' </summary>
    Private Sub LoadTree(Optional Node As TreeNode = Nothing)
        If Node Is Nothing Then
            MyTree.BeginUpdate()
            MyTree.Nodes.Clear()
            MyTree.ImageList = VelmeMex.WindowsForms.Treeview.GetImageList(
                New String() {"Common\folder_16.png", "Common\symbol.png"})
            For Each Category As VelmeMex.Models.CategoryMultilingual In _libSymbols.SymbolCategories
                If Category.ID = _CategoryID Then
                    For Each SymbolGroup As SymbolGroup In _libSymbols.GetCategorySymbolGroups(Category)
                        Dim NewNode = MyTree.Nodes.Add("G:" & SymbolGroup.guid.ToString, SymbolGroup.Name, "Common\folder_16.png", "Common\folder_16.png")
                        NewNode.Tag = SymbolGroup
                    Next
                End If
            Next

            MyTree.ExpandAll()
            MyTree.EndUpdate()
        End If
    End Sub

    Private Sub frmBrowseElectricalSymbols_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If _ResetSelectedNode Then
            ' Precondition: the category needs at least one group, because Nodes(0) throws on an
            ' empty tree. Setting the node raises AfterSelect, which loads the buttons.
            MyTree.SelectedNode = MyTree.Nodes(0)
        End If
    End Sub

    ''' <summary>
    ''' The same column keys drive LockColumns and the layout setup. UNBOUND_Image is not a data
    ''' member and is filled per row in InitializeRow.
    ''' </summary>
    Private Function FavoritesColumns() As String()
        Return New String() {"UNBOUND_Image", "Reference.Name", "Reference.BlockName", "Reference.Watt"}
    End Function

    Private Sub InitiateDBGridFavorites(ByVal layout As UltraGridLayout)
        _xFavorites.LockColumns(FavoritesColumns(), True)
        With layout
            .EmptyRowSettings.ShowEmptyRows = False
            .Override.HeaderClickAction = HeaderClickAction.Select
            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
            .Override.SelectTypeRow = SelectType.None
            .Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
            If Not _xFavorites.Datasource Is Nothing Then
                With .Bands(0)
                    ' Checked because the layout can be initialized more than once, and adding an
                    ' existing key would fail.
                    If Not .Columns.Exists("UNBOUND_Image") Then
                        .Columns.Add("UNBOUND_Image").DataType = GetType(Image)
                    End If

                    .Columns("UNBOUND_Image").MaxWidth = 100
                    .Columns("Reference.Name").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                    .Columns("Reference.BlockName").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                    .Columns("Reference.Watt").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                End With
            End If
        End With
    End Sub


    ''' <summary>
    ''' Uses a cached PNG named after BlockName (for example "Lamp.png", or "Lamp_large.png" for
    ''' large) and creates it on a miss. Later calls read from disk instead of rendering again.
    ''' </summary>
    Private Function GetSymbolImage(ByVal symbol As Symbol, ByVal lLarge As Boolean) As Image
        Dim SymbolImageFile As String = ""
        If lLarge Then
            SymbolImageFile = Path.Combine(VelmeMex.Applications.Folders.GetAppDataRootVelmeMexFolder(New String() {"Electrical"}), symbol.BlockName & "_large.png")
        Else
            SymbolImageFile = Path.Combine(VelmeMex.Applications.Folders.GetAppDataRootVelmeMexFolder(New String() {"Electrical"}), symbol.BlockName & ".png")
        End If
        Dim SymbolImage As Image = Nothing
        If File.Exists(SymbolImageFile) Then
            ' Copying into a new Bitmap lets the loaded image be disposed, which releases the file
            ' that Image.FromFile keeps open.
            Using LoadedImage As Image = Image.FromFile(SymbolImageFile)
                SymbolImage = New Bitmap(LoadedImage)
            End Using
        Else
            Dim Width = 50
            Dim Height = 50
            ' Default thumbnails are 50x50, and Pinakes groups get 70x50; the large case then
            ' overrides both to 180x180.
            If symbol.Group.Type = VelmeMex.Electrical.Enumerations.SymbolCategory.Pinakes Then
                Width = 70
                Height = 50
            End If

            If lLarge Then
                Width = 180
                Height = 180
            End If

            Dim FileName = symbol.BlockFullPath
            SymbolImage = VelmeMex.vdUtil.Documents.DrawingFileToImage(_dc.Document, FileName, Nothing, Width, Height, True, True, 0.03)
            If Not Directory.Exists(System.IO.Path.GetDirectoryName(SymbolImageFile)) Then
                FileIO.FileSystem.CreateDirectory(System.IO.Path.GetDirectoryName(SymbolImageFile))
            End If
            ' Saved so the next call for this symbol and size takes the file branch.
            SymbolImage.Save(SymbolImageFile)
        End If

        Return SymbolImage
    End Function

    Private Sub AddSymbolButton(ByVal symbol As Symbol)
        ' A cached button is re-added only if the panel does not already hold it, which avoids
        ' duplicates.
        If _SymbolToButtonMap.ContainsKey(symbol) Then
            If Not FlowSymbols.Controls.Contains(_SymbolToButtonMap(symbol)) Then
                FlowSymbols.Controls.Add(_SymbolToButtonMap(symbol))
            End If
        Else
            Dim SymbolButton As New Button
            SymbolButton.Tag = symbol
            SymbolButton.Image = GetSymbolImage(symbol, True)
            ' The width matches the 180-pixel large image, and the extra height leaves room for
            ' the name below it.
            SymbolButton.Width = 180
            SymbolButton.Height = 220
            SymbolButton.Text = symbol.BlockName
            SymbolButton.TextAlign = ContentAlignment.BottomCenter
            SymbolButton.ImageAlign = ContentAlignment.TopCenter
            SymbolButton.FlatStyle = FlatStyle.Flat
            SymbolButton.FlatAppearance.BorderSize = 0
            ToolTip1.SetToolTip(SymbolButton, symbol.Name)
            FlowSymbols.Controls.Add(SymbolButton)
            ' MouseDown is used rather than Click so that e.Clicks can detect a double-click in
            ' Button_MouseDown.
            AddHandler SymbolButton.MouseDown, AddressOf Button_MouseDown
            _SymbolToButtonMap.Add(symbol, SymbolButton)
        End If
    End Sub

    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        Dim SymbolList As IList(Of Symbol) = Nothing
        ' LoadTree only creates SymbolGroup nodes; the Category branch covers nodes tagged with a
        ' whole category.
        If TypeOf e.Node.Tag Is VelmeMex.Models.Category Then
            SymbolList = _libSymbols.GetCategorySymbols(DirectCast(e.Node.Tag, VelmeMex.Models.Category).ID)
        ElseIf TypeOf e.Node.Tag Is SymbolGroup Then
            SymbolList = CType(e.Node.Tag, SymbolGroup).Symbols
        End If

        Cursor = Cursors.WaitCursor
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        FlowSymbols.BringToFront()
        FlowSymbols.Controls.Clear()
        ' Lets the cleared panel and the progress bar repaint before the slow image rendering
        ' starts.
        Windows.Forms.Application.DoEvents()
        Dim i As Integer = 0
        For Each Symbol As Symbol In SymbolList
            AddSymbolButton(Symbol)
            i += 1
            ' VB "/" divides as floating point and is then rounded to Integer: after the 1st of 3
            ' symbols, 100/3 = 33.3 gives 33, and after the 3rd it gives 100.
            ProgressBar1.Value = i * 100 / SymbolList.Count
            Windows.Forms.Application.DoEvents()
        Next

        ProgressBar1.Visible = False
        Cursor = Cursors.Default
    End Sub


    Private Sub DBGridFavorites_DoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs) Handles DBGridFavorites.DoubleClickRow
        If e.Row.IsDataRow Then
            ' Each row's ListObject is a Favorite(Of Symbol). Setting DialogResult closes the
            ' modal dialog with OK.
            SelectedSymbol = DirectCast(e.Row.ListObject, VelmeMex.Libraries.Favorite(Of Symbol)).Reference
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub DBGridFavorites_InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs) Handles DBGridFavorites.InitializeRow
        Dim Favorite As VelmeMex.Libraries.Favorite(Of Symbol) = DirectCast(e.Row.ListObject, VelmeMex.Libraries.Favorite(Of Symbol))
        If Not Favorite Is Nothing AndAlso Not Favorite.Reference Is Nothing Then
            ' InitializeRow can fire again for the same row, so the previous image is disposed
            ' after being replaced.
            Dim OldImage As Image = TryCast(e.Row.Cells("UNBOUND_Image").Value, Image)
            e.Row.Cells("UNBOUND_Image").Value = GetSymbolImage(Favorite.Reference, False)
            If Not OldImage Is Nothing Then
                OldImage.Dispose()
            End If
        End If
    End Sub

    Private Sub Button_MouseDown(sender As Object, e As MouseEventArgs)
        ' Clears the border and bold style of the previously selected button so only one button
        ' appears selected.
        If Not _SelectedSymbolButton Is Nothing Then
            _SelectedSymbolButton.FlatAppearance.BorderSize = 0
            _SelectedSymbolButton.Font = New System.Drawing.Font(_SelectedSymbolButton.Font, System.Drawing.FontStyle.Regular)
        End If
        _SelectedSymbolButton = DirectCast(sender, Button)
        _SelectedSymbolButton.FlatAppearance.BorderSize = 2
        _SelectedSymbolButton.Font = New System.Drawing.Font(_SelectedSymbolButton.Font, System.Drawing.FontStyle.Bold)
        ' Tag holds the Symbol assigned in AddSymbolButton.
        SelectedSymbol = _SelectedSymbolButton.Tag
        FlowSymbols.Focus()
        ' The second press of a double-click both selects the symbol and closes the dialog with
        ' OK.
        If e.Clicks = 2 Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnΑddToFavorites_Click(sender As Object, e As EventArgs) Handles btnΑddToFavorites.Click
        ' Without a selection from either the tree or the favorites grid, there is nothing to add.
        If SelectedSymbol Is Nothing Then
            Exit Sub
        End If
        ' Skips symbols that are already favorites so no duplicates are stored. A new favorite
        ' stores the library type and the symbol's guid and is persisted right away.
        If Not _libUserSymbols.IsSymbolFavorite(SelectedSymbol) Then
            Dim NewFavorite As New VelmeMex.Libraries.Favorite(Of Symbol)
            NewFavorite.LibType = _libSymbols.Type
            NewFavorite.ReferenceGuid = SelectedSymbol.guid.ToString
            NewFavorite.Reference = SelectedSymbol
            NewFavorite.Description = SelectedSymbol.Name
            _libUserSymbols.Favorites.Add(NewFavorite)
            _libUserSymbols.Save()
        End If
    End Sub
End Class
End Namespace
