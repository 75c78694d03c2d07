''' <summary>
''' Functions for working with Trees, specifically with Winforms Treeview control.
''' </summary>
Public Class Treeview

    Public Delegate Sub RestoreTreenodeDelegate(treeView As Treeview, node As TreeNode)
        ''' <summary>
        ''' Has the same shape as SortTreeNodeCollection, so SortTreeAfterRename can wrap that
        ''' method and queue it through Control.BeginInvoke with its two arguments.
        ''' </summary>
        Public Delegate Sub SortTreeNodeCollectionDelegate(nodes As TreeNodeCollection, comp As IComparer(Of TreeNode))
     
#Region "Move tree node"

    Public Enum MoveTreeNodeDirection
        Up
        Down
    End Enum

    ''' <summary>
    ''' Moves a node one place among its siblings. Top-level nodes have no Parent, so they return at
    ''' once and are neither moved nor selected. A node with no sibling in the chosen direction
    ''' stays put but is still selected.
    ''' </summary>
    Public Shared Sub MoveTreeNode(Node As TreeNode, Direction As MoveTreeNodeDirection)

        If Node.Parent Is Nothing Then Return
        ' The parent is read before Remove, because Remove detaches the node and clears its
        ' Parent.
        Dim oParentNode As TreeNode = Node.Parent
        Dim nNewIndex As Int32 = -1
        Select Case Direction
            Case MoveTreeNodeDirection.Up
                ' Up: siblings A(0),B(1),C(2), moving B gives index 0; after Remove the list is
                ' A,C and Insert(0) gives B,A,C.
                If Node.PrevNode IsNot Nothing Then nNewIndex = Node.PrevNode.Index
            Case MoveTreeNodeDirection.Down
                ' Down: moving B gives NextNode.Index = 2. Remove shifts C to index 1, so
                ' Insert(2) puts B after C, giving A,C,B.
                If Node.NextNode IsNot Nothing Then nNewIndex = Node.NextNode.Index
        End Select

        If nNewIndex > -1 Then

            Node.Remove()
            oParentNode.Nodes.Insert(nNewIndex, Node)

        End If

        ' Node.TreeView is read after the node is back in the tree. Removing it may have moved the
        ' selection elsewhere, so it is selected again.
        Node.TreeView.SelectedNode = Node

    End Sub

#End Region

#Region "Save current state of the treeview to DataTable => DataSet => XML"

    ''' <summary>
    ''' Writes one row for the node and then for each descendant, depth first in pre-order. Each row
    ''' links to its parent only by Name, so names should be unique for the saved file to rebuild
    ''' the same shape.
    ''' </summary>
    Private Shared Sub SaveStateAddNode(n As TreeNode, dt As DataTable)

        Dim r As DataRow = dt.NewRow()
        r("Name") = n.Name
        r("text") = n.Text
        If n.Parent IsNot Nothing Then
            r("ParentName") = n.Parent.Name
        Else
            ' "None" marks a top-level node. It is the same marker LoadTree(…, ParentNode) filters
            ' on when it has no parent node.
            r("ParentName") = "None"
        End If
        r("Expanded") = n.IsExpanded
        ' ImageIndex is -1 when the node has no image index set.
        r("Image") = n.ImageIndex
        dt.Rows.Add(r)


        For Each sn As TreeNode In n.Nodes

            SaveStateAddNode(sn, dt)

        Next

    End Sub

    ''' <summary>
    ''' Serialises every node of the tree into one DataTable named after the control and writes it
    ''' to XMLFile. LoadTree(Tree, XMLState) and SetExpandedState read this file back.
    ''' </summary>
    Public Shared Sub SaveState(Tree As System.Windows.Forms.TreeView, XMLFile As String)

        Dim oTable As New DataTable(Tree.Name)

        oTable.Columns.Add("ParentName", GetType(String))
        oTable.Columns.Add("Name", GetType(String))
        oTable.Columns.Add("Text", GetType(String))
        oTable.Columns.Add("Expanded", GetType(Boolean))
        oTable.Columns.Add("Image", GetType(Int32))
      
        For Each n As TreeNode In Tree.Nodes
            SaveStateAddNode(n, oTable)
        Next


        Dim ds As New DataSet()

        ds.Tables.Add(oTable)

        ' WriteSchema stores the column types with the data. ReadXml then gets Expanded back as
        ' Boolean and Image as Int32, which the "Expanded=True" filter in SetExpandedState relies
        ' on.
        ds.WriteXml(XMLFile, XmlWriteMode.WriteSchema)

    End Sub

#End Region

#Region "Node marking with symbols"


    ''' <summary>
    ''' Adds or removes a trailing " *" marker on the node text. Adding is idempotent because of the
    ''' EndsWith test.
    ''' </summary>
    Public Shared Sub MarkNodeWithStar(Node As TreeNode, lStar As Boolean)

        If lStar Then
            If Not Node.Text.EndsWith(" *") Then Node.Text += " *"
        Else
            ' Replace removes every " *" in the text, not just the trailing one; "a * b *" becomes
            ' "a b".
            If Node.Text.EndsWith(" *") Then Node.Text = Replace(Node.Text, " *", "")

        End If

    End Sub

#End Region

#Region "Load tree from database table - ADO.NET"

    ''' <summary>
    ''' Builds a hierarchy from rows linked by ParentIDField. The first call (ParentNode Nothing)
    ''' clears the tree and adds a "ROOT" node. Each recursive call then adds the rows whose parent
    ''' ID equals the current node's ID, sorted by NameField, and descends into each of them.
    ''' </summary>
    Public Shared Sub LoadTree(Tree As System.Windows.Forms.TreeView, dt As DataTable, LoadTreeSettings As LoadTreeSettings, Optional ParentNode As TreeNode = Nothing)

        ' Check to see if ParentNode is the current root. If it is then clear the tree and re-populate with the root node.
        If ParentNode Is Nothing Then
            Tree.Nodes.Clear()
            Dim oRootNode As TreeNode = Tree.Nodes.Add("ROOT", LoadTreeSettings.RootNodeName, LoadTreeSettings.RootNodeIconIndex, LoadTreeSettings.RootNodeIconIndex)
            oRootNode.Expand()
            LoadTree(Tree, dt, LoadTreeSettings, oRootNode)
        Else

            ' If the parent node is not the root then get the selected or expanded one and populate with children.
            Dim nParentID As Int32 = -1
            ' NodePrefix is only the first character of the name, so the ChildPrefix case can
            ' match only when ChildPrefix is one character. The "ROOT" node keeps nParentID = -1,
            ' so top-level rows must carry -1 as their parent ID.
            Select Case NodePrefix(ParentNode)
                Case "R"
                Case LoadTreeSettings.ChildPrefix
                    nParentID = GetNodeID(ParentNode)
            End Select

            ' With ParentIDField "ParentID" and a node named "C:5", this becomes the filter
            ' "ParentID=5". Rows must form a tree; a row that is its own ancestor would recurse
            ' without end.
            Dim dv As New DataView(dt, LoadTreeSettings.ParentIDField & "=" & nParentID, LoadTreeSettings.NameField & " ASC", DataViewRowState.CurrentRows)

            Dim nID As Int32
            Dim sName As String
            For Each dr As DataRowView In dv
                ' The ID value is converted implicitly to Int32, so the IDField column must hold
                ' values that convert.
                nID = dr(LoadTreeSettings.IDField)
                sName = dr(LoadTreeSettings.NameField).ToString()

                ' Child keys take the form "<ChildPrefix>:<ID>", e.g. "C:5". GetNodeID parses this
                ' form back on the next level.
                Dim n As TreeNode = ParentNode.Nodes.Add(LoadTreeSettings.ChildPrefix & ":" & nID, sName, LoadTreeSettings.ChildNodeIconIndex, LoadTreeSettings.ChildNodeIconIndex)
                LoadTree(Tree, dt, LoadTreeSettings, n)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds a flat, one-level list under a "ROOT" node: every row becomes a direct child, sorted
    ''' by FieldName. Only the root call does any work.
    ''' </summary>
    Public Shared Sub LoadTree(Tree As System.Windows.Forms.TreeView, dt As DataTable, RootNodeName As String, RootNodeIconIndex As Int32, ChildNodeIconIndex As Int32, ChildPrefix As String, FieldName As String, IDFieldName As String, Optional ParentNode As TreeNode = Nothing)

        ' Check to see if ParentNode is the current root. If it is then clear the tree and re-populate with the root node.

        If ParentNode Is Nothing Then


            Tree.Nodes.Clear()


            Dim rootNode As TreeNode = Tree.Nodes.Add("ROOT", RootNodeName, RootNodeIconIndex, RootNodeIconIndex)
            rootNode.Expand()

            LoadTree(Tree, dt, RootNodeIconIndex.ToString(), RootNodeIconIndex, ChildNodeIconIndex, ChildPrefix, FieldName, IDFieldName, rootNode)
        Else

            ' If the parent node is not the root then get the selected or expanded one and populate with children.

            Select Case NodePrefix(ParentNode)
                Case "R"
                Case Else
                    ' Any parent whose name does not start with "R" is ignored, so recursion never
                    ' goes below the root.
                    Return
            End Select


            ' Sequential counter used when no ID column is given. Rows sorted "Apple","Pear" with
            ' prefix "F" get keys "F:1" and "F:2".
            Dim nID As Int32 = 1
            Dim dv As New DataView(dt, "", FieldName & " ASC", DataViewRowState.CurrentRows)
            For Each dr As DataRowView In dv

                ' If the ID field is not set then just reassign the nID.
                Dim nRecID As Int32
                If IDFieldName = "" Then
                    nRecID = nID
                Else
                    ' The ID value is converted implicitly to Int32, so the column must hold
                    ' values that convert.
                    nRecID = dr(IDFieldName)
                End If


                Dim sName As String = dr(FieldName).ToString()

                Dim cn As TreeNode = ParentNode.Nodes.Add(ChildPrefix & ":" & nRecID, sName, ChildNodeIconIndex, ChildNodeIconIndex)

                nID += 1
            Next
        End If

    End Sub

