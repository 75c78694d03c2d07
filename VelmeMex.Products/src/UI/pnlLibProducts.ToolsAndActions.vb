' Builds the product-library ribbon tab and tree context menu, keeps their enabled and visible
' states in line with the selected tree node, and turns command strings into library edits,
' clipboard, export, print and URL operations. The ToolSet property creates the ribbon tools on
' first use, and EnableDisableTools switches everything off before re-enabling items from the
' selected node's tag type, the active library type and CanEdit. Action compares lower-cased
' command names with ribbon keys and menu item names, and passes commands it does not handle to
' the panels shown for the selected node. The add and delete methods wrap list changes in undoable
' Command objects, run them, raise DataChanged, and then add or remove tree nodes directly.
Option Strict On
Option Explicit On


Imports VelmeMex.Documents
Imports VelmeMex.Reports
Imports VelmeMex.Units
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Serialization

Namespace UI

    Partial Public Class pnlLibProducts
        Inherits System.Windows.Forms.UserControl
        Implements IDataChanger
        Implements ILocalizable
        Implements IHasHelp
        Implements IReceivesActions
        Implements IHasToolSet
        Implements IRaisesGenericEvent
        Implements IPanelWithVdraw
        Implements IProductsContainer


        ''' <summary>
        ''' The ribbon tab is built once and cached in MyToolset, so later reads reuse the same
        ''' tools and their states. A combined toolset, with this panel's tools first and then the
        ''' specific panel's, is returned only when a specific panel exists, implements IHasToolSet
        ''' and the selected node's name starts with "T".
        ''' </summary>
        Public Shadows ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
            Get
                If MyToolset Is Nothing Then
                    MyToolset = Toolset.GetToolset("TabLibProducts", Me("TabLibProducts"), "")
                    Dim g As New RibbonGroup("GroupLibProducts", _xControls.GetString("GroupLibProducts"))
                    g.Tools.Add(New Button("ImportLibrariesRibbon", _xControls.GetString("toolImportLibraries"), _xControls.GetString("toolImportLibraries_Tooltip"), "common\import_projects_16.png", "common\import_projects_32.png", Tool.ToolSize.Large))
                    g.Tools.Add(New Button("ExportLibrariesRibbon", _xControls.GetString("toolExportLibraries"), _xControls.GetString("toolExportLibraries_Tooltip"), "common\export_xml_16.png", "common\export_xml_32.png", Tool.ToolSize.Large))
                    g.AddTool("AddModelsTable", _xControls.GetString("Tool_AddModelsTable"), _xControls.GetString("ToolTip_AddModelsTable"), Tool.ToolType.Button, "Common\table_new_32.png", "Common\table_new_32.png", Tool.ToolSize.Large)
                    ' AddTool appends, so the last item is the AddModelsTable button just added;
                    ' flagging it starts a new section after the import and export buttons.
                    g.Tools(g.Tools.Count - 1).IsFirstInGroup = True
                    g.AddTool("CutModelsTable", _xControls.GetString("Tool_CutModelsTable"), _xControls.GetString("ToolTip_CutModelsTable"), Tool.ToolType.Button, "Common\table_cut_32.png", "Common\table_cut_32.png", Tool.ToolSize.Large)
                    g.AddTool("CopyModelsTable", _xControls.GetString("Tool_CopyModelsTable"), _xControls.GetString("ToolTip_CopyModelsTable"), Tool.ToolType.Button, "Common\table_copy_32.png", "Common\table_copy_32.png", Tool.ToolSize.Large)
                    g.AddTool("PasteModelsTable", _xControls.GetString("Tool_PasteModelsTable"), _xControls.GetString("ToolTip_PasteModelsTable"), Tool.ToolType.Button, "Common\table_paste_32.png", "Common\table_paste_32.png", Tool.ToolSize.Large)
                    g.AddTool("DeleteModelsTable", _xControls.GetString("Tool_DeleteModelsTable"), _xControls.GetString("ToolTip_DeleteModelsTable"), Tool.ToolType.Button, "Common\table_delete_32.png", "Common\table_delete_32.png", Tool.ToolSize.Large)
                    g.AddTool("Wizard", _xControls.GetString("Tool_Wizard"), _xControls.GetString("ToolTip_Wizard"), Tool.ToolType.Button, "Common\wizard.png", "Common\wizard32.png", Tool.ToolSize.Large)

                    ' The shared view, export and URL-edit groups are built for the current
                    ' application language and follow the panel's own group on the tab.
                    MyToolset.Ribbon.Tab("TabLibProducts").Groups.AddRange(
                    {g,
                     RibbonGroups.GetLibraryViewGroup(VelmeMex.Applications.Application.Current.Language),
                     RibbonGroups.GetLibraryExportGroup(VelmeMex.Applications.Application.Current.Language),
                     RibbonGroups.GetUrlEditToolsGroup(VelmeMex.Applications.Application.Current.Language)
                      }
                    )

                End If

                If Not CurrentSpecificPanel Is Nothing Then
                    If TypeOf CurrentSpecificPanel Is IHasToolSet Then
                        ' Node names carry a one-letter prefix ("M:" and "C:" are created in this
                        ' file), and Action uses the same "T" test to route commands to the
                        ' specific panel.
                        If MyTree.SelectedNode.Name.StartsWith("T"c) Then
                            Return New Toolset(New Toolset() {MyToolset, CType(CurrentSpecificPanel, IHasToolSet).ToolSet})
                        End If
                    End If
                End If

                Return MyToolset

            End Get
        End Property

        ''' <summary>
        ''' Updates the old toolbar/menu and ribbon tools in this panel and its child panels
        ''' </summary>
        Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
            MyToolset.UpdateToolState(ToolKey, e)
            ' The Checked state of the ViewFavorites state button is copied into FavoritesVisible
            ' after every tool state update, and the update is then forwarded to the current
            ' specific panel.
            FavoritesVisible = CType(MyToolset.GetTool("ViewFavorites"), StateButton).Checked
            Dim c As IModelSpecificPanel = CurrentSpecificPanel
            If TypeOf c Is IHasToolSet Then CType(c, IHasToolSet).UpdateMyToolset(ToolKey, e)

        End Sub

        ''' <summary>
        ''' Disables first and then enables, so any item not switched on below stays off. With no
        ''' selected node, or a node without a tag, the method returns with everything disabled and
        ''' the update event is not raised.
        ''' </summary>
        Private Sub EnableDisableTools()
            MyToolset.Disable()
            For Each c As ToolStripItem In cmnuMyTree.Items
                c.Enabled = False
            Next

            If MyTree.SelectedNode Is Nothing OrElse MyTree.SelectedNode.Tag Is Nothing Then
                Exit Sub
            End If

            Dim zPrefix As String = Treeview.NodePrefix(MyTree.SelectedNode)
            Dim ObjectTag As Object = MyTree.SelectedNode.Tag

            With ToolSet
                .GetTool("ExportLibrariesRibbon").Enabled = (ActiveLibType = LibraryType.Local)
                .GetTool("ImportLibrariesRibbon").Enabled = (ActiveLibType = LibraryType.Local)

                .GetTool("PrintPreview").Visible = False
                ' URL editing needs both edit rights (a Local library or CanEdit) and an active
                ' table. For example, a Local library with no table selected leaves the group
                ' disabled.
                .GetGroup("UrlEditTools").Enabled = ((ActiveLibType = LibraryType.Local) Or CanEdit) AndAlso Not ActiveTable Is Nothing
                .GetTool("PasteURLList").Enabled = UrlClipCanPaste()
                .GetGroup("GroupLibExport").Enabled = True
                .GetGroup("GroupLibraryView").Enabled = True

                ' This value is overwritten further down when the library is editable and the tag
                ' is a manufacturer, category or table. On a table node it then ends up False.
                cmnuNewManufacturer.Enabled = Not NodeLocked(MyTree.SelectedNode)

                ' The same menu item serves as "new manufacturer" on a library node and "new
                ' category" elsewhere. Action makes the same split by tag type.
                If TypeOf ObjectTag Is ProductsLibrary Then
                    cmnuNewManufacturer.Text = Me(cmnuNewManufacturer.Name)
                Else
                    cmnuNewManufacturer.Text = Me("cmnuNewCategory")
                End If

                .GetTool("CopyModelsTable").Enabled = True
                cmnuCopy.Enabled = True

                cmnuPrint.Enabled = True
                cmnuPreview.Enabled = True

                ' The wizard appears only on table nodes, but its enabled state follows edit
                ' rights alone.
                .GetTool("Wizard").Visible = TypeOf ObjectTag Is ModelTable
                .GetTool("Wizard").Enabled = (ActiveLibType = LibraryType.Local) Or CanEdit

                ' Cut is enabled for any tagged node in an editable library. Add, paste, delete
                ' and rename are enabled only for manufacturer, category and table tags.
                If (ActiveLibType = LibraryType.Local) Or CanEdit Then
                    If TypeOf ObjectTag Is Manufacturer OrElse TypeOf ObjectTag Is ModelTable OrElse TypeOf ObjectTag Is Category Then
                        .GetTool("AddModelsTable").Enabled = True
                        cmnuNew.Enabled = TypeOf ObjectTag Is Manufacturer OrElse TypeOf ObjectTag Is Category

                        cmnuNewManufacturer.Enabled = TypeOf ObjectTag Is Manufacturer OrElse TypeOf ObjectTag Is Category

                        .GetTool("PasteModelsTable").Enabled = HaveTablesForPaste()
                        cmnuPaste.Enabled = HaveTablesForPaste()

                        cmnuDelete.Enabled = True
                        cmnuRename.Enabled = True
                    End If
                    .GetTool("CutModelsTable").Enabled = True
                    cmnuCut.Enabled = True

                End If
                ' Add-to-favorites is checked against _currentTable, not the node tag. Table
                ' deletion tests the selected node's own library type instead of ActiveLibType.
                If TypeOf ObjectTag Is ModelTable Then
                    cmnuAddToFavorites.Enabled = Not Me.IsItemToFavorites(_currentTable)
                    If (GetNodeLibType(MyTree.SelectedNode) = LibraryType.Local) Or CanEdit Then
                        .GetTool("DeleteModelsTable").Enabled = True
                    End If

                End If

                ' These import and export menu items are both enabled and visible only for
                ' CanEdit, whatever the library type is.
                cmnuImportManufacturer.Enabled = CanEdit
                cmnuImportManufacturer.Visible = CanEdit

                cmnuExportManufacturer.Enabled = CanEdit
                cmnuExportManufacturer.Visible = CanEdit

                cmnuExportFamily.Enabled = ((ActiveLibType = LibraryType.Local) Or CanEdit) AndAlso Not ActiveTable Is Nothing
                cmnuExportFamily.Visible = ((ActiveLibType = LibraryType.Local) Or CanEdit) AndAlso Not ActiveTable Is Nothing


                cmnuExportAllFamilies.Enabled = CanEdit
                cmnuExportAllFamilies.Visible = CanEdit

                cmnuDaikinImport.Visible = CanEdit

                ' Passes the tab and True to the host so it can refresh the ribbon it shows.
                RaiseEvent UpdateVisualisedToolset(.Ribbon.Tab("TabLibProducts"), True)

            End With

        End Sub


        ''' <summary>
        ''' Matching is case-insensitive because both cmd and the menu item names are lower-cased.
        ''' This lets the same handler be reached by a ribbon key or a menu item Name. The result is
        ''' True except in the fallback, which returns whatever the first IReceivesActions control
        ''' on the selected tab returns.
        ''' </summary>
        Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

            Select Case cmd.ToLowerInvariant
                Case "print", cmnuPrint.Name.ToLowerInvariant
                    PrintReport(ReportDestination.Printer)

                Case "preview", cmnuPreview.Name.ToLowerInvariant
                    PrintReport(ReportDestination.Screen)

                Case "addtofavorites", cmnuAddToFavorites.Name.ToLowerInvariant
                    AddToFavorites()
                Case "removefavorites", cmnuRemoveFavorite.Name.ToLowerInvariant
                    RemoveFavorite()

                ' Dispatches on the selected tag: a library gets a manufacturer, while a
                ' manufacturer, category or table gets a category.
                Case cmnuNewManufacturer.Name.ToLowerInvariant
                    If TypeOf Me.MyTree.SelectedNode.Tag Is ProductsLibrary Then
                        AddManufacturer()
                    ElseIf TypeOf Me.MyTree.SelectedNode.Tag Is Manufacturer OrElse TypeOf Me.MyTree.SelectedNode.Tag Is Category OrElse TypeOf Me.MyTree.SelectedNode.Tag Is ModelTable Then
                        AddCategory()
                    End If

                Case "addmodelstable", "new", cmnuNew.Name.ToLowerInvariant
                    AddTable()
                Case "deletemodelstable", "delete", "del", cmnuDelete.Name.ToLowerInvariant
                    ' Select Case True runs the first branch whose type test matches. Other tag
                    ' types do nothing.
                    Select Case True
                        Case TypeOf Me.MyTree.SelectedNode.Tag Is Manufacturer
                            DeleteManufacturer()
                        Case TypeOf Me.MyTree.SelectedNode.Tag Is Category
                            DeleteCategory()
                        Case TypeOf Me.MyTree.SelectedNode.Tag Is ModelTable
                            DeleteTable()

                    End Select

                ' Tool states are refreshed after cut or copy so that paste availability reflects
                ' the new clipboard contents.
                Case "cutmodelstable", cmnuCut.Name.ToLowerInvariant
                    ClipboardCopyTable(True)
                    EnableDisableTools()
                Case "copymodelstable", cmnuCopy.Name.ToLowerInvariant
                    ClipboardCopyTable(False)
                    EnableDisableTools()
                Case "pastemodelstable", cmnuPaste.Name.ToLowerInvariant
                    ClipboardPasteTable()

                Case "rename", cmnuRename.Name.ToLowerInvariant
                    Me.MyTree.LabelEdit = True
                    ' Clearing the shortcut keys stops the Delete key from firing the delete menu
                    ' command while the label is being edited.
                    cmnuDelete.ShortcutKeys = System.Windows.Forms.Keys.None
                    If Me.MyTree.SelectedNode IsNot Nothing Then Me.MyTree.SelectedNode.BeginEdit()

                Case "importlibrariesribbon"
                    ImportLibraries()

                Case "exportlibrariesribbon"
                    ' With an active table, only that family goes to a compressed file. Otherwise
                    ' whole libraries are exported.
                    If Not ActiveTable Is Nothing Then
                        ExportActiveFamilyToCompressedFile()
                    Else
                        ExportWholeLibraries()
                    End If

                Case "convertlibraries"
                    ConvertLibraries()

                Case "addurl"
                    ' URL commands act only on an active table. Paste is instead gated by the
                    ' clipboard check.
                    If Not ActiveTable Is Nothing Then UrlAdd()

                Case "editurl"
                    If Not ActiveTable Is Nothing Then UrlEdit()

                Case "deleteurl"
                    If Not ActiveTable Is Nothing Then UrlDelete()

                Case "cuturllist"
                    If Not ActiveTable Is Nothing Then UrlClipCopy(True)
                Case "copyurllist"
                    If Not ActiveTable Is Nothing Then UrlClipCopy(False)
                Case "pasteurllist"
                    If UrlClipCanPaste() Then UrlClipPaste()

                Case "translaterow"
                    TranslateRow()

                Case "translatetable"
                    TranslateTable()

