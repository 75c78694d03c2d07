Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.Serialization.WindowsForms
Imports Infragistics.Win.UltraWinGrid

Namespace UI
    ''' <summary>
    ''' The products tree of the panel and what the user does on it: the tree is built from the
    ''' cached product libraries, category ("C:" plus the category value), library ("L:" plus the
    ''' library type value), manufacturer ("M:"), family category ("K:") and table ("T:") nodes,
    ''' each holding its object in Tag.
    ''' </summary>
    Partial Public Class pnlLibProducts

        ''' <summary>
        ''' Normal lets the user browse and edit the libraries; SelectTable is the panel inside a
        ''' dialog that picks a table, where nothing is edited and the libraries are reloaded on
        ''' every Reload.
        ''' </summary>
        Public Enum Mode
            Normal
            SelectTable
        End Enum

#Region " Tree "

        ''' <summary>
        ''' With no node, rebuilds the whole tree: one node per visible category and below it the
        ''' category's product library and the user's library. With a node, rebuilds that node's
        ''' children.
        ''' </summary>
        Private Sub LoadMyTree(Optional ByVal node As Object = Nothing)
            Dim n As TreeNode = TryCast(node, TreeNode)
            MyTree.BeginUpdate()
            If n Is Nothing Then
                MyTree.Nodes.Clear()
                If _visibleCategories IsNot Nothing Then
                    For Each c As Categories In _visibleCategories
                        Dim cNode As TreeNode = MyTree.Nodes.Add("C:" & CInt(c), Manager.Instance.GetLocalizedCategoryName(c))
                        cNode.Tag = c
                        FillNode(cNode)
                    Next
                End If
            Else
                FillNode(n)
            End If
            MyTree.EndUpdate()
        End Sub

        ''' <summary>
        ''' Rebuilds the tree and selects the node that holds tag (an undo or redo passes the object
        ''' whose node must show again).
        ''' </summary>
        Private Sub LoadMyTreeByTag(ByVal tag As Object)
            LoadMyTree(Nothing)
            If tag Is Nothing Then Exit Sub
            Dim n As TreeNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(tag, MyTree.Nodes)
            If n IsNot Nothing Then MyTree.SelectedNode = n
        End Sub

        Private Sub FillNode(ByVal node As TreeNode)
            node.Nodes.Clear()
            Select Case True
                Case TypeOf node.Tag Is Categories
                    Dim c As Categories = CType(node.Tag, Categories)
                    Dim [lib] As ProductsLibrary = Nothing
                    Try
                        [lib] = Manager.Instance.GetCachedLibrary(c, LibraryType.ProductsLibary, _units)
                    Catch ex As FileNotFoundException
                        ' A category whose library file is not installed shows no library node.
                    End Try
                    If [lib] IsNot Nothing Then
                        Dim lNode As TreeNode = node.Nodes.Add("L:" & CInt([lib].Type), Manager.Instance.GetLocalizedCategoryName(c))
                        lNode.Tag = [lib]
                        FillNode(lNode)
                    End If
                    ' Beside it the user's own library of the category, which keeps the favourites
                    ' and the user's tables (made empty in the user's folder on first use).
                    Dim userLib As ProductsLibrary = Manager.Instance.GetCachedLibrary(c, LibraryType.UserLib, _units)
                    If [lib] IsNot Nothing Then userLib.ResolveFavorites([lib])
                    Dim uNode As TreeNode = node.Nodes.Add("L:" & CInt(userLib.Type), L("MyTree_User"))
                    uNode.Tag = userLib
                    FillNode(uNode)

                Case TypeOf node.Tag Is ProductsLibrary
                    Dim [lib] As ProductsLibrary = CType(node.Tag, ProductsLibrary)
                    For Each m As Manufacturer In [lib].Manufacturers
                        If _manufacturersToShow.Count > 0 AndAlso Not _manufacturersToShow.Contains(m) Then Continue For
                        Dim mNode As TreeNode = node.Nodes.Add("M:" & m.guid.ToString, m.Name)
                        mNode.Tag = m
                        FillNode(mNode)
                    Next
                    ' Tables of no manufacturer hang below the library itself.
                    For Each t As ModelTable In [lib].Tables
                        If t.Manufacturer Is Nothing Then AddTableNode(node, t)
                    Next

                Case TypeOf node.Tag Is Manufacturer
                    Dim m As Manufacturer = CType(node.Tag, Manufacturer)
                    Dim [lib] As ProductsLibrary = GetNodeLibrary(node)
                    For Each cat As Category In m.Categories
                        AddCategoryNode(node, cat)
                    Next
                    ' Tables of the manufacturer that belong to no category hang below it.
                    If [lib] IsNot Nothing Then
                        For Each t As ModelTable In [lib].GetManufacturerTables(m)
                            If t.Category Is Nothing Then AddTableNode(node, t)
                        Next
                    End If

                Case TypeOf node.Tag Is Category
                    Dim cat As Category = CType(node.Tag, Category)
                    For Each subCat As Category In cat.SubCategories
                        AddCategoryNode(node, subCat)
                    Next
                    Dim [lib] As ProductsLibrary = GetNodeLibrary(node)
                    Dim m As Manufacturer = GetNodeManufacturer(node)
                    If [lib] IsNot Nothing Then
                        For Each t As ModelTable In [lib].Tables
                            If t.Category Is cat AndAlso t.Manufacturer Is m Then AddTableNode(node, t)
                        Next
                    End If
            End Select
        End Sub

        Private Sub AddCategoryNode(ByVal parent As TreeNode, ByVal cat As Category)
            If _categoriesToShow.Count > 0 AndAlso Not _categoriesToShow.Contains(cat) Then Exit Sub
            Dim kNode As TreeNode = parent.Nodes.Add("K:" & cat.guid.ToString, cat.Name)
            kNode.Tag = cat
            FillNode(kNode)
        End Sub

        Private Sub AddTableNode(ByVal parent As TreeNode, ByVal t As ModelTable)
            If _tablesToShow.Count > 0 AndAlso Not _tablesToShow.Contains(t) Then Exit Sub
            Dim tNode As TreeNode = parent.Nodes.Add("T:" & t.guid.ToString, t.Name)
            tNode.Tag = t
        End Sub

        ''' <summary>
        ''' The tables below a node: the node's own table, or every table of the library,
        ''' manufacturer or category it stands for.
        ''' </summary>
        Private Function GetNodeTables(ByVal node As TreeNode) As List(Of ModelTable)
            Dim l As New List(Of ModelTable)
            If node Is Nothing Then Return l
            Dim [lib] As ProductsLibrary = GetNodeLibrary(node)
            Select Case True
                Case TypeOf node.Tag Is ModelTable
                    l.Add(CType(node.Tag, ModelTable))
                Case [lib] Is Nothing
                Case TypeOf node.Tag Is ProductsLibrary
                    l.AddRange([lib].Tables)
                Case TypeOf node.Tag Is Manufacturer
                    l.AddRange([lib].GetManufacturerTables(CType(node.Tag, Manufacturer)))
                Case TypeOf node.Tag Is Category
                    Dim m As Manufacturer = GetNodeManufacturer(node)
                    l.AddRange([lib].GetCategoryTables(CType(node.Tag, Category)).Where(Function(t) t.Manufacturer Is m))
            End Select
            If _tablesToShow.Count > 0 Then l = l.Where(Function(t) _tablesToShow.Contains(t)).ToList
            Return l
        End Function

        Private Sub MyTree_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles MyTree.AfterSelect
            Dim node As TreeNode = e.Node
            _currentTables.Clear()
            _currentTables.AddRange(GetNodeTables(node))
            ' The favourites shown are those of the selected category, kept in its user library.
            Dim userLib As ProductsLibrary = If(node Is Nothing OrElse node.Tag Is Nothing, Nothing, GetLibrary(GetNodeCategory(node), LibraryType.UserLib))
            If userLib IsNot Nothing AndAlso _xFavorites.Datasource IsNot userLib.Favorites Then _xFavorites.Datasource = userLib.Favorites
            If node IsNot Nothing AndAlso TypeOf node.Tag Is ModelTable Then
                _currentTable = CType(node.Tag, ModelTable)
            Else
                _currentTable = Nothing
                GridTables.DataSource = TablesGridDatasource
            End If
            UpdateControls()
            EnableDisableTools()
        End Sub

        ''' <summary>
        ''' Ends a rename begun by Action("rename"): a manufacturer, category or table of a library
        ''' the user may change takes the new name as one undoable change; an empty name, a
        ''' cancelled edit or any other node keeps the old one. The Delete shortcut comes back
        ''' either way.
        ''' </summary>
        Private Sub MyTree_AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles MyTree.AfterLabelEdit
            MyTree.LabelEdit = False
            cmnuDelete.ShortcutKeys = Keys.Delete
            If e.Label Is Nothing Then Exit Sub
            Dim newName As String = e.Label.Trim
            If newName = "" OrElse NodeLocked(e.Node) OrElse Not (TypeOf e.Node.Tag Is Manufacturer OrElse TypeOf e.Node.Tag Is Category OrElse TypeOf e.Node.Tag Is ModelTable) Then
                e.CancelEdit = True
                Exit Sub
            End If
            Dim oldName As String = CStr(CallByName(e.Node.Tag, "Name", CallType.Get))
            Dim cmd As New Command(New UndoableChange(e.Node.Tag, "Name", newName, oldName, Nothing, ""), "", AddressOf LoadMyTreeByTag, e.Node.Tag)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
        End Sub

        ''' <summary>
        ''' Saves every library of the tree that the user may change: the user's libraries, which
        ''' also keep the favourites of the shipped ones.
        ''' </summary>
        Friend Sub SaveChanges()
            For Each cNode As TreeNode In MyTree.Nodes
                For Each lNode As TreeNode In cNode.Nodes
                    If TypeOf lNode.Tag Is ProductsLibrary AndAlso Not NodeLocked(lNode) Then CType(lNode.Tag, ProductsLibrary).Save()
                Next
            Next
        End Sub

        ''' <summary>
        ''' The localized text of a resource key, with the given texts merged into its
        ''' placeholders.
        ''' </summary>
        Private Function L(ByVal key As String, Optional ByVal texts As String() = Nothing) As String
            If texts Is Nothing Then texts = New String() {}
            Return Me(key, texts)
        End Function

#End Region

#Region " Drag and drop of tables "

        Private Sub MyTree_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            _MouseDownPoint = e.Location
            _MouseDownNode = MyTree.Tree.GetNodeAt(e.Location)
            ' A right click selects the node first, so the context menu acts on it.
            If e.Button = MouseButtons.Right AndAlso _MouseDownNode IsNot Nothing Then MyTree.SelectedNode = _MouseDownNode
        End Sub

        Private Sub MyTree_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse _MouseDownNode Is Nothing Then Exit Sub
            If Not TypeOf _MouseDownNode.Tag Is ModelTable Then Exit Sub
            Dim dragSize = SystemInformation.DragSize
            If Math.Abs(e.X - _MouseDownPoint.X) < dragSize.Width AndAlso Math.Abs(e.Y - _MouseDownPoint.Y) < dragSize.Height Then Exit Sub
            If NodeLocked(_MouseDownNode) OrElse PanelMode <> Mode.Normal Then Exit Sub
            Dim n As TreeNode = _MouseDownNode
            _MouseDownNode = Nothing
            MyTree.Tree.DoDragDrop(n, DragDropEffects.Move)
        End Sub

        Private Sub MyTree_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            _MouseDownNode = Nothing
        End Sub

        ''' <summary>
        ''' The node a dragged table may be dropped on: a manufacturer or category node of the same
        ''' library, or Nothing.
        ''' </summary>
        Private Function GetDropTarget(ByVal e As DragEventArgs) As TreeNode
            If Not e.Data.GetDataPresent(GetType(TreeNode)) Then Return Nothing
            Dim source As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Dim target As TreeNode = MyTree.Tree.GetNodeAt(MyTree.Tree.PointToClient(New Point(e.X, e.Y)))
            If target Is Nothing OrElse source Is Nothing Then Return Nothing
            If Not (TypeOf target.Tag Is Manufacturer OrElse TypeOf target.Tag Is Category) Then Return Nothing
            If GetNodeLibrary(target) IsNot GetNodeLibrary(source) Then Return Nothing
            If NodeLocked(target) Then Return Nothing
            Return target
        End Function

        Private Sub MyTree_DragOver(ByVal sender As Object, ByVal e As DragEventArgs)
            e.Effect = If(GetDropTarget(e) Is Nothing, DragDropEffects.None, DragDropEffects.Move)
        End Sub

        ''' <summary>
        ''' Moves the dropped table to the manufacturer and category of the target node, as one
        ''' undoable command.
        ''' </summary>
        Private Sub MyTree_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
            Dim target As TreeNode = GetDropTarget(e)
            If target Is Nothing Then Exit Sub
            Dim t As ModelTable = CType(CType(e.Data.GetData(GetType(TreeNode)), TreeNode).Tag, ModelTable)
            Dim m As Manufacturer = GetNodeManufacturer(target)
            Dim cat As Category = TryCast(target.Tag, Category)
            Dim changes As New List(Of UndoableChange) From {
                New UndoableChange(t, "Manufacturer", m, t.Manufacturer, Nothing, ""),
                New UndoableChange(t, "Category", cat, t.Category, Nothing, "")
            }
            Dim cmd As New Command(changes, "", AddressOf LoadMyTreeByTag, t)
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
            LoadMyTreeByTag(t)
        End Sub

#End Region

#Region " Panels "

        Private ReadOnly _mainPanels As New Dictionary(Of String, IModelMainPanel)

        ''' <summary>
        ''' The panel that shows the models of a table, one per kind of table (its
        ''' ModelMainPanelKey), made on first use and placed in the models tab.
        ''' </summary>
        Private Function GetModelMainPanel(ByVal table As ModelTable) As IModelMainPanel
            Dim key As String = table.ModelMainPanelKey
            If Not _mainPanels.ContainsKey(key) Then
                Dim pnl As IModelMainPanel = table.GetModelMainPanel(Me)
                _mainPanels.Add(key, pnl)
                Dim c As Control = CType(pnl, Control)
                tabModels.Controls.Add(c)
                c.Dock = DockStyle.Fill
            End If
            Return _mainPanels(key)
        End Function

        ''' <summary>
        ''' Shows the tabs of the current table's specific panels and hides the others.
        ''' </summary>
        Private Sub UpdatePanelSpecific()
            Dim keys As New List(Of String)
            If _currentTable IsNot Nothing Then keys.AddRange(_currentTable.ModelPanelKeys)
            ' A model of this table (its first while none is active), never the previous family's;
            ' a table without models shows no specific tabs.
            Dim model As Model = If(ActiveModelMainPanel.ActiveModel, _currentTable.Models.FirstOrDefault)
            ' Reading SpecificPanels makes the tabs of panels not made yet.
            Dim panels = SpecificPanels
            For Each t As Infragistics.Win.UltraWinTabControl.UltraTab In tbcProduct.Tabs
                If t.Key Is Nothing OrElse t.Key = "" OrElse t.Key = "tabModels" Then Continue For
                If t.TabPage.Controls.OfType(Of IModelSpecificPanel).Any Then t.Visible = keys.Contains(t.Key) AndAlso model IsNot Nothing
            Next
            If model Is Nothing Then Exit Sub
            ' Read again, so a panel just made gets the model too; the model goes first, as some
            ' panels update from it when given their table.
            For Each p As IModelSpecificPanel In SpecificPanels
                p.CurrentModel(Locked) = model
                p.CurrentModelTable(Locked) = _currentTable
                p.UpdateUnits(_units)
            Next
        End Sub

        Private Sub pnlMain_DataChanged(ByVal cmd As Command, ByVal sender As Object)
            RaiseEvent DataChanged(cmd, sender)
        End Sub

        Private Sub pnlSpecific_DataChanged(ByVal cmd As Command, ByVal sender As Object)
            RaiseEvent DataChanged(cmd, sender)
        End Sub

        ''' <summary>
        ''' A model picked in the main panel shows in the drawing and the specific panels.
        ''' </summary>
        Private Sub pnlMain_AfterModelSelected(ByVal sender As Object, ByVal model As Model)
            Dim hasDrawing As Boolean = False
            If ActiveModelMainPanel IsNot Nothing Then ActiveModelMainPanel.UpdateSketch(vd, hasDrawing, _RenderMode, False, 6)
            For Each p As IModelSpecificPanel In SpecificPanels
                p.CurrentModelTable(Locked) = _currentTable
                p.CurrentModel(Locked) = model
                p.Update()
            Next
            EnableDisableTools()
        End Sub

        ''' <summary>
        ''' The ribbon shows the tools of the tab chosen (ToolSet merges the specific panel's).
        ''' </summary>
        Private Sub tbcProduct_SelectedTabChanged(sender As Object, e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles tbcProduct.SelectedTabChanged
            EnableDisableTools()
        End Sub

        Private Sub _xurls_ChangedData(ByVal sender As Object, ByVal cmd As Command) Handles _xurls.ChangedData
            RaiseEvent DataChanged(cmd, Me)
        End Sub

#End Region

#Region " Context menu "

        ''' <summary>
        ''' The context menu items run the command of their own name (see Action).
        ''' </summary>
        Private Sub cmnu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuAddToFavorites.Click, cmnuCopy.Click, cmnuCut.Click, cmnuDelete.Click, cmnuNew.Click, cmnuNewManufacturer.Click, cmnuPaste.Click, cmnuPreview.Click, cmnuPrint.Click, cmnuRemoveFavorite.Click, cmnuRename.Click
            Action(CType(sender, ToolStripItem).Name)
        End Sub

        Private Sub cmnuExportFamily_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuExportFamily.Click
            ExportActiveFamilyToCompressedFile()
        End Sub

        ''' <summary>
        ''' Exports every family (table) of the selected node's library, each to its own compressed
        ''' ".libf" file in a folder the user picks.
        ''' </summary>
        Private Sub cmnuExportAllFamilies_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuExportAllFamilies.Click
            Dim SelectedLibrary As ProductsLibrary = GetNodeLibrary(MyTree.SelectedNode)
            If SelectedLibrary Is Nothing Then Exit Sub
            Using dlg As New FolderBrowserDialog
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                For Each table As ModelTable In GetNodeTables(MyTree.SelectedNode)
                    Dim name As String = String.Format("{0}_{1}_{2}_{3}", table.BimEquipmentCategory, table.ManufacturerName, table.CategoryName, table.Name)
                    For Each c As Char In IO.Path.GetInvalidFileNameChars
                        name = name.Replace(c, "_"c)
                    Next
                    Dim filein As String = VelmeMex.Applications.Application.Current.Folders.GetTempFilepath(".tmp", "", True)
                    Dim l1 As ProductsLibrary = SelectedLibrary.ExportToNewLibrary(New List(Of ModelTable) From {table}, filein, True)
                    l1.CompressLibrary(IO.Path.Combine(dlg.SelectedPath, name & ".libf"))
                Next
            End Using
        End Sub

        Private Sub cmnuImportManufacturer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuImportManufacturer.Click
            ImportLibraries()
        End Sub

        ''' <summary>
        ''' Exports the selected manufacturer with its tables to a library file the user names.
        ''' </summary>
        Private Sub cmnuExportManufacturer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuExportManufacturer.Click
            If MyTree.SelectedNode Is Nothing Then Exit Sub
            Dim SelectedLibrary As ProductsLibrary = GetNodeLibrary(MyTree.SelectedNode)
            If SelectedLibrary Is Nothing Then Exit Sub
            Dim m As Manufacturer = TryCast(MyTree.SelectedNode.Tag, Manufacturer)
            If m Is Nothing Then Exit Sub
            Dim filename As String = Applications.WindowsForms.Dialogs.SaveFileAs(Me("cmnuExportManufacturer"), "", m.Name & ".lib", "Lib Files (*.lib)|*.lib")
            If filename = "" Then Exit Sub
            SelectedLibrary.ExportToNewLibrary(m, filename, True)
        End Sub

#End Region

#Region " Models clipboard and keys "

        ''' <summary>
        ''' Copies the selected models of the grid to the clipboard, in the library's models format;
        ''' a cut also removes them from the current table as one undoable command.
        ''' </summary>
        Public Sub ClipboardCopyModels(ByVal lcut As Boolean, ByVal GridModels As UltraGrid, ByVal _xModels As XGrid) Implements IProductsContainer.ClipboardCopyModels
            If Me._Edition.ToLowerInvariant = "trial" Then
                MsgBox("Copying is disabled in the Trial version", MsgBoxStyle.Critical)
                Exit Sub
            End If
            If _currentTable Is Nothing Then Exit Sub
            Dim [Lib] As ProductsLibrary = Me.GetNodeLibrary(Me.MyTree.SelectedNode)
            If [Lib] Is Nothing Then Exit Sub
            If NodeLocked(Me.MyTree.SelectedNode) Then lcut = False
            Dim models As New List(Of VelmeMex.DataTypes.ISerializable)
            Dim changes As New List(Of UndoableChange)
            For Each row As UltraGridRow In GridModels.Selected.Rows
                If row.IsDataRow AndAlso TypeOf row.ListObject Is Model Then
                    models.Add(CType(row.ListObject, Model))
                    If lcut Then changes.Add(UndoableChange.RemoveFromList(row.ListObject, _currentTable.Models))
                End If
            Next
            If models.Count = 0 AndAlso GridModels.ActiveRow IsNot Nothing AndAlso TypeOf GridModels.ActiveRow.ListObject Is Model Then
                models.Add(CType(GridModels.ActiveRow.ListObject, Model))
                If lcut Then changes.Add(UndoableChange.RemoveFromList(GridModels.ActiveRow.ListObject, _currentTable.Models))
            End If
            If models.Count = 0 Then Exit Sub
            _clipSer.SendToClipboardWithinClipboardData("Lib" & [Lib].Category.ToString() & "Models", models, lcut)
            If changes.Count > 0 Then
                Dim cmd As New Command(changes, "", Nothing, Nothing)
                cmd.Execute()
                RaiseEvent DataChanged(cmd, Me)
                _xModels.Update()
            End If
            EnableDisableTools()
        End Sub

        ''' <summary>
        ''' Adds the models on the clipboard to the current table as one undoable command.
        ''' </summary>
        Public Sub ClipboardPasteModels(ByVal _xModels As XGrid) Implements IProductsContainer.ClipboardPasteModels
            If _currentTable Is Nothing OrElse Not HaveModelsForPaste() Then Exit Sub
            Dim [Lib] As ProductsLibrary = Me.GetNodeLibrary(Me.MyTree.SelectedNode)
            Dim forceadmin As Boolean = False
            Dim models As IList(Of Model) = _clipSer.GetListOfObjectsFromClipboardData(Of Model)("Lib" & [Lib].Category.ToString() & "Models", forceadmin)
            If models Is Nothing OrElse models.Count = 0 Then Exit Sub
            ' A cut that Undo has put back is pasted as a copy.
            If forceadmin AndAlso models.Any(Function(m) [Lib].GetModel(m.guid) IsNot Nothing) Then forceadmin = False : models = Reflection.CopyUtil.GetCopy(models)
            Dim changes As New List(Of UndoableChange)
            For Each m As Model In models
                If Not forceadmin Then m.Name = "Copy of " & m.Name
                changes.Add(UndoableChange.AddToList(m, _currentTable.Models))
            Next
            Dim cmd As New Command(changes, "", Nothing, Nothing)
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
            _xModels.Update()
            If forceadmin Then Clipboard.Clear()
            EnableDisableTools()
        End Sub

        ''' <summary>
        ''' Del deletes, Ctrl+C/X/V copy, cut and paste on the tree, F2 renames.
        ''' </summary>
        Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
            If Not MyTree.Tree.Focused Then Exit Sub
            Select Case True
                Case KeyCode = Keys.Delete AndAlso Not lCtrl AndAlso Not lAlt
                    Action("delete")
                Case KeyCode = Keys.F2
                    Action("rename")
                Case lCtrl AndAlso KeyCode = Keys.C
                    Action("copymodelstable")
                Case lCtrl AndAlso KeyCode = Keys.X
                    Action("cutmodelstable")
                Case lCtrl AndAlso KeyCode = Keys.V
                    Action("pastemodelstable")
            End Select
        End Sub

        ''' <summary>
        ''' Ends a drawing command running in the sketch view.
        ''' </summary>
        Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction
            If vd Is Nothing OrElse vd.ActiveDocument Is Nothing Then Exit Sub
            vd.ActiveDocument.CommandAction.Cancel()
        End Sub

#End Region

    End Class
End Namespace