#End Region

#Region "Load tree from datatable"

    ''' <summary>
    ''' Rebuilds a tree from rows that link to their parent by Name, recursing depth first. A call
    ''' without ParentNode clears the tree and loads the rows whose parent column equals "None".
    ''' Siblings come out ordered by TextField.
    ''' </summary>
    Public Shared Sub LoadTree(Tree As System.Windows.Forms.TreeView, dt As DataTable, TextField As String, NameField As String, ParentNameField As String, ExpandedField As String, ImageFieldName As String, Optional ParentNode As TreeNode = Nothing)

        Dim sParentNodeName As String = "None"
        If ParentNode Is Nothing Then
            Tree.Nodes.Clear()
        Else
            sParentNodeName = ParentNode.Name
        End If


        ' Single quotes in the name are doubled so that a name such as O'Neil does not break the
        ' DataView filter expression.
        Dim dv As New DataView(dt, ParentNameField & "='" & sParentNodeName.Replace("'", "''") & "'", TextField, DataViewRowState.CurrentRows)


        For Each dr As DataRowView In dv

            Dim nTree As TreeNode = Nothing
            If ParentNode Is Nothing Then
                nTree = Tree.Nodes.Add(dr(NameField).ToString(), dr(TextField).ToString())
            Else
                nTree = ParentNode.Nodes.Add(dr(NameField).ToString(), dr(TextField).ToString())
            End If
            ' The image column is optional and DBNull is skipped. Only ImageIndex is set, so
            ' SelectedImageIndex keeps its default.
            If dt.Columns.Contains(ImageFieldName) AndAlso Not IsDBNull(dr(ImageFieldName)) Then nTree.ImageIndex = CInt(dr(ImageFieldName))

            ' Loads this row's children by using its Name as the next parent name.
            LoadTree(Tree, dt, TextField, NameField, ParentNameField, ExpandedField, ImageFieldName, nTree)
        Next


    End Sub

    ''' <summary>
    ''' Reads the file written by SaveState and rebuilds the nodes from its first table. Expansion
    ''' is not restored here; SetExpandedState reads the same file for that.
    ''' </summary>
    Public Shared Sub LoadTree(Tree As System.Windows.Forms.TreeView, XMLState As String)
        Dim ds As New DataSet()

        ds.ReadXml(XMLState)
        Dim dt As DataTable = ds.Tables(0)


        LoadTree(Tree, dt, "Text", "Name", "ParentName", "Expanded", "Image")

    End Sub

#End Region

#Region "Set expandnodes state from saved state"

    ''' <summary>
    ''' Expands the nodes that the saved file marks as expanded. If the file does not exist it
    ''' returns without touching the tree. Names are looked up at every depth, and a name not
    ''' present in the tree is skipped.
    ''' </summary>
    Public Shared Sub SetExpandedState(Tree As System.Windows.Forms.TreeView, XMLState As String)
        If Not System.IO.File.Exists(XMLState) Then Return

        Dim ds As New DataSet()

        ds.ReadXml(XMLState)
        Dim dt As DataTable = ds.Tables(0)

        Dim dv As New DataView(dt, "Expanded=True", "", DataViewRowState.CurrentRows)


        For Each dr As DataRowView In dv
            Dim Name As String = dr("Name").ToString()

            Dim n As TreeNode = GetTreeNode(Name, Tree.Nodes)
            If n IsNot Nothing Then n.Expand()

        Next


    End Sub

