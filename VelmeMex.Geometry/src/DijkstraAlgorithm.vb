''' <summary>
''' Computes shortest routes over a Graph by Dijkstra's method. The constructor registers every node
''' with an unbounded distance and no predecessor. Execute resets both tables, sets the source to
''' zero, and keeps settling the unsettled node of smallest distance, relaxing its neighbours as
''' returned by Graph.GetAdjacent. GetShortestPath then walks the predecessor table back from a
''' target, so Execute must run first, and each run discards the previous one. A node is queued
''' again each time its distance drops, so the unsettled list may hold duplicates, and each copy is
''' relaxed again when picked.
''' </summary>
Public Class DijkstraAlgorithm
    Private Const Infinity As Double = Double.MaxValue
    Private _Graph As Graph
    Private settlednodes As New List(Of Graph.Vertex)
    Private unsettlednodes As New List(Of Graph.Vertex)
    Private predecessors As New Dictionary(Of Graph.Vertex, Graph.Vertex)
    Private distance As New Dictionary(Of Graph.Vertex, Double)
    Public Sub New(ByVal g As Graph)
        _Graph = g
        For Each n As Graph.Vertex In g.Nodes
            If Not distance.ContainsKey(n) Then distance.Add(n, Infinity)
            If Not predecessors.ContainsKey(n) Then predecessors.Add(n, Nothing)
        Next
    End Sub
    Public Sub Execute(ByVal Source As Graph.Vertex,
                       ByVal nTarget As Graph.Vertex)

        settlednodes.Clear() : unsettlednodes.Clear()
        For Each n As Graph.Vertex In New List(Of Graph.Vertex)(distance.Keys)
            distance(n) = Infinity : predecessors(n) = Nothing
        Next
        distance(Source) = 0
        unsettlednodes.Add(Source)
        While unsettlednodes.Count > 0
            Dim node As Graph.Vertex = GetMinimum(unsettlednodes)
            settlednodes.Add(node) : unsettlednodes.Remove(node) : findMinimalDistances(node)
        End While
    End Sub
    Private Sub findMinimalDistances(ByVal node As Graph.Vertex)
        Dim adjacent As List(Of Graph.Adjacent) = _Graph.GetAdjacent(node)
        For Each target As Graph.Adjacent In adjacent
            ' The comparison is strict, so an equal-cost alternative keeps the first predecessor
            ' found.
            If distance(target.Node) > distance(node) + target.Weight Then
                distance(target.Node) = distance(node) + target.Weight
                predecessors(target.Node) = node
                unsettlednodes.Add(target.Node)
            End If
        Next
    End Sub
    Public Function GetShortestPath(ByVal Target As Graph.Vertex) As List(Of Graph.Vertex)
        Dim RetVal As New List(Of Graph.Vertex)
        Dim step0 As Graph.Vertex = Target
        ' The source has no predecessor, so it is left out: for a route A, B, C with target C the
        ' result is B, C, and an unreached target yields an empty list.
        While Not predecessors(step0) Is Nothing
            RetVal.Insert(0, step0) : step0 = predecessors(step0)
        End While
        Return RetVal
    End Function
    Private Function GetMinimum(nodes As List(Of Graph.Vertex)) As Graph.Vertex
        Dim RetVal As Graph.Vertex = Nothing
        For Each node As Graph.Vertex In nodes
            If RetVal Is Nothing Then
                RetVal = node
            Else
                If distance(node) < distance(RetVal) Then RetVal = node
            End If
        Next
        Return RetVal
    End Function
End Class
