Partial Public Class Vertex

    ''' <summary>
    ''' True when this vertex has the coordinates of any of the points (3D, within 0.001).
    ''' </summary>
    Public Function SameCoordsAs(ParamArray points() As Point) As Boolean
        If points Is Nothing Then Return False
        Return points.Any(Function(p) p IsNot Nothing AndAlso Me.Equals3D(p, 0.001))
    End Function

    ''' <summary>
    ''' The point of the plane straight above or below this vertex (same X and Y), as a plan outline
    ''' is lifted onto a roof face; Nothing when the plane has no normal or is vertical.
    ''' </summary>
    Public Function ProjectOn(plane As Plane) As Point
        If plane Is Nothing OrElse plane.Normal Is Nothing Then Return Nothing
        Dim n = plane.Normal.Normalized()
        If n.Length = 0 OrElse Double.IsNaN(n.x) OrElse System.Math.Abs(n.z) < 0.000000001 Then Return Nothing
        Dim a = plane.PointA
        Return New Point(X, Y, a.Z - (n.x * (X - a.X) + n.y * (Y - a.Y)) / n.z)
    End Function

End Class
