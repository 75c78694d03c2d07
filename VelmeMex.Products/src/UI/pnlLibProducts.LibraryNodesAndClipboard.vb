' Handles URL clipboard and delete actions, translation of table names, property-grid edits,
' lookups in the library tree, and copy, cut and paste of product tables. Each edit is built as a
' list of UndoableChange objects wrapped in one Command, so a single undo reverts the whole
' action. Most actions then execute the command, raise DataChanged and refresh the view by
' rebinding the URL grid or reloading tree nodes. Tree nodes are keyed "C:" for category roots and
' "L:" for libraries, and their Tag holds the Categories, ProductsLibrary, Manufacturer, Category
' or ModelTable object that the lookups walk up through Parent. Table clipboard data uses a format
' named "Lib" plus the library category, so tables only paste into a library of the same category.
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Libraries
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Models
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Reports
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel

Namespace UI
    Partial Public Class pnlLibProducts
        Inherits UserControl
        Implements IDataChanger, ILocalizable, IHasHelp, IReceivesActions, IHasToolSet, IRaisesGenericEvent, IPanelWithVdraw, IProductsContainer

#Region " Interface "


#End Region

#Region " Data "

#End Region

#Region " Controls "

#End Region

#Region " Urls "

        ''' <summary>
        ''' Removes the active URL from the active table through an undoable command whose refresh
        ''' callback is LoadMyTree, then rebinds the URL grid so it shows the changed list.
        ''' </summary>
        Private Sub UrlDelete()
            If Me.ActiveTable Is Nothing Then Exit Sub
            Dim cmd As New Command(UndoableChange.RemoveFromList(Me.ActiveURL, Me.ActiveTable.Urls), "", AddressOf LoadMyTree, Nothing)
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
            Me._xurls.SetSource(Me.ActiveTable.Urls)
        End Sub

        ''' <summary>
        ''' Paste needs an active table, edit rights or a User_Owned library, and clipboard data in
        ''' the "URLs" format.
        ''' </summary>
        Private Function UrlClipCanPaste() As Boolean
            Return Me.ActiveTable IsNot Nothing AndAlso (Me.CanEdit Or Me.ActiveLibType = LibraryType.User_Owned) AndAlso VelmeMex.WindowsForms.Util.ClipboardContainsData("URLs")
        End Function

        ''' <summary>
        ''' The cut removals are built from the same list that was sent to the clipboard, so the
        ''' removed set always matches the copied set.
        ''' </summary>
        Private Sub UrlClipCopy(lcut As Boolean)
            If Me.ActiveTable Is Nothing Then Exit Sub
            Dim selectedUrls As New ExtendedList(Of Url)
            For Each Item As Url In Me._xurls.Selected
                selectedUrls.Add(Item)
            Next
            Me._clipSer.SendToClipboard("URLs", selectedUrls)
            ' A plain copy ends here and leaves the table unchanged.
            If Not lcut Then Exit Sub
            Dim ListOfChanges As New List(Of UndoableChange)
            For Each Item As Url In selectedUrls
                ListOfChanges.Add(UndoableChange.RemoveFromList(Item, Me.ActiveTable.Urls))
            Next
            Dim cmd As New Command(ListOfChanges, "CutURLs", AddressOf LoadMyTree, Nothing)
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
            Me._xurls.SetSource(Me.ActiveTable.Urls)
        End Sub

        ''' <summary>
        ''' Assumes an active table, which UrlClipPaste checks; all pasted URLs go into one command,
        ''' so one undo removes the whole paste.
        ''' </summary>
        Private Sub UrlClipPaste()
            Dim urls As IList(Of VelmeMex.Models.Url) = Me._clipSer.GetListFromClipboard(Of VelmeMex.Models.Url)("URLs")
            Dim ListOfChanges As New List(Of UndoableChange)
            For Each Item As Url In urls
                ListOfChanges.Add(UndoableChange.AddToList(Item, Me.ActiveTable.Urls))
            Next
            Dim cmd As New Command(ListOfChanges, "PasteURLs", AddressOf LoadMyTree, Nothing)
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
            Me._xurls.SetSource(Me.ActiveTable.Urls)
        End Sub

#End Region

