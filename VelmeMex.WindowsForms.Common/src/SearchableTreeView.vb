Imports System.Windows.Forms

''' <summary>
''' A tree with a search box above it. While the box holds text, the tree shows only the nodes
''' whose text contains it (with the path of parents leading to each), or one grey line saying
''' that nothing was found; clearing the box brings back the whole tree as it was. The tree's
''' own members and events that the library panels use are passed through, and Tree gives the
''' inner TreeView for the rest.
''' </summary>
Public Class SearchableTreeView
    Inherits UserControl

    Private WithEvents _searchBox As New TextBox
    Private WithEvents _tree As New System.Windows.Forms.TreeView

    Private ReadOnly _searchPrompt As String
    Private ReadOnly _noResultsText As String

    ''' <summary>
    ''' The whole tree, kept aside while a search shows its results; Nothing when no search runs.
    ''' </summary>
    Private _fullTree As List(Of TreeNode)
    Private _showingPrompt As Boolean

    Public Event AfterSelect As TreeViewEventHandler
    Public Event AfterCheck As TreeViewEventHandler
    Public Event NodeMouseClick As TreeNodeMouseClickEventHandler
    Public Event AfterLabelEdit As NodeLabelEditEventHandler

    ''' <summary>
    ''' checkBoxes shows a check box beside each node; searchPrompt is the grey text of the empty
    ''' search box and noResultsText the line shown when a search finds nothing.
    ''' </summary>
    Public Sub New(checkBoxes As Boolean, searchPrompt As String, noResultsText As String)
        _searchPrompt = searchPrompt
        _noResultsText = noResultsText

        _tree.Dock = DockStyle.Fill
        _tree.HideSelection = False
        _tree.CheckBoxes = checkBoxes
        Treeview.SetTreeViewTheme(_tree)

        _searchBox.Dock = DockStyle.Top
        ShowPrompt()

        Me.Controls.Add(_tree)
        Me.Controls.Add(_searchBox)
    End Sub

#Region " Tree members "

    ''' <summary>
    ''' The inner TreeView, for what the search box leaves to it (drag and drop, sorting).
    ''' </summary>
    Public ReadOnly Property Tree As System.Windows.Forms.TreeView
        Get
            Return _tree
        End Get
    End Property

    Public ReadOnly Property Nodes As TreeNodeCollection
        Get
            Return _tree.Nodes
        End Get
    End Property

    Public Property SelectedNode As TreeNode
        Get
            Return _tree.SelectedNode
        End Get
        Set(value As TreeNode)
            _tree.SelectedNode = value
        End Set
    End Property

    Public Property ImageList As ImageList
        Get
            Return _tree.ImageList
        End Get
        Set(value As ImageList)
            _tree.ImageList = value
        End Set
    End Property

    Public Property LabelEdit As Boolean
        Get
            Return _tree.LabelEdit
        End Get
        Set(value As Boolean)
            _tree.LabelEdit = value
        End Set
    End Property

    Public Property CheckBoxes As Boolean
        Get
            Return _tree.CheckBoxes
        End Get
        Set(value As Boolean)
            _tree.CheckBoxes = value
        End Set
    End Property

    ''' <summary>
    ''' The menu opens over the tree as well as over the search box.
    ''' </summary>
    Public Overrides Property ContextMenuStrip As ContextMenuStrip
        Get
            Return MyBase.ContextMenuStrip
        End Get
        Set(value As ContextMenuStrip)
            MyBase.ContextMenuStrip = value
            _tree.ContextMenuStrip = value
        End Set
    End Property

    Public Sub BeginUpdate()
        _tree.BeginUpdate()
    End Sub

    Public Sub EndUpdate()
        _tree.EndUpdate()
    End Sub

#End Region

#Region " Search "

    ''' <summary>
    ''' The text searched for, empty while the box shows its prompt.
    ''' </summary>
    Public ReadOnly Property SearchText As String
        Get
            Return If(_showingPrompt, "", _searchBox.Text.Trim)
        End Get
    End Property

    ''' <summary>
    ''' Shows the nodes whose text contains text (case ignored) under copies of their parents, or
    ''' the whole tree again for an empty text.
    ''' </summary>
    Public Sub Search(text As String)
        _tree.BeginUpdate()
        Try
            If _fullTree IsNot Nothing Then
                _tree.Nodes.Clear()
                _tree.Nodes.AddRange(_fullTree.ToArray)
                _fullTree = Nothing
            End If
            If String.IsNullOrEmpty(text) Then Exit Sub

            _fullTree = _tree.Nodes.Cast(Of TreeNode).ToList
            Dim results As New List(Of TreeNode)
            For Each node As TreeNode In _fullTree
                Dim found As TreeNode = FilteredCopy(node, text)
                If found IsNot Nothing Then results.Add(found)
            Next
            _tree.Nodes.Clear()
            If results.Count = 0 Then
                _tree.Nodes.Add(New TreeNode(_noResultsText) With {.ForeColor = Drawing.SystemColors.GrayText})
            Else
                _tree.Nodes.AddRange(results.ToArray)
                _tree.ExpandAll()
            End If
        Finally
            _tree.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' A copy of node with only its matching descendants, Nothing when neither it nor any of
    ''' them matches. A matching node keeps all its children.
    ''' </summary>
    Private Shared Function FilteredCopy(node As TreeNode, text As String) As TreeNode
        If node.Text.IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0 Then Return CType(node.Clone, TreeNode)
        Dim children As New List(Of TreeNode)
        For Each child As TreeNode In node.Nodes
            Dim found As TreeNode = FilteredCopy(child, text)
            If found IsNot Nothing Then children.Add(found)
        Next
        If children.Count = 0 Then Return Nothing
        Dim copy As New TreeNode(node.Text, node.ImageIndex, node.SelectedImageIndex) With {
            .Name = node.Name, .Tag = node.Tag, .ImageKey = node.ImageKey, .SelectedImageKey = node.SelectedImageKey,
            .ForeColor = node.ForeColor, .NodeFont = node.NodeFont, .Checked = node.Checked}
        copy.Nodes.AddRange(children.ToArray)
        Return copy
    End Function

    Private Sub ShowPrompt()
        _showingPrompt = True
        _searchBox.ForeColor = Drawing.SystemColors.GrayText
        _searchBox.Text = _searchPrompt
    End Sub

    Private Sub _searchBox_Enter(sender As Object, e As EventArgs) Handles _searchBox.Enter
        If _showingPrompt Then
            _showingPrompt = False
            _searchBox.Text = ""
            _searchBox.ForeColor = Drawing.SystemColors.WindowText
        End If
    End Sub

    Private Sub _searchBox_Leave(sender As Object, e As EventArgs) Handles _searchBox.Leave
        If _searchBox.Text = "" Then ShowPrompt()
    End Sub

    Private Sub _searchBox_TextChanged(sender As Object, e As EventArgs) Handles _searchBox.TextChanged
        If _showingPrompt Then Exit Sub
        Search(SearchText)
    End Sub

#End Region

#Region " Events of the tree "

    Private Sub _tree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles _tree.AfterSelect
        RaiseEvent AfterSelect(Me, e)
    End Sub

    Private Sub _tree_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles _tree.AfterCheck
        RaiseEvent AfterCheck(Me, e)
    End Sub

    Private Sub _tree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles _tree.NodeMouseClick
        RaiseEvent NodeMouseClick(Me, e)
    End Sub

    Private Sub _tree_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles _tree.AfterLabelEdit
        RaiseEvent AfterLabelEdit(Me, e)
    End Sub

#End Region

End Class
