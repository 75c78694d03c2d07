''' <summary>
''' A forest of nodes that each carry a payload: the root nodes in the order they were added,
''' each with its sub nodes in order. Derived trees (the hydronic tree) build it with AddNode on
''' the tree for roots and AddNode on a node for its children.
''' </summary>
Public Class Tree(Of T)

    Private ReadOnly _RootNodes As New List(Of TreeNode(Of T))

    ''' <summary>
    ''' The root nodes, in the order they were added.
    ''' </summary>
    Public ReadOnly Property RootNodes As List(Of TreeNode(Of T))
        Get
            Return _RootNodes
        End Get
    End Property

    ''' <summary>
    ''' Adds a new root node that carries the payload and returns it.
    ''' </summary>
    Public Function AddNode(payload As T) As TreeNode(Of T)
        Dim node As New TreeNode(Of T)(payload)
        _RootNodes.Add(node)
        Return node
    End Function

    ''' <summary>
    ''' Removes every root node, and so the whole tree.
    ''' </summary>
    Public Sub RemoveAllRootNodes()
        _RootNodes.Clear()
    End Sub

    ''' <summary>
    ''' Every node of the tree: each root followed by all nodes below it, parents before their
    ''' children.
    ''' </summary>
    Public Function GetAllNodesRecursively() As List(Of TreeNode(Of T))
        Dim result As New List(Of TreeNode(Of T))
        For Each root In _RootNodes
            result.AddRange(root.GetAllNodesRecursively())
        Next
        Return result
    End Function

End Class

''' <summary>
''' A node of a <see cref="Tree(Of T)"/>: its payload, its parent (Nothing for a root) and its
''' sub nodes in order.
''' </summary>
Public Class TreeNode(Of T)

    Private ReadOnly _SubNodes As New List(Of TreeNode(Of T))

    Public Sub New(payload As T)
        Me.Payload = payload
    End Sub

    ''' <summary>
    ''' The data this node carries.
    ''' </summary>
    Public Property Payload As T

    ''' <summary>
    ''' The node this one was added to; Nothing for a root node.
    ''' </summary>
    Public Property Parent As TreeNode(Of T)

    ''' <summary>
    ''' The child nodes, in the order they were added.
    ''' </summary>
    Public ReadOnly Property SubNodes As List(Of TreeNode(Of T))
        Get
            Return _SubNodes
        End Get
    End Property

    ''' <summary>
    ''' Adds a child node that carries the payload and returns it.
    ''' </summary>
    Public Function AddNode(payload As T) As TreeNode(Of T)
        Dim node As New TreeNode(Of T)(payload) With {.Parent = Me}
        _SubNodes.Add(node)
        Return node
    End Function

    ''' <summary>
    ''' The root of the tree this node belongs to (the node itself when it has no parent).
    ''' </summary>
    Public Function GetRootNode() As TreeNode(Of T)
        Dim node As TreeNode(Of T) = Me
        While node.Parent IsNot Nothing
            node = node.Parent
        End While
        Return node
    End Function

    ''' <summary>
    ''' The number of parents above this node: 0 for a root.
    ''' </summary>
    Public ReadOnly Property Level As Integer
        Get
            Dim n = 0
            Dim node = Parent
            While node IsNot Nothing
                n += 1
                node = node.Parent
            End While
            Return n
        End Get
    End Property

    ''' <summary>
    ''' This node and every node below it, each parent before its children.
    ''' </summary>
    Public Function GetAllNodesRecursively() As List(Of TreeNode(Of T))
        Dim result As New List(Of TreeNode(Of T)) From {Me}
        For Each subNode In _SubNodes
            result.AddRange(subNode.GetAllNodesRecursively())
        Next
        Return result
    End Function

    ''' <summary>
    ''' One line per node of this sub tree, each payload indented by two spaces per level below
    ''' this node.
    ''' </summary>
    Public Function GetTextualRepresentation() As String
        Dim sb As New System.Text.StringBuilder
        Dim baseLevel = Level
        For Each node In GetAllNodesRecursively()
            sb.Append(New String(" "c, 2 * (node.Level - baseLevel)))
            sb.AppendLine(If(node.Payload Is Nothing, String.Empty, node.Payload.ToString()))
        Next
        Return sb.ToString()
    End Function

    Public Overrides Function ToString() As String
        Return If(Payload Is Nothing, String.Empty, Payload.ToString())
    End Function

End Class