#End Region

#Region "Sort tree node collection"

    ''' <summary>
    ''' Default ordering for SortTreeNodeCollection: culture-aware comparison of node Text.
    ''' </summary>
    Public Class TreeNodeComparer
        Implements IComparer(Of TreeNode), IComparer

        Public Function Compare(x As TreeNode, y As TreeNode) As Integer Implements IComparer(Of TreeNode).Compare
            Return x.Text.CompareTo(y.Text)
        End Function

        ''' <summary>
        ''' The non-generic form lets the comparer also serve as TreeView.TreeViewNodeSorter, which
        ''' takes an IComparer.
        ''' </summary>
        Public Function Compare1(x As Object, y As Object) As Integer Implements IComparer.Compare
            Return Compare(DirectCast(x, TreeNode), DirectCast(y, TreeNode))
        End Function
    End Class

    ''' <summary>
    ''' Sort tree node collection.
    ''' </summary>
    Public Shared Sub SortTreeNodeCollection(NodeCollection As TreeNodeCollection, Optional comparer As IComparer(Of TreeNode) = Nothing)
        ' The nodes are copied out first because the collection is cleared below. The same node
        ' objects are re-added, and their subtrees travel with them.
        Dim ls As New List(Of TreeNode)
        For Each item As TreeNode In NodeCollection
            ls.Add(item)
        Next

        If comparer Is Nothing Then
            ' List.Sort is not stable, so nodes with equal Text may swap places.
            ls.Sort(New TreeNodeComparer())
        Else
            ls.Sort(comparer)
        End If


        NodeCollection.Clear()

        For Each item As TreeNode In ls
            NodeCollection.Add(item)
        Next

        ls.Clear()
    End Sub

    ''' <summary>
    ''' Re-sorts the siblings of a renamed node and selects it again. Both steps are queued with
    ''' BeginInvoke, so they run on the UI thread after the current event handler returns. They run
    ''' in queue order: the sort first, which clears and re-adds the nodes, then the selection.
    ''' </summary>
    Public Shared Sub SortTreeAfterRename(tree As System.Windows.Forms.TreeView, selectedNode As TreeNode)
        Dim nodeCollection As TreeNodeCollection
        If selectedNode.Parent Is Nothing Then
            nodeCollection = tree.Nodes
        Else
            nodeCollection = selectedNode.Parent.Nodes
        End If

        Dim d As New SortTreeNodeCollectionDelegate(AddressOf SortTreeNodeCollection)
        ' If TreeViewNodeSorter is Nothing, SortTreeNodeCollection falls back to TreeNodeComparer.
        tree.BeginInvoke(d, nodeCollection, tree.TreeViewNodeSorter)

        Dim d2 As New Action(Sub()
                                 tree.SelectedNode = selectedNode
                             End Sub)
        tree.BeginInvoke(d2)
    End Sub

#End Region

#Region "Functions used to work with tree names in this specific project"


    ''' <summary>
    ''' Extracts the number after the first ':' and before the next '#'. "C:12" gives 12, "C:12#X:3"
    ''' gives 12, and "ROOT" in any case gives -1. A name without ':' is parsed whole, because
    ''' IndexOf returns -1 and nFrom becomes 0.
    ''' </summary>
    Public Shared Function GetNodeID(NodeName As String) As Int32
       
        Dim nFrom As Int32 = NodeName.IndexOf(":", 0) + 1
        Dim nTo As Int32 = NodeName.IndexOf("#", nFrom)

        Dim nID As Int32 = -1

        If nTo = -1 Then
            If NodeName.ToUpper() = "ROOT" Then Return -1
            ' TryParse writes 0 on failure, so text that is not numeric yields 0 rather than -1.
            Int32.TryParse(NodeName.Substring(nFrom), nID)

        Else
            Dim nHowManyChars As Int32 = nTo - nFrom
            Int32.TryParse(NodeName.Substring(nFrom, nHowManyChars), nID)

        End If
        Return nID

    End Function

    ''' <summary>
    ''' Linear, case-sensitive scan of a flat list; the first match wins and Nothing means no match.
    ''' </summary>
    Public Shared Function GetNodeByName(NodeName As String, Nodes As List(Of TreeNode)) As TreeNode

        For Each n As TreeNode In Nodes
            If n.Name = NodeName Then Return n

        Next
        Return Nothing
    End Function

    Public Shared Function GetNodeID(Node As TreeNode) As Int32
        Return GetNodeID(Node.Name)
    End Function

    ''' <summary>
    ''' Splits the key into '#'-separated segments and parses the OrdinalNo-th one, counting from 1.
    ''' For "P:4#C:9" with OrdinalNo 2, segment "C:9" gives 9. An ordinal past the end gives -1.
    ''' OrdinalNo must be at least 1.
    ''' </summary>
    Public Shared Function GetIDFromKey(Key As String, OrdinalNo As Integer) As Int64
        Dim a As String() = Key.Split("#")
        If OrdinalNo <= a.Length Then Return GetIDFromKey(a(OrdinalNo - 1))
        Return -1
    End Function

    ''' <summary>
    ''' Same ordinal lookup as the string overload, applied to the node's Name.
    ''' </summary>
    Public Shared Function GetIDFromKey(n As TreeNode, OrdinalNo As Integer) As Integer
        Dim a As String() = n.Name.Split("#")
        If OrdinalNo <= a.Length Then Return GetIDFromKey(a(OrdinalNo - 1))
        Return -1
    End Function

    ''' <summary>
    ''' Returns the number that follows sIDPrefix in the first '#'-separated part that starts with
    ''' that prefix, ignoring case. It returns -1 when no part matches.
    ''' </summary>
    Public Shared Function GetIDFromKey(sIDPrefix As String, sIDSeperator As String, sKey As String) As Int64

        Dim parts As String() = sKey.Split("#")
        Dim result As Int64 = -1

        For Each part As String In parts
            If part.ToLowerInvariant().StartsWith(sIDPrefix.ToLowerInvariant()) Then
                ' The prefix test ignores case, and the prefix is cut by length, so prefix "id"
                ' against part "ID5" gives 5. A matching part that will not parse gives 0; -1
                ' means no part matched.
                Int64.TryParse(part.Substring(sIDPrefix.Length), result)
                Return result
            End If
        Next

        Return result

    End Function


    ''' <summary>
    ''' Takes the text after the first ':' and converts it to Int64; "C:9" and "C:9:1" both give 9.
    ''' A key without ':' makes the index throw, and non-numeric text makes the conversion throw.
    ''' The Catch turns both into -1.
    ''' </summary>
    Public Shared Function GetIDFromKey(sKey As String) As Int64

        Dim sParts As String() = sKey.Split(":")

        Dim xResult As Int64 = -1
        Try
            xResult = sParts(1)
        Catch ex As Exception
        End Try
        Return xResult
    End Function

    ''' <summary>
    ''' Finds the first '#'-separated part containing ValueName, ignoring case, and returns its
    ''' value after ':'. With ValueName "c", "P:4#C:9" gives 9. Containment rather than prefix means
    ''' a short ValueName can match an unintended part.
    ''' </summary>
    Public Shared Function GetIDFromKey(Key As String, ValueName As String) As Int64

        Dim parts As String() = Key.Split("#")
        For Each Key In parts
            If Key.ToUpper().Contains(ValueName.ToUpper()) Then
                Dim sParts As String() = Key.Split(":")

                Try
                    Return sParts(1)
                Catch ex As Exception
                    Return -1
                End Try
            End If

        Next
        Return -1
    End Function

    Public Shared Function GetNodeGUID(Node As TreeNode) As String
        ' Drops the first two characters, the one-letter prefix and ':'. "G:abc" gives "abc".
        ' Names shorter than two characters throw.
        Return Node.Name.Substring(2)
    End Function

    Public Shared Function NodePrefix(e As TreeNode) As String

        ' The first character of the name is the node type used by LoadTree and
        ' GetSubCategoriesIDs. An empty Name throws.
        Return e.Name.Substring(0, 1)

    End Function

    ''' <summary>
    ''' Walks Parent links up to the top-level ancestor; a top-level node returns itself.
    ''' </summary>
    Public Shared Function GetRootNode(e As TreeNode) As TreeNode

        Dim Root As TreeNode = e
        Do While Root.Parent IsNot Nothing

            Root = Root.Parent
        Loop
        Return Root

    End Function

    ''' <summary>
    ''' Collects the IDs of the node and its descendants reached only through nodes of the same type
    ''' letter. The outermost call seeds the list with the parent's own ID, and recursive calls
    ''' share that list. A child of another type is skipped together with its whole subtree.
    ''' </summary>
    Public Shared Function GetSubCategoriesIDs(parentNode As TreeNode, Optional ids As List(Of Int32) = Nothing) As List(Of Int32)

        If ids Is Nothing Then
            ids = New List(Of Int32)()
            ids.Add(GetNodeID(parentNode))
        End If

        For Each n As TreeNode In parentNode.Nodes
            If NodePrefix(parentNode) = NodePrefix(n) Then
                ids.Add(GetNodeID(n))

                GetSubCategoriesIDs(n, ids)
            End If

        Next
        Return ids
    End Function

#End Region

#Region "Restore selected node from name"


    ''' <summary>
    ''' Selects the node in the tree whose name matches the given node's, searching all depths. If
    ''' none matches, it falls back to the first top-level node, so the tree must contain at least
    ''' one node.
    ''' </summary>
    Public Shared Sub RestoreSelectedNode(Tree As System.Windows.Forms.TreeView, Node As TreeNode)
        ' See if there are any nodes with our search name
        Dim sName As String = ""
        If Node IsNot Nothing Then sName = Node.Name
        Dim n As TreeNode() = If(String.IsNullOrEmpty(sName), New TreeNode() {}, Tree.Nodes.Find(sName, True))

        ' If it was found, select it, otherwise select the first node in root
        If n.Length > 0 Then
            Tree.SelectedNode = n(0)
        Else
            Tree.SelectedNode = Tree.Nodes(0)
        End If
        Tree.SelectedNode.Expand()

        Tree.SelectedNode.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Same as the node overload but searches by key directly. Tree.Nodes(0) requires a non-empty
    ''' tree.
    ''' </summary>
    Public Shared Sub RestoreSelectedNode(Tree As System.Windows.Forms.TreeView, Key As String)
        Dim n As TreeNode() = Tree.Nodes.Find(Key, True)

        ' If it was found, select it, otherwise select the first node in root
        If n.Length > 0 Then
            Tree.SelectedNode = n(0)
        Else
            Tree.SelectedNode = Tree.Nodes(0)
        End If
        Tree.SelectedNode.Expand()

        Tree.SelectedNode.EnsureVisible()

    End Sub

