Partial Public Class Polyline

    ''' <summary>
    ''' True when the point lies in the plane of the polyline (within the tolerance); a polyline
    ''' with no plane (fewer than three vertexes, or all in a line) answers whether any of its
    ''' vertexes coincides with the point.
    ''' </summary>
    Private Shared Function AnyPointCoincides(pl As Polyline, point As Point, Optional tolerance As Double = 0.0001) As Boolean
        If pl Is Nothing OrElse point Is Nothing OrElse pl.Vertexes.Count = 0 Then Return False
        If pl.Vertexes.Any(Function(v) v.Equals3D(point, tolerance)) Then Return True
        ' Newell's normal of the outline.
        Dim nx, ny, nz As Double
        Dim c = pl.Vertexes.Count
        For i = 0 To c - 1
            Dim a = pl.Vertexes(i), b = pl.Vertexes((i + 1) Mod c)
            nx += (a.Y - b.Y) * (a.Z + b.Z)
            ny += (a.Z - b.Z) * (a.X + b.X)
            nz += (a.X - b.X) * (a.Y + b.Y)
        Next
        Dim len = System.Math.Sqrt(nx * nx + ny * ny + nz * nz)
        If len < 0.000000001 Then Return False
        Dim p0 = pl.Vertexes(0)
        Dim dist = (nx * (point.X - p0.X) + ny * (point.Y - p0.Y) + nz * (point.Z - p0.Z)) / len
        Return System.Math.Abs(dist) <= tolerance
    End Function

End Class
