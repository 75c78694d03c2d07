' Extension methods for TreeView and TreeNode. The query methods delegate to the shared Treeview
' helpers, while the node builders create a node through Treeview.GetTreeNode and add it. The
' AddNode variants return the new node and, when called from another thread, marshal the add onto
' the control's thread through Invoke. The WithNode variants add directly and return the receiver
' so calls can be chained.
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports VelmeMex.Imaging
Imports VelmeMex.TSystem

Public Module TreeviewExtensions

    <Extension()>
    Public Function GetTextualRepresentation(tree As System.Windows.Forms.TreeView, Optional nameGetter As Func(Of TreeNode, String) = Nothing) As String
        Return Treeview.GetTextualRepresentation(tree, nameGetter)
    End Function

    <Extension()>
    Public Function GetAllDescendants(treeNode As TreeNode) As IEnumerable(Of TreeNode)
        Return Treeview.GetAllDescendants(treeNode)
    End Function

    <Extension()>
    Public Function GetAllCheckedNodes(tree As System.Windows.Forms.TreeView) As IEnumerable(Of TreeNode)
        Return Treeview.GetAllCheckedNodes(tree)
    End Function

    <Extension()>
    Public Function FlattenNodes(tree As System.Windows.Forms.TreeView) As IEnumerable(Of TreeNode)
        Return Treeview.GetAllNodesFlattened(tree)
    End Function


    <Extension()>
    Public Function AddNode(tree As System.Windows.Forms.TreeView, name As String, text As String, imageKey As String, Optional tag As Object = Nothing) As TreeNode
        Dim node = Treeview.GetTreeNode(name, text, imageKey, tag)
        ' Invoke blocks until the delegate has run on the UI thread, so the node is already in the
        ' tree when it is returned.
        If tree.InvokeRequired Then
            tree.Invoke(Sub() tree.Nodes.Add(node))
        Else
            tree.Nodes.Add(node)
        End If
        Return node
    End Function


    <Extension()>
    Public Function WithNode(tree As System.Windows.Forms.TreeView, name As String, text As String, imageKey As String, Optional tag As Object = Nothing) As System.Windows.Forms.TreeView
        Dim node = Treeview.GetTreeNode(name, text, imageKey, tag)
        tree.Nodes.Add(node)
        Return tree
    End Function


    <Extension()>
    Public Function AddNode(parent As TreeNode, name As String, text As String, imageKey As String, Optional tag As Object = Nothing, Optional [checked] As Boolean? = Nothing) As TreeNode
        Dim node = Treeview.GetTreeNode(name, text, imageKey, tag)
        ' Nothing leaves Checked at the node's default, and only a supplied value is applied.
        If [checked].HasValue Then
            node.Checked = [checked].Value
        End If

        ' For a parent not yet in a TreeView, ?. yields Nothing, which If treats as False, so the
        ' node is added directly.
        If parent.TreeView?.InvokeRequired Then
            parent.TreeView.Invoke(Sub() parent.Nodes.Add(node))
        Else
            parent.Nodes.Add(node)
        End If
        Return node
    End Function


    <Extension()>
    Public Function AddNode(parent As TreeNode, childNode As TreeNode) As TreeNode
        If parent.TreeView.InvokeRequired Then
            parent.TreeView.Invoke(Sub() parent.Nodes.Add(childNode))
        Else
            parent.Nodes.Add(childNode)
        End If
        Return childNode
    End Function

    <Extension()>
    Public Function WithNode(parent As TreeNode, name As String, text As String, imageKey As String, Optional tag As Object = Nothing) As TreeNode
        Dim node = Treeview.GetTreeNode(name, text, imageKey, tag)
        parent.Nodes.Add(node)
        ' Returns the parent, not the new node, so further WithNode calls add siblings under the
        ' same parent.
        Return parent
    End Function

End Module