#End Region

#Region "Get, recursively, nodes from tree"

#Region "GetAllCheckedNodes"

    ''' <summary>
    ''' Get all checked tree nodes from the treeview control.
    ''' </summary>
    ''' <param name="treeView">Treeview control.</param>
    Public Shared Function GetAllCheckedNodes(treeView As System.Windows.Forms.TreeView) As IEnumerable(Of TreeNode)
        Dim allNodes As List(Of TreeNode) = GetAllNodes(treeView)
        ' Where is lazy, so Checked is read when the caller enumerates the result, not when this
        ' method returns.
        Return allNodes.Where(Function(n) n.Checked)
    End Function

#End Region

#Region "GetAllNodes"

    ''' <summary>
    ''' Returns every node in depth-first pre-order, top-level nodes in display order, each followed
    ''' by its subtree.
    ''' </summary>
    Public Shared Function GetAllNodes(Tree As System.Windows.Forms.TreeView) As List(Of TreeNode)
        Dim ReturnNodes As New List(Of TreeNode)

        For Each n As TreeNode In Tree.Nodes
            Dim nodes As New List(Of TreeNode)()
            GetChildrenAndSelf(n, nodes)
            ReturnNodes.AddRange(nodes)
        Next


        Return ReturnNodes

    End Function

#End Region