#Region "Export/Column Fit delegated To panels"


                Case "gridexporttoexcel", "exportexcel"
                    ' Chooses the target from the first character of the node name. For C and L
                    ' the panel's own grid is exported. For T the command goes to the specific
                    ' panel if it handles actions, otherwise to the main model panel. Other
                    ' prefixes do nothing.
                    Select Case Me.MyTree.SelectedNode.Name.Substring(0, 1)
                        Case "C", "L"
                            VelmeMex.WindowsForms.Infragistics.Grids.ExportDBGridToExcel(Me.GridTables, "")

                        Case "T"
                            If CurrentSpecificPanel IsNot Nothing AndAlso TypeOf CurrentSpecificPanel Is IReceivesActions Then
                                DirectCast(CurrentSpecificPanel, IReceivesActions).Action(cmd, arg)
                            Else
                                ActiveModelMainPanel.Action(cmd, arg)
                            End If

                        Case Else

                    End Select

                Case "gridautosizecolumns", "columnautofit"
                    Select Case Me.MyTree.SelectedNode.Name.Substring(0, 1)
                        ' Unlike the Excel export, M nodes also resize this panel's grid here,
                        ' with column sizes taken from the visible rows.
                        Case "C", "L", "M"
                            Me.GridTables.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)

                        Case "T"
                            If TypeOf CurrentSpecificPanel Is IReceivesActions Then
                                DirectCast(CurrentSpecificPanel, IReceivesActions).Action(cmd, arg)
                            Else
                                ActiveModelMainPanel.Action(cmd, arg)
                            End If

                        Case Else

                    End Select