#Region " Translate "

        ''' <summary>
        ''' Gets translations of the current table's Name and turns each triple into a change:
        ''' property, new value, old value, in the same order the property-grid handler uses for
        ''' LastRevision.
        ''' </summary>
        Private Sub TranslateRow()
            Dim ListOfChanges As New List(Of UndoableChange)
            If Me.CanEdit = False Then Exit Sub
            If Not Me._currentTable Is Nothing Then
                Dim Tr As New Translator
                Dim translations As List(Of Triple(Of String, String, String))
                translations = Tr.ObjectPropertiesTranslate(Me._currentTable, "Name")
                For Each el As Triple(Of String, String, String) In translations
                    ListOfChanges.Add(New UndoableChange(Me._currentTable, el.A, el.B, el.C))
                Next
            End If
            ' Clearing and then restoring SelectedNode makes the tree raise selection again, so
            ' views bound to the selected node reload even though the node is unchanged.
            If ListOfChanges.Count > 0 Then
                Dim cmd As New Command(ListOfChanges, "", AddressOf LoadMyTreeByTag, Me.MyTree.SelectedNode.Tag)
                RaiseEvent DataChanged(cmd, Me)
                Dim node As TreeNode = MyTree.SelectedNode
                MyTree.SelectedNode = Nothing
                MyTree.SelectedNode = node
            End If
        End Sub

        ''' <summary>
        ''' Works like TranslateRow, but over every table in _currentTables, and collects all their
        ''' translations into one command.
        ''' </summary>
        Public Sub TranslateTable()
            Dim ListOfChanges As New List(Of UndoableChange)
            If Me.CanEdit = False Then Exit Sub
            Dim selected As Object = Me.MyTree.SelectedNode.Tag
            For Each table As Object In Me._currentTables
                Dim Tr As New Translator
                Dim translations As List(Of Triple(Of String, String, String))
                translations = Tr.ObjectPropertiesTranslate(table, "Name")
                For Each el As Triple(Of String, String, String) In translations
                    ListOfChanges.Add(New UndoableChange(table, el.A, el.B, el.C))
                Next
            Next
            If ListOfChanges.Count > 0 Then
                Dim cmd As New Command(ListOfChanges, "", AddressOf LoadMyTreeByTag, Me.MyTree.SelectedNode.Tag)
                RaiseEvent DataChanged(cmd, Me)
                Dim node As TreeNode = MyTree.SelectedNode
                MyTree.SelectedNode = Nothing
                MyTree.SelectedNode = node
            End If
        End Sub

#End Region

#Region " PropData "

        ''' <summary>
        ''' Reacts to a property-grid edit according to the property path. Name updates the tree
        ''' node text, image and dimension drawing refresh their picture boxes, and the listed
        ''' geometry and colour properties redraw the sketch. Then a LastRevision change is appended
        ''' to the same command before it is forwarded and raised, so undoing the edit also restores
        ''' the previous revision date.
        ''' </summary>
        Private Sub _xPropGrid_ChangedData(sender As XControl, cmd As Command, propertyItem As PropertiesGrid.PropData, boundObject As Object) Handles _xPropGrid.ChangedData
            Select Case propertyItem.Path.ToLowerInvariant
                Case "name"
                    If Me.MyTree.SelectedNode IsNot Nothing Then Me.MyTree.SelectedNode.Text = _currentTable.Name
                Case "image"
                    Me.picImage.Image = Me._currentTable.ImageBitmap
                Case "dimensiondrawing"
                    Me.picDimensions.Image = Me._currentTable.DimensionDrawingBitmap
                Case "supplyheaderposition", "shutoffvalveshandwheelcolor", "balancingvalvescupcolor", "material", "shutoffvalves", "airventvalves", "has_flow_meters", "primaryportposition", "secondaryportdirection", "fcutype", "airintake", "airoutlet", "plenumspigotdiameter", "plenuminletheight", "plenuminletcolor", "spigotinletcolor", "plenumoutletheight", "plenumoutletcolor", "spigotoutletcolor", "borderwidth", "bladespitch", "diffusertype", "hasplenumbox", "plenumcolor", "bladecolor", "framecolor", "dumpercolor", "spigotcolor"
                    Me.ActiveModelMainPanel.UpdateSketch(Me.vd, True, Me._RenderMode, False, 6)
            End Select
            ' Properties in the cat_specific category also refresh the model-specific panel, if
            ' one is shown.
            If propertyItem.Category.ToLowerInvariant() = "cat_specific" Then
                Dim CurrentSpecificPanel As IModelSpecificPanel = Me.CurrentSpecificPanel
                If CurrentSpecificPanel IsNot Nothing Then CurrentSpecificPanel.Update()
            End If
            cmd.Changes.Add(New UndoableChange(Me.CurrentTable, "LastRevision", Date.Now, Me.CurrentTable.LastRevision))
            Me.ActiveModelMainPanel.xPropGrid_ChangedData(sender, cmd, propertyItem, boundObject)
            RaiseEvent DataChanged(cmd, sender)
        End Sub

        ''' <summary>
        ''' Handles property buttons by passing them straight to the active model main panel.
        ''' </summary>
        Public Sub xPropGrid_PropertyButtonClicked(sender As XPropertyGrid, PropData As PropertiesGrid.PropData) Handles _xPropGrid.PropertyButtonClicked
            Me.ActiveModelMainPanel.xPropGrid_PropertyButtonClicked(sender, PropData)
        End Sub

#End Region

#Region " Library "

        ''' <summary>
        ''' Looks only at the first child node, whose name is compared case-insensitively; a node
        ''' with no children returns False.
        ''' </summary>
        Private Function HasDummy(ByVal Node As TreeNode) As Boolean
            If Node.Nodes.Count = 0 Then Return False
            If Node.Nodes.Item(0).Name.ToUpper = "DUMMY" Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Finds the library by key. For example, a category with value 3 and a type with value 1
        ''' give root key "C:3", then child key "L:1". A missing category root or library child
        ''' returns Nothing.
        ''' </summary>
        Private Function GetLibrary(ByVal Category As Categories, ByVal type As LibraryType) As ProductsLibrary
            If Not MyTree.Nodes.ContainsKey("C:" & CInt(Category)) Then Return Nothing
            Dim LibNode As TreeNode = MyTree.Nodes.Item("C:" & CInt(Category)).Nodes.Item("L:" & CInt(type))
            If LibNode Is Nothing Then Return Nothing Else Return CType(LibNode.Tag, ProductsLibrary)
        End Function

        ''' <summary>
        ''' Manufacturer, category and table nodes recurse to their parent until a ProductsLibrary
        ''' tag is found. On a Categories root the type argument picks the "L:" child. The recursion
        ''' passes the default NA, so climbing up to a root looks for the NA library. Any other tag
        ''' returns Nothing.
        ''' </summary>
        Private Function GetNodeLibrary(ByVal node As TreeNode, Optional ByVal type As LibraryType = LibraryType.NA) As ProductsLibrary
            If node Is Nothing Then Return Nothing
            Select Case True
                Case TypeOf node.Tag Is Categories
                    If node.Nodes.ContainsKey("L:" & CInt(type)) AndAlso node.Nodes.Item("L:" & CInt(type)).Tag IsNot Nothing Then
                        Return CType(node.Nodes("L:" & CInt(type)).Tag, ProductsLibrary)
                    End If
                Case TypeOf node.Tag Is ProductsLibrary
                    Return CType(node.Tag, ProductsLibrary)
                Case TypeOf node.Tag Is Manufacturer
                    Return GetNodeLibrary(node.Parent)
                Case TypeOf node.Tag Is Category
                    Return GetNodeLibrary(node.Parent)
                Case TypeOf node.Tag Is ModelTable
                    Return GetNodeLibrary(node.Parent)
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Climbs parents until it finds a Categories tag; the node must lie under a category root.
        ''' </summary>
        Private Function GetNodeCategory(ByVal node As TreeNode) As Categories
            If TypeOf (node.Tag) Is Categories Then
                Return CType(node.Tag, Categories)
            Else
                Return GetNodeCategory(node.Parent)
            End If
        End Function

        ''' <summary>
        ''' Climbs parents until it finds a Manufacturer tag; the node must have a manufacturer
        ''' ancestor.
        ''' </summary>
        Private Function GetNodeManufacturer(ByVal node As TreeNode) As Manufacturer
            If TypeOf (node.Tag) Is Manufacturer Then
                Return CType(node.Tag, Manufacturer)
            Else
                Return GetNodeManufacturer(node.Parent)
            End If
        End Function

        ''' <summary>
        ''' Joins node texts from just below the library down to the node. For example, manufacturer
        ''' "M1", category "Cat" and table "T1" give "M1, Cat, T1"; the library text itself is
        ''' excluded.
        ''' </summary>
        Private Function GetNodeTextPath(ByVal node As TreeNode) As String
            Dim path As String = node.Text
            Dim pNode As TreeNode = node.Parent
            Do Until pNode Is Nothing OrElse TypeOf (pNode.Tag) Is ProductsLibrary
                path = String.Format("{0}, {1}", pNode.Text, path)
                pNode = pNode.Parent
            Loop
            Return path
        End Function

        ''' <summary>
        ''' Unlike GetNodeLibrary, this never looks down from a Categories root; it returns Nothing
        ''' there and only returns an ancestor library node.
        ''' </summary>
        Private Function GetLibraryNode(node As TreeNode) As TreeNode Implements IProductsContainer.GetLibraryNode
            If node Is Nothing Then Return Nothing
            If TypeOf node.Tag Is Categories Then Return Nothing
            If TypeOf node.Tag Is ProductsLibrary Then Return node
            Return GetLibraryNode(node.Parent)
        End Function

        ''' <summary>
        ''' Returns NA when the node has no library, so NA can mean either an NA library or none at
        ''' all.
        ''' </summary>
        Public Function GetNodeLibType(node As TreeNode) As LibraryType
            Dim ob As ProductsLibrary = Me.GetNodeLibrary(node)
            If ob Is Nothing Then Return LibraryType.NA Else Return ob.Type
        End Function

        ''' <summary>
        ''' A Nothing node counts as unlocked, a node with no library as locked, and an NA library
        ''' as locked only for users who cannot edit.
        ''' </summary>
        Private Function NodeLocked(node As TreeNode) As Boolean Implements IProductsContainer.NodeLocked
            If node Is Nothing Then Return False
            Dim ob As ProductsLibrary = Me.GetNodeLibrary(node)
            If ob Is Nothing Then Return True
            If ob.Type = LibraryType.NA And Me.CanEdit = False Then Return True
            Return False
        End Function

        Private Sub ConvertLibraries()
        End Sub

