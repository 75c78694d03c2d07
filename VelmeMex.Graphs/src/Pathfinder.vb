''' <summary>
''' Shortest paths over the links of a list of nodes (Dijkstra, link weights as lengths).
''' </summary>
Public Class Pathfinder
    Private ReadOnly _nodes As List(Of Node)

    Public Sub New(nodes As List(Of Node))
        _nodes = nodes
    End Sub

    ''' <summary>
    ''' The nodes of the shortest path, both ends included, read back from target to source (the
    ''' polygon detector asks for (node2, node1) to get node1 first), or Nothing when the target
    ''' cannot be reached. Links to nodes outside the list are not followed.
    ''' </summary>
    Public Function dijkstra(source As Node, target As Node) As List(Of Node)
        If source Is Nothing OrElse target Is Nothing Then Return Nothing
        Dim inGraph As New HashSet(Of Node)(_nodes)
        If Not inGraph.Contains(source) OrElse Not inGraph.Contains(target) Then Return Nothing
        Dim dist As New Dictionary(Of Node, Double)
        Dim prev As New Dictionary(Of Node, Node)
        Dim done As New HashSet(Of Node)
        For Each n In _nodes
            dist(n) = Double.MaxValue
        Next
        dist(source) = 0
        Dim open As New List(Of Node) From {source}
        While open.Count > 0
            ' The nearest open node is settled next; ties keep the earliest found.
            Dim current = open(0)
            For Each n In open
                If dist(n) < dist(current) Then current = n
            Next
            open.Remove(current)
            If done.Contains(current) Then Continue While
            done.Add(current)
            If current Is target Then Exit While
            For Each l In current.links
                Dim nb = l.Node
                If Not inGraph.Contains(nb) OrElse done.Contains(nb) Then Continue For
                Dim nd = dist(current) + l.Weight
                If nd < dist(nb) Then
                    dist(nb) = nd
                    prev(nb) = current
                    open.Add(nb)
                End If
            Next
        End While
        If Not done.Contains(target) Then Return Nothing
        Dim path As New List(Of Node) From {target}
        Dim s = target
        While s IsNot source
            s = prev(s)
            path.Add(s)
        End While
        Return path
    End Function
End Class
