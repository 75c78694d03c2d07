Namespace StraightSkeleton
''' <summary>
''' The weighted straight skeleton of a simple polygon, as a hip roof over it: every edge carries a
''' roof plane rising inwards at the edge's FaceSlope (degrees), and the skeleton splits the
''' polygon into one face per edge where the planes meet. The polygon's edges are given in order,
''' anti-clockwise, each ending where the next starts.
''' The wavefront is shrunk event by event: heights stand for time, an edge moves inwards by
''' height / tan(slope). An edge event removes a wavefront edge that shrank to nothing; a split
''' event lets a reflex vertex cut the wavefront edge it runs into. The faces come out in 3D,
''' with Z the height over the polygon's plane.
''' </summary>
Public Class Skeleton

    ''' <summary>
    ''' One roof face: the polygon of the face in 3D, its skeleton points first and the edge's own
    ''' ends (end, then start) last, and the edge it rises from.
    ''' </summary>
    Public Class OutputFace
        Public Property Points As List(Of Point)
        Public Property Edge As Edge
    End Class

    Private Const Eps As Double = 0.000000001
    Private ReadOnly _Edges As List(Of Edge)
    Private _A As Double()(), _N As Double()(), _D As Double()(), _W As Double()
    Private _Arcs As List(Of Double()())()
    Private _Faces As List(Of OutputFace)

    Private Class WVertex
        Public P As Double()          ' position (x, y) at the current time
        Public Start As Double()      ' where it was created: x, y, z
        Public EdgeA As Integer       ' incoming edge
        Public EdgeB As Integer       ' outgoing edge
        Public V As Double()          ' velocity per unit of height
        Public Reflex As Boolean
    End Class

    Public Sub New(edges As IEnumerable(Of Edge))
        _Edges = edges.ToList
    End Sub

    ''' <summary>
    ''' Computes the skeleton; False when the polygon gives none (fewer than three edges, or an
    ''' input the wavefront cannot shrink, such as a self-intersecting outline).
    ''' </summary>
    Public Function skeleton() As Boolean
        _Faces = Nothing
        FailureReason = ""
        If _Edges Is Nothing OrElse _Edges.Count < 3 Then Return False
        Try
            Return Compute()
        Catch ex As Exception
            FailureReason = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Why the last skeleton() call gave no skeleton; empty when it gave one.
    ''' </summary>
    Public Property FailureReason As String = ""

    Public Function GetOutputFaces() As IEnumerable(Of OutputFace)
        If _Faces Is Nothing Then Return New List(Of OutputFace)
        Return _Faces
    End Function

    Private Function Compute() As Boolean
        Dim n = _Edges.Count
        ReDim _A(n - 1) : ReDim _N(n - 1) : ReDim _D(n - 1) : ReDim _W(n - 1)
        ReDim _Arcs(n - 1)
        For i = 0 To n - 1
            Dim e = _Edges(i)
            Dim dx = e.ToPoint.X - e.FromPoint.X, dy = e.ToPoint.Y - e.FromPoint.Y
            Dim len = Math.Sqrt(dx * dx + dy * dy)
            If len < 0.000001 Then Return False
            _A(i) = {e.FromPoint.X, e.FromPoint.Y}
            _D(i) = {dx / len, dy / len}
            _N(i) = {-dy / len, dx / len}                ' inwards: left of an anti-clockwise edge
            Dim slope = Math.Max(0.1, Math.Min(89.9, e.FaceSlope))
            _W(i) = 1 / Math.Tan(slope * Math.PI / 180)  ' horizontal move per unit of height
            _Arcs(i) = New List(Of Double()())
        Next

        Dim first As New List(Of WVertex)
        For i = 0 To n - 1
            Dim prev = (i + n - 1) Mod n
            first.Add(NewVertex({_A(i)(0), _A(i)(1)}, 0, prev, i))
        Next
        Dim polygons As New List(Of List(Of WVertex)) From {first}
        Dim time As Double = 0
        Dim guard = 0

        While polygons.Any
            guard += 1
            If guard > 20 * n * n + 100 Then FailureReason = "The wavefront did not shrink to nothing." : Return False
            ' Polygons reduced to two vertices close with a ridge between them.
            For Each pl In polygons.Where(Function(p) p.Count <= 2).ToList
                If pl.Count = 2 Then
                    EndVertex(pl(0), time) : EndVertex(pl(1), time)
                    Dim ridge = {New Double() {pl(0).P(0), pl(0).P(1), time}, New Double() {pl(1).P(0), pl(1).P(1), time}}
                    AddArc(pl(0).EdgeA, ridge) : AddArc(pl(0).EdgeB, ridge)
                ElseIf pl.Count = 1 Then
                    EndVertex(pl(0), time)
                End If
                polygons.Remove(pl)
            Next
            If Not polygons.Any Then Exit While

            ' The earliest event over all polygons.
            Dim bestT = Double.MaxValue, bestPoly As List(Of WVertex) = Nothing, bestI = -1, bestSplitJ = -1
            For Each pl In polygons
                Dim c = pl.Count
                For i = 0 To c - 1
                    Dim v = pl(i), u = pl((i + 1) Mod c)
                    Dim te = EdgeEventTime(v, u, time)
                    If te < bestT - Eps Then bestT = te : bestPoly = pl : bestI = i : bestSplitJ = -1
                    If v.Reflex Then
                        For j = 0 To c - 1
                            Dim x = pl(j), y = pl((j + 1) Mod c)
                            If x Is v OrElse y Is v Then Continue For
                            If y Is pl((i + c - 1) Mod c) Then Continue For
                            Dim ts = SplitEventTime(v, x, y, time)
                            ' At the same height a split goes before an edge event, so a reflex
                            ' vertex that reaches a vertex is handled as one event.
                            If ts < bestT - Eps OrElse (ts <= bestT + Eps AndAlso bestSplitJ < 0 AndAlso ts < Double.MaxValue) Then bestT = Math.Min(ts, bestT) : bestPoly = pl : bestI = i : bestSplitJ = j
                        Next
                    End If
                Next
            Next
            If bestPoly Is Nothing OrElse Double.IsInfinity(bestT) OrElse bestT = Double.MaxValue Then FailureReason = "No event left for a polygon of " & polygons.First.Count & " vertices at height " & time : Return False

            ' Everything moves to the event's height.
            Dim dt = bestT - time
            For Each pl In polygons
                For Each v In pl
                    v.P = {v.P(0) + v.V(0) * dt, v.P(1) + v.V(1) * dt}
                Next
            Next
            time = bestT

            Dim cnt = bestPoly.Count
            Dim vI = bestPoly(bestI)
            If bestSplitJ < 0 Then
                ' Edge event: the wavefront edge vI → next has shrunk to a point.
                Dim uI = bestPoly((bestI + 1) Mod cnt)
                Dim p = {(vI.P(0) + uI.P(0)) / 2, (vI.P(1) + uI.P(1)) / 2}
                vI.P = p : uI.P = p
                EndVertex(vI, time) : EndVertex(uI, time)
                Dim nv = NewVertex(p, time, vI.EdgeA, uI.EdgeB)
                Dim at = bestPoly.IndexOf(vI)
                bestPoly(at) = nv
                bestPoly.Remove(uI)
            Else
                ' Split event: the reflex vertex vI cuts the wavefront edge x → y in two.
                Dim x = bestPoly(bestSplitJ), y = bestPoly((bestSplitJ + 1) Mod cnt)
                Dim f = x.EdgeB
                EndVertex(vI, time)
                Dim n1 = NewVertex(vI.P, time, vI.EdgeA, f)
                Dim n2 = NewVertex(vI.P, time, f, vI.EdgeB)
                Dim iv = bestI, iy = (bestSplitJ + 1) Mod cnt, iy2 = iy
                If Math.Abs(y.P(0) - vI.P(0)) < 0.000001 AndAlso Math.Abs(y.P(1) - vI.P(1)) < 0.000001 Then
                    ' Vertex event: the reflex vertex meets the vertex y, which ends here too. The
                    ' first part then goes on with y's outgoing edge, after y.
                    EndVertex(y, time)
                    n1 = NewVertex(vI.P, time, vI.EdgeA, y.EdgeB)
                    iy = (iy + 1) Mod cnt
                End If
                Dim poly1 As New List(Of WVertex) From {n1}
                Dim k = iy
                While k <> iv
                    poly1.Add(bestPoly(k)) : k = (k + 1) Mod cnt
                End While
                Dim poly2 As New List(Of WVertex) From {n2}
                k = (iv + 1) Mod cnt
                While k <> iy2
                    poly2.Add(bestPoly(k)) : k = (k + 1) Mod cnt
                End While
                polygons.Remove(bestPoly)
                polygons.Add(poly1) : polygons.Add(poly2)
            End If
        End While

        _Faces = New List(Of OutputFace)
        For i = 0 To n - 1
            Dim face = BuildFace(i)
            If face Is Nothing Then _Faces = Nothing : FailureReason = "The face of edge " & i & " does not close." : Return False
            _Faces.Add(New OutputFace With {.Points = face, .Edge = _Edges(i)})
        Next
        Return True
    End Function

    Private Function NewVertex(p As Double(), t As Double, edgeA As Integer, edgeB As Integer) As WVertex
        Dim v As New WVertex With {.P = {p(0), p(1)}, .Start = {p(0), p(1), t}, .EdgeA = edgeA, .EdgeB = edgeB}
        Dim na = _N(edgeA), nb = _N(edgeB)
        Dim det = na(0) * nb(1) - na(1) * nb(0)
        If Math.Abs(det) < 0.000001 Then
            ' Parallel edges: the vertex runs along their common normal.
            v.V = If(na(0) * nb(0) + na(1) * nb(1) > 0, {na(0) * _W(edgeA), na(1) * _W(edgeA)}, {0.0, 0.0})
        Else
            ' dot(V, na) = wa and dot(V, nb) = wb.
            v.V = {(_W(edgeA) * nb(1) - _W(edgeB) * na(1)) / det, (na(0) * _W(edgeB) - nb(0) * _W(edgeA)) / det}
        End If
        Dim da = _D(edgeA), db = _D(edgeB)
        v.Reflex = da(0) * db(1) - da(1) * db(0) < -0.000001
        Return v
    End Function

    ''' <summary>
    ''' When the wavefront edge v → u (on v's outgoing edge) shrinks to nothing; MaxValue if never.
    ''' </summary>
    Private Function EdgeEventTime(v As WVertex, u As WVertex, now As Double) As Double
        Dim d = _D(v.EdgeB)
        Dim len = (u.P(0) - v.P(0)) * d(0) + (u.P(1) - v.P(1)) * d(1)
        Dim rate = (u.V(0) - v.V(0)) * d(0) + (u.V(1) - v.V(1)) * d(1)
        If len <= Eps Then Return now
        If rate >= -Eps Then Return Double.MaxValue
        Return now - len / rate
    End Function

    ''' <summary>
    ''' When the reflex vertex v reaches the wavefront edge x → y (inside its ends); MaxValue if never.
    ''' </summary>
    Private Function SplitEventTime(v As WVertex, x As WVertex, y As WVertex, now As Double) As Double
        Dim f = x.EdgeB
        If f = v.EdgeA OrElse f = v.EdgeB Then Return Double.MaxValue
        Dim nf = _N(f)
        ' Distance of v from the moving line of f: g(t) = g0 + rate * (t - now).
        Dim g0 = (v.P(0) - x.P(0)) * nf(0) + (v.P(1) - x.P(1)) * nf(1)
        Dim rate = v.V(0) * nf(0) + v.V(1) * nf(1) - _W(f)
        If g0 < -0.000001 OrElse rate >= -Eps Then Return Double.MaxValue
        Dim t = now - g0 / rate
        If t < now - Eps Then Return Double.MaxValue
        Dim dt = t - now
        Dim hit = {v.P(0) + v.V(0) * dt, v.P(1) + v.V(1) * dt}
        Dim xs = {x.P(0) + x.V(0) * dt, x.P(1) + x.V(1) * dt}
        Dim ys = {y.P(0) + y.V(0) * dt, y.P(1) + y.V(1) * dt}
        Dim d = _D(f)
        Dim sHit = (hit(0) - xs(0)) * d(0) + (hit(1) - xs(1)) * d(1)
        Dim sEnd = (ys(0) - xs(0)) * d(0) + (ys(1) - xs(1)) * d(1)
        ' A hit on the end vertex y counts (a vertex event); one on the start x is the end of the
        ' wavefront edge before, and is found there.
        If sHit < 0.000001 OrElse sHit > sEnd + 0.000001 Then Return Double.MaxValue
        Return t
    End Function

    Private Sub EndVertex(v As WVertex, t As Double)
        Dim arc = {v.Start, New Double() {v.P(0), v.P(1), t}}
        AddArc(v.EdgeA, arc)
        AddArc(v.EdgeB, arc)
    End Sub

    Private Sub AddArc(edge As Integer, arc As Double()())
        If Dist(arc(0), arc(1)) < 0.000001 Then Return
        _Arcs(edge).Add(arc)
    End Sub

    Private Shared Function Dist(a As Double(), b As Double()) As Double
        Return Math.Sqrt((a(0) - b(0)) ^ 2 + (a(1) - b(1)) ^ 2 + (a(2) - b(2)) ^ 2)
    End Function

    ''' <summary>
    ''' The face of an edge: from its start to its end, then along the skeleton arcs of the edge
    ''' back to its start.
    ''' </summary>
    Private Function BuildFace(i As Integer) As List(Of Point)
        Dim e = _Edges(i)
        Dim startP = New Double() {e.FromPoint.X, e.FromPoint.Y, 0}
        Dim endP = New Double() {e.ToPoint.X, e.ToPoint.Y, 0}
        Dim face As New List(Of Point) From {New Point(startP(0), startP(1), 0), New Point(endP(0), endP(1), 0)}
        Dim arcs = _Arcs(i).ToList
        Dim current = endP
        Dim tol = 0.00001
        While arcs.Any
            Dim nextArc = arcs.FirstOrDefault(Function(a) Dist(a(0), current) < tol OrElse Dist(a(1), current) < tol)
            If nextArc Is Nothing Then Return Nothing
            arcs.Remove(nextArc)
            current = If(Dist(nextArc(0), current) < tol, nextArc(1), nextArc(0))
            If Dist(current, startP) < tol Then Exit While
            face.Add(New Point(current(0), current(1), current(2)))
        End While
        If Dist(current, startP) >= tol Then Return Nothing
        ' The face is handed out walked the other way: its skeleton points from the start's side
        ' to the end's, then the edge's end and start.
        face.Reverse()
        Return face
    End Function
End Class
End Namespace
