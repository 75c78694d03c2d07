' Collects snap lines for the active floor (wall exterior lines, plus column bottom edges lying
' along a wall) and uses them to turn the cursor into a Point. All snap data is gathered once, in
' the constructor. GetPoint then tries wall and column line endpoints first. Next, if orientation
' is vertical, it tries every column corner, then any snap line. Otherwise it returns an unsnapped
' point. The columns field is filled as a side effect of building the snap lines, which GetPoint
' relies on.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Actions

Namespace Tools.ThermalBridges
Friend Class PointGetter
    Private document As VectorDraw.Professional.vdObjects.vdDocument
    Private building As Building
    Private snapLines As SnapLine()
    Private columns As Column()

    Public Sub New(ByVal building As Building, ByVal document As VectorDraw.Professional.vdObjects.vdDocument)
        Me.building = building
        Me.document = document
        ' Computed only here, so a later change of active floor or elements needs a new
        ' PointGetter.
        snapLines = GetSnapLines
    End Sub

    Private Function GetSnapLines() As SnapLine()
        Dim result As New List(Of SnapLine)
        Dim wallLines = GetWallLines()
        result.AddRange(wallLines)
        ' Wall lines must exist first: column edges are filtered against them, and this call also
        ' fills the columns field.
        Dim columnLines = GetColumnLines(wallLines)
        result.AddRange(columnLines)
        Return result.ToArray
    End Function

    Private Function GetWallLines() As SnapLine()
        ' Is compares references, so only elements whose Floor is the very ActiveFloor object are
        ' kept.
        Dim walls() As Wall = (From w In building.Elements.OfType(Of Wall)
                               Where w.Floor Is building.ActiveFloor
                               ).ToArray
        Dim wallLines = (From w In walls
                               Select New SnapLine(w, w.ExteriorLine)).ToArray
        Return wallLines
    End Function

    Private Function GetColumnLines(ByVal wallLines As SnapLine()) As SnapLine()
        columns = (From w In building.Elements.OfType(Of Column)
                               Where w.Floor Is building.ActiveFloor
                               ).ToArray

        Dim columnLines = (From column In columns
                           From segment In GetColumnExteriorLineSegments(column, wallLines)
                           Select segment
                          ).ToArray

        Return columnLines
    End Function

    ''' <summary>
    ''' A column edge counts as exterior only when both its endpoints lie within 0.001 of some wall
    ''' line as returned by GetExtended(1).
    ''' </summary>
    Private Function GetColumnExteriorLineSegments(column As Column, wallLines As SnapLine()) As SnapLine()
        Return (From segment In column.Bottom.LineSegments
                Where (From wl In wallLines
                       Let wlExt = wl.GetExtended(1)
                       Where segment.BothPointsOn(wlExt, 0.001)
                       ).Any
                Select New SnapLine(column, segment)
               ).ToArray
    End Function
    Private Function GetExteriorLines(column As Column, wallLines As Line()) As SnapLine()
        Return (From segment In column.Bottom.LineSegments
                Where (From wl In wallLines
                       Where segment.Touches(wl, False, 0.001)
                       ).Any
                Select New SnapLine(column, segment)
               ).ToArray
    End Function

    Friend Function GetPoint(settings As BuildSettings, pointType As Point.PointType) As Point
        Dim location = New Geometry.Point(document.ActiveLayOut.ActiveAction.OrthoPoint, 1)
        ' Ten screen pixels in drawing units, so snapping feels the same at any zoom; a PixelSize
        ' of 0.02 gives 0.2.
        Dim tolerance = (10 * document.ActiveLayOut.PixelSize)
        For Each snap In snapLines
            ' Returns a copy of the endpoint rather than the cursor location; wall lines come
            ' before column lines, so the first match wins.
            If snap.FromPoint.Equals2D(location, tolerance) Then Return New Point(snap.FromPoint.Copy, snap, pointType, settings)
            If snap.ToPoint.Equals2D(location, tolerance) Then Return New Point(snap.ToPoint.Copy, snap, pointType, settings)
        Next
        If settings.Orientation = Orientation.Vertical Then
            For Each col In columns
                For Each ext In col.Bottom.LineSegments
                    ' Tests every column edge, not only the exterior ones in snapLines, wrapping
                    ' the matching edge in a new SnapLine.
                    If location.SnapTo(ext.FromPoint, tolerance) Then Return New Point(location, New SnapLine(col, ext), pointType, settings)
                    If location.SnapTo(ext.ToPoint, tolerance) Then Return New Point(location, New SnapLine(col, ext), pointType, settings)
                Next
            Next
        End If

        For Each wl In snapLines
            If location.SnapTo(wl, tolerance) Then Return New Point(location, wl, pointType, settings)
        Next
        ' Nothing was near enough, so the point carries no snap line.
        Return New Point(location, pointType, settings)
    End Function

End Class
End Namespace