#Region "GetTreeNodes(Treeview.nodes, Prefix)"

#Region "GetTreeExpandedState & SetTreeExpandedState"


    ''' <summary>
    ''' Records IsExpanded per node name for the whole subtree. ByRef lets a dictionary created here
    ''' reach the caller, and recursive calls fill that same dictionary. Dictionary.Add throws if
    ''' two nodes share a Name.
    ''' </summary>
    Public Shared Sub GetTreeExpandedState(TreeViewNodes As TreeNodeCollection, ByRef State As Dictionary(Of String, Boolean))

        If State Is Nothing Then State = New Dictionary(Of String, Boolean)()
        For Each tNode As TreeNode In TreeViewNodes

            State.Add(tNode.Name.ToString(), tNode.IsExpanded)

            If tNode.Nodes.Count > 0 Then
                GetTreeExpandedState(tNode.Nodes, State)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies a map built by GetTreeExpandedState. Every node's Name must be a key, or state(key)
    ''' throws KeyNotFoundException, so nodes added after the capture break this call.
    ''' </summary>
    Public Shared Sub SetTreeExpandedState(treeViewNodes As TreeNodeCollection, state As Dictionary(Of String, Boolean))
        For Each Node As TreeNode In treeViewNodes
            Dim key = Node.Name.ToString()

            If state(key) Then
                Node.Expand()
            Else
                Node.Collapse()
            End If


            If Node.Nodes.Count > 0 Then
                SetTreeExpandedState(Node.Nodes, state)
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Collects checked nodes whose Name starts with sPrefix, depth first into a shared list. An
    ''' unchecked node's children are still searched.
    ''' </summary>
    Public Shared Function GetCheckedTreeNodesWithPrefix(TreeViewNodes As TreeNodeCollection, sPrefix As String, Optional TreeNodes As List(Of TreeNode) = Nothing, Optional lSearchChildren As Boolean = True) As List(Of TreeNode)

        If TreeNodes Is Nothing Then TreeNodes = New List(Of TreeNode)()
        For Each tNode As TreeNode In TreeViewNodes

            If tNode.Checked And tNode.Name.StartsWith(sPrefix) Then TreeNodes.Add(tNode)
            If lSearchChildren Then
                If tNode.Nodes.Count > 0 Then
                    GetCheckedTreeNodesWithPrefix(tNode.Nodes, sPrefix, TreeNodes)
                End If
            End If
        Next
        Return TreeNodes
    End Function

    Public Shared Function GetCheckedTreeNodesIDs(tTreeView As System.Windows.Forms.TreeView, sPrefix As String) As List(Of String)

        Dim result As List(Of TreeNode) = New List(Of TreeNode)
        GetCheckedTreeNodesWithPrefix(tTreeView.Nodes, sPrefix, result, True)

        Dim ls As List(Of String) = New List(Of String)

        For Each nd As TreeNode In result

            ' Skips the one-letter prefix and ':', so "C:15" yields "15". This assumes a
            ' two-character prefix such as "C:".
            Dim ID As String = nd.Name.Substring(2)
            ls.Add(ID)

        Next

        Return ls

    End Function

    ''' <summary>
    ''' Like GetCheckedTreeNodesWithPrefix but ignores the Checked state.
    ''' </summary>
    Public Shared Function GetTreeNodesWithPrefix(TreeViewNodes As TreeNodeCollection, sPrefix As String, Optional ByRef ReturnTreeNodes As List(Of TreeNode) = Nothing, Optional lSearchChildren As Boolean = True) As List(Of TreeNode)

        If ReturnTreeNodes Is Nothing Then ReturnTreeNodes = New List(Of TreeNode)()
        For Each tNode As TreeNode In TreeViewNodes

            If tNode.Name.StartsWith(sPrefix) Then ReturnTreeNodes.Add(tNode)
            If lSearchChildren Then
                If tNode.Nodes.Count > 0 Then
                    GetTreeNodesWithPrefix(tNode.Nodes, sPrefix, ReturnTreeNodes)
                End If
            End If
        Next
        Return ReturnTreeNodes
    End Function


    ''' <summary>
    ''' Text match uses String.Contains, which is case-sensitive.
    ''' </summary>
    Public Shared Function GetTreeNodes(TreeViewNodes As TreeNodeCollection, TextContaints As String, Optional ByRef ReturnTreeNodes As List(Of TreeNode) = Nothing, Optional lSearchChildren As Boolean = True) As List(Of TreeNode)

        If ReturnTreeNodes Is Nothing Then ReturnTreeNodes = New List(Of TreeNode)()
        For Each tNode As TreeNode In TreeViewNodes

            If tNode.Text.Contains(TextContaints) Then ReturnTreeNodes.Add(tNode)
            If lSearchChildren Then
                If tNode.Nodes.Count > 0 Then
                    GetTreeNodes(tNode.Nodes, TextContaints, ReturnTreeNodes)
                End If
            End If
        Next
        Return ReturnTreeNodes
    End Function

    ''' <summary>
    ''' Same search as GetTreeNodes but matches against Name instead of Text.
    ''' </summary>
    Public Shared Function GetTreeNodesN(TreeViewNodes As TreeNodeCollection, NameContaints As String, Optional ByRef ReturnTreeNodes As List(Of TreeNode) = Nothing, Optional lSearchChildren As Boolean = True) As List(Of TreeNode)

        If ReturnTreeNodes Is Nothing Then ReturnTreeNodes = New List(Of TreeNode)()
        For Each tNode As TreeNode In TreeViewNodes

            If tNode.Name.Contains(NameContaints) Then ReturnTreeNodes.Add(tNode)
            If lSearchChildren Then
                If tNode.Nodes.Count > 0 Then
                    GetTreeNodesN(tNode.Nodes, NameContaints, ReturnTreeNodes)
                End If
            End If
        Next
        Return ReturnTreeNodes
    End Function
#End Region