#End Region


                Case "save"
                    SaveChanges()
                Case Else

                    ' Unknown commands go to the first control on the selected product tab that
                    ' receives actions. When no such control exists, tool states are refreshed
                    ' instead.
                    If tbcProduct.SelectedTab IsNot Nothing Then
                        For Each c As Object In tbcProduct.SelectedTab.TabPage.Controls
                            If TypeOf c Is IReceivesActions Then Return DirectCast(c, IReceivesActions).Action(cmd, arg)
                        Next
                    End If

                    EnableDisableTools()
            End Select

            Return True
        End Function

        Private Sub PrintReport(nDestination As ReportDestination)
            ' The report section comes from Manager for the currently selected tables. If no
            ' section is produced, nothing is printed and no file is written.
            Dim doc As New Document("", Template.Reports(""), "VelmeMex", "", "", Date.Now, "")
            Dim sec As Section = Manager.Instance.GetReport(_currentTables, doc)

            If sec Is Nothing Then Exit Sub

            doc.Sections.Add(sec)
            ' The document takes its title from its single section, and that title also names the
            ' output file.
            doc.Title = doc.Sections(0).Title

            doc.Sections(0).ForceEvenPageCount = False

            Dim cv As New PDFConverter_UI
            ' Characters removed by RemoveBadCharactersFromFileName are stripped from the title to
            ' form a ".pdf" file name in the user's documents folder, which ProduceView then
            ' writes.
            Dim nFileName As String = String.Format("{0}.pdf", FileSystem.RemoveBadCharactersFromFileName(doc.Title))
            Dim docfilename As String = VelmeMex.Applications.Application.Current.Folders.MyDocumentsFolder(nFileName)

            cv.ProduceView(doc, docfilename, True)

        End Sub

        Private Sub AddManufacturer()
            ' The edition check ignores case, so any capitalisation of "trial" blocks the add.
            If _Edition.ToLowerInvariant = "trial" Then
                MsgBox("Adding brandanme  is disabled in the Trial version", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Dim pl As ProductsLibrary
            pl = GetNodeLibrary(MyTree.SelectedNode, LibraryType.Standard)
            If pl Is Nothing Then Exit Sub

            Dim nLibNode As TreeNode = GetLibraryNode(MyTree.SelectedNode)

            If pl.Type = LibraryType.Local OrElse CanEdit Then

                ' The default name numbers the new manufacturer from the list size. For example, a
                ' library with 3 manufacturers proposes the localized manufacturer text followed
                ' by 4.
                Dim n As Integer = pl.Manufacturers.Count + 1
                Dim m As New Manufacturer(String.Format("{0} {1}", Me("Msg_Manufacturer"), n), "")

                ' The Command holds the undoable list insertion together with a callback that
                ' reloads the tree at the library node's tag, and DataChanged hands the executed
                ' command to listeners.
                Dim cmd As New Command(UndoableChange.AddToList(m, pl.Manufacturers),
                    Me("Msg_AddedNewCategory", m.Name), New Action(Of Object)(AddressOf LoadMyTreeByTag), nLibNode.Tag)
                cmd.Execute(False)
                RaiseEvent DataChanged(cmd, Me)

                Dim nImageKey As String = If(pl.Type = LibraryType.Local, "Folder", "FolderLocked")

                ' The tree node is added by hand with key "M:" plus the guid, and locked libraries
                ' get the locked folder image.
                Dim nnode As TreeNode = nLibNode.Nodes.Add("M:" + m.guid.ToString, m.Name, nImageKey, nImageKey)
                nnode.Tag = m

                Me.MyTree.SelectedNode = nnode

                ' Going through Action starts in-place label editing on the new node, which is
                ' selected just above.
                Action("Rename")

            End If

        End Sub

        ''' <summary>
        ''' Exits unless a manufacturer is selected, and a Standard library also needs CanEdit.
        ''' Confirmation is asked only when the manufacturer owns tables, so one with 0 tables is
        ''' removed without a prompt.
        ''' </summary>
        Private Sub DeleteManufacturer()
            If TryCast(MyTree.SelectedNode.Tag, Manufacturer) Is Nothing Then Exit Sub

            Dim pl As ProductsLibrary
            pl = GetNodeLibrary(MyTree.SelectedNode, LibraryType.Standard)
            If pl Is Nothing Then Exit Sub

            If pl.Type = LibraryType.Standard AndAlso Not CanEdit Then Exit Sub

            Dim m As Manufacturer = CType(MyTree.SelectedNode.Tag, Manufacturer)
            Dim cnt As Integer = pl.GetManufacturerTables(m, "Name").Count
            Dim result As MsgBoxResult = MsgBoxResult.Yes
            If cnt > 0 Then
                result = MsgBox(Me("Msg_ManufacturerHasTables", {m.Name, cnt.ToString}), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, Me("Msg_DeleteManufacturer"))

            End If

            If result = MsgBoxResult.Yes Then
                ' The manufacturer and all of its tables are removed in one command, so a single
                ' undo step restores them together.
                Dim l As New List(Of UndoableChange)

                l.Add(UndoableChange.RemoveFromList(m, pl.Manufacturers))
                For Each t As ModelTable In pl.GetManufacturerTables(m, "Name")
                    l.Add(UndoableChange.RemoveFromList(t, pl.Tables))
                Next

                Dim cmd As New Command(l, String.Format("{0}: {1}", Me("Msg_DeleteManufacturer"), m.Name),
                    New Action(Of Object)(AddressOf LoadMyTreeByTag), MyTree.SelectedNode.Parent.Tag)
                cmd.Execute(False)
                RaiseEvent DataChanged(cmd, Me)

                MyTree.SelectedNode.Remove()
            End If
        End Sub


        Private Sub AddCategory()
            If _Edition.ToLowerInvariant = "trial" Then
                MsgBox("Adding category  is disabled in the Trial version", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' Resolves which list receives the category. A table uses its parent's Categories or
            ' SubCategories, a manufacturer uses Categories, and a category uses SubCategories.
            ' Any other case exits.
            Dim l As IList = Nothing
            Dim n As TreeNode = Nothing
            If TypeOf MyTree.SelectedNode.Tag Is ModelTable Then
                n = MyTree.SelectedNode.Parent
                If TypeOf n.Tag Is Manufacturer Then
                    l = DirectCast(n.Tag, Manufacturer).Categories
                ElseIf TypeOf n.Tag Is Category Then
                    l = DirectCast(n.Tag, Category).SubCategories
                End If

            ElseIf TypeOf MyTree.SelectedNode.Tag Is Manufacturer Then
                n = MyTree.SelectedNode
                l = DirectCast(n.Tag, Manufacturer).Categories

            ElseIf TypeOf MyTree.SelectedNode.Tag Is Category Then
                n = MyTree.SelectedNode
                l = DirectCast(n.Tag, Category).SubCategories

            End If
            If n Is Nothing Then Exit Sub
            If l Is Nothing Then Exit Sub

            Dim pl As ProductsLibrary
            pl = GetNodeLibrary(MyTree.SelectedNode, LibraryType.Standard)

            If pl.Type = LibraryType.Local OrElse CanEdit Then

                ' The new category is numbered from the target list's size, and that number is
                ' passed both to the constructor and into the name. For example, 2 existing
                ' subcategories give number 3.
                Dim n1 As Integer = l.Count + 1
                Dim c As New Category(n1, String.Format("{0} {1}", Me("Msg_Category"), n1), "")

                Dim cmd As New Command(UndoableChange.AddToList(c, l),
                        Me("Msg_AddedNewCategory", c.Name), New Action(Of Object)(AddressOf LoadMyTreeByTag), n.Tag)
                cmd.Execute(False)
                RaiseEvent DataChanged(cmd, Me)

                Dim nImageKey As String = If(pl.Type = LibraryType.Local, "Folder", "FolderLocked")
                ' Node n is the parent when a table was selected, so the new category appears
                ' beside that table rather than under it.
                Dim nnode As TreeNode = n.Nodes.Add("C:" + c.guid.ToString, c.Name, nImageKey, nImageKey)
                nnode.Tag = c
                MyTree.SelectedNode = nnode

                Action("Rename")

            End If

        End Sub

    End Class
End Namespace
