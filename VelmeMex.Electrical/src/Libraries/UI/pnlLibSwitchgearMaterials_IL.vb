' Gives the switchgear materials library panel its icons, ribbon toolset, per-manufacturer grid
' columns and dimension-block dropdown, and performs undoable edits of the material tree. The Tag
' of the selected tree node decides everything: its type chooses which ribbon tools are enabled,
' which level a new item is added at, what gets cut or copied, and what may be pasted. Each edit
' puts UndoableChange entries into one Command, executes it, raises DataChanged with that command,
' and reloads the tree through LoadTreeAndSelect with the affected item selected. The ribbon is
' built once on first access to ToolSet, and EnableDisableTools only toggles tools that are
' already in it.
Imports VelmeMex.TSystem
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Data
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Imaging.Utils
Imports VelmeMex.Libraries
Imports VelmeMex.Physics
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Geometry
Imports VectorDraw.Actions
Imports VectorDraw.Professional
Imports VectorDraw.Render
Imports VelmeMex.Models
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.XControls
Imports Infragistics.Win.UltraWinGrid


Namespace Libraries.UI
	Partial Public Class pnlLibSwitchgearMaterials
		Inherits System.Windows.Forms.UserControl
		Implements VelmeMex.Undo.IDataChanger, VelmeMex.WindowsForms.IHasHelp, VelmeMex.WindowsForms.Toolsets.IHasToolSet
		Implements VelmeMex.WindowsForms.ILocalizable, VelmeMex.WindowsForms.IRaisesGenericEvent, VelmeMex.WindowsForms.IReceivesActions
		Implements VelmeMex.WindowsForms.IPanelWithVdraw


