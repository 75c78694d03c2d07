Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Tools
Partial Public Class WallTool

    ''' <summary>
    ''' When the end of the wall with the given polarity is moved, the vertices of the extra part
    ''' (the pieces added on the wall, e.g. under a sloping roof) that stand at that end follow it:
    ''' every vertex within the wall thickness of the moved point, in plan, is displaced in X and Y
    ''' as the point is. Their heights stay. A point of another polarity, or of none, changes
    ''' nothing here.
    ''' </summary>
    Private Shared Function GetExtraPartChanges(extraPart As WallExtraPart, pointMoved As aPoint, newLocation As aPoint,
                                         thickness As Double, polarity As Wall.PointPolarity) As IEnumerable(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)
        If polarity = Wall.PointPolarity.Undefined OrElse pointMoved.Polarity <> polarity Then Return changes

        Dim dx As Double = newLocation.X - pointMoved.X
        Dim dy As Double = newLocation.Y - pointMoved.Y
        ' A vertex shared by two of the polylines is one object; it is moved once.
        Dim moved As New HashSet(Of Point)
        For Each pl In {extraPart.Bottom, extraPart.Top, extraPart.Exterior, extraPart.Interior}
            If pl Is Nothing Then Continue For
            For Each v In pl.Vertexes
                If moved.Contains(v) Then Continue For
                If v.Distance2D(pointMoved) <= thickness Then
                    moved.Add(v)
                    changes.Add(New UndoableChange(v, "X", v.X + dx, v.X))
                    changes.Add(New UndoableChange(v, "Y", v.Y + dy, v.Y))
                End If
            Next
        Next
        Return changes
    End Function

End Class
End Namespace
