' Finds the closed polygons formed by a set of 2D line segments. Solve drives a fixed sequence:
' AddNodes merges endpoints that meet into shared PNode objects and wraps each input line as a
' LineSeg, and AddIntersections adds a node wherever two segments cross and records it on both.
' ConnectNodes then links each node to its nearest node in each direction along its segments.
' FindPolygons removes each link in turn, looks for the shortest other route between its ends and
' turns every new cycle into a Polygon. The lists _Nodes, _Lines and _Paths are shared by these
' steps and reset during each Solve, so the steps must run in this order.
Imports VelmeMex.Geometry
Imports Color = System.Drawing.Color
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.TSystem
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Public Class PolygonDetector

    ''' <summary>
    ''' Set by Solve; when true, nodes get numeric labels and the input, the graph and the result
    ''' are drawn.
    ''' </summary>
    Private _Debug As Boolean
    Private _DebugIterationNr As Integer = 1
    ''' <summary>
    ''' Segments built from the input lines; AddIntersections compares every pair of them.
    ''' </summary>
    Private _Lines As New List(Of LineSeg)
    ''' <summary>
    ''' Every distinct point of the graph, both merged endpoints and crossing points, each held once
    ''' within the 0.0001 tolerance of SameCoords.
    ''' </summary>
    Private _Nodes As New List(Of PNode)
    ''' <summary>
    ''' Node lists of cycles already returned, checked by PathAlreadyExists so each cycle is
    ''' reported once.
    ''' </summary>
    Private _Paths As New List(Of List(Of Node))

    Public Function Solve(ByVal lines As List(Of Line), Optional ByVal Debug As Boolean = False) As List(Of Polygon)
        _Debug = Debug
        ' The detector keeps state between calls, so without clearing, a second Solve would mix in
        ' nodes and paths from the first.
        _Nodes.Clear()
        _Paths.Clear()

        ' show
        If Debug Then
            lines.ForEach(Sub(l) l.DebugDraw(Color.LightGray))
        End If

        ' add coords, nodes, lines
        AddNodes(lines)

        ' add intersections
        AddIntersections()

        ' connect nodes to their nearest
        ConnectNodes()

        ' show
        If _Debug Then Me.DebugDraw()

        ' find shortest polygons
        Dim ret = FindPolygons()

        ' show
        If _Debug Then
            ret.ForEach(Sub(p) p.DebugDraw(Color.Pink))
        End If

        Return ret
    End Function

    Public Sub DebugDraw()
        For Each n In _Nodes
            Dim p = New Point(n.x, n.y)
            p.DebugDraw(Color.Gray, Point.MarkTypes.bigX, 0.03, n.Label)
        Next

        ' Draws each link of the node graph as a segment from its parent node to its target node.
        For Each l In _Nodes.SelectMany(Function(n) n.links).Distinct()
            Dim line As New Line(New Point(l.Parent.x, l.Parent.y), New Point(l.Node.x, l.Node.y))
            line.DebugDraw(Color.Gray)
        Next
    End Sub

    ''' <summary>
    ''' Copies into a List(Of Node) because a List(Of PNode) cannot be passed where a List(Of Node)
    ''' is expected, since generic lists are not covariant.
    ''' </summary>
    Private Function GetNodes() As List(Of Node)
        Dim ret As New List(Of Node)

        For Each node In _Nodes
            ret.Add(node)
        Next

        Return ret
    End Function

    Private Sub AddNodes(ByVal lines As List(Of Line))
        _Lines.Clear()

        For Each line In lines
            ' Looks up by coordinates so that lines sharing an endpoint share one node; that
            ' sharing lets paths continue from one line to the next.
            Dim node1 = GetPoint(_Nodes, line.FromPoint)
            Dim node2 = GetPoint(_Nodes, line.ToPoint)

            ' Labels are filled only when debugging; otherwise new nodes get an empty label.
            Dim str = ""
            If node1 Is Nothing Then
                If _Debug Then str = (_Nodes.Count + 1).ToString
                node1 = New PNode(line.FromPoint.X, line.FromPoint.Y, str)
                _Nodes.Add(node1)
            End If

            If node2 Is Nothing Then
                If _Debug Then str = (_Nodes.Count + 1).ToString
                node2 = New PNode(line.ToPoint.X, line.ToPoint.Y, str)
                _Nodes.Add(node2)
            End If

            Dim pLine As New LineSeg(node1, node2)

            ' The Contains checks are needed because this set's Add throws on an item already
            ' present.
            If Not node1.Lines.Contains(pLine) Then
                node1.Lines.Add(pLine)
            End If

            If Not node2.Lines.Contains(pLine) Then
                node2.Lines.Add(pLine)
            End If

            If Not pLine.Nodes.Contains(node1) Then
                pLine.Nodes.Add(node1)
            End If

            If Not pLine.Nodes.Contains(node2) Then
                pLine.Nodes.Add(node2)
            End If

            _Lines.Add(pLine)
        Next
    End Sub

    Private Sub AddIntersections()
        Dim label = ""

        ' Each unordered pair is tested once: j starts at i and the i = j case is skipped.
        For i = 0 To _Lines.Count - 1
            Dim l1 = _Lines(i)

            For j = i To _Lines.Count - 1
                If i = j Then Continue For

                Dim l2 = _Lines(j)

                ' When two segments touch at a shared endpoint, the returned point matches the
                ' existing node, so GetPoint finds it and only the cross-links below are added.
                Dim node = l1.Intersection(l2)
                If node IsNot Nothing Then
                    Dim node123 = GetPoint(_Nodes, node)
                    If node123 Is Nothing Then
                        node123 = node
                        If _Debug Then label = (_Nodes.Count + 1).ToString
                        node123.Label = label
                        _Nodes.Add(node123)
                    End If
                    ' Links both ways: the node learns it lies on both segments, and each segment
                    ' learns the node, which GetAllNeighbours later reads.
                    If Not node123.Lines.Contains(l1) Then
                        node123.Lines.Add(l1)
                    End If
                    If Not node123.Lines.Contains(l2) Then
                        node123.Lines.Add(l2)
                    End If
                    If Not l1.Nodes.Contains(node123) Then
                        l1.Nodes.Add(node123)
                    End If
                    If Not l2.Nodes.Contains(node123) Then
                        l2.Nodes.Add(node123)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Turns the segment data into graph links, so that a node is linked to its nearest node in
    ''' each direction along its segments rather than to farther nodes on the same segment.
    ''' </summary>
    Private Sub ConnectNodes()
        For Each node In _Nodes
            Dim closest = node.GetClosestNeighbours()
            For Each neighbour In closest
                ' A link is made from both ends, so this check stops the second end from adding it
                ' again.
                If node.connectedTogether(neighbour) Then Continue For
                node.connectBoth(neighbour)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Each link is a candidate polygon edge: the shortest route between its ends that avoids the
    ''' link, closed by the link, is the smallest cycle through it. For a unit square A,B,C,D, pair
    ''' A,B gives the four nodes B,C,D,A, and pair B,C gives the same four nodes and is skipped.
    ''' </summary>
    Private Function FindPolygons() As List(Of Polygon)
        Dim ret As New List(Of Polygon)

        ' evaluate pairs of nodes

        For i = 0 To _Nodes.Count - 1
            Dim node1 = _Nodes(i)

            For j = i To _Nodes.Count - 1
                If i = j Then Continue For

                Dim node2 = _Nodes(j)
                ' Only linked pairs are edges; an unlinked pair cannot close a cycle with one
                ' edge.
                If Not node1.connectedTogether(node2) Then Continue For

                Dim path = FindShortestPath(node1, node2)
                If path Is Nothing OrElse PathAlreadyExists(path) Then Continue For

                _Paths.Add(path)
                ret.Add(GetPolygon(path))

            Next
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Disconnects first so Dijkstra cannot return the direct link, and reconnects afterwards so
    ''' later pairs see the full graph. A result with fewer than two nodes means no other route
    ''' exists and is reported as Nothing.
    ''' </summary>
    Private Function FindShortestPath(ByVal node1 As Node, ByVal node2 As Node) As List(Of Node)
        Dim ret As List(Of Node)

        ' find shortest path (without direct connection)

        node1.Disconnect(node2)
        ' A new Pathfinder is built for every pair from a fresh copy of the node list.
        Dim dij As New Pathfinder(GetNodes)
        ret = dij.dijkstra(node2, node1)
        node1.connectBoth(node2)

        ' return if exists

        If ret IsNot Nothing AndAlso ret.Count > 1 Then
            Return ret
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Labels are empty unless Solve ran in debug mode.
    ''' </summary>
    Private Function GetPathString(ByVal path As List(Of Node)) As String
        Dim ret = ""

        For Each n As PNode In path
            ret &= n.Label
        Next

        Return ret
    End Function

    Private Function PathAlreadyExists(ByVal path As List(Of Node)) As Boolean
        For Each p In _Paths
            If ComparePaths(p, path) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Compares the lists as sets of nodes, so order and starting point are ignored: A,B,C,D and
    ''' C,D,A,B match.
    ''' </summary>
    Private Shared Function ComparePaths(ByVal p1 As List(Of Node), ByVal p2 As List(Of Node)) As Boolean
        If p1.Count <> p2.Count Then Return False

        For Each node In p1
            If Not p2.Contains(node) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Points follow the path order; the edge between the last and first point is the link removed
    ''' in FindPolygons.
    ''' </summary>
    Private Function GetPolygon(ByVal path As List(Of Node)) As Polygon
        Dim list As New List(Of Point)

        For Each n In path
            list.Add(New Point(n.x, n.y))
        Next

        Return New Polygon(list)
    End Function

    ''' <summary>
    ''' Linear scan returning the first node within tolerance, or Nothing if none, which callers use
    ''' to decide whether to create a node.
    ''' </summary>
    Private Shared Function GetPoint(ByVal list As List(Of PNode), ByVal OtherNode As PNode) As PNode
        For Each n In list
            If n.SameCoords(OtherNode) Then
                Return n
            End If
        Next

        Return Nothing
    End Function

    Private Shared Function GetPoint(ByVal list As List(Of PNode), ByVal point As Point) As PNode
        For Each n In list
            If n.SameCoords(point) Then
                Return n
            End If
        Next

        Return Nothing
    End Function

