' Snapshots which nodes of a TreeView are expanded, checked and selected, keyed by node Name, and
' reapplies that snapshot after the tree has been rebuilt. ReloadKeepState takes the snapshot with
' GetFrom, runs the caller's reload, then calls SetTo on the same TreeView, so names that no
' longer exist are skipped.
Imports System.Windows.Forms
Imports VelmeMex.WindowsForms.Treeview

''' <summary>
''' Captures the state of a TreeView, so we can apply it to an updated Treeview: this means the expand-states, checks and selection.<br/><br/>
''' </summary>
''' <remarks>
''' To keep state while reloading, use ReloadKeepState().<br/><br/>
''' </remarks>
Public Class TreeviewState

    Public ExpandedNodeNames As List(Of String)
    Public CheckedNodeNames As List(Of String)
    Public SelectedNodeName As String
    Public TimeStamp As DateTime

    Public Shared Sub ReloadKeepState(treeview As System.Windows.Forms.TreeView, reloadAction As Action)
        Dim state = TreeviewState.GetFrom(treeview)
        reloadAction.Invoke()
        state.SetTo(treeview)
    End Sub

    Public Shared Function GetFrom(treeview As System.Windows.Forms.TreeView) As TreeviewState

        Dim allNodes = Global.VelmeMex.WindowsForms.Treeview.GetAllNodesFlattened(treeview)

        Dim state As New TreeviewState
        ' Names are stored rather than TreeNode references because a reload typically replaces the
        ' node objects.
        state.ExpandedNodeNames = allNodes.Where(Function(n) n.IsExpanded).Select(Function(n) n.Name).ToList()
        ' Nothing when no node is selected, in which case SetTo leaves the selection as the reload
        ' left it.
        state.SelectedNodeName = treeview.SelectedNode?.Name
        state.CheckedNodeNames = allNodes.Where(Function(n) n.Checked).Select(Function(n) n.Name).ToList()
        state.TimeStamp = DateTime.Now
        Return state

    End Function

    Public Sub SetTo(treeview As System.Windows.Forms.TreeView)

        Dim allNodes = Global.VelmeMex.WindowsForms.Treeview.GetAllNodesFlattened(treeview)

        ' When several nodes share a name, only the first match in the flattened list is restored.
        Dim expandedNodes = Me.ExpandedNodeNames.Select(Function(nodeName) allNodes.FirstOrDefault(Function(n) n.Name = nodeName)).Where(Function(n) n IsNot Nothing).ToList()
        expandedNodes.ForEach(Sub(n) n.Expand())

        If SelectedNodeName IsNot Nothing Then
            Dim node As TreeNode = allNodes.FirstOrDefault(Function(n) n.Name = SelectedNodeName)
            treeview.SelectedNode = node
        End If

        ' Only sets Checked to True, so nodes the reload already checked stay checked.
        Me.CheckedNodeNames.ForEach(Sub(nodeName)
                                        Dim node As TreeNode = allNodes.FirstOrDefault(Function(n) n.Name = nodeName)
                                        If node IsNot Nothing Then node.Checked = True
                                    End Sub)

    End Sub

End Class
