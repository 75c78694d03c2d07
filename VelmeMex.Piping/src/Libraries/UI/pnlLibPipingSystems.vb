Namespace Libraries.UI

    ''' <summary>
    ''' The library of piping systems: one standard system for each system type, grouped by pipe
    ''' type (rigid, flexible, drainage) in a tree. In SelectSystems mode the systems have check
    ''' boxes and SelectedSystems gives new copies of the checked ones.
    ''' </summary>
    Public Class pnlLibPipingSystems
        Inherits UserControl

        Public Enum Modes
            Library
            SelectSystems
        End Enum

        Private ReadOnly _Mode As Modes
        Public ReadOnly TreeSystems As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}

        Public Sub New(mode As Modes)
            _Mode = mode
            TreeSystems.CheckBoxes = (mode = Modes.SelectSystems)
            Controls.Add(TreeSystems)
            FillTree()
        End Sub

        Public ReadOnly Property Mode As Modes
            Get
                Return _Mode
            End Get
        End Property

        ''' <summary>
        ''' The standard systems, one for each defined system type.
        ''' </summary>
        Public Shared Function GetLibrarySystems() As List(Of PipingSystem)
            Dim result As New List(Of PipingSystem)
            For Each t As PipingSystem.Types In [Enum].GetValues(GetType(PipingSystem.Types))
                If t = PipingSystem.Types.Undefined Then Continue For
                result.Add(New PipingSystem(t))
            Next
            Return result
        End Function

        Private Sub FillTree()
            TreeSystems.BeginUpdate()
            TreeSystems.Nodes.Clear()
            For Each s In GetLibrarySystems()
                Dim groupKey = s.PipeType.ToString
                Dim group = TreeSystems.Nodes(groupKey)
                If group Is Nothing Then group = TreeSystems.Nodes.Add(groupKey, groupKey)
                Dim node = group.Nodes.Add(s.SystemType.ToString, s.SystemType.ToString.Replace("_", " "))
                node.Tag = s
            Next
            TreeSystems.ExpandAll()
            TreeSystems.EndUpdate()
        End Sub

        ''' <summary>
        ''' New systems of the checked types (or of the selected one when nothing is checked).
        ''' </summary>
        Public ReadOnly Property SelectedSystems As List(Of PipingSystem)
            Get
                Dim result As New List(Of PipingSystem)
                For Each group As TreeNode In TreeSystems.Nodes
                    For Each node As TreeNode In group.Nodes
                        If node.Checked Then result.Add(New PipingSystem(DirectCast(node.Tag, PipingSystem).SystemType))
                    Next
                Next
                If result.Count = 0 AndAlso TreeSystems.SelectedNode IsNot Nothing AndAlso TypeOf TreeSystems.SelectedNode.Tag Is PipingSystem Then
                    result.Add(New PipingSystem(DirectCast(TreeSystems.SelectedNode.Tag, PipingSystem).SystemType))
                End If
                Return result
            End Get
        End Property

    End Class

End Namespace