#Region "Get-Leaf-Nodes"

    ' GetAllLeafNodes

    Public Shared Function GetAllLeafNodes(tree As System.Windows.Forms.TreeView) As IEnumerable(Of TreeNode)
        ' Built on the stack-based flattening, so the leaves come out in that method's order, not
        ' display order.
        Dim allNodes As List(Of TreeNode) = GetAllNodesFlattened(tree)

        Return allNodes.Where(Function(n) n.Nodes.Count = 0)
    End Function

    Public Shared Function GetAllCheckedLeafNodes(tree As System.Windows.Forms.TreeView) As IEnumerable(Of TreeNode)
        Dim allNodes As IEnumerable(Of TreeNode) = GetAllLeafNodes(tree)

        Return allNodes.Where(Function(n) n.Checked)
    End Function

#End Region

#Region "GetAllNodesFlattened"

    ''' <summary>
    ''' Iterative depth-first walk with an explicit stack, so deep trees do not grow the call stack.
    ''' Order is not pre-order: with top-level nodes A,B and A's children A1,A2 the result is B, A,
    ''' A2, A1.
    ''' </summary>
    Public Shared Function GetAllNodesFlattened(tree As System.Windows.Forms.TreeView) As List(Of TreeNode)
        Dim rootStack As Stack(Of TreeNode) = New Stack(Of TreeNode)()
        Dim returnList As List(Of TreeNode) = New List(Of TreeNode)()

        For Each item As TreeNode In tree.Nodes
            rootStack.Push(item)
        Next

        While rootStack.Any()
            Dim childNode As TreeNode = rootStack.Pop()
            returnList.Add(childNode)

            For Each item As TreeNode In childNode.Nodes
                rootStack.Push(item)
            Next
        End While

        Return returnList
    End Function

#End Region

    ''' <summary>
    ''' Pre-order collection of T and all its descendants; it has the same output as
    ''' GetChildrenAndSelf.
    ''' </summary>
    Public Shared Sub GetTreeNodesR(T As TreeNode, ByRef ReturnTreeNodes As List(Of TreeNode))
        If ReturnTreeNodes Is Nothing Then ReturnTreeNodes = New List(Of TreeNode)
        ReturnTreeNodes.Add(T)

        For Each tNode As TreeNode In T.Nodes
            GetTreeNodesR(tNode, ReturnTreeNodes)

        Next

    End Sub

#Region "GetChildren*"

    ''' <summary>
    ''' Searches only descendants, not Node itself, comparing names without regard to case. It
    ''' returns the first match in pre-order.
    ''' </summary>
    Public Shared Function GetDescendandByName(Node As TreeNode, DescendandName As String) As TreeNode
        Dim children As New List(Of TreeNode)()
        GetChildren(Node, children)

        For Each n As TreeNode In children
            If n.Name.ToLowerInvariant() = DescendandName.ToLowerInvariant() Then Return n
        Next
        Return Nothing
    End Function


    Public Shared Sub GetChildrenAndSelf(Node As TreeNode, ByRef ReturnTreeNodes As List(Of TreeNode))
        If ReturnTreeNodes Is Nothing Then ReturnTreeNodes = New List(Of TreeNode)
        ReturnTreeNodes.Add(Node)
        For Each tNode As TreeNode In Node.Nodes
            GetChildrenAndSelf(tNode, ReturnTreeNodes)
        Next

    End Sub

    ''' <summary>
    ''' Descendants in pre-order, excluding node itself. Passing Nothing ByRef creates the list, as
    ''' isChild relies on.
    ''' </summary>
    Public Shared Sub GetChildren(node As TreeNode, ByRef ReturnTreeNodes As List(Of TreeNode))
        If ReturnTreeNodes Is Nothing Then ReturnTreeNodes = New List(Of TreeNode)
        For Each tNode As TreeNode In node.Nodes
            ReturnTreeNodes.Add(tNode)
            GetChildren(tNode, ReturnTreeNodes)
        Next
    End Sub

    Public Shared Function GetSubTree(node As TreeNode) As IEnumerable(Of TreeNode)
        Dim children As New List(Of TreeNode)()
        GetChildren(node, children)
        ' Append puts node after all its descendants, the reverse of GetChildrenAndSelf.
        Return children.Append(node)
    End Function

    Public Shared Function GetAllDescendants(node As TreeNode) As IEnumerable(Of TreeNode)
        Dim children As New List(Of TreeNode)()
        GetChildren(node, children)
        Return children
    End Function


#End Region

#Region "GetTreeNode()"


    Public Shared Function GetTreeNode(name As String, parentCollection As TreeNodeCollection) As TreeNode
        ' Find with True searches every depth and returns the matches in an array, of which the
        ' first is used.
        Dim nodes As TreeNode() = parentCollection.Find(name, True)
        If nodes.Length > 0 Then
            Return nodes(0)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Checks each node's own name at this level first, then lets Find search that node's subtree.
    ''' The first sibling with a hit ends the loop.
    ''' </summary>
    Public Shared Function GetTreeNodeR(name As String, parentcollection As TreeNodeCollection) As TreeNode
        Dim returnValue As TreeNode = Nothing
        For Each node As TreeNode In parentcollection

            '//Check if we have a matching node
            If node.Name = name Then
                returnValue = node
            ElseIf node.GetNodeCount(False) > 0 Then
                '//Otherwise search the child nodes with GetTreeNode
                returnValue = GetTreeNode(name, node.Nodes)
            End If

            '//If we have found a match, break out of the loop
            If returnValue IsNot Nothing Then
                Exit For
            End If
        Next

        Return returnValue
    End Function

    ''' <summary>
    ''' Returns the first node in pre-order whose Name contains nameContains. A substring can
    ''' therefore hit an unintended node, such as "C:1" matching "C:12".
    ''' </summary>
    Public Shared Function GetTreeNodeByName(nameContains As String, parentCollection As TreeNodeCollection) As TreeNode
        Dim result As New List(Of TreeNode)()
        GetTreeNodesN(parentCollection, nameContains, result, True)
        If result.Count > 0 Then
            Return result(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Objects are tried in the order given, and all nodes are scanned for each before moving to
    ''' the next. A match for the first object wins even when a later object's node comes earlier in
    ''' the tree. Equals is used, so equal values match, not just the same instance.
    ''' </summary>
    Public Shared Function GetTreeNodeByTag(Tree As System.Windows.Forms.TreeView, ParamArray PrioritizedObjects As Object()) As TreeNode
        Dim Nodes As List(Of TreeNode) = GetAllNodes(Tree)
        For nFindx As Integer = 0 To PrioritizedObjects.Length - 1
            For Each T As TreeNode In Nodes
                If T.Tag IsNot Nothing AndAlso T.Tag.Equals(PrioritizedObjects(nFindx)) Then
                    Return T
                End If
            Next

        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike the ParamArray overload, this compares with Is, so only the same object instance
    ''' matches. The search is depth first, returning the first hit in pre-order.
    ''' </summary>
    Public Shared Function GetTreeNodeByTag(tag As Object, parentCollection As TreeNodeCollection) As TreeNode

        For Each node As TreeNode In parentCollection

            '//Check if we have a matching tag
            If node.Tag Is tag Then
                Return node
            Else
                Dim foundNode As TreeNode = GetTreeNodeByTag(tag, node.Nodes)
                If foundNode IsNot Nothing Then Return foundNode
            End If

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Fully recursive lookup by exact, case-sensitive Name; the first match in pre-order is
    ''' returned.
    ''' </summary>
    Public Shared Function GetTreeNodeOLD(name As String, parentCollection As TreeNodeCollection) As TreeNode
        Dim returnValue As TreeNode = Nothing
        For Each node As TreeNode In parentCollection

            '//Check if we have a matching node
            If node.Name = name Then
                returnValue = node
            ElseIf node.GetNodeCount(False) > 0 Then
                '//Otherwise search the child nodes recursively
                returnValue = GetTreeNodeOLD(name, node.Nodes)
            End If

            '//If we have found a match, break out of the loop
            If returnValue IsNot Nothing Then
                Exit For
            End If
        Next

        Return returnValue
    End Function

    Public Shared Function GetTreeNodeWithUniqueID(name As String, parentCollection As TreeNodeCollection) As TreeNode

        Dim nodes As TreeNode() = parentCollection.Find(name, True)
        If nodes.Length > 0 Then
            Return nodes(0)
        End If

        Return Nothing

    End Function


