Imports VelmeMex.Architectural.Elements

Namespace Tools
    Partial Public Class HeatingExtraTools

        ''' <summary>
        ''' The floor of the node selected in the project tree, found by walking up from that node
        ''' to the first one tagged with a Floor. With no tree, no selection or no floor above the
        ''' selection, the building's active floor, which the tree shows at its root.
        ''' </summary>
        Private ReadOnly Property SelectedFloor As Floor
            Get
                Dim node As TreeNode = If(ProjectTree IsNot Nothing, ProjectTree.SelectedNode, Nothing)
                Do While node IsNot Nothing
                    If TypeOf node.Tag Is Floor Then Return DirectCast(node.Tag, Floor)
                    node = node.Parent
                Loop
                Return _project.Building.ActiveFloor
            End Get
        End Property

        ''' <summary>
        ''' A flat manager bound to this project whose undoable commands go out as this class's
        ''' UndoableCommand event, so the flat changes reach the undo list.
        ''' </summary>
        Private Function GetTreeFlatManager() As Heating.UI.FlatManager
            Dim fm As New Heating.UI.FlatManager(_project)
            AddHandler fm.UndoableCommand, Sub(c) RaiseEvent UndoableCommand(c)
            Return fm
        End Function

        ''' <summary>
        ''' The flat of the selected tree node, or Nothing when the selected node is not a flat.
        ''' </summary>
        Private Function GetSelectedTreeFlat() As Architectural.Elements.Flat
            If ProjectTree Is Nothing OrElse ProjectTree.SelectedNode Is Nothing Then Return Nothing
            Return TryCast(ProjectTree.SelectedNode.Tag, Architectural.Elements.Flat)
        End Function

        ''' <summary>
        ''' "Add flat" of the project tree menu: adds a new flat to the building, makes it the
        ''' active one and rebuilds the tree so its node shows.
        ''' </summary>
        Private Sub AddFlat(sender As Object, e As EventArgs)
            GetTreeFlatManager().AddFlat()
            ReloadTree(Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' "Rename" of the project tree menu: asks for a new name for the selected flat. Any other
        ''' node is left alone.
        ''' </summary>
        Private Sub RenameTreeNode(sender As Object, e As EventArgs)
            Dim flat = GetSelectedTreeFlat()
            If flat Is Nothing Then Exit Sub
            GetTreeFlatManager().RenameFlat(flat)
            ReloadTree(Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' "Delete" of the project tree menu: removes the selected flat (the flat manager keeps the
        ''' last one). Any other node is left alone.
        ''' </summary>
        Private Sub RemoveTreeNode(sender As Object, e As EventArgs)
            Dim flat = GetSelectedTreeFlat()
            If flat Is Nothing Then Exit Sub
            GetTreeFlatManager().RemoveFlat(flat)
            ReloadTree(Nothing, Nothing)
        End Sub

    End Class
End Namespace
