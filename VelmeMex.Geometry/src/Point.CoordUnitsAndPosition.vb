Partial Public Class Point

    ''' <summary>
    ''' Length unit codes of the units table (category Length = 800).
    ''' </summary>
    Public Enum CoordUnits As Integer
        m = 801
        ft = 802
        cm = 803
        inch = 804
        mm = 805
    End Enum

    ''' <summary>
    ''' Adds the coordinates; the result takes the units of the left point.
    ''' </summary>
    Public Shared Operator +(p1 As Point, p2 As Point) As Point
        Return New Point(p1.X + p2.X, p1.Y + p2.Y, p1.Z + p2.Z)
    End Operator

    ''' <summary>
    ''' True when the point sits on a corner of the grid of the given spacing, that is when both X
    ''' and Y are whole multiples of <paramref name="distance"/>.
    ''' </summary>
    Public Function CornerPoint(distance As Double) As Boolean
        If distance <= 0 Then Return False
        Dim tol = distance * 0.000001
        Dim rx = System.Math.Abs(X / distance - System.Math.Round(X / distance)) * distance
        Dim ry = System.Math.Abs(Y / distance - System.Math.Round(Y / distance)) * distance
        Return rx <= tol AndAlso ry <= tol
    End Function

    ''' <summary>
    ''' True when the point lies inside the polyline's outline seen from above (Z ignored); points
    ''' on the outline count as outside.
    ''' </summary>
    Public Function InsidePolylineXYPlane(pl As Polyline) As Boolean
        If pl Is Nothing OrElse pl.Vertexes.Count < 3 Then Return False
        Dim inside As Boolean = False
        Dim n = pl.Vertexes.Count
        Dim j = n - 1
        For i = 0 To n - 1
            Dim a = pl.Vertexes(i), b = pl.Vertexes(j)
            If (a.Y > Y) <> (b.Y > Y) AndAlso X < (b.X - a.X) * (Y - a.Y) / (b.Y - a.Y) + a.X Then inside = Not inside
            j = i
        Next
        Return inside
    End Function

End Class
