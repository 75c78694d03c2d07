Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace UndoCommands
    ''' <summary>
    ''' Builds the undoable changes that move, elevate or mirror the geometry an element owns
    ''' (points, lines, polyline vertexes) in place. Each change sets one coordinate ("X", "Y",
    ''' "Z", or a vertex's "Bulge") on the geometry object itself, with its old value, so undo
    ''' restores it. Nothing is changed until the command is executed.
    ''' </summary>
    Public NotInheritable Class GeometryUtil

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Moves point to target in X, Y and Z.
        ''' </summary>
        Public Shared Function GetModifyPointChanges(point As Point, target As Point) As List(Of UndoableChange)
            Dim changes = GetModifyPointChanges2d(point, target)
            changes.Add(New UndoableChange(point, "Z", target.Z, point.Z))
            Return changes
        End Function

        ''' <summary>
        ''' Moves point to target in plan: X and Y only, the point keeps its Z.
        ''' </summary>
        Public Shared Function GetModifyPointChanges2d(point As Point, target As Point) As List(Of UndoableChange)
            Return New List(Of UndoableChange) From {
                New UndoableChange(point, "X", target.X, point.X),
                New UndoableChange(point, "Y", target.Y, point.Y)}
        End Function

        ''' <summary>
        ''' Moves one polyline vertex to target in plan; its elevation and bulge stay.
        ''' </summary>
        Public Shared Function GetMoveVertexChanges(vertex As Vertex, target As Point) As List(Of UndoableChange)
            Return GetModifyPointChanges2d(vertex, target)
        End Function

        ''' <summary>
        ''' Gives both ends of line the positions of the ends of newLine.
        ''' </summary>
        Public Shared Function GetModifyLineChanges(line As Line, newLine As Line) As List(Of UndoableChange)
            Dim changes = GetModifyPointChanges(line.FromPoint, newLine.FromPoint)
            changes.AddRange(GetModifyPointChanges(line.ToPoint, newLine.ToPoint))
            Return changes
        End Function

        ''' <summary>
        ''' Moves every vertex of polyline in plan by the displacement from fromPoint to toPoint.
        ''' </summary>
        Public Shared Function GetMovePolylineChanges(polyline As Polyline, fromPoint As Point, toPoint As Point) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            If polyline Is Nothing Then Return changes
            Dim dx As Double = toPoint.X - fromPoint.X
            Dim dy As Double = toPoint.Y - fromPoint.Y
            For Each v In polyline.Vertexes
                changes.Add(New UndoableChange(v, "X", v.X + dx, v.X))
                changes.Add(New UndoableChange(v, "Y", v.Y + dy, v.Y))
            Next
            Return changes
        End Function

        ''' <summary>
        ''' Sets every vertex of polyline to the elevation z.
        ''' </summary>
        Public Shared Function GetElevatePolylineChanges(polyline As Polyline, z As Double) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            If polyline Is Nothing Then Return changes
            For Each v In polyline.Vertexes
                changes.Add(New UndoableChange(v, "Z", z, v.Z))
            Next
            Return changes
        End Function

        ''' <summary>
        ''' Mirrors point on the axis (in plan).
        ''' </summary>
        Public Shared Function GetMirrorPointChanges(point As Point, axis As Line) As List(Of UndoableChange)
            Return GetModifyPointChanges2d(point, point.MirrorOn(axis))
        End Function

        ''' <summary>
        ''' Mirrors both ends of line on the axis.
        ''' </summary>
        Public Shared Function GetMirrorLineChanges(line As Line, axis As Line) As List(Of UndoableChange)
            Dim changes = GetMirrorPointChanges(line.FromPoint, axis)
            changes.AddRange(GetMirrorPointChanges(line.ToPoint, axis))
            Return changes
        End Function

        ''' <summary>
        ''' Mirrors every vertex of polyline on the axis. A mirror turns arcs the other way, so
        ''' each bulge changes sign.
        ''' </summary>
        Public Shared Function GetMirrorPolylineChanges(polyline As Polyline, axis As Line) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            If polyline Is Nothing Then Return changes
            For Each v In polyline.Vertexes
                changes.AddRange(GetMirrorPointChanges(v, axis))
                If v.Bulge <> 0 Then changes.Add(New UndoableChange(v, "Bulge", -v.Bulge, v.Bulge))
            Next
            Return changes
        End Function

    End Class
End Namespace
