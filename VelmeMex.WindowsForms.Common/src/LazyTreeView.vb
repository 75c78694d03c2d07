' A TreeView base class whose nodes carry PanelLazyLoader tags. Subclasses fill the tree in
' ReloadInner, and GetPanel turns a tag into a UserControl, creating one per panel type and
' keeping it in panels for reuse. Reload wraps ReloadInner so the selection can survive a rebuild,
' and the SetSelected methods search all levels through FlattenNodes.
Imports System.Windows.Forms

Public MustInherit Class LazyTreeView
    Inherits System.Windows.Forms.TreeView

    ''' <summary>
    ''' Cache of created panels, with at most one per concrete type when filled through GetPanel,
    ''' because GetPanel adds a panel only after finding none of that type.
    ''' </summary>
    Protected panels As New List(Of UserControl)



    Protected MustOverride Sub ReloadInner()

    Sub New()
        Treeview.SetTreeViewTheme(Me)
    End Sub

    Public Sub Reload(setPreviouslySelectedNodeAsSelectedAgain As Boolean, Optional selectedTheFirstNodeIfNoneIsSelected As Boolean = False)
        ' Captured before ReloadInner replaces the nodes and restored after it. When the flag is
        ' False it stays Nothing and SetTo is never reached.
        Dim state As TreeviewState = Nothing
        If setPreviouslySelectedNodeAsSelectedAgain Then
            state = TreeviewState.GetFrom(Me)
        End If
        ReloadInner()

        If setPreviouslySelectedNodeAsSelectedAgain Then
            state.SetTo(Me)
        End If

        ' When nothing is selected after the reload and selectedTheFirstNodeIfNoneIsSelected is set,
        ' the first root node is used. An empty tree leaves the selection Nothing.
        If selectedTheFirstNodeIfNoneIsSelected AndAlso Me.SelectedNode Is Nothing AndAlso Me.Nodes.Count > 0 Then
            Me.SelectedNode = Me.Nodes(0)
        End If

    End Sub

    Public Function GetPanel(panelLazyLoader As PanelLazyLoader, postCreateAction As Action(Of UserControl)) As UserControl
        Dim p = panels.SingleOrDefault(Function(panel) panel.GetType Is panelLazyLoader.PanelType)
        If p Is Nothing Then
            ' Without a Create delegate nothing is built or cached, and the caller gets Nothing.
            If panelLazyLoader.Create Is Nothing Then Return Nothing
            p = panelLazyLoader.Create()
            ' Runs once, before caching, while Initialize below runs on every call, whether the
            ' panel is cached or new.
            postCreateAction(p)
            panels.Add(p)
        End If
        If panelLazyLoader.Initialize IsNot Nothing Then panelLazyLoader.Initialize(p)
        Return p
    End Function

    Public Function GetPanel(treenode As TreeNode, postCreateAction As Action(Of UserControl)) As UserControl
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

    Public Function SetSelected(tagObject As Object) As TreeNode
        ' Matches by reference identity of AssociatedObject and takes the first hit in flattened
        ' order. No match leaves the selection unchanged.
        Dim c = Me.FlattenNodes.FirstOrDefault(Function(n) TypeOf n.Tag Is PanelLazyLoader AndAlso CType(n.Tag, PanelLazyLoader).AssociatedObject IsNot Nothing AndAlso CType(n.Tag, PanelLazyLoader).AssociatedObject Is tagObject)
        If c Is Nothing Then Return Nothing
        Me.SelectedNode = c
        Return c
    End Function

    Public Function SetSelectedNodeWithName(nodeName As String) As TreeNode
        Dim c = Me.FlattenNodes.FirstOrDefault(Function(n) n.Name = nodeName)
        If c Is Nothing Then Return Nothing
        Me.SelectedNode = c
        Return c

    End Function
End Class
