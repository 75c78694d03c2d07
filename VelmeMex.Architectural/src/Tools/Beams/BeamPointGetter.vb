' Builds a BeamPoint for the beam tool from the cursor's ortho point and tries to attach it to a
' wall or to a pair of columns on the active floor. GetPoint drives everything in a fixed order.
' It captures the point and gathers nearby walls and columns into fields. The snap methods then
' fill the point's snap properties, the beam outline is taken from whichever snap is set, and last
' come the existing beams that outline overlaps. The helpers read the point and the cached
' collections, so they only work after GetPoint has set them.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.Collections
Imports VectorDraw.Professional.vdObjects

Namespace Tools.Beams
Friend Class BeamPointGetter
    Private constructionType As ConstructionType
    Private building As Building
    Private document As vdDocument
    Private point As BeamPoint
    Private nearbyWalls As IEnumerable(Of Wall)
    Private nearbyColumns As IEnumerable(Of Column)

    Friend Sub New(ByVal building As Building, document As vdDocument, constructionType As ConstructionType)
        Me.constructionType = constructionType
        Me.building = building
        Me.document = document
    End Sub

    Friend Function GetPoint() As BeamPoint
        point = New BeamPoint(document.ActiveLayOut.ActiveAction.OrthoPoint, constructionType)
        ' With no construction type there is no thickness for the search box or the outline, so
        ' the bare point is returned without snapping.
        If constructionType Is Nothing Then
            Return point
        End If
        ' These are deferred LINQ queries, so each later Count, Any or SelectMany runs the filter
        ' again.
        nearbyWalls = GetNearByWalls()
        nearbyColumns = GetNearbyColumns()
        ' Or evaluates both sides, so column snapping still runs after a wall snap succeeds;
        ' GetPolyline then gives the wall priority.
        Dim isSnappedToFigure = TrySnapToWall() Or TrySnapToColumns()
        point.Polyline = GetPolyline()
        point.OverlappingBeams = GetOverlappingBeams().ToList()
        Return point
    End Function

    ''' <summary>
    ''' Keeps columns whose bounding-box center lies within 50 drawing units of the point, measured
    ''' in plan.
    ''' </summary>
    Private Function GetNearbyColumns() As IEnumerable(Of Column)
        Return building.Elements.
                  Where(AddressOf building.ActiveFloor.GetElementsFilter).
                  OfType(Of Column)().
                  Where(Function(c) c.BoundingBox.Center.Distance2D(point) < 50)
    End Function

    ''' <summary>
    ''' A wall qualifies when its bounding box, grown by the beam thickness, contains the point, so
    ''' the cursor may sit slightly outside the wall itself.
    ''' </summary>
    Private Function GetNearByWalls() As IEnumerable(Of Wall)
        Return building.Elements.
                  Where(AddressOf building.ActiveFloor.GetElementsFilter).
                  OfType(Of Wall)().
                  Where(Function(w) w.BoundingBox.GetExpandedBy(constructionType.Thickness).Includes(point))
    End Function

    Private Function TrySnapToWall() As Boolean
        If Not building.ToolSettings.BeamsSnapToWalls Then
            Return False
        End If
        point.SnappedWall = GetSnappedWall()
        Return point.SnappedWall IsNot Nothing
    End Function

    Private Function GetSnappedWall() As SnappedWall
        ' Only walls not connected to any other wall can be snapped; the first match whose gross
        ' outline holds the point wins.
        Dim wall As Wall = nearbyWalls.FirstOrDefault(Function(w) w.GrossPolyline.Includes(point) AndAlso Not w.IsConnectedWithAny)
        If wall Is Nothing Then
            Return Nothing
        End If
        Return New SnappedWall(wall, Nothing)
    End Function


    Private Function TrySnapToColumns() As Boolean
        ' A beam between columns needs at least two candidates, so a single nearby column never
        ' snaps.
        If Not building.ToolSettings.BeamsSnapToColumns OrElse Not nearbyColumns.Count > 1 Then
            Return False
        End If
        ' A point inside any column's footprint is not snapped to columns at all.
        Dim areOnSameLevel As Boolean = nearbyColumns.Any(Function(c) c.Bottom.Includes(point))
        If areOnSameLevel Then
            Return False
        End If
        point.SnappedColumnsCouple = GetSnappedColumnsCouple()
        If point.SnappedColumnsCouple IsNot Nothing Then
            Return True
        End If
        ' Without a column couple, the point falls back to each bottom edge's midpoint and
        ' endpoints, within ten pixels converted to drawing units.
        Dim facePoints = nearbyColumns.SelectMany(Function(c) c.Bottom.LineSegments).SelectMany(Function(l) {l.MidPoint, l.FromPoint, l.ToPoint}).ToList()
        Dim isSnappedToFacePoint = point.SnapTo(facePoints, document.ActiveLayOut.PixelSize * 10, Nothing)
        If isSnappedToFacePoint Then
            point.SnapFigures = ActionDrawFigures.GetSnapToPointFigures(document, point.TogPoint(), Nothing)
        End If
        Return isSnappedToFacePoint
    End Function

    Private Function GetSnappedColumnsCouple() As SnappedColumnsCouple
        ' Columns whose snap boxes hold the point are paired. Only parallel pairs with the point
        ' between them are kept, and the closest pair by ColumnDistance wins; if none remain, the
        ' result is Nothing.
        Dim couples = nearbyColumns.Where(Function(c) c.SnapBoxesContain(point)).ToDistinctCouples()
        Dim sortedList = couples.Where(Function(c) c.Item1.IsParallelTo(c.Item2)). _
                                 Select(Function(c) New SnappedColumnsCouple(c.Item1, c.Item2)). _
                                 Where(Function(couple) couple.PointIsBetweenTheColumns(point)).OrderBy(Function(c) c.ColumnDistance).ToList()
        Return sortedList.FirstOrDefault()
    End Function

    Private Function GetPolyline() As Geometry.Polyline
        Dim beamPolyline As Geometry.Polyline = Nothing
        If point.SnappedWall IsNot Nothing Then
            beamPolyline = GetPolylineFromSnappedWall()
        ElseIf point.SnappedColumnsCouple IsNot Nothing Then
            ' The column-couple outline uses the thickness of constructionType.
            beamPolyline = point.SnappedColumnsCouple.GetBeamPolyline(point, constructionType.Thickness)
        End If
        ' The null-conditional call skips this when neither snap produced an outline.
        beamPolyline?.WithZ(building.ActiveFloor.Elevation)
        Return beamPolyline
    End Function

    Private Function GetPolylineFromSnappedWall() As Geometry.Polyline
        ' The rectangle starts from one of the wall's side lines, picked by its distance ordering
        ' from the point, and takes the beam thickness as its width.
        Dim supportingLine As Line = point.SnappedWall.Wall.LeftRightLines.GetOrderedByDistance(point, 1, False).Last()
        Return Geometry.Polyline.GetRectangle(supportingLine, point, constructionType.Thickness)
    End Function

    Private Function GetOverlappingBeams() As IEnumerable(Of Beam)
        ' Returns an empty list when overlap checking is off or the point has no outline.
        If Not building.ToolSettings.BeamsCheckForOverlaps OrElse point.Polyline Is Nothing Then
            Return New List(Of Beam)()
        End If
        ' Bounding boxes are a cheap prefilter with a 0.001 tolerance before the exact
        ' intersection test.
        Dim bigBox = New Box(point.Polyline)
        Return building.Elements.
                        Where(AddressOf building.ActiveFloor.GetElementsFilter).
                        OfType(Of Beam).Where(Function(b) b.BoundingBox.Overlaps(bigBox, 0.001F)).
                        Where(Function(b)
                                  Dim intersection = b.Bottom.GetIntersection(point.Polyline)
                                  ' A beam counts only if the intersection has more than two
                                  ' vertexes, so beams that just touch along an edge or at a point
                                  ' are ignored.
                                  Return intersection IsNot Nothing AndAlso intersection.Vertexes.Count > 2
                              End Function)
    End Function
End Class
End Namespace