#Region "CLASSES"

    ''' <summary>
    ''' Graph node with a position and the segments it lies on; links and angles come from the base
    ''' Node.
    ''' </summary>
    Public Class PNode
        Inherits Node

        ''' <summary>
        ''' Segments passing through this node, either at an end or at a crossing.
        ''' </summary>
        Public Lines As New HashSet(Of LineSeg)

        Public Sub New(ByVal p As Point, Optional ByVal sLabel As String = "")
            x = p.X
            y = p.Y
            Label = sLabel
        End Sub

        Public Sub New(ByVal nX As Double, ByVal nY As Double, Optional ByVal sLabel As String = "")
            x = nX
            y = nY
            Label = sLabel
        End Sub

        Public Overrides Function ToString() As String
            Return Label & " (" & x.ToString("N3") & ";" & y.ToString("N3") & ")"
        End Function

        ''' <summary>
        ''' Groups candidates by direction, rounding the angle to three decimals so that collinear
        ''' nodes share one key despite floating-point noise, then keeps the nearest node in each
        ''' group. For a node at (0,0) with nodes at (1,0), (2,0) and (-1,0), only (1,0) is kept of
        ''' the first two, and (-1,0) is kept too because it lies the other way.
        ''' </summary>
        Public Function GetClosestNeighbours() As List(Of PNode)
            Dim ret As New List(Of PNode)
            Dim all = GetAllNeighbours()

            ' find closest neighbour in each direction

            Dim dic As New Dictionary(Of Double, List(Of PNode))

            For Each o In all
                Dim a = Math.Round(GetAngle(o), 3)

                If dic.ContainsKey(a) Then
                    dic(a).Add(o)
                Else
                    dic.Add(a, New List(Of PNode) From {o})
                End If
            Next

            For Each p In dic
                Dim minDist As Double = Double.MaxValue
                Dim minNode As PNode = Nothing
                For Each l In p.Value
                    Dim d = Distance(l)
                    If d < minDist Then
                        minDist = d
                        minNode = l
                    End If
                Next
                ret.Add(minNode)
            Next

            Return ret
        End Function

        ''' <summary>
        ''' Collects every node on every segment through this node, excluding itself, without
        ''' duplicates.
        ''' </summary>
        Public Function GetAllNeighbours() As List(Of PNode)
            Dim own As String = Me.ToString
            Dim ret As New List(Of PNode)

            For Each line In Lines
                Dim nodes = line.GetAllNodes
                For Each n In nodes
                    If Me.Equals(n) Then
                        ' don't add yourself
                        Continue For
                    End If
                    If Not ret.Contains(n) Then ret.Add(n)
                Next
            Next

            Return ret
        End Function

        ''' <summary>
        ''' Each axis is checked separately, so points within 0.0001 on both x and y count as the
        ''' same place.
        ''' </summary>
        Public Overloads Function SameCoords(ByVal other As PNode) As Boolean
            Return Math.Abs(other.x - x) < 0.0001 AndAlso Math.Abs(other.y - y) < 0.0001
        End Function

        Public Overloads Function SameCoords(ByVal other As Point) As Boolean
            Return Math.Abs(other.X - x) < 0.0001 AndAlso Math.Abs(other.Y - y) < 0.0001
        End Function

        Public Function Distance(ByVal other As PNode) As Double
            Return Math.Sqrt((other.x - x) ^ 2 + (other.y - y) ^ 2)
        End Function
    End Class

    ''' <summary>
    ''' Input segment that knows every node on it, both ends and all crossing points.
    ''' </summary>
    Public Class LineSeg
        Public Label As String
        Public FromPoint As PNode
        Public ToPoint As PNode

        ''' <summary>
        ''' Filled by AddNodes with the ends and by AddIntersections with crossings.
        ''' </summary>
        Public Nodes As New HashSet(Of PNode)

        Public Sub New(ByVal l As Line)
            ' This constructor makes new end nodes that are not shared with any other segment.
            FromPoint = New PNode(l.FromPoint, "")
            ToPoint = New PNode(l.ToPoint, "")
        End Sub

        Public Sub New(ByVal pFrom As PNode, ByVal pTo As PNode)
            FromPoint = pFrom
            ToPoint = pTo
        End Sub

        Public Function Intersection(ByVal other As LineSeg) As PNode
            Dim l1 As New vdLine
            l1.StartPoint = New gPoint(FromPoint.x, FromPoint.y)
            l1.EndPoint = New gPoint(ToPoint.x, ToPoint.y)

            Dim l2 As New vdLine
            l2.StartPoint = New gPoint(other.FromPoint.x, other.FromPoint.y)
            l2.EndPoint = New gPoint(other.ToPoint.x, other.ToPoint.y)

            Dim pts As New gPoints
            ' VdIntOnBothOperands limits results to points lying on both segments, not on their
            ' extensions, and only the first point found is used. The returned node is new and
            ' unlabelled; callers merge it with any existing node at the same place.
            Dim intersects = l1.IntersectWith(l2, VdConstInters.VdIntOnBothOperands, pts)

            If intersects Then
                Return New PNode(pts(0).x, pts(0).y)
            Else
                Return Nothing
            End If
        End Function

        Public Function GetAllNodes() As List(Of PNode)
            Dim ret As New List(Of PNode)

            For Each n In Nodes
                ret.Add(n)
            Next

            ' Adds the ends in case they were not put into Nodes.
            If Not ret.Contains(FromPoint) Then
                ret.Add(FromPoint)
            End If

            If Not ret.Contains(ToPoint) Then
                ret.Add(ToPoint)
            End If

            Return ret
        End Function

        Public Overrides Function ToString() As String
            Return Label & " (" & FromPoint.ToString & "  -  " & ToPoint.ToString & ")"
        End Function
    End Class

    ''' <summary>
    ''' Insertion-ordered set: the dictionary gives fast lookup and the list keeps the order of
    ''' enumeration. Inside PolygonDetector this type is used in place of the framework HashSet.
    ''' </summary>
    Public Class HashSet(Of T)
        Implements ICollection(Of T)

        Private _dic As New Dictionary(Of T, Integer)
        Private _list As New List(Of T)

        Public Sub Add(item As T) Implements ICollection(Of T).Add
            ' Dictionary.Add throws on a key already present, so callers check Contains before
            ' adding.
            _dic.Add(item, 0)
            _list.Add(item)
        End Sub

        Public Sub Clear() Implements ICollection(Of T).Clear
            _dic.Clear()
            _list.Clear()
        End Sub

        Public Function Contains(item As T) As Boolean Implements ICollection(Of T).Contains
            Return _dic.ContainsKey(item)
        End Function

        Public Sub CopyTo(array() As T, arrayIndex As Integer) Implements ICollection(Of T).CopyTo
            ' Copies in insertion order, the order enumeration follows.
            _list.CopyTo(array, arrayIndex)
        End Sub

        Public ReadOnly Property Count As Integer Implements ICollection(Of T).Count
            Get
                Return _dic.Count
            End Get
        End Property

        Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly
            Get
                Return False
            End Get
        End Property

        Public Function Remove(item As T) As Boolean Implements ICollection(Of T).Remove
            _dic.Remove(item)
            _list.Remove(item)
            Return True
        End Function

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return _list.GetEnumerator()
        End Function

        Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _dic.GetEnumerator()
        End Function
    End Class

#End Region

End Class
