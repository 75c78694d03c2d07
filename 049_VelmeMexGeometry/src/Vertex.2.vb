Partial Public Class Vertex

    ''' <summary>
    ''' True when this vertex has the coordinates of any of the points (3D, within 0.001).
    ''' </summary>
    Public Function SameCoordsAs(ParamArray points() As Point) As Boolean
        If points Is Nothing Then Return False
        Return points.Any(Function(p) p IsNot Nothing AndAlso Me.Equals3D(p, 0.001))
    End Function

    ''' <summary>
    ''' The foot of the perpendicular from this vertex on the plane, or Nothing when the plane has
    ''' no normal.
    ''' </summary>
    Public Function ProjectOn(plane As Plane) As Point
        If plane Is Nothing OrElse plane.Normal Is Nothing Then Return Nothing
        Dim n = plane.Normal.Normalized()
        If n.Length = 0 OrElse Double.IsNaN(n.x) Then Return Nothing
        Dim d = plane.GetDistance(Me)
        Return New Point(X - n.x * d, Y - n.y * d, Z - n.z * d)
    End Function

End Class
