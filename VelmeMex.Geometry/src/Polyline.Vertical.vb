Partial Public Class Polyline

    ''' <summary>
    ''' For two vertical faces in one vertical plane (e.g. a wall outline and a face made by
    ''' GetFaceFromBaseLine): the part of this face that lies inside the extent of the other, along
    ''' the plane and in height. Both are taken in the plane of the other face (distance along its
    ''' first horizontal edge, and Z); this face is clipped to the other's extent there and the
    ''' result is put back in 3D. Returns no polyline when they do not overlap, Nothing when the
    ''' other face has no horizontal extent.
    ''' </summary>
    Public Function VerticalIntersections(other As Polyline) As List(Of Polyline)
        If other Is Nothing OrElse other.Vertexes.Count < 2 OrElse Vertexes.Count < 3 Then Return Nothing
        ' The plane of the other face: its first vertex and the direction of its first edge with a
        ' horizontal length.
        Dim origin As Point = other.Vertexes(0)
        Dim dirX As Double = 0, dirY As Double = 0
        For i = 1 To other.Vertexes.Count - 1
            Dim dx = other.Vertexes(i).X - origin.X, dy = other.Vertexes(i).Y - origin.Y
            Dim len = Math.Sqrt(dx * dx + dy * dy)
            If len > 0.000001 Then dirX = dx / len : dirY = dy / len : Exit For
        Next
        If dirX = 0 AndAlso dirY = 0 Then Return Nothing

        Dim toU = Function(p As Point) (p.X - origin.X) * dirX + (p.Y - origin.Y) * dirY
        Dim uMin = other.Vertexes.Min(Function(v) toU(v)), uMax = other.Vertexes.Max(Function(v) toU(v))
        Dim zMin = other.Vertexes.Min(Function(v) v.Z), zMax = other.Vertexes.Max(Function(v) v.Z)

        ' This face in (u, z), clipped to the four sides of the other's extent (Sutherland-Hodgman).
        Dim pts As List(Of Double()) = Vertexes.Select(Function(v) New Double() {toU(v), v.Z}).ToList
        pts = ClipToSide(pts, 0, uMin, True)
        pts = ClipToSide(pts, 0, uMax, False)
        pts = ClipToSide(pts, 1, zMin, True)
        pts = ClipToSide(pts, 1, zMax, False)
        If pts.Count < 3 Then Return New List(Of Polyline)

        Dim result As New Polyline
        For Each p In pts
            Dim v As New Vertex(origin.X + dirX * p(0), origin.Y + dirY * p(0), p(1))
            result.Vertexes.Add(v)
        Next
        result.IsClosed = True
        result.RemoveSameVertexes(0.0001)
        If result.Vertexes.Count < 3 Then Return New List(Of Polyline)
        Return New List(Of Polyline) From {result}
    End Function

    ''' <summary>
    ''' Keeps the part of a closed (u, z) outline on one side of the line coordinate(axis) = limit:
    ''' at or above it when keepAbove, at or below otherwise.
    ''' </summary>
    Private Shared Function ClipToSide(points As List(Of Double()), axis As Integer, limit As Double, keepAbove As Boolean) As List(Of Double())
        Dim result As New List(Of Double())
        If points.Count = 0 Then Return result
        Dim inside = Function(p As Double()) If(keepAbove, p(axis) >= limit - 0.000000001, p(axis) <= limit + 0.000000001)
        For i = 0 To points.Count - 1
            Dim cur = points(i), prev = points((i + points.Count - 1) Mod points.Count)
            Dim curIn = inside(cur), prevIn = inside(prev)
            If curIn Then
                If Not prevIn Then result.Add(Cross(prev, cur, axis, limit))
                result.Add(cur)
            ElseIf prevIn Then
                result.Add(Cross(prev, cur, axis, limit))
            End If
        Next
        Return result
    End Function

    Private Shared Function Cross(a As Double(), b As Double(), axis As Integer, limit As Double) As Double()
        Dim t = (limit - a(axis)) / (b(axis) - a(axis))
        Return New Double() {a(0) + (b(0) - a(0)) * t, a(1) + (b(1) - a(1)) * t}
    End Function

End Class
