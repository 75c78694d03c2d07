Namespace UI

    ''' <summary>
    ''' Checks the hydronic network: shows the project's hydronic tree, its nodes its nodes as a
    ''' tree (heat sources, pipe routes, manifolds and emitters in connection order), so elements
    ''' left out of the network can be found.
    ''' </summary>
    Public Class frmNodesModel
        Inherits Form

        Private ReadOnly _Project As IProjectWithPiping
        Public ReadOnly TreeNodes As New TreeView With {.Dock = DockStyle.Fill}
        Private ReadOnly _btnClose As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

        ''' <summary>
        ''' appendTo, when given, is a node of another tree under which the network is shown.
        ''' </summary>
        Public Sub New(project As IProjectWithPiping, appendTo As TreeNode)
            _Project = project
            Text = "Hydronic network nodes"
            Width = 480
            Height = 640
            StartPosition = FormStartPosition.CenterParent
            Controls.Add(TreeNodes)
            Controls.Add(_btnClose)
            AcceptButton = _btnClose
            If project Is Nothing Then Return
            If project.HydronicTree Is Nothing Then Return
            project.HydronicTree.LoadTreeView(TreeNodes, appendTo)
            TreeNodes.ExpandAll()
        End Sub

    End Class

End Namespace
