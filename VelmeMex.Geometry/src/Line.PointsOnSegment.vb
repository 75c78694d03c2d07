Partial Public Class Line

    ''' <summary>
    ''' True when this segment holds the whole of <paramref name="part"/> and runs on past it, so
    ''' that a piece of this segment lies outside the part.
    ''' </summary>
    Public Function IsExtendedAtPoint(part As Line, Optional tolerance As Double = 0.0001) As Boolean
        If part Is Nothing Then Return False
        If Not Includes(part.FromPoint, tolerance) OrElse Not Includes(part.ToPoint, tolerance) Then Return False
        Return Me.Length > part.Length + tolerance
    End Function

    ''' <summary>
    ''' True when the point is this segment's start or end point (within the tolerance, in 3D).
    ''' </summary>
    Public Function PointAtEndPoint(point As Point, Optional tolerance As Double = 0.0001) As Boolean
        If point Is Nothing Then Return False
        Return FromPoint.Equals3D(point, tolerance) OrElse ToPoint.Equals3D(point, tolerance)
    End Function

    ''' <summary>
    ''' True when the point lies on this segment, between its ends, within the tolerance (3D).
    ''' </summary>
    Public Function Includes(point As Point, Optional tolerance As Double = 0.001) As Boolean
        If point Is Nothing Then Return False
        Dim dx = ToPoint.X - FromPoint.X, dy = ToPoint.Y - FromPoint.Y, dz = ToPoint.Z - FromPoint.Z
        Dim len2 = dx * dx + dy * dy + dz * dz
        If len2 = 0 Then Return FromPoint.Equals3D(point, tolerance)
        ' Parameter of the foot of the perpendicular, clamped to the segment.
        Dim t = ((point.X - FromPoint.X) * dx + (point.Y - FromPoint.Y) * dy + (point.Z - FromPoint.Z) * dz) / len2
        t = System.Math.Max(0, System.Math.Min(1, t))
        Dim fx = FromPoint.X + dx * t - point.X, fy = FromPoint.Y + dy * t - point.Y, fz = FromPoint.Z + dz * t - point.Z
        Return System.Math.Sqrt(fx * fx + fy * fy + fz * fz) <= tolerance
    End Function

    ''' <summary>
    ''' True when <paramref name="line"/> lies on this segment: both its ends are within
    ''' distanceTolerance of it, and it is at least lengthThreshold long.
    ''' </summary>
    Public Function IsOnMe(line As Line, Optional distanceTolerance As Double = 0.0001, Optional lengthThreshold As Double = 0.1) As Boolean
        If line Is Nothing Then Return False
        If line.Length < lengthThreshold Then Return False
        Return Includes(line.FromPoint, distanceTolerance) AndAlso Includes(line.ToPoint, distanceTolerance)
    End Function

    ''' <summary>
    ''' Points along the segment every <paramref name="clearance"/> from its start, leaving out
    ''' both ends. A segment of 1.2 with clearance 0.5 gives the points at 0.5 and 1.0.
    ''' </summary>
    Public Function SamePointDistanceFromStart(clearance As Double) As IEnumerable(Of Point)
        Dim ret As New List(Of Point)
        If clearance <= 0 Then Return ret
        Dim len = Me.Length
        Dim d = clearance
        While d < len - 0.000001
            Dim t = d / len
            ret.Add(New Point(FromPoint.X + (ToPoint.X - FromPoint.X) * t,
                              FromPoint.Y + (ToPoint.Y - FromPoint.Y) * t,
                              FromPoint.Z + (ToPoint.Z - FromPoint.Z) * t))
            d += clearance
        End While
        Return ret
    End Function

End Class
