Imports VelmeMex.Geometry

Namespace Elements
''' <summary>
''' Queries over sets of walls.
''' </summary>
Public Module WallExtensions
    ''' <summary>
    ''' The wall whose middle line passes nearest to the point, seen in plan (distance to the
    ''' segment, not to its endless line); Nothing for no walls or no point.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function GetClosestTo(ByVal walls As IEnumerable(Of Wall), ByVal point As Point) As Wall
        If walls Is Nothing OrElse point Is Nothing Then Return Nothing
        Return walls.Where(Function(w) w.MiddleLine IsNot Nothing).
            OrderBy(Function(w) DistanceToSegment2D(point, w.MiddleLine)).
            FirstOrDefault()
    End Function

    ''' <summary>
    ''' Plan distance from the point to the segment: to its nearest end when the foot of the
    ''' perpendicular falls outside it.
    ''' </summary>
    Private Function DistanceToSegment2D(p As Point, l As Line) As Double
        Dim dx = l.ToPoint.X - l.FromPoint.X
        Dim dy = l.ToPoint.Y - l.FromPoint.Y
        Dim len2 = dx * dx + dy * dy
        Dim t As Double = 0
        If len2 > 0 Then t = System.Math.Max(0, System.Math.Min(1, ((p.X - l.FromPoint.X) * dx + (p.Y - l.FromPoint.Y) * dy) / len2))
        Dim fx = l.FromPoint.X + t * dx
        Dim fy = l.FromPoint.Y + t * dy
        Return System.Math.Sqrt((p.X - fx) ^ 2 + (p.Y - fy) ^ 2)
    End Function
End Module
End Namespace