#Region "implemented IToolsHolder functions"

		''' <summary>
		''' Every tab in UltraTabControlImages gets the same block icon, and the favorites and move
		''' up/down context menu items get fixed images, all loaded by path through GetImage.
		''' </summary>
		Public Sub SetIcons()
			Dim I As Infragistics.Win.UltraWinTabControl.UltraTab
			For Each I In Me.UltraTabControlImages.Tabs
				I.TabPage.Tab.Appearance.Image = GetImage("Common\block_16.png")
			Next

			Me.cmnuAddToFavorites.Image = GetImage("Common\favorite_16x16.png")
			Me.cmnuFavoriteRemove.Image = GetImage("Common\favorite_remove_16x16.png")

			Me.cmnuTreeNodeUP.Image = GetImage("Common\ArrowBlueUp16.png")
			Me.cmnuTreeNodeDown.Image = GetImage("Common\ArrowBlueDown16.png")
		End Sub


		''' <summary>
		''' The value is not stored anywhere; it is the inverse of the splitter's Panel2Collapsed,
		''' so reading it always reflects what is on screen.
		''' </summary>
		Public Property FavoritesVisible As Boolean
			Get
				Return Not Me.SplitLibrariesFavorites.Panel2Collapsed
			End Get
			Set(value As Boolean)
				Me.SplitLibrariesFavorites.Panel2Collapsed = Not value
			End Set
		End Property

		''' <summary>
		''' True for all version except for Seldevo version. For Seldevo breaking columns into groups must be removed
		''' </summary>
		''' <returns></returns>
		Private Overloads ReadOnly Property BreakDetailsGridColumnsIntoGroups As Boolean
			Get
				Return Not IsSeldevo
			End Get
		End Property

		''' <summary>
		''' Column keys are the manufacturer enum's text plus a suffix. For a manufacturer value
		''' named X, the keys are "XProductNo", "XProductDataSheet", "XPDF" and "XLink", all in band
		''' 0.
		''' </summary>
		Private Sub InitializeManufacturerColumns(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout, manufacturer As Material.Manufacturers)


			InitializeManufacturerProductNoColumn(layout, manufacturer)
			InitializeManufacturerProductDataSheetColumn(layout, manufacturer)
			InitializeManufacturerPDFColumn(layout, manufacturer)
			InitializeManufacturerLinkColumn(layout, manufacturer)
		End Sub

		Private Sub InitializeManufacturerProductNoColumn(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout, manufacturer As Material.Manufacturers)
			Dim LibManImgName As String = Material.GetBrandLogoFileName(manufacturer)
			With layout.Bands(0)
				' The ProductNo column is read without an Exists check, so it must already be in
				' band 0. Its header shows the brand logo image named by GetBrandLogoFileName.
				With .Columns($"{manufacturer}ProductNo")
					.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

					.Header.Appearance.Image = GetImage($"SwitchgearMaterials\{LibManImgName}")
					.Header.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
					.Header.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle

					.CellAppearance.BackColor = Color.Pink
				End With
			End With
		End Sub

		Private Sub InitializeManufacturerProductDataSheetColumn(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout, manufacturer As Material.Manufacturers)
			With layout.Bands(0)
				' The data sheet column is styled only when it is present, and its caption becomes
				' the raw key text.
				If .Columns.Exists($"{manufacturer}ProductDataSheet") Then
					.Columns($"{manufacturer}ProductDataSheet").CellAppearance.BackColor = Color.Pink
					.Columns($"{manufacturer}ProductDataSheet").Header.Caption = $"{manufacturer}ProductDataSheet"
				End If
			End With
		End Sub

		Private Sub InitializeManufacturerPDFColumn(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout, manufacturer As Material.Manufacturers)
			With layout.Bands(0)
				' The PDF column is added when missing, so every manufacturer gets a fixed-width
				' button column that shows a PDF icon in each cell.
				If Not .Columns.Exists($"{manufacturer}PDF") Then .Columns.Add($"{manufacturer}PDF")

				With .Columns($"{manufacturer}PDF")
					.Width = 18
					.LockedWidth = True

					.Header.Caption = ""
					.CellAppearance.BackColor = Color.Pink

					.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
					.ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
					.CellButtonAppearance.Image = GetImage("Common\PDF.png")
				End With
			End With
		End Sub

		Private Sub InitializeManufacturerLinkColumn(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout, manufacturer As Material.Manufacturers)
			' The link column is created only when GetColumnSuffixes includes "Link"; otherwise
			' nothing is added or styled.
			If Not GetColumnSuffixes.Contains("Link") Then Return

			With layout.Bands(0)
				If Not .Columns.Exists($"{manufacturer}Link") Then .Columns.Add($"{manufacturer}Link")

				With .Columns($"{manufacturer}Link")
					.Width = 18
					.LockedWidth = True

					.Header.Caption = ""
					.CellAppearance.BackColor = Color.Pink

					.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
					.ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
					.CellButtonAppearance.Image = GetImage("Common\search_16.png")
				End With
			End With
		End Sub

		Private Sub InitializeDimensionBlockColumn(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
			Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn
			Dim vlist As Infragistics.Win.ValueListItemsCollection


			' Nothing is configured while the details grid has no data source, because the
			' DimensionBlock column is looked up by key in band 0.
			If _xGridDetails.Datasource IsNot Nothing Then


				col = layout.Bands(0).Columns.Item("DimensionBlock")
				' The value list is built once per display layout and reused afterwards. Each item
				' stores the Symbol object as its data value and shows the block name plus ".dwg",
				' so block "A1" is listed as "A1.dwg". Items are sorted by BlockName.
				If (Not Me.GridDetails.DisplayLayout.ValueLists.Exists("DimensionBlock")) Then
					Me.GridDetails.DisplayLayout.ValueLists.Add("DimensionBlock")
					vlist = Me.GridDetails.DisplayLayout.ValueLists("DimensionBlock").ValueListItems


					Dim symbs As TSystem.ComponentModel.ExtendedList(Of Symbol)
					symbs = Symbols.SharedLib.GetCategorySymbols(Symbols.CategoryIDs.Dimensioning)

					symbs.Sort("BlockName", System.ComponentModel.ListSortDirection.Ascending)
					For Each s As Symbol In symbs
						vlist.Add(s, $"{s.BlockName}.dwg")
					Next

					vlist = Nothing
				End If

				' DropDownList style limits the cell to entries from the dimensioning symbol list,
				' so free text cannot be typed.
				col.ValueList = Me.GridDetails.DisplayLayout.ValueLists("DimensionBlock")
				col.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList


				col = Nothing
			End If

		End Sub

		Private ReadOnly Property IsGreekOrEnglishLanguage As Boolean
			Get
				' Lower-casing makes the match case-insensitive, so "English" or "GREEK" return
				' True, while any other text, such as "en", returns False.
				Dim supportedLanguages As String() = {"english", "greek"}
				Return supportedLanguages.Contains(Applications.Application.Current.Language.ToLowerInvariant)
			End Get
		End Property

		''' <summary>
		''' Get the Toolset of the form
		''' </summary>
		''' <returns>Toolset</returns>
		Public Shadows ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
			Get
				' The toolset is built once, on first access. CanEdit and
				' SeldevoIntermediateVersion are read only at that point, so later changes to
				' them add or remove no groups.
				If _toolSet Is Nothing Then
					' The toolset is keyed by the control's Name, and its single ribbon tab is
					' keyed "pnlLibSwitchgearMaterials".
					_toolSet = New Toolset(Me.Name)
					Dim rttLibCategory As New RibbonTab("pnlLibSwitchgearMaterials", "", "", True)

					' The export and view groups are always present; the remaining groups depend
					' on flags read at this moment.
					rttLibCategory.AddGroups(RibbonGroups.GetLibraryExportGroup2(Applications.Application.Current.Language),
											 RibbonGroups.GetLibraryViewGroup(Applications.Application.Current.Language, False))
					If SeldevoIntermediateVersion Then _
						rttLibCategory.AddGroups(GetBravotixGroup())
					' The developer group key "DevelopLibSwitchgearMaterials" and the tool keys
					' given here are the ones EnableDisableTools looks up by name. The URL,
					' clipboard and translate groups are added only in this branch too.
					If CanEdit Then
						Dim rgManufacturerTools As New RibbonGroup("DevelopLibSwitchgearMaterials", "Developer only")
						rgManufacturerTools.AddTool(New Button("AddMaterialCategory", "Category/SubCategory", "", "Common/FolderOpened_Yellow_Add_32x32.png", "Common/FolderOpened_Yellow_Add_32x32.png", Tool.ToolSize.Large, "", True, True))
						rgManufacturerTools.AddTool(New Button("RemoveMaterialCategory", "Category/SubCategory", "", "Common/FolderOpened_Yellow_Delete_32x32.png", "Common/FolderOpened_Yellow_Delete_32x32.png", Tool.ToolSize.Large, "", True, True))
						rgManufacturerTools.AddTool(New Button("AddMaterial", "New Material", "", "Common/switch_Add32.png", "Common/switch_Add32.png", Tool.ToolSize.Large, "", True, True))
						rgManufacturerTools.AddTool(New Button("RemoveMaterial", "Delete Material", "", "Common/switch_Delete32.png", "Common/switch_Delete32.png", Tool.ToolSize.Large, "", True, True))

						rgManufacturerTools.AddTool(New Button("BrowseFiles", "Select images", "", "Common\FolderOpened_Yellow_16x16.png", "Common\FolderOpened_Yellow_16x16.png", Tool.ToolSize.Large, "", True, True))

						rttLibCategory.AddGroups(RibbonGroups.GetClipboardGroup(Applications.Application.Current.Language, True, True, False, True),
												 rgManufacturerTools,
												 RibbonGroups.GetUrlEditToolsGroup(Applications.Application.Current.Language),
												 RibbonGroups.GetTranslateRowsGroup())
					End If

					_toolSet.Ribbon.AddTabs(rttLibCategory)
				End If

				Return _toolSet
			End Get
		End Property

		''' <summary>
		''' Refreshes the enabled state of ribbon tools from the current selection and edit mode.
		''' Both export tools start disabled and are turned back on only by the selection checks at
		''' the end, so a stale state never carries over.
		''' </summary>
		Private Sub EnableDisableTools()
			Me.ToolSet.GetTool("ExportPDF").Enabled = False
			Me.ToolSet.GetTool("ExportExcel").Enabled = False

			Dim viewFavorites As Boolean = CType(Me.ToolSet.GetTool("ViewFavorites"), Toolsets.StateButton).Checked AndAlso Me.DBGridFavorites.ActiveRow IsNot Nothing

			' Select Case True with a single CanEdit case acts as an If. It keeps the lookups of
			' developer, URL, clipboard and translate tools inside the mode in which ToolSet added
			' them.
			Select Case True
				Case CanEdit
					Me.ToolSet.GetTool("AddURL").Enabled = _ActiveCategory IsNot Nothing
					Me.ToolSet.GetTool("EditURL").Enabled = _ActiveCategory IsNot Nothing
					Me.ToolSet.GetTool("DeleteURL").Enabled = _ActiveCategory IsNot Nothing

					' Row and table translation are offered only while no material is active.
					Me.ToolSet.GetTool("TranslateRow").Enabled = _ActiveMaterial Is Nothing
					Me.ToolSet.GetTool("TranslateTable").Enabled = _ActiveMaterial Is Nothing

					Me.ToolSet.GetTool("CutURLList").Enabled = _ActiveCategory IsNot Nothing
					Me.ToolSet.GetTool("CopyURLList").Enabled = _ActiveCategory IsNot Nothing
					Me.ToolSet.GetTool("PasteURLList").Enabled = UrlClipCanPaste()

					' All five structure tools are switched off first, then the tag's type enables
					' only the ones valid at that level. Category enables adding a material
					' category; MaterialCategory enables adding a subcategory or removing itself;
					' MaterialSubCategory enables removing itself or adding a material; Material
					' enables removing itself or browsing files. Only the first case uses TypeOf,
					' so derived types match it too, and it is tested first.
					If (Me.MyTree.SelectedNode IsNot Nothing) Then
						Me.ToolSet.GetTool("AddMaterialCategory").Enabled = False
						Me.ToolSet.GetTool("RemoveMaterialCategory").Enabled = False
						Me.ToolSet.GetTool("AddMaterial").Enabled = False
						Me.ToolSet.GetTool("RemoveMaterial").Enabled = False
						Me.ToolSet.GetTool("BrowseFiles").Enabled = False

						Select Case True
							Case TypeOf Me.MyTree.SelectedNode.Tag Is VelmeMex.Models.Category
								Me.ToolSet.GetTool("AddMaterialCategory").Enabled = True
							Case Me.MyTree.SelectedNode.Tag.GetType Is GetType(MaterialCategory)
								Me.ToolSet.GetTool("AddMaterialCategory").Enabled = True
								Me.ToolSet.GetTool("RemoveMaterialCategory").Enabled = True
							Case Me.MyTree.SelectedNode.Tag.GetType Is GetType(MaterialSubCategory)
								Me.ToolSet.GetTool("RemoveMaterialCategory").Enabled = True
								Me.ToolSet.GetTool("AddMaterial").Enabled = True
							Case Me.MyTree.SelectedNode.Tag.GetType Is GetType(Material)
								Me.ToolSet.GetTool("RemoveMaterial").Enabled = True
								Me.ToolSet.GetTool("BrowseFiles").Enabled = True
						End Select

						' Cut and Copy stay off for Category nodes, matching ClipboardCopy, which
						' never detaches a Category.
						Me.ToolSet.GetTool("Cut").Enabled = Me.MyTree.SelectedNode IsNot Nothing AndAlso (TryCast(Me.MyTree.SelectedNode.Tag, VelmeMex.Models.Category) Is Nothing)
						Me.ToolSet.GetTool("Copy").Enabled = Me.MyTree.SelectedNode IsNot Nothing AndAlso (TryCast(Me.MyTree.SelectedNode.Tag, VelmeMex.Models.Category) Is Nothing)
						Me.ToolSet.GetTool("Paste").Enabled = ClipboardCanPaste()
					End If

					Me.ToolSet.GetGroup("DevelopLibSwitchgearMaterials").Visible = True
			End Select

			' Excel export needs a selected Material, while PDF export below also accepts a
			' MaterialSubCategory or MaterialCategory.
			If Me.MyTree.SelectedNode IsNot Nothing AndAlso Me.MyTree.SelectedNode.Tag IsNot Nothing AndAlso TypeOf Me.MyTree.SelectedNode.Tag Is Material Then
				Me.ToolSet.GetTool("ExportExcel").Enabled = True
			End If

			' The move up/down menu items and their separator are shown only in edit mode.
			Me.cmnuTreeNodeDown.Visible = CanEdit
			Me.cmnuTreeNodeUP.Visible = CanEdit
			Me.ToolStripDevSep.Visible = CanEdit

			If Me.MyTree.SelectedNode IsNot Nothing AndAlso Me.MyTree.SelectedNode.Tag IsNot Nothing AndAlso (TypeOf Me.MyTree.SelectedNode.Tag Is Material Or TypeOf Me.MyTree.SelectedNode.Tag Is MaterialSubCategory Or TypeOf Me.MyTree.SelectedNode.Tag Is MaterialCategory) Then
				Me.ToolSet.GetTool("ExportPDF").Enabled = True
			End If
			' The ribbon is passed out through UpdateVisualisedToolset only after every enabled
			' and visible state has been set.
			RaiseEvent UpdateVisualisedToolset(Me.ToolSet.Ribbon, False)

		End Sub

		''' <summary>
		''' The new item's level follows the selected tag. Under a CategoryMultilingual a
		''' MaterialCategory is created; under a MaterialCategory a MaterialSubCategory is created;
		''' any other tag does nothing.
		''' </summary>
		Private Sub AddMaterialCategoryOrSubCategory()
			Dim cmd As Undo.Command
			If TypeOf Me.MyTree.SelectedNode.Tag Is CategoryMultilingual Then
				cmd = Nothing

				Dim mcNewCat As New MaterialCategory
				Dim ParentCat As Category = CType(Me.MyTree.SelectedNode.Tag, CategoryMultilingual)
				'---- Create new to parent
				Dim ucs As New List(Of UndoableChange)
				' Adding to the library list and setting the parent link are both in one Command,
				' so a single undo reverts both.
				ucs.Add(UndoableChange.AddToList(mcNewCat, _libSwitchgearMaterials.MaterialCategories))
				ucs.Add(New UndoableChange(mcNewCat, "VoltageCategory", ParentCat))

				cmd = New Command(ucs, "AddMaterialCategory", AddressOf LoadTreeAndSelect, ParentCat)
				' The change is executed first, then DataChanged hands the command to listeners,
				' then the tree is reloaded with the new category selected.
				cmd.Execute(False)
				RaiseEvent DataChanged(cmd, Me)
				LoadTreeAndSelect(mcNewCat)
			ElseIf TypeOf Me.MyTree.SelectedNode.Tag Is MaterialCategory Then
				Dim cmdz As Undo.Command = Nothing

				Dim msNewCat As New MaterialSubCategory

				Dim ParentCat As MaterialCategory = Me.MyTree.SelectedNode.Tag
				'---- Create new to parent
				Dim ucs As New List(Of UndoableChange)
				' The same pattern one level down: the new subcategory is appended to its parent's
				' SubCategories and its Category is set, both within one command.
				ucs.Add(UndoableChange.AddToList(msNewCat, ParentCat.SubCategories))
				ucs.Add(New UndoableChange(msNewCat, "Category", ParentCat))

				cmdz = New Command(ucs, "AddMaterialCategory", AddressOf LoadTreeAndSelect, ParentCat)
				cmdz.Execute(False)
				RaiseEvent DataChanged(cmdz, Me)
				LoadTreeAndSelect(msNewCat)
			End If

		End Sub

		''' <summary>
		''' Only an empty category or subcategory is removed; otherwise the user gets a message and
		''' nothing changes.
		''' </summary>
		Private Sub RemoveMaterialCategoryOrSubCategory()
			If TypeOf Me.MyTree.SelectedNode.Tag Is MaterialCategory Then
				Dim cmd As Undo.Command = Nothing
				Dim SelRemMatCat As MaterialCategory = Me.MyTree.SelectedNode.Tag
				' A MaterialCategory counts as non-empty if it has any materials or any
				' subcategories.
				If SelRemMatCat.GetMaterials.Count > 0 Or SelRemMatCat.SubCategories.Count > 0 Then
					MsgBox("Please remove existing materials")
				Else
					Dim changes As UndoableChange = UndoableChange.RemoveFromList(SelRemMatCat, _libSwitchgearMaterials.MaterialCategories)


					'-- Execute change
					cmd = New Command(changes, "RemoveMaterialCategory", AddressOf LoadTreeAndSelect, SelRemMatCat)
					cmd.Execute(False)
					RaiseEvent DataChanged(cmd, Me)
					' After removal the tree reloads with the removed category's VoltageCategory
					' selected.
					LoadTreeAndSelect(SelRemMatCat.VoltageCategory)
				End If
			ElseIf TypeOf Me.MyTree.SelectedNode.Tag Is MaterialSubCategory Then
				Dim cmd As Undo.Command = Nothing
				Dim SelMatSubCat As MaterialSubCategory = Me.MyTree.SelectedNode.Tag
				' The parent is captured before removal so the selection can move to it
				' afterwards.
				Dim SelMatCat As MaterialCategory = SelMatSubCat.Category
				If SelMatSubCat.Materials.Count > 0 Then
					MsgBox("Please remove existing materials")
				Else
					Dim changes As UndoableChange = UndoableChange.RemoveFromList(SelMatSubCat, SelMatCat.SubCategories)


					'-- Execute change
					cmd = New Command(changes, "RemoveMaterialCategory", AddressOf LoadTreeAndSelect, SelMatSubCat)
					cmd.Execute(False)
					RaiseEvent DataChanged(cmd, Me)
					LoadTreeAndSelect(SelMatCat)
				End If
			End If

		End Sub

		''' <summary>
		''' The selected tag is assigned straight to a MaterialSubCategory; EnableDisableTools
		''' enables AddMaterial only at that level. The new material is appended to the subcategory
		''' and then selected.
		''' </summary>
		Private Sub AddMaterial()
			Dim cmd As Undo.Command = Nothing

			Dim mNewCat As New Material
			Dim ParentCat As MaterialSubCategory = Me.MyTree.SelectedNode.Tag
			Dim changes As UndoableChange = UndoableChange.AddToList(mNewCat, ParentCat.Materials)

			cmd = New Command(changes, "AddMaterial", AddressOf LoadTreeAndSelect, ParentCat)
			cmd.Execute(False)
			RaiseEvent DataChanged(cmd, Me)
			LoadTreeAndSelect(mNewCat)
		End Sub

		Private Sub RemoveMaterial()
			Dim cmd As Undo.Command = Nothing

			Dim SelMat As Material = Me.MyTree.SelectedNode.Tag
			' A material with any MaterialDetails is refused, so details must be removed first.
			If SelMat.MaterialDetails.Count > 0 Then
				MsgBox("Please remove existing material details")
			Else
				Dim changes As UndoableChange = UndoableChange.RemoveFromList(SelMat, SelMat.SubCategory.Materials)


				'-- Execute change
				cmd = New Command(changes, "RemoveMaterial", AddressOf LoadTreeAndSelect, SelMat)
				cmd.Execute(False)
				RaiseEvent DataChanged(cmd, Me)
				' Selection moves to the material's SubCategory, read after the removal has
				' executed.
				LoadTreeAndSelect(SelMat.SubCategory)
			End If
		End Sub

		''' <summary>
		''' With lcut True the item is serialized to the clipboard under its type name and its
		''' removal is queued as an undoable change; with lcut False it is only copied through
		''' _xmlClipboardSer. _IsClipboard ends False after a cut and True after a copy.
		''' </summary>
		Private Sub ClipboardCopy(ByVal lcut As Boolean)
			If Me.MyTree.SelectedNode Is Nothing Then Exit Sub

			Dim cmd As Undo.Command
			Dim changes As New List(Of UndoableChange)
			' ---- Categories are not allowed to be detached from their parent
			If TryCast(Me.MyTree.SelectedNode.Tag, VelmeMex.Models.Category) Is Nothing Then
				If lcut Then
					_IsClipboard = False
					Select Case True
						' A MaterialCategory is removed from
						' SwitchgearMaterials.SharedLib.MaterialCategories, and a subcategory from
						' its own Category's list.
						Case Me.MyTree.SelectedNode.Tag.GetType Is GetType(MaterialCategory)
							VelmeMex.WindowsForms.Util.ClipboardSetData(Me.MyTree.SelectedNode.Tag.GetType.Name, XMLSerializer.Serialize(Me.MyTree.SelectedNode.Tag))

							Dim mc As MaterialCategory = CType(Me.MyTree.SelectedNode.Tag, MaterialCategory)

							changes.Add(UndoableChange.RemoveFromList(mc, SwitchgearMaterials.SharedLib.MaterialCategories))
						Case Me.MyTree.SelectedNode.Tag.GetType Is GetType(MaterialSubCategory)
							VelmeMex.WindowsForms.Util.ClipboardSetData(Me.MyTree.SelectedNode.Tag.GetType.Name, XMLSerializer.Serialize(Me.MyTree.SelectedNode.Tag))

							Dim msc As MaterialSubCategory = CType(Me.MyTree.SelectedNode.Tag, MaterialSubCategory)

							changes.Add(UndoableChange.RemoveFromList(msc, msc.Category.SubCategories))
						Case Me.MyTree.SelectedNode.Tag.GetType Is GetType(Material)
							' When the details grid has focus and an active row, only that detail
							' is cut from _ActiveMaterial.MaterialDetails; otherwise the whole
							' _ActiveMaterial is cut from its subcategory.
							If Me.GridDetails.Focused AndAlso Me.GridDetails.ActiveRow IsNot Nothing Then
								'-- If Focus is in MaterialDetails Collection save only selected Material Detail
								VelmeMex.WindowsForms.Util.ClipboardSetData(Me.GridDetails.ActiveRow.ListObject.GetType.Name, XMLSerializer.Serialize(Me.GridDetails.ActiveRow.ListObject))

								changes.Add(UndoableChange.RemoveFromList(Me.GridDetails.ActiveRow.ListObject,
																		   _ActiveMaterial.MaterialDetails))
							Else
								'-- else save overall Material
								VelmeMex.WindowsForms.Util.ClipboardSetData(Me.MyTree.SelectedNode.Tag.GetType.Name, XMLSerializer.Serialize(Me.MyTree.SelectedNode.Tag))
								changes.Add(UndoableChange.RemoveFromList(_ActiveMaterial, _ActiveMaterial.SubCategory.Materials))
							End If

					End Select
				Else
					_IsClipboard = True
					' Copy follows the same focus rule as cut, but queues no changes, so the data
					' is left untouched.
					If Me.GridDetails.Focused AndAlso Me.GridDetails.ActiveRow IsNot Nothing Then
						'-- If Focus is in MaterialDetails Collection save only selected Material Detail	
						_xmlClipboardSer.SendToClipboard(Me.GridDetails.ActiveRow.ListObject.GetType.Name, Me.GridDetails.ActiveRow.ListObject)
					Else
						'-- else save overall Material
						_xmlClipboardSer.SendToClipboard(Me.MyTree.SelectedNode.Tag.GetType.Name, Me.MyTree.SelectedNode.Tag)
					End If
				End If
			End If

			' All queued removals go into one "CutItems" command, so a single undo restores them;
			' a copy leaves the list empty and skips this block.
			If changes.Count > 0 Then
				cmd = New Command(changes, "CutItems", AddressOf LoadTreeAndSelect, Me.MyTree.SelectedNode.Tag)
				cmd.Execute(False)
				RaiseEvent DataChanged(cmd, Me)
				' the removed item is removed from the tree as well and the parent node is selected;
				' a cut material detail has no node, so its material stays
				If changes(0).DataObject Is Me.MyTree.SelectedNode.Tag Then
					' The parent is selected before the node is removed, so the selection never
					' rests on a node that is gone; BeginUpdate and EndUpdate hold back repainting
					' in between.
					Me.MyTree.BeginUpdate()
					Dim tNode As TreeNode = Me.MyTree.SelectedNode
					Me.MyTree.SelectedNode = Me.MyTree.SelectedNode.Parent
					Me.MyTree.SelectedNode.Nodes.Remove(tNode)
					Me.MyTree.EndUpdate()
				End If
			End If
			' Tools are refreshed after every cut or copy, so Paste and the structure tools match
			' the new selection and clipboard.
			EnableDisableTools()
		End Sub

		''' <summary>
		''' Paste is allowed when the clipboard holds data of the type one level below the
		''' selection. The format key is the type Name, the same key ClipboardCopy writes. For
		''' example, a selected MaterialSubCategory accepts data stored under "Material".
		''' </summary>
		Private Function ClipboardCanPaste() As Boolean
			Try
				Select Case True
					Case CanEdit AndAlso Me.MyTree.SelectedNode IsNot Nothing AndAlso Me.MyTree.SelectedNode.Tag IsNot Nothing AndAlso
						 TypeOf Me.MyTree.SelectedNode.Tag Is VelmeMex.Models.Category AndAlso VelmeMex.WindowsForms.Util.ClipboardContainsData(GetType(MaterialCategory).Name)
						Return True
					' Only the first case checks CanEdit and tests for a null node or tag. In the
					' later cases a missing selection or tag throws, and the Catch turns that into
					' False.
					Case Me.MyTree.SelectedNode.Tag.GetType Is GetType(MaterialCategory) AndAlso VelmeMex.WindowsForms.Util.ClipboardContainsData(GetType(MaterialSubCategory).Name)
						Return True
					Case Me.MyTree.SelectedNode.Tag.GetType Is GetType(MaterialSubCategory) AndAlso VelmeMex.WindowsForms.Util.ClipboardContainsData(GetType(Material).Name)
						Return True
					Case Else
						Return Me.MyTree.SelectedNode.Tag.GetType Is GetType(Material) AndAlso VelmeMex.WindowsForms.Util.ClipboardContainsData(GetType(MaterialDetails).Name)
				End Select
			Catch ex As Exception
				Return False
			End Try
		End Function
#End Region
	End Class

End Namespace