#End Region

#Region "isChild*"

    ''' <summary>
    ''' True only for a strict descendant; isChild(n, n) is False. Cost grows with the size of
    ''' PossibleParent's subtree.
    ''' </summary>
    Public Shared Function isChild(PossibleParent As TreeNode, PossibleChild As TreeNode) As Boolean
        Dim return_is_child As List(Of TreeNode) = Nothing
        GetChildren(PossibleParent, return_is_child)
        If return_is_child.Contains(PossibleChild) Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Like isChild but also True when both arguments are the same node.
    ''' </summary>
    Public Shared Function isChildOrSelf(possibleParent As TreeNode, possibleChild As TreeNode) As Boolean
        Dim return_is_child As List(Of TreeNode) = Nothing
        GetChildrenAndSelf(possibleParent, return_is_child)
        If return_is_child.Contains(possibleChild) Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#End Region

#Region "Textual represetation"

    ''' <summary>
    ''' Renders the tree as one line per node in pre-order, each prefixed with box-drawing
    ''' connectors and ended with a newline. nameGetter, when given, replaces Text as the label.
    ''' </summary>
    Public Shared Function GetTextualRepresentation(treeView As System.Windows.Forms.TreeView, Optional nameGetter As Func(Of TreeNode, String) = Nothing) As String
        Dim result As String = String.Empty
        For Each node As TreeNode In treeView.Nodes
            result += GetNodeTextualRepresentationI(node, nameGetter)
        Next
        Return result
    End Function

    Private Shared Function GetNodeTextualRepresentationI(node As TreeNode, Optional nameGetter As Func(Of TreeNode, String) = Nothing) As String
        Dim result As String = GetIndentString(node) & If(nameGetter Is Nothing, node.Text, nameGetter(node)) & Environment.NewLine
        For Each n As TreeNode In node.Nodes
            result += GetNodeTextualRepresentationI(n, nameGetter)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Builds the connector prefix from the node upward, then reverses it. For R → A → a1, with a1
    ''' the last child and A having a next sibling, parts are "└─","│ ", giving "│ └─". Top-level
    ''' nodes get no prefix and add no column for their descendants.
    ''' </summary>
    Private Shared Function GetIndentString(node As TreeNode) As String
        Dim parts As New List(Of String)()
        If node.Parent Is Nothing Then Return String.Empty
        If node.NextNode Is Nothing Then parts.Add("└─") Else parts.Add("├─")
        Dim p As TreeNode = node.Parent
        Do While p IsNot Nothing
            If p.Parent Is Nothing Then Exit Do
            If p.NextNode Is Nothing Then
                parts.Add("  ")
            Else
                parts.Add("│ ")
            End If
            p = p.Parent
        Loop
        parts.Reverse()
        Return String.Join(String.Empty, parts)
    End Function