#End Region

#Region " Clipboard "

        ''' <summary>
        ''' The clipboard format includes the library category, so tables copied from one category
        ''' are not offered for paste into another.
        ''' </summary>
        Private Function HaveTablesForPaste() As Boolean
            Dim [Lib] As ProductsLibrary = Me.GetNodeLibrary(Me.MyTree.SelectedNode)
            If [Lib] Is Nothing Then Return False
            If [Lib].Type = LibraryType.User_Owned OrElse Me.CanEdit Then Return VelmeMex.WindowsForms.Util.ClipboardContainsData("Lib" & [Lib].Category.ToString()) Else Return False
        End Function

        ''' <summary>
        ''' Trial editions cannot copy, and category roots (names starting "C:") have nothing to
        ''' copy.
        ''' </summary>
        Private Sub ClipboardCopyTable(lcut As Boolean)
            If Me._Edition.ToLowerInvariant = "trial" Then
                MsgBox("Copying is disabled in the Trial version", MsgBoxStyle.Critical)
                Exit Sub
            End If
            If Me.MyTree.SelectedNode Is Nothing Then Exit Sub
            If Me.MyTree.SelectedNode.Name.StartsWith("C:") Then Exit Sub
            Dim [Lib] As ProductsLibrary = Me.GetNodeLibrary(Me.MyTree.SelectedNode)
            If [Lib] Is Nothing Then Exit Sub
            ' Non-editors may copy from an NA library but not remove from it, so a cut becomes a
            ' copy.
            If [Lib].Type = LibraryType.NA And Me.CanEdit = False Then lcut = False

            Dim ClipBoardData As New List(Of VelmeMex.DataTypes.ISerializable)
            Dim changes As New List(Of UndoableChange)
            ' A table node copies the current table. Library, category and manufacturer nodes copy
            ' the selected grid rows, and IsDataRow skips rows that are not data rows.
            Select Case True
                Case TypeOf Me.MyTree.SelectedNode.Tag Is ModelTable
                    ClipBoardData.Add(Me._currentTable)
                    If lcut Then changes.Add(UndoableChange.RemoveFromList(Me._currentTable, [Lib].Tables))
                Case TypeOf Me.MyTree.SelectedNode.Tag Is ProductsLibrary,
                    TypeOf Me.MyTree.SelectedNode.Tag Is Category,
                    TypeOf Me.MyTree.SelectedNode.Tag Is Manufacturer
                    For Each row As UltraGridRow In Me.GridTables.Selected.Rows
                        If row.IsDataRow Then
                            Dim table As ModelTable = CType(row.ListObject, ModelTable)
                            ClipBoardData.Add(table)
                            If lcut Then changes.Add(UndoableChange.RemoveFromList(table, [Lib].Tables))
                        End If
                    Next
            End Select
            If ClipBoardData.Count > 0 Then Me._clipSer.SendToClipboardWithinClipboardData("Lib" & [Lib].Category.ToString(), ClipBoardData, lcut)
            ' After a cut, a selected table node ("T" prefix) is replaced by its parent, so the
            ' reload targets the container that lost the tables.
            If changes.Count > 0 Then
                Dim node As TreeNode = Me.MyTree.SelectedNode
                If VelmeMex.WindowsForms.Treeview.NodePrefix(Me.MyTree.SelectedNode) = "T" Then node = Me.MyTree.SelectedNode.Parent
                Dim cmd As New Command(changes, Me("Msg_CuttedTables", ClipBoardData.Count.ToString), AddressOf LoadMyTreeByTag, node.Tag)
                cmd.Execute()
                RaiseEvent DataChanged(cmd, Me)
                Me.MyTree.BeginUpdate()
                node.Nodes.Clear()
                Me.LoadMyTree(node)
                Me.MyTree.EndUpdate()
            End If
            ' Tool states are recomputed because the clipboard contents and the tree may have
            ' changed.
            Me.EnableDisableTools()
        End Sub

        ''' <summary>
        ''' Pastes only onto manufacturer, category or table nodes; a selected table redirects the
        ''' target to its parent.
        ''' </summary>
        Private Sub ClipboardPasteTable()
            If Me.MyTree.SelectedNode Is Nothing Then Exit Sub
            Dim tag As Object = Me.MyTree.SelectedNode.Tag
            If TypeOf (tag) IsNot Manufacturer AndAlso TypeOf (tag) IsNot Category AndAlso TypeOf (tag) IsNot ModelTable Then Exit Sub
            Dim [Lib] As ProductsLibrary = Me.GetNodeLibrary(Me.MyTree.SelectedNode)
            If [Lib].Type = LibraryType.NA And Me.CanEdit = False Then Exit Sub
            Dim man As Manufacturer = Me.GetNodeManufacturer(Me.MyTree.SelectedNode)
            Dim cat As Category = Nothing
            Dim n As TreeNode = Me.MyTree.SelectedNode
            If TypeOf (tag) Is ModelTable Then n = Me.MyTree.SelectedNode.Parent
            ' The category is set only when the target is a category node, so pasting onto a
            ' manufacturer leaves pasted tables with no category.
            If TypeOf (n.Tag) Is Category Then cat = CType(n.Tag, Category)
            Dim forceadmin As Boolean = False
            ' forceadmin is set by the clipboard reader and decides whether tables keep their
            ' identity.
            Dim tables As IList(Of ModelTable) = Me._clipSer.GetListOfObjectsFromClipboardData(Of ModelTable)("Lib" & [Lib].Category.ToString(), forceadmin)
            If tables IsNot Nothing Then
                Dim changes As New List(Of UndoableChange)
                For Each table As ModelTable In tables
                    ' For ordinary pastes, tables and their models get a "Copy of " prefix and
                    ' fresh creation and revision dates.
                    If forceadmin = False Then
                        table.Name = "Copy of " & table.Name
                        For Each tableModel As Model In table.Models
                            tableModel.Name = "Copy of " & tableModel.Name
                        Next
                        table.CreationDate = Now
                        table.LastRevision = Now
                        table.UploadDate = Date.Parse("2000-01-01")
                    End If
                    table.Manufacturer = man
                    table.Category = cat
                    changes.Add(UndoableChange.AddToList(table, [Lib].Tables))
                Next
                If changes.Count > 0 Then
                    Dim cmd As New Command(changes, Me("Msg_PastedTables", tables.Count.ToString), AddressOf LoadMyTreeByTag, n.Tag)
                    cmd.Execute()
                    RaiseEvent DataChanged(cmd, Me)
                    ' The previously selected tag is looked up among the reloaded children, so
                    ' selection survives the reload when that object is still there.
                    Dim selectedtag As Object = Me.MyTree.SelectedNode.Tag
                    LoadMyTree(n)
                    Me.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(selectedtag, n.Nodes)
                End If
                ' A forceadmin paste clears the clipboard, so that data can be pasted only once.
                If forceadmin Then Clipboard.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Uses the same rules as HaveTablesForPaste, but checks the category format with a
        ''' "Models" suffix.
        ''' </summary>
        Public Function HaveModelsForPaste() As Boolean Implements IProductsContainer.HaveModelsForPaste
            Dim libi As ProductsLibrary = Me.GetNodeLibrary(Me.MyTree.SelectedNode)
            If libi Is Nothing Then Return False
            If (libi.Type = LibraryType.User_Owned OrElse Me.CanEdit) Then Return VelmeMex.WindowsForms.Util.ClipboardContainsData("Lib" & libi.Category.ToString() & "Models") Else Return False
        End Function

#End Region

    End Class

End Namespace
