' Handles the tree-driven editing of product libraries: adding and deleting categories and tables,
' importing and exporting libraries, keeping a favourites list, and editing a table's URLs. Most
' edits are built as one or more UndoableChange entries wrapped in a Command. The command is
' executed here and then passed out through DataChanged, usually with a tree-reload callback and
' the tag of the node to reload around. MyTree.SelectedNode decides which library, category or
' table an action applies to, while _currentTable follows the row chosen in the tables grid.
' Favourites are always stored in the user library that matches the table's category, whichever
' library the table itself belongs to.
Imports Infragistics.Win.UltraWinTabControl
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Documents
Imports VelmeMex.Documents.ModelViewer.UI
Imports VelmeMex.Documents.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Reports
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.Operations
Imports VelmeMex.StringFunctions
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.Collections
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace UI
	Partial Public Class pnlLibProducts
		Inherits System.Windows.Forms.UserControl
		Implements IDataChanger, IHasHelp, ILocalizable, IReceivesActions, IHasToolSet, IRaisesGenericEvent, IPanelWithVdraw, IProductsContainer

		''' <summary>
		''' Acts only when a Category node is selected. The category and every table that
		''' GetCategoryTables returns for it are removed in one command, so a single undo brings
		''' back both.
		''' </summary>
		Private Sub DeleteCategory()
			If TypeOf MyTree.SelectedNode.Tag IsNot Category Then Exit Sub
			Dim ParentCategoryList As IList = Nothing
			' The list the category leaves depends on its parent: another category's
			' SubCategories, or a manufacturer's Categories.
			If TypeOf MyTree.SelectedNode.Parent.Tag Is Category Then
				ParentCategoryList = CType(MyTree.SelectedNode.Parent.Tag, Category).SubCategories
			ElseIf TypeOf MyTree.SelectedNode.Parent.Tag Is Manufacturer Then
				ParentCategoryList = CType(MyTree.SelectedNode.Parent.Tag, Manufacturer).Categories
			End If
			Dim SelectedLibrary As ProductsLibrary = GetNodeLibrary(MyTree.SelectedNode, LibraryType.NONE)
			If SelectedLibrary Is Nothing Then Exit Sub
			' A library of type NONE is changed only when CanEdit is true. User libraries and
			' other typed libraries pass this check.
			If SelectedLibrary.Type = LibraryType.NONE Then
				If CanEdit = False Then Exit Sub
			End If
			Dim cat As Category = CType(MyTree.SelectedNode.Tag, Category)
			Dim tables As Int32 = SelectedLibrary.GetCategoryTables(cat, "Name").Count
			Dim result As MsgBoxResult = MsgBoxResult.Yes
			' The user is asked only when the category holds tables. With zero tables, result
			' stays Yes and the deletion goes ahead without a prompt; with 3, the message shows
			' the category name and "3".
			If tables > 0 Then
				result = MsgBox(Me.L("Msg_CategoryHasTables", New String() {cat.Name, tables.ToString}), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, Me.L("Msg_DeleteManufacturer"))
			End If
			If result = MsgBoxResult.Yes Then
				Dim changes As New List(Of UndoableChange)
				' The category removal is queued first, followed by one removal per table from the
				' library's Tables list.
				changes.Add(UndoableChange.RemoveFromList(cat, ParentCategoryList, Nothing, "", -1))

				For Each table As ModelTable In SelectedLibrary.GetCategoryTables(cat, "Name")
					changes.Add(UndoableChange.RemoveFromList(table, SelectedLibrary.Tables, Nothing, "", -1))
				Next

				' The parent's tag is passed with LoadMyTreeByTag because the selected node itself
				' is about to disappear.
				Dim cmd As New Command(changes, String.Format("{0}: {1}", Me.L("Msg_DeleteCategory"), cat.Name), AddressOf LoadMyTreeByTag, MyTree.SelectedNode.Parent.Tag)
				cmd.Execute(False)
				RaiseEvent DataChanged(cmd, Me)
				' The node is taken out of the tree directly after the command runs, instead of
				' the whole tree being reloaded.
				MyTree.SelectedNode.Remove()
			End If
		End Sub
		Private Sub AddTable()
			' The edition check ignores case, so "Trial" and "TRIAL" are both blocked.
			If _Edition.ToLowerInvariant = "trial" Then
				MsgBox("Adding table  is disabled in the Trial version", MsgBoxStyle.Critical)
				Exit Sub
			End If

			Dim SelectedLibrary As ProductsLibrary = GetNodeLibrary(MyTree.SelectedNode, LibraryType.NONE)
			If SelectedLibrary Is Nothing Then Exit Sub
			Dim SelectedNode As System.Windows.Forms.TreeNode = MyTree.SelectedNode
			' With a table selected, the new table goes under that table's parent, so it becomes a
			' sibling rather than a child.
			If TypeOf SelectedNode.Tag Is ModelTable Then SelectedNode = SelectedNode.Parent
			' User libraries are always editable; any other type needs CanEdit.
			If SelectedLibrary.Type = LibraryType.UserLib OrElse CanEdit Then
				Dim t As ModelTable = Manager.Instance.GetNewTable(SelectedLibrary.Category)

				' The manufacturer comes from the node path. The category is overwritten only when
				' the target node is a Category; otherwise the value GetNewTable gave is kept.
				t.Manufacturer = Me.GetNodeManufacturer(SelectedNode)
				If TypeOf SelectedNode.Tag Is Category Then
					t.Category = CType(SelectedNode.Tag, Category)
				End If

				' The number is the library's table count before the add: with 4 tables, the new
				' one is named "<Msg_Table> 5".
				t.Name = String.Format("{0} {1}", L("Msg_Table"), SelectedLibrary.Tables.Count + 1)
				t.MadeBy = Environment.UserName
				t.CreationDate = DateTime.Now
				Dim cmd As New Command(UndoableChange.AddToList(t, SelectedLibrary.Tables, Nothing, "", -1), _
				 L("Msg_AddedNewTable", New String() {t.Name}), _
				 AddressOf LoadMyTreeByTag, SelectedNode.Tag)

				cmd.Execute(False)
				RaiseEvent DataChanged(cmd, Me)

				' The icon marks editability: "Table" for the user library, "TableLocked" for any
				' other library.
				Dim image As String = If(SelectedLibrary.Type = LibraryType.UserLib, "Table", "TableLocked")
				' The key "T:" plus the guid is the form that GridTables_DoubleClickRow searches
				' for.
				Dim tnode As System.Windows.Forms.TreeNode = SelectedNode.Nodes.Add("T:" & t.guid.ToString, t.Name, image, image)
				tnode.Tag = t
				' The new node is selected before Rename so that the rename applies to it.
				MyTree.SelectedNode = tnode
				Me.Action("Rename", Nothing)
			End If
		End Sub
		Private Sub DeleteTable()
			If MyTree.SelectedNode Is Nothing Then Exit Sub
			If TypeOf MyTree.SelectedNode.Tag IsNot ModelTable Then
				Exit Sub
			End If
			Dim SelectedLibrary As ProductsLibrary = GetNodeLibrary(MyTree.SelectedNode, LibraryType.NONE)
			' Same editability rule as AddTable: a user library, or CanEdit.
			If SelectedLibrary.Type = LibraryType.UserLib OrElse CanEdit Then
				Dim t As ModelTable = CType(MyTree.SelectedNode.Tag, ModelTable)
				Dim msg As String = Me.L("Msg_DeleteSelectedTable", New String() {t.Name})
				If MsgBox(msg, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle)) = MsgBoxResult.Yes Then
					Dim changes As New List(Of UndoableChange)
					changes.Add(UndoableChange.RemoveFromList(t, SelectedLibrary.Tables, Nothing, "", -1))

					'Διαδικασία αυτόματης αφαίρεσης και από τα αγαπημένα
					If Me.IsItemToFavorites(t) Then
						' The favourite is looked up in the user library for the deleted table's
						' library category, which is where AddToFavorites stores it. Its removal
						' joins the same command, so undo restores the table and the favourite
						' together.
						Dim USERLIB As ProductsLibrary = Me.GetLibrary(SelectedLibrary.Category, LibraryType.UserLib)
						Dim TFavorite = USERLIB.GetTableFavorite(t)
						changes.Add(UndoableChange.RemoveFromList(TFavorite, USERLIB.Favorites, Nothing, "", -1))
					End If

					' The reload target is the parent's tag because the selected node is removed
					' right after.
					Dim cmd As New Command(changes, _
		Me.L("Msg_DeletedTable", New String() {t.Name}), _
		AddressOf LoadMyTreeByTag, MyTree.SelectedNode.Parent.Tag)
					cmd.Execute(False)
					RaiseEvent DataChanged(cmd, Me)

					MyTree.SelectedNode.Remove()
				End If
			End If
		End Sub

		Private Sub ImportLibraries()
			' Import is allowed only into the user library; any other selection shows a message
			' and stops.
			Dim l As LibraryType = Me.GetNodeLibType(MyTree.SelectedNode)
			If l <> LibraryType.UserLib Then
				MsgBox(Me.L("Msg_SelectUsersLib"))
				Exit Sub
			End If
			Dim SelectedLibrary As ProductsLibrary = GetNodeLibrary(MyTree.SelectedNode, LibraryType.NONE)
			If SelectedLibrary Is Nothing Then Exit Sub

			Dim filename As String = Dialogs.SelectFile(Me.L("%%ImportLibrary%%"), "", "Lib Files (*.lib)|*.lib", "")
			' An empty file name means the dialog was cancelled.
			If filename = "" Then Exit Sub
			If SelectedLibrary.Import(filename) Then
				Dim tag As Object = Nothing
				' The node of the library that holds the selection is reloaded, so the imported
				' content shows up under it.
				Dim ln As System.Windows.Forms.TreeNode = Me.GetLibraryNode(MyTree.SelectedNode)
				If ln IsNot Nothing Then tag = ln.Tag
				LoadMyTree(ln)

				MyTree.SelectedNode.Expand()
				' A Nothing command reports the change without giving listeners anything to undo.
				RaiseEvent DataChanged(Nothing, Me)
			End If
		End Sub
		''' <summary>
		''' Writes the selected library, in full, to a .lib file the user chooses.
		''' </summary>
		Private Sub ExportWholeLibraries()
			Dim l As LibraryType = Me.ActiveLibType
			If l <> LibraryType.UserLib Then
				MsgBox(Me.L("Msg_SelectUsersLib"))
			End If
			Dim SelectedLibrary As ProductsLibrary = GetNodeLibrary(MyTree.SelectedNode, LibraryType.NONE)
			If SelectedLibrary Is Nothing Then Exit Sub

			' The suggested name prefixes the current file name: a library stored as products.lib
			' suggests My_products.lib.
			Dim suggFileName As String = String.Format("My_{0}", System.IO.Path.GetFileName(SelectedLibrary.Filename))

			Dim title As String = SimpleLocalization.L("Export BIM library as '.lib' file", "Εξαγωγή ολόκληρης ΒΙΜ βιβλιοθήκης σαν '.lib' αρχείο")
			Dim filename As String = Dialogs.SaveFileAs(title, "", suggFileName, "Lib Files (*.lib)|*.lib")

			If filename = "" Then Exit Sub
			SelectedLibrary.Export(filename)
		End Sub
		''' <summary>
		''' Works in two steps: ExportToNewLibrary writes a library holding only the active table to
		''' a temporary file, then CompressLibrary writes that library to the chosen .libf file.
		''' </summary>
		Private Sub ExportActiveFamilyToCompressedFile()
			If ActiveTable Is Nothing Then Exit Sub
			If ActiveLibType = LibraryType.NONE Then Exit Sub

			Dim SelectedLibrary As ProductsLibrary = GetNodeLibrary(MyTree.SelectedNode, LibraryType.NONE)
			If SelectedLibrary Is Nothing Then Exit Sub

			Dim table As ModelTable = ActiveTable

			Dim l As New List(Of ModelTable) From {table}

			' The suggested name joins four table fields with underscores, e.g.
			' "Equip_Maker_Cat_Table 1".
			Dim suggFileName As String = String.Format("{0}_{1}_{2}_{3}", table.BimEquipmentCategory, table.ManufacturerName, table.CategoryName, table.Name)

			Dim title As String = SimpleLocalization.L("Export BIM family as '.libf' compressed file", "Εξαγωγή ΒΙΜ οικογένειας σαν '.libf' συμπιεσμένο αρχείο")
			Dim fileout As String = Dialogs.SaveFileAs(title, "", suggFileName, "Lib Files (*.libf)|*.libf")
			If fileout = "" Then Exit Sub

			Dim filein As String = VelmeMex.Applications.Application.Current.Folders.GetTempFilepath(".tmp", "", True)

			Dim l1 As ProductsLibrary = SelectedLibrary.ExportToNewLibrary(l, filein, True)
			l1.CompressLibrary(fileout)
		End Sub

		''' <summary>
		''' True only while a debugger is attached and the AllowEdit setting is on; in a normal run
		''' only user-library items are editable.
		''' </summary>
		Private ReadOnly Property CanEdit As Boolean Implements IProductsContainer.CanEdit
			Get
				Return Debugger.IsAttached AndAlso Libraries.Settings.Instance.AllowEdit
			End Get
		End Property

		Public ReadOnly Property CurrentTable As ModelTable Implements IProductsContainer.CurrentTable
			Get
				Return _currentTable
			End Get
		End Property
		ReadOnly Property ProductsTree As System.Windows.Forms.TreeView
			Get
				Return MyTree.Tree
			End Get
		End Property
		ReadOnly Property Units As Units Implements IProductsContainer.Units
			Get
				Return _units
			End Get
		End Property
		ReadOnly Property Language As String Implements IProductsContainer.Language
			Get
				Return Application.Current.Language
			End Get
		End Property
		ReadOnly Property SelectedNode As System.Windows.Forms.TreeNode Implements IProductsContainer.SelectedNode
			Get
				Return MyTree.SelectedNode
			End Get
		End Property

		''' <summary>
		''' Unlocked only when the panel is in Normal mode and the node is in the user library or
		''' CanEdit holds. The non-short-circuit Or and And evaluate every operand each time.
		''' </summary>
		ReadOnly Property Locked() As Boolean Implements IProductsContainer.Locked
			Get
				Dim l As Boolean = True
				If (GetNodeLibType(MyTree.SelectedNode) = LibraryType.UserLib Or CanEdit) And PanelMode = Mode.Normal Then
					l = False
				End If
				Return l
			End Get
		End Property

		''' <summary>
		''' Reading this property has a side effect: a tab is created for every model panel key that
		''' has no tab yet. Only panels already sitting on existing tabs are returned, so a panel
		''' created during this read appears in the result from the next read on.
		''' </summary>
		Private ReadOnly Property SpecificPanels As IList(Of IModelSpecificPanel)
			Get
				Dim l As New List(Of IModelSpecificPanel)
				If _currentTable Is Nothing Then Return l

				For Each key As String In _currentTable.ModelPanelKeys
					If Not tbcProduct.Tabs.Exists(key) Then
						Dim panel As IModelSpecificPanel = _currentTable.GetModelPanel(key, _units, Application.Current.Language)
						If panel IsNot Nothing Then
							Dim t As UltraTab = tbcProduct.Tabs.Add(key)
							t.Text = panel.Title
							t.TabPage.Controls.Add(CType(panel, Control))

							' A blank icon name falls back to the common technical-properties
							' image.
							Dim icon As String = If(panel.Icon.Trim <> "", panel.Icon, "common\technical_properties_16.png")
							t.Appearance.Image = Imaging.Utils.GetImage(icon)

							CType(panel, Control).Dock = DockStyle.Fill
							' New panels are wired at creation time, so their events reach this
							' control from the start.
							Me.AddPanelHandlers(panel)
						End If
					Else
						' Only the first IModelSpecificPanel found on a tab is taken.
						For Each c As Object In tbcProduct.Tabs(key).TabPage.Controls
							If TypeOf c Is IModelSpecificPanel Then
								l.Add(DirectCast(c, IModelSpecificPanel))
								Exit For
							End If
						Next
					End If
				Next
				Return l
			End Get
		End Property
		''' <summary>
		''' Panel data changes go to pnlSpecific_DataChanged. Toolset updates are raised again as
		''' this control's own UpdateVisualisedToolset, with the same tool and delete arguments.
		''' </summary>
		Private Sub AddPanelHandlers(pnl As IModelSpecificPanel)
			If TypeOf pnl Is IDataChanger Then
				AddHandler CType(pnl, IDataChanger).DataChanged, AddressOf pnlSpecific_DataChanged
			End If
			If TypeOf pnl Is IHasToolSet Then
				AddHandler CType(pnl, IHasToolSet).UpdateVisualisedToolset,
					Sub(tool As Object, delete As Boolean)
						RaiseEvent UpdateVisualisedToolset(tool, delete)
					End Sub
			End If
		End Sub

		''' <summary>
		''' Returns the first model panel on the selected tab, or Nothing when no tab is selected or
		''' the tab has no such control.
		''' </summary>
		Private ReadOnly Property CurrentSpecificPanel As IModelSpecificPanel
			Get
				If tbcProduct.SelectedTab Is Nothing Then Return Nothing
				For Each c As Object In tbcProduct.SelectedTab.TabPage.Controls
					If TypeOf c Is IModelSpecificPanel Then
						Return CType(c, IModelSpecificPanel)
					End If
				Next
				Return Nothing
			End Get
		End Property

		Public Property VisibleCategories As Categories()
			Get
				Return _visibleCategories
			End Get
			Set(value As Categories())
				_visibleCategories = value
			End Set
		End Property

		Public Property PreloadLibraries As Boolean

		Property TablesToShow As IList(Of ModelTable)
			Get
				Return _tablesToShow
			End Get
			Set(value As IList(Of ModelTable))
				' All three filter lists are rebuilt on every assignment; assigning Nothing leaves
				' them empty.
				_tablesToShow.Clear()
				_manufacturersToShow.Clear()
				_categoriesToShow.Clear()
				If value IsNot Nothing Then
					For Each m As ModelTable In value
						_tablesToShow.Add(m)
						If m.Manufacturer IsNot Nothing AndAlso Not _manufacturersToShow.Contains(m.Manufacturer) Then
							_manufacturersToShow.Add(m.Manufacturer)
						End If

						' Each category and every one of its ancestors is added once. A table in
						' Pumps under Hydraulics adds both, so the tree can show the full path
						' down to it.
						Dim cat As VelmeMex.Models.Category = m.Category
						Do Until cat Is Nothing
							If Not _categoriesToShow.Contains(cat) Then
								_categoriesToShow.Add(cat)
							End If
							cat = cat.Parent
						Loop

					Next
				End If
			End Set
		End Property

		Private Sub InitiateDBGridTables(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
			' Column headers are given room for three lines of text.
			layout.Bands(0).ColHeaderLines = 3
			With layout
			End With
		End Sub
		Private Sub GridTables_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridTables.InitializeLayout
			e.Layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
			' Row selectors number rows by their list index.
			e.Layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex
		End Sub
		Private Sub GridTables_AfterRowActivate(sender As Object, e As System.EventArgs) Handles GridTables.AfterRowActivate
			' Only data rows change _currentTable; activating a group or other non-data row leaves
			' the current table as it was.
			If Me.GridTables.ActiveRow.IsDataRow Then
				_currentTable = CType(Me.GridTables.ActiveRow.ListObject, ModelTable)
				UpdateControls()
			End If
		End Sub
		Private Sub GridTables_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs)
			Dim t As ModelTable = CType(e.Row.ListObject, ModelTable)
			Dim id As String = t.guid.ToString
			' Only the direct children of the selected node are searched for the "T:" plus guid
			' key.
			Dim n As TreeNode = VelmeMex.WindowsForms.Treeview.GetTreeNode("T:" & id, MyTree.SelectedNode.Nodes)
			If n IsNot Nothing Then MyTree.SelectedNode = n
		End Sub

		Private Sub _xTables_ChangedData(sender As WindowsForms.XControl, cmd As Command) Handles _xTables.ChangedData
			Dim LastRevision As Date = DateTime.Now()

			' The revision stamp joins the incoming command, with the new date first and the old
			' date second. This way, undoing the edit also restores the previous LastRevision.
			cmd.Changes.Add(New UndoableChange(_currentTable, "LastRevision", LastRevision, _currentTable.LastRevision, Nothing, ""))
			_currentTable.LastRevision = LastRevision
			' The XControl is passed as the source instead of Me.
			RaiseEvent DataChanged(cmd, sender)

		End Sub

		Private ReadOnly Property TableVisibleColumns As String()
			Get
				' The first current table decides the visible columns; the fixed default list is
				' used only when there are no current tables.
				If _currentTables.Count > 0 Then
					Return _currentTables(0).TableVisibleColumns.ToArray
				Else
					Return New String() {"ManufacturerName", "CategoryName", "Name", "MadeBy", "CreationDate", "LastRevision", "UploadDate"}
				End If
			End Get
		End Property

		Private ReadOnly Property TablesGridDatasource As IList
			Get
				' The grid is bound to a fresh ArrayList copy, so later changes to _currentTables
				' do not reach it until it is rebound.
				Dim ar As New ArrayList
				ar.AddRange(_currentTables)
				Return ar
			End Get
		End Property

		Public ReadOnly Property FavoritesColumns As String()
			Get
				Return New String() {"Reference.ImageBitmap", "Reference.ManufacturerName", "Reference.Name", "Reference.LastRevision", "Reference.MadeBy"}
			End Get
		End Property

		Property FavoritesVisible As Boolean
			Get
				Return Not Me.splitMain.Panel2Collapsed
			End Get
			Set(value As Boolean)
				' Mono lays a panel collapsed from the start out at its default size when it is shown, so the
				' favourites take back the splitter distance they were given while hidden.
				Dim distance As Integer = Me.splitMain.SplitterDistance
				Me.splitMain.Panel2Collapsed = Not value
				If value Then Me.splitMain.SplitterDistance = distance
			End Set
		End Property

		Public Function IsItemToFavorites(ByVal item As ModelTable) As Boolean
			' True only when a user library exists for the table's category and that library holds
			' a favourite for this table.
			Dim SelectedLibrary As ProductsLibrary = Me.GetLibrary(Manager.Instance.GetModelTableCategory(item), LibraryType.UserLib)
			If SelectedLibrary Is Nothing Then Return False
			Dim fav As Favorite(Of ModelTable) = SelectedLibrary.GetTableFavorite(item)
			If fav Is Nothing Then Return False
			Return True
		End Function

		Private Sub InitiateDBGridFavorites(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
			' The favourites columns are locked before the layout is adjusted.
			_xFavorites.LockColumns(FavoritesColumns, True)
			With layout
				.EmptyRowSettings.ShowEmptyRows = False
				.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
				.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
				.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
				.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
				.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Horizontal
				' Column settings are applied only after binding, because the named columns exist
				' only once a datasource is set.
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
		Private Sub AddToFavorites()
			' Does nothing when no table is current or the table is already a favourite, so no
			' duplicates are added.
			If _currentTable Is Nothing Then Exit Sub
			If IsItemToFavorites(_currentTable) Then Exit Sub
			Dim FAV As Favorite(Of ModelTable) = New Favorite(Of ModelTable)
			' LibType records the library of the selected node, while the favourite itself is
			' stored in the user library below.
			FAV.LibType = Me.GetNodeLibrary(MyTree.SelectedNode, LibraryType.NONE).Type
			FAV.ReferenceGuid = _currentTable.guid.ToString
			FAV.Reference = _currentTable
			FAV.Description = _currentTable.Name

			'Επιλογή βιβλιοθήκης χρήστη για data changed operation
			Dim USERLIB As ProductsLibrary = Me.GetLibrary(Manager.Instance.GetModelTableCategory(_currentTable), LibraryType.UserLib)

			' The command has no reload callback, so the tools and the favourites grid are
			' refreshed by hand just after it runs.
			Dim cmd As New Command(UndoableChange.AddToList(FAV, USERLIB.Favorites, Nothing, "", -1), "Added favorite", Nothing, Nothing)
			cmd.Execute(False)
			RaiseEvent DataChanged(cmd, Me)
			EnableDisableTools()
			_xFavorites.Update(Nothing)
		End Sub
		Private Sub RemoveFavorite()
			If Me.DBGridFavorites.ActiveRow Is Nothing Then Exit Sub
			If Me.DBGridFavorites.ActiveRow.IsDataRow = False Then Exit Sub

			Dim table As ModelTable = Nothing
			' The prompt and the removal both use the active row's Favorite object; its Reference
			' picks which user library to remove it from.
			table = CType(Me.DBGridFavorites.ActiveRow.ListObject, Favorite(Of ModelTable)).Reference
			Dim USERLIB As ProductsLibrary = Me.GetLibrary(Manager.Instance.GetModelTableCategory(table), LibraryType.UserLib)
			Dim msg As String = StringFunctions.Merge(Me.L("Msg_DeleteFavorite"), {Me.DBGridFavorites.ActiveRow.Cells("Reference.Name").Value.ToString})
			If MsgBox(msg, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle)) = MsgBoxResult.Yes Then
				Dim cmd As New Command(UndoableChange.RemoveFromList(Me.DBGridFavorites.ActiveRow.ListObject, USERLIB.Favorites, Nothing, "", -1), "Deleted favorite", Nothing, Nothing)
				cmd.Execute(False)
				RaiseEvent DataChanged(cmd, Me)
				EnableDisableTools()
				_xFavorites.Update(Nothing)
			End If
		End Sub
		Private Sub DBGridFavorites_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles DBGridFavorites.DoubleClickRow
			If e.Row.IsDataRow Then
				Dim tag As Favorite(Of ModelTable) = CType(e.Row.ListObject, Favorite(Of ModelTable))
				' The whole tree is searched for the node tagged with the referenced table.
				' GenericEvent is raised even when no node is found.
				Dim n As TreeNode = Treeview.GetTreeNodeByTag(tag.Reference, MyTree.Nodes)
				If n IsNot Nothing Then MyTree.SelectedNode = n
				RaiseEvent GenericEvent(Me, "FavoritesDoubleClick", Nothing)
			End If
		End Sub
		Private Sub DBGridFavorites_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DBGridFavorites.MouseDown
			' On right-click the menu is hidden first, and the cell under the pointer becomes
			' active, so later menu actions apply to that row.
			If e.Button = System.Windows.Forms.MouseButtons.Right Then
				Me.cmnuFavorites.Visible = False
				Dim hit As Infragistics.Win.UIElement = DBGridFavorites.DisplayLayout.UIElement.ElementFromPoint(e.Location)
				If hit Is Nothing Then Exit Sub

				Dim selectableItem As Infragistics.Shared.ISelectableItem = hit.SelectableItem
				If selectableItem IsNot Nothing AndAlso selectableItem.GetType Is GetType(Infragistics.Win.UltraWinGrid.UltraGridCell) Then
					DBGridFavorites.ActiveCell = CType(selectableItem, Infragistics.Win.UltraWinGrid.UltraGridCell)
				End If
			End If
		End Sub
		Private Sub DBGridFavorites_LostFocus(sender As Object, e As System.EventArgs) Handles DBGridFavorites.LostFocus
			cmnuFavorites.Close()
		End Sub

		Private Sub cmnuFavorites_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmnuFavorites.Opening
			Dim hit As Infragistics.Win.UIElement = DBGridFavorites.DisplayLayout.UIElement.ElementFromPoint(DBGridFavorites.PointToClient(System.Windows.Forms.Cursor.Position))
			If hit Is Nothing Then
				e.Cancel = True
			Else
				Dim selectableItem As Infragistics.Shared.ISelectableItem = hit.SelectableItem
				' The exact type must be UltraGridCell; headers, blank space and any other element
				' cancel the menu.
				If selectableItem Is Nothing OrElse selectableItem.GetType IsNot GetType(Infragistics.Win.UltraWinGrid.UltraGridCell) Then
					e.Cancel = True
				End If
			End If
		End Sub

		Private Sub UrlAdd()
			Using editor As New UrlEditor(Application.Current.Language, New VelmeMex.Models.Url)
			If editor.ShowDialog = Windows.Forms.DialogResult.OK Then
				Dim url As VelmeMex.Models.Url = editor.Url(True)
				Const msg As String = ""
				' The new URL goes to the active table's Urls list, with LoadMyTree as the
				' callback.
				Dim cmd As New Command(UndoableChange.AddToList(url, ActiveTable.Urls, Nothing, "", -1), msg, AddressOf LoadMyTree, Nothing)

				RaiseEvent DataChanged(cmd, Me)
				' The URL grid is rebound to the table's list so it shows the current entries.
				Me._xurls.SetSource(Me.ActiveTable.Urls)
			End If
			End Using
		End Sub
		Private Sub UrlEdit()
			Using editor As New UrlEditor(Application.Current.Language, Me.ActiveURL)
			If editor.ShowDialog = Windows.Forms.DialogResult.OK Then
				Dim l As New List(Of UndoableChange)
				For Each chng As VelmeMex.TSystem.Triple(Of String, Object, Object) In editor.GetPropertyValueChanges
					' Each triple gives the property name in A. C is passed before B, matching the
					' position of the new and old values in the LastRevision change above.
					l.Add(New UndoableChange(Me.ActiveURL, chng.A, chng.C, chng.B, Nothing, ""))
				Next
				Const msg As String = ""
				Dim cmd As New Command(l, msg, AddressOf LoadMyTree, Nothing)

				RaiseEvent DataChanged(cmd, Me)
				Me._xurls.SetSource(Me.ActiveTable.Urls)
			End If
			End Using
		End Sub

	End Class

End Namespace