#End Region

    ''' <summary>
    ''' The key is used for both ImageKey and SelectedImageKey, so the icon does not change when the
    ''' node is selected.
    ''' </summary>
    Public Shared Function GetTreeNode(name As String, text As String, imageKey As String, Optional tag As Object = Nothing) As TreeNode
        Return New TreeNode(text) With {
           .Name = name,
           .ImageKey = imageKey,
           .SelectedImageKey = imageKey,
           .Tag = tag
       }
    End Function

    Public Shared Sub ReloadAndKeepState(treeview As System.Windows.Forms.TreeView, reloadAction As Action)
        ' The state is captured before reloadAction rebuilds the nodes and applied afterwards, so
        ' the action must not depend on the old nodes surviving.
        Dim state As TreeviewState = TreeviewState.GetFrom(treeview)
        reloadAction()
        state.SetTo(treeview)
    End Sub

    Public Structure LoadTreeSettings

        ' Loading tree from datatable

        Public RootNodeName As String
        ''' <summary>
        ''' Prefix for child keys. LoadTree compares it with NodePrefix, which is a single
        ''' character, so it should be one character long.
        ''' </summary>
        Public ChildPrefix As String

        Public NameField As String
        Public IDField As String
        ''' <summary>
        ''' Column holding each row's parent ID; top-level rows need -1 here to land under the root.
        ''' </summary>
        Public ParentIDField As String

        Public RootNodeIconIndex As Int32
        Public ChildNodeIconIndex As Int32

        Public ImageList As ImageList

        Public Sub New(sRootNodeName As String, sChildPrefix As String, sNameField As String, sIDField As String, sParentIDField As String, nRootNodeIconIndex As Int32, nChildNodeIconIndex As Int32, lImageList As ImageList)
            RootNodeName = sRootNodeName
            ChildPrefix = sChildPrefix
            NameField = sNameField
            IDField = sIDField
            RootNodeIconIndex = nRootNodeIconIndex
            ChildNodeIconIndex = nChildNodeIconIndex
            ImageList = lImageList
            ParentIDField = sParentIDField
        End Sub
    End Structure

    <System.Runtime.InteropServices.DllImport("uxtheme.dll", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True)> _
    Private Shared Function SetWindowTheme(hWnd As IntPtr, appName As String, partList As String) As Integer

    End Function

    Public Shared Sub SetTreeViewTheme(treeView As System.Windows.Forms.TreeView)
        Try
            ' Reading Handle creates the native window if it does not exist yet. The "explorer"
            ' theme gives the control the system Explorer tree look.
            SetWindowTheme(treeView.Handle, "explorer", Nothing)
        Catch ex As DllNotFoundException
            ' Without uxtheme (Mono) the tree keeps the standard look; the settings below still apply.
        End Try
        treeView.ShowLines = False
        treeView.HideSelection = False
        treeView.HotTracking = True
    End Sub

    ''' <summary>
    ''' Selects the first node whose Name equals nodeName exactly, in GetAllNodesFlattened order. If
    ''' none matches it returns Nothing and leaves the selection as it was.
    ''' </summary>
    Public Shared Function SetSelectedNode(tree As System.Windows.Forms.TreeView, nodeName As String) As TreeNode
        Dim selectedNode As TreeNode = Treeview.GetAllNodesFlattened(tree).FirstOrDefault(Function(n) n.Name = nodeName)
        If selectedNode Is Nothing Then Return Nothing
        tree.SelectedNode = selectedNode
        Return selectedNode
    End Function

#Region "Binding"

    ''' <summary>
    ''' Copies a VelmeMex tree into a new TreeView control. Top-level nodes get only name and text;
    ''' deeper nodes go through FillTreeNode. The new control has no ImageList, so FillTreeNode
    ''' registers no images for it.
    ''' </summary>
    Public Shared Function GetTreeView(Of T)([tree] As VelmeMex.DataStructures.Tree(Of T)) As System.Windows.Forms.TreeView
        Dim result As New System.Windows.Forms.TreeView()
        For Each node As DataStructures.Tree(Of T).Node In [tree].Nodes
            Dim newNode = result.Nodes.Add(node.Name, node.Text)
            For Each son As DataStructures.Tree(Of T).Node In node.Nodes
                FillTreeNode(newNode, son)
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Adds node under treeParentNode with its icon key and Item as Tag, then recurses into its
    ''' children. When the parent is in a TreeView with an ImageList, a missing icon is loaded and
    ''' stored under its key first.
    ''' </summary>
    Public Shared Sub FillTreeNode(Of T)(treeParentNode As TreeNode, node As DataStructures.Tree(Of T).Node)
        If treeParentNode.TreeView?.ImageList IsNot Nothing Then
            With treeParentNode.TreeView.ImageList
                If Not .Images.ContainsKey(node.Icon) Then .Images.Add(node.Icon, VelmeMex.Imaging.Utils.GetImage(node.Icon))
            End With
        End If
        Dim newNode = treeParentNode.Nodes.Add(node.Name, node.Text, node.Icon, node.Icon)
        newNode.Tag = node.Item
        For Each son In node.Nodes
            FillTreeNode(newNode, son)
        Next
    End Sub

#End Region

#Region "ImageLists"

    Public Shared Function GetImageList(ParamArray images As String()) As ImageList
        ' Depth32Bit keeps the alpha channel of the loaded images. Any key for which GetImage
        ' returns Nothing is left out of the list.
        Dim result As New ImageList() With {.ColorDepth = ColorDepth.Depth32Bit}
        For Each key As String In images
            Dim img As Drawing.Image = VelmeMex.Imaging.Utils.GetImage(key)
            If img IsNot Nothing Then result.Images.Add(key, img)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The dictionary Value is the image source passed to GetImage; the Key becomes the list key.
    ''' </summary>
    Public Shared Function GetImageList(imageKeyAndFile As Dictionary(Of String, String)) As ImageList
        Dim result As New ImageList() With {.ColorDepth = ColorDepth.Depth32Bit}
        For Each item In imageKeyAndFile
            Dim img As Drawing.Image = VelmeMex.Imaging.Utils.GetImage(item.Value)
            If img IsNot Nothing Then result.Images.Add(item.Key, img)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Item1 is the image source and Item2 the key stored in the list.
    ''' </summary>
    Public Shared Function GetImageList(images As IEnumerable(Of Tuple(Of String, String))) As ImageList
        Dim result As New ImageList() With {.ColorDepth = ColorDepth.Depth32Bit}
        For Each item In images
            Dim img As Drawing.Image = VelmeMex.Imaging.Utils.GetImage(item.Item1)
            If img IsNot Nothing Then result.Images.Add(item.Item2, img)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Each inner array holds the image source at index 0 and the list key at index 1; arrays
    ''' shorter than two throw.
    ''' </summary>
    Public Shared Function GetImageList(images As String()()) As ImageList
        Dim result As New ImageList() With {.ColorDepth = ColorDepth.Depth32Bit}
        For Each item In images
            Dim img As Drawing.Image = VelmeMex.Imaging.Utils.GetImage(item(0))
            If img IsNot Nothing Then result.Images.Add(item(1), img)
        Next
        Return result
    End Function


    ''' <summary>
    ''' Adds only keys not already in the list, and skips any key GetImage cannot load.
    ''' </summary>
    Public Shared Sub AddImagesToList(ImageList As ImageList, ParamArray images As String())
        For Each key As String In images
            Dim img As Drawing.Image = VelmeMex.Imaging.Utils.GetImage(key)
            If img IsNot Nothing AndAlso Not ImageList.Images.ContainsKey(key) Then ImageList.Images.Add(key, img)
        Next
    End Sub

#End Region

End Class
