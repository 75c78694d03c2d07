Namespace Hulls
  ''' <summary>
  ''' Concave hull of a point set by edge digging: it starts from the convex hull and, while an
  ''' edge is longer than scaleFactor, replaces it with two edges through the nearest inner point
  ''' that both ends of the edge see at an angle whose cosine exceeds concavity. Points are taken
  ''' in the XY plane; Z is kept from the points.
  ''' </summary>
  Public Class ConcaveHull
    Private ReadOnly _points As List(Of Point)
    Private ReadOnly _nodes As List(Of Node)
    Private ReadOnly _scaleFactor As Double
    Private ReadOnly _concavity As Double

    Public Sub New(points As IEnumerable(Of Point), Optional scaleFactor As Double = 1, Optional concavity As Double = 0)
      _points = points.Where(Function(p) p IsNot Nothing).ToList()
      _nodes = _points.Select(Function(p, i) New Node(p.X, p.Y, i)).ToList()
      _scaleFactor = scaleFactor
      _concavity = concavity
    End Sub

    ''' <summary>
    ''' The hull's edges in order around it (counter-clockwise); empty for fewer than three
    ''' distinct points.
    ''' </summary>
    Public Function GetLines() As Geometry.Line()
      Dim hull = ConvexHullNodes()
      If hull.Count < 3 Then Return New Geometry.Line() {}
      Dim edges As New List(Of Line)
      For i = 0 To hull.Count - 1
        edges.Add(New Line(hull(i), hull((i + 1) Mod hull.Count)))
      Next
      Dim used As New HashSet(Of Integer)(hull.Select(Function(n) n.id))

      Dim changed As Boolean = True
      While changed
        changed = False
        For i = 0 To edges.Count - 1
          Dim e = edges(i)
          If e.getLength() <= _scaleFactor Then Continue For
          Dim candidate = FindDigPoint(e, used, edges)
          If candidate Is Nothing Then Continue For
          edges(i) = New Line(e.nodes(0), candidate)
          edges.Insert(i + 1, New Line(candidate, e.nodes(1)))
          used.Add(candidate.id)
          changed = True
          Exit For
        Next
      End While

      Return edges.Select(Function(e) New Geometry.Line(_points(e.nodes(0).id), _points(e.nodes(1).id), "")).ToArray()
    End Function

    Private Function FindDigPoint(e As Line, used As HashSet(Of Integer), edges As List(Of Line)) As Node
      Dim a = e.nodes(0), b = e.nodes(1)
      Dim best As Node = Nothing
      Dim bestDist = Double.MaxValue
      Dim len = e.getLength()
      For Each n In _nodes
        If used.Contains(n.id) Then Continue For
        Dim la = Line.getLength(a, n), lb = Line.getLength(b, n)
        If la = 0 OrElse lb = 0 Then Continue For
        ' Cosines of the angles at a and at b between the edge and the point.
        Dim cosA = ((b.x - a.x) * (n.x - a.x) + (b.y - a.y) * (n.y - a.y)) / (len * la)
        Dim cosB = ((a.x - b.x) * (n.x - b.x) + (a.y - b.y) * (n.y - b.y)) / (len * lb)
        If cosA <= _concavity OrElse cosB <= _concavity Then Continue For
        ' The point must lie on the inner (left) side of the counter-clockwise edge.
        Dim cross = (b.x - a.x) * (n.y - a.y) - (b.y - a.y) * (n.x - a.x)
        If cross <= 0 Then Continue For
        Dim dist = System.Math.Abs(cross) / len
        If dist >= bestDist Then Continue For
        If CrossesAny(a, n, edges, e) OrElse CrossesAny(n, b, edges, e) Then Continue For
        n.cos = System.Math.Min(cosA, cosB)
        best = n
        bestDist = dist
      Next
      Return best
    End Function

    Private Shared Function CrossesAny(p As Node, q As Node, edges As List(Of Line), skip As Line) As Boolean
      For Each e In edges
        If e Is skip Then Continue For
        Dim c = e.nodes(0), d = e.nodes(1)
        If c.id = p.id OrElse c.id = q.id OrElse d.id = p.id OrElse d.id = q.id Then Continue For
        Dim d1 = Orient(p, q, c), d2 = Orient(p, q, d), d3 = Orient(c, d, p), d4 = Orient(c, d, q)
        If ((d1 > 0 AndAlso d2 < 0) OrElse (d1 < 0 AndAlso d2 > 0)) AndAlso ((d3 > 0 AndAlso d4 < 0) OrElse (d3 < 0 AndAlso d4 > 0)) Then Return True
      Next
      Return False
    End Function

    Private Shared Function Orient(a As Node, b As Node, c As Node) As Double
      Return (b.x - a.x) * (c.y - a.y) - (b.y - a.y) * (c.x - a.x)
    End Function

    ''' <summary>
    ''' Convex hull by the monotone chain, counter-clockwise, without collinear points.
    ''' </summary>
    Private Function ConvexHullNodes() As List(Of Node)
      Dim pts = _nodes.GroupBy(Function(n) System.Math.Round(n.x, 9).ToString() & ";" & System.Math.Round(n.y, 9).ToString()).Select(Function(g) g.First()).
                       OrderBy(Function(n) n.x).ThenBy(Function(n) n.y).ToList()
      If pts.Count < 3 Then Return pts
      Dim lower As New List(Of Node), upper As New List(Of Node)
      For Each p In pts
        While lower.Count >= 2 AndAlso Orient(lower(lower.Count - 2), lower(lower.Count - 1), p) <= 0
          lower.RemoveAt(lower.Count - 1)
        End While
        lower.Add(p)
      Next
      For i = pts.Count - 1 To 0 Step -1
        Dim p = pts(i)
        While upper.Count >= 2 AndAlso Orient(upper(upper.Count - 2), upper(upper.Count - 1), p) <= 0
          upper.RemoveAt(upper.Count - 1)
        End While
        upper.Add(p)
      Next
      lower.RemoveAt(lower.Count - 1)
      upper.RemoveAt(upper.Count - 1)
      lower.AddRange(upper)
      Return lower
    End Function
  End Class
End Namespace
