' Provides the same panel caching and selection-preserving reload as LazyTreeView, but applies
' them to a TreeView passed in rather than inherited, and subclasses fill that tree in Load. The
' constructor applies the tree theme at once. GetPanel creates one panel per type from a
' PanelLazyLoader tag, reuses it afterwards and reinitializes it on each call.
Imports System.Windows.Forms

Public MustInherit Class TreePanelLazyLoader

    Protected panels As New List(Of UserControl)
    Protected treeView As System.Windows.Forms.TreeView

    MustOverride Sub Load()

    Sub New(treeViewControl As System.Windows.Forms.TreeView)
        Me.treeView = treeViewControl
        Global.VelmeMex.WindowsForms.Treeview.SetTreeViewTheme(treeViewControl)
    End Sub

    Public Sub Reload(setPreviouslySelectedNodeAsSelectedAgain As Boolean)
        ' Taken only when requested, before Load rebuilds the nodes, and reapplied after.
        ' Otherwise it stays Nothing and is never used.
        Dim state As TreeviewState = Nothing
        If setPreviouslySelectedNodeAsSelectedAgain Then
            state = TreeviewState.GetFrom(treeView)
        End If
        Load()

        If setPreviouslySelectedNodeAsSelectedAgain Then
            state.SetTo(treeView)
        End If
    End Sub


    Public Function GetPanel(panelLazyLoader As PanelLazyLoader, postCreateAction As Action(Of UserControl)) As UserControl

        Dim p = panels.SingleOrDefault(Function(panel) panel.GetType Is panelLazyLoader.PanelType)
        If p Is Nothing Then
            If panelLazyLoader.Create Is Nothing Then Return Nothing
            p = panelLazyLoader.Create()
            postCreateAction(p)
            panels.Add(p)
        End If
        If panelLazyLoader.Initialize IsNot Nothing Then panelLazyLoader.Initialize(p)
        Return p
    End Function

    Public Function GetPanel(treenode As TreeNode, postCreateAction As Action(Of UserControl)) As UserControl
        ' Nodes without a tag, or with a tag of another type, have no panel and return Nothing.
        If treenode.Tag Is Nothing Then Return Nothing
        If Not TypeOf treenode.Tag Is PanelLazyLoader Then
            Return Nothing
        Else
            Return GetPanel(CType(treenode.Tag, PanelLazyLoader), postCreateAction)
        End If
    End Function

    Public Function GetPanel(panelType As Type) As UserControl
        Dim p As UserControl = panels.SingleOrDefault(Function(panel) panel.GetType Is panelType)
        Return p
    End Function

End Class
