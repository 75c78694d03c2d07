Namespace Products.UI

    ''' <summary>
    ''' The library panel of pipe accessories: the families of the accessories library in a tree
    ''' by category, and the selected family's data (see pnlAccessoriesData) beside it.
    ''' </summary>
    Public Class pnlLibAccessories
        Inherits UserControl

        Private ReadOnly _Units As Units
        Private ReadOnly _Library As PipeAccessoriesLibrary
        Private ReadOnly _Tree As New TreeView With {.Dock = DockStyle.Left, .Width = 250, .HideSelection = False}
        Private ReadOnly _Data As pnlAccessoriesData

        Public Sub New(units As Units)
            _Units = units
            _Library = TryCast(VelmeMex.Products.Manager.Instance.GetCachedLibrary(PipeAccessoriesLibrary.LibraryCategory, VelmeMex.Libraries.LibraryType.Standard, units), PipeAccessoriesLibrary)
            Dim categories As IEnumerable(Of Models.CategoryMultilingual) = If(_Library Is Nothing, New List(Of Models.CategoryMultilingual), _Library.Categories)
            Dim families As IEnumerable(Of PipeAccessoryTable) = If(_Library Is Nothing, New List(Of PipeAccessoryTable), _Library.GetAccessories)
            _Data = New pnlAccessoriesData(categories, families, units) With {.Dock = DockStyle.Fill}
            Controls.Add(_Data)
            Controls.Add(_Tree)
            AddHandler _Tree.AfterSelect, Sub(sender, e) _Data.Datasource = e.Node.Tag
            If _Library IsNot Nothing Then LoadMyTree(_Tree, _Library)
        End Sub

        ''' <summary>
        ''' Fills the tree with the library's families that pass the filter (all for Nothing) and,
        ''' when given (not Nothing or empty: frmSelectAccessory hands empty lists when it has no
        ''' restriction), are among includedFamilies: each under the node of its category, the
        ''' categories nested as in the library. A family whose category is not among
        ''' includedCategories (when given) goes to the top level. Family nodes carry the family,
        ''' category nodes the category, as Tag; the node whose tag is selectedNodeTag is selected.
        ''' </summary>
        Public Shared Sub LoadMyTree(tree As TreeView, library As PipeAccessoriesLibrary,
                                     Optional selectedNodeTag As Object = Nothing,
                                     Optional filter As IPipeAccessoryFamilyFilter = Nothing,
                                     Optional includedCategories As List(Of Models.Category) = Nothing,
                                     Optional includedFamilies As List(Of PipeAccessoryTable) = Nothing)
            If tree Is Nothing OrElse library Is Nothing Then Return
            tree.BeginUpdate()
            tree.Nodes.Clear()
            Dim categoryNodes As New Dictionary(Of Models.Category, TreeNode)
            For Each family In library.FindAccessories(filter)
                If includedFamilies IsNot Nothing AndAlso includedFamilies.Count > 0 AndAlso Not includedFamilies.Contains(family) Then Continue For
                Dim category = family.Category
                Dim parentNodes As TreeNodeCollection = tree.Nodes
                If category IsNot Nothing AndAlso (includedCategories Is Nothing OrElse includedCategories.Count = 0 OrElse includedCategories.Contains(category)) Then
                    parentNodes = GetCategoryNode(tree, category, categoryNodes).Nodes
                End If
                parentNodes.Add(New TreeNode(family.Name) With {.Tag = family})
            Next
            tree.EndUpdate()
            If selectedNodeTag IsNot Nothing Then
                Dim node = WindowsForms.Treeview.GetTreeNodeByTag(selectedNodeTag, tree.Nodes)
                If node IsNot Nothing Then tree.SelectedNode = node
            End If
        End Sub

        ''' <summary>
        ''' The node of the category, made (with its parents' nodes) when missing.
        ''' </summary>
        Private Shared Function GetCategoryNode(tree As TreeView, category As Models.Category, nodes As Dictionary(Of Models.Category, TreeNode)) As TreeNode
            Dim node As TreeNode = Nothing
            If nodes.TryGetValue(category, node) Then Return node
            node = New TreeNode(category.Name) With {.Tag = category}
            If category.Parent Is Nothing Then
                tree.Nodes.Add(node)
            Else
                GetCategoryNode(tree, category.Parent, nodes).Nodes.Add(node)
            End If
            nodes.Add(category, node)
            Return node
        End Function

    End Class

End Namespace
