' Positions a column's outline against the walls of the active floor and records which walls it
' touches. SnapToWalls stores the column in the point field and gathers nearby walls. If the
' column lies inside a wall, it snaps to that wall or, for square columns, to a right-angle
' corner; otherwise it snaps to the nearest exposed wall line. It then adds cut lines to every
' snapped wall. SetOverlaps reads the point field and the nearbyWalls set by the last SnapToWalls
' call, so call it afterwards with the same point.
Imports VelmeMex.Geometry

Namespace Tools.Columns

Friend Class WallSnapper

    Private building As Elements.Building
    ''' <summary>
    ''' Holds a lazy query and is reassigned only by SnapToWalls, so it stays Nothing until then;
    ''' the overlap helpers return empty lists in that case.
    ''' </summary>
    Private nearbyWalls As IEnumerable(Of Elements.Wall)
    Private proximityThreshold As Double
    ''' <summary>
    ''' The column being processed; the helpers change its Polyline, coordinates, SnappedWalls and
    ''' ExtraSnapLines in place.
    ''' </summary>
    Private point As ColumnPoint

    Friend Sub New(ByVal building As Elements.Building, ByVal proximityThreshold As Double)
        Me.building = building
        Me.proximityThreshold = proximityThreshold
    End Sub

    Friend Function SnapToWalls(ByVal point As ColumnPoint) As Boolean
        Me.point = point
        ' Returning here skips gathering walls, so nearbyWalls keeps whatever an earlier call left
        ' in it.
        If Not building.ToolSettings.ColumnsSnapToWallsAndSlabs Then Return False
        nearbyWalls = GetNearByWalls()
        ' The first wall whose gross outline encloses the point (tolerance 0.0001) decides between
        ' the inside and outside strategies.
        Dim wallBelowPoint = nearbyWalls.FirstOrDefault(Function(w) w.GrossPolyline.Encloses(point, 0.0001))
        Dim snapped = If(wallBelowPoint IsNot Nothing, SnapInsideWall(wallBelowPoint), SnapOutsideOfWalls())
        ' Cut lines are made from the final polyline, so every snapping step must finish reshaping
        ' the column before this line.
        point.SnappedWalls.ForEach(Sub(sw) sw.AddCutLines(point.Polyline))
        Return snapped
    End Function

    Private Function GetNearByWalls() As IEnumerable(Of Elements.Wall)
        ' The query is deferred and reads the point field, so each later enumeration tests the
        ' point's current coordinates. With column length 0.4, a wall's box is grown by 0.6 before
        ' the test.
        Return From w In building.Elements.Where(AddressOf building.ActiveFloor.GetElementsFilter).OfType(Of Elements.Wall)
               Where w.BoundingBox.GetExpandedBy(building.ToolSettings.ColumnLength * 1.5).Includes(point)
    End Function

    Private Function SnapInsideWall(ByVal wallBelowPoint As Elements.Wall) As Boolean
        ' Corner snapping is tried only for square columns; other columns go straight to
        ' single-wall snapping.
        Dim snappedWallCorner = If(SquareShapedColumn, GetSnappedWallCorner_RightAngle(), Nothing)
        Return If(snappedWallCorner Is Nothing, SnapInsideSingleWall(wallBelowPoint), SnapToWallsCorner(snappedWallCorner))
    End Function

    Private ReadOnly Property SquareShapedColumn As Boolean
        Get
            ' Thickness and length count as equal within 0.01, e.g. 0.30 and 0.305 give a square
            ' column.
            Return System.Math.Abs(building.DefaultValues.ColumnConstructionType.Thickness - building.ToolSettings.ColumnLength) < 0.01
        End Get
    End Property

    Private Function SnapInsideSingleWall(ByVal wall As Elements.Wall) As Boolean
        ' Starts with a rectangle centred on the point, its length along the wall's angle and its
        ' thickness fattened to both sides.
        Dim line = Geometry.Line.FromCenter(point, building.ToolSettings.ColumnLength, wall.Angle)
        point.Polyline = line.Fatten(building.DefaultValues.ColumnConstructionType.Thickness, Geometry.Line.FatteningDirection.Both)
        ' Steps run in order: middle line first, then a wall face, then either a face end or the
        ' wall's side lines.
        If SnapToWallMidLine(wall) Then Return True
        If SnapToWallInteriorOrExteriorLine(wall) Then
            If Not SnapToWallExteriorLineEdge(wall) Then SnapToWallSideLines(wall)
            Return True
        End If
        Return False
    End Function

    Private Function SnapToWallMidLine(ByVal wall As Elements.Wall) As Boolean
        ' The snap distance is a quarter of the wall thickness, e.g. 0.05 for a 0.2 wall.
        Dim sl = wall.ConstructionType.Thickness / 4
        Dim l = Geometry.Line.FromCenter(point, building.ToolSettings.ColumnLength, wall.Angle)
        ' Snaps to the middle line flattened to z 0, or accepts a point already within 0.001 of
        ' it.
        If l.SnapTo(wall.MiddleLine.WithZ(0), sl) OrElse point.IsOnLine(wall.MiddleLine, 0.001) Then
            ' The column line is then pulled toward the midpoint of each exposed side line within
            ' the threshold; the results are ignored.
            wall.GetExposedSideLines.ToList.ForEach(Sub(esl) l.SnapTo(esl.MidPoint, proximityThreshold))
            point.Polyline = l.Fatten(building.DefaultValues.ColumnConstructionType.Thickness, Geometry.Line.FatteningDirection.Both)
            Dim snappedWall = New SnappedWall(wall, l)
            ' Replaces ExtraSnapLines with the outline segments that pass through either end of
            ' the column line.
            point.ExtraSnapLines = wall.GrossPolyline.LineSegments.Where(Function(ls) ls.PointOnLine(l.FromPoint, 0.000001) OrElse ls.PointOnLine(l.ToPoint, 0.000001)).ToList
            point.SnappedWalls.Add(snappedWall)
            Return True
        Else
            Return False
        End If
    End Function

    Private Function SnapToWallInteriorOrExteriorLine(ByVal wall As Elements.Wall) As Boolean
        ' Uses the last line that GetOrderedByDistance returns for the wall's two face lines,
        ' limited by the wall thickness; if none is found, there is no snap.
        Dim wallSnapLine = wall.LeftRightLines.GetOrderedByDistance(CType(point, Geometry.Point), wall.Thickness, False).LastOrDefault
        If wallSnapLine Is Nothing Then Return False
        Dim sw = New SnappedWall(wall, wallSnapLine)
        point.SnappedWalls.Add(sw)
        Dim projection = point.GetProjection(wallSnapLine, False)
        ' Moves back from the face toward the point by half the column thickness so the column
        ' edge sits on the face, e.g. 0.15 for a thickness of 0.3.
        Dim snappedPoint = projection.PolarTowards(point, building.DefaultValues.ColumnConstructionType.Thickness / 2, 0)
        point.SetCoordinatesFrom(snappedPoint)
        point.Polyline = Geometry.Line.FromCenter(point, building.ToolSettings.ColumnLength, wall.MiddleLine.Angle).Fatten(building.DefaultValues.ColumnConstructionType.Thickness, Geometry.Line.FatteningDirection.Both)
        Return True
    End Function

    Private Function SnapToWallExteriorLineEdge(ByVal wall As Elements.Wall) As Boolean
        ' Looks for the first face endpoint that the polyline can snap to within the threshold;
        ' without one, the caller falls back to side lines.
        Dim projection = wall.LeftRightLines.SelectMany(Function(l) l.Points).FirstOrDefault(Function(p) point.Polyline.SnapTo(p, proximityThreshold))
        If projection Is Nothing Then Return False
        For Each overlappingWall In wall.ConnectedWalls
            If overlappingWall.GrossPolyline.Overlaps(point.Polyline) Then
                ' A connected wall at a right angle (tolerance 0.002) only records the shared
                ' segment. Any other angle reshapes the column to fit that wall first.
                If wall.MiddleLine.Perpendicular(overlappingWall.MiddleLine, 0.002) Then
                    point.SnappedWalls.Add(New SnappedWall(overlappingWall, point.Polyline.GetFirstCommonSegment(overlappingWall.GrossPolyline)))
                Else
                    point.Polyline = GetIrregularColumnPolyline(wall, overlappingWall)
                    Dim sl = point.Polyline.GetFirstCommonSegment(overlappingWall.GrossPolyline)
                    If sl IsNot Nothing Then point.SnappedWalls.Add(New SnappedWall(overlappingWall, sl))
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds a closed five-point outline. It uses the vertex on both walls, the vertex on the
    ''' snapped wall only, and that vertex's projection on the edge touching neither. It also uses
    ''' where that edge meets the other wall's interior line and that point's projection on its
    ''' exterior line.
    ''' </summary>
    Private Function GetIrregularColumnPolyline(ByVal snappedWall As Elements.Wall, ByVal overlappingWall As Elements.Wall) As Geometry.Polyline
        Try
            Dim point1 = point.Polyline.Points.FirstOrDefault(Function(p) snappedWall.GrossPolyline.IsOnPolyline(p) AndAlso overlappingWall.GrossPolyline.IsOnPolyline(p))
            Dim point2 = point.Polyline.Points.FirstOrDefault(Function(p) snappedWall.GrossPolyline.IsOnPolyline(p) AndAlso Not overlappingWall.GrossPolyline.IsOnPolyline(p))
            Dim edgeSegment = point.Polyline.LineSegments.FirstOrDefault(Function(ls) Not ls.PointOnLine(point1, 0.000001) AndAlso Not ls.PointOnLine(point2, 0.000001))
            Dim point3 = point2.GetProjection(edgeSegment, False)
            Dim intersection = edgeSegment.GetIntersection(overlappingWall.InteriorLine, True)
            Dim point4 = intersection.GetProjection(overlappingWall.ExteriorLine, False)
            Return New Geometry.Polyline(True, New Geometry.Point() {point1, point2, point3, intersection, point4})
        Catch ex As Exception
            Return point.Polyline
        End Try
    End Function

    Private Function SnapToWallSideLines(ByVal wall As Elements.Wall) As Boolean
        Dim wallSnapped = False
        Dim snapLines = wall.GetExposedSideLines.Select(Function(l) l.WithZ(0)).ToList
        For Each sl In snapLines
            If point.Polyline.SnapTo(sl, proximityThreshold, Nothing) Then
                wallSnapped = True
                ' When called from SnapInsideSingleWall, the face snap has already recorded this
                ' wall, so matches are added to ExtraSnapLines.
                Dim sw = point.SnappedWalls.FirstOrDefault(Function(snw) snw.Wall.Equals(wall))
                If sw Is Nothing Then
                    sw = New SnappedWall(wall, sl)
                    point.SnappedWalls.Add(sw)
                Else
                    point.ExtraSnapLines.Add(sl)
                End If
            End If
        Next
        Return wallSnapped
    End Function

    Private Function SnapToWallsCorner(ByVal wallCorner As WallCorner) As Boolean
        Dim ml = wallCorner.MeetLine
        ' The corner is the meet-line end lying on the first wall's exterior line. Without it, no
        ' other inside snap is tried.
        Dim corner = ml.Points.FirstOrDefault(Function(p) wallCorner.Walls.First.ExteriorLine.PointOnLine(p, 0.000001))
        If corner Is Nothing Then Return False
        Dim farPoint = ml.GetOtherPoint(corner, 0.001)
        Dim midPoint = ml.MidPoint
        ' The column goes to whichever of the corner, the far end or the midpoint is nearest.
        Dim closest = point.GetClosest(corner, farPoint, midPoint)
        Dim newPointCoordinates As Geometry.Point = Nothing
        If closest.Equals2D(corner, 0.001) Then
            ' Puts the centre half a diagonal (√2·t/2) from the corner. With t = 0.3 that is about
            ' 0.212, so the square's vertex lands on the corner.
            newPointCoordinates = farPoint.PolarTowards(corner, (System.Math.Sqrt(2) * building.DefaultValues.ColumnConstructionType.Thickness) / 2, 0)
            ' These assignments replace the whole SnappedWalls list rather than adding to it.
            point.SnappedWalls = wallCorner.Walls.Select(Function(w) New SnappedWall(w, w.InteriorLine)).ToList
        ElseIf closest.Equals2D(farPoint, 0.001) Then
            newPointCoordinates = corner.PolarTowards(farPoint, (System.Math.Sqrt(2) * building.DefaultValues.ColumnConstructionType.Thickness) / 2, 0)
            point.SnappedWalls = wallCorner.Walls.Select(Function(w) New SnappedWall(w, w.ExteriorLine)).ToList
        ElseIf closest.Equals2D(midPoint, 0.001) Then
            newPointCoordinates = midPoint
            point.SnappedWalls = wallCorner.Walls.Select(Function(w) New SnappedWall(w, w.MiddleLine)).ToList
        End If
        point.SetCoordinatesFrom(newPointCoordinates)
        ' A diagonal of t·√2 along the meet line gives a square of side t, e.g. 0.424 for t = 0.3.
        Dim line = Geometry.Line.FromCenter(newPointCoordinates, building.DefaultValues.ColumnConstructionType.Thickness * System.Math.Sqrt(2), ml.Angle)
        point.Polyline = Geometry.Polyline.GetSquareFromDiagonal(line)
        point.ExtraSnapLines.Add(ml)
        Return True
    End Function

    Private Function GetSnappedWallCorner_RightAngle() As WallCorner
        Dim sideLines = New List(Of Elements.Wall)
        ' Walls may deviate from perpendicular by up to 5 degrees, converted to radians.
        Dim maxDeviation = Geometry.Angle.DToR(5, False)
        For Each wall As Elements.Wall In nearbyWalls
            ' A wall qualifies when any of its side lines lies within the threshold of the point.
            Dim sideLine = wall.SideLines.FirstOrDefault(Function(sl) point.DistanceFromLine(sl, True) < proximityThreshold)
            If sideLine IsNot Nothing Then sideLines.Add(wall)
            ' The test runs only when exactly two walls qualify; the corner takes the second
            ' wall's side line.
            If sideLines.Count = 2 AndAlso sideLines.First.ConnectedWith(sideLines.Last) AndAlso
               sideLines.First.MiddleLine.Perpendicular(sideLines.Last.MiddleLine, maxDeviation) Then Return New WallCorner(sideLines, sideLine)
        Next
        Return Nothing
    End Function

    Private Function SnapOutsideOfWalls() As Boolean
        Dim snappedWalls = New List(Of SnappedWall)
        For Each w In nearbyWalls
            ' Takes the first exposed line in GetOrderedByDistance order and flattens it to z 0
            ' before measuring.
            Dim orderedLS = w.GetExposedLines.GetOrderedByDistance(CType(point, Geometry.Point), 1).FirstOrDefault
            If orderedLS Is Nothing Then Continue For
            orderedLS = orderedLS.WithZ(0)
            Dim projection As Geometry.Point = Nothing
            ' The first wall whose line lies within half the column length wins; projection
            ' receives the foot of the perpendicular.
            If point.DistanceFromLine(orderedLS, True, projection) < building.ToolSettings.ColumnLength / 2 Then
                ' The column runs from the wall face toward the point for its full length, so it
                ' stands perpendicular to the wall.
                Dim secondPoint = projection.PolarTowards(point, building.ToolSettings.ColumnLength, 0)
                point.Polyline = New Geometry.Line(projection, secondPoint).Fatten(building.DefaultValues.ColumnConstructionType.Thickness, Geometry.Line.FatteningDirection.Both)
                ' If the point is closer than half the thickness, the column turns: thickness
                ' becomes its depth from the wall and length its width.
                If point.DistanceFromLine(orderedLS) < building.DefaultValues.ColumnConstructionType.Thickness / 2 Then
                    secondPoint = projection.PolarTowards(point, building.DefaultValues.ColumnConstructionType.Thickness, 0)
                    point.Polyline = New Geometry.Line(projection, secondPoint).Fatten(building.ToolSettings.ColumnLength, Geometry.Line.FatteningDirection.Both)
                End If
                point.SnappedWalls.Add(New SnappedWall(w, orderedLS))
                AddOutsideSnaps(w, orderedLS)
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub AddOutsideSnaps(ByVal wall As Elements.Wall, ByVal segment As Geometry.Line)
        ' Only a wall's end (side) line allows centring on the middle line, which adds a guide
        ' line twice the column length along the wall.
        If wall.GetExposedSideLines.Any(Function(esl) esl.Equals2d(segment, True, 0.001)) Then
            Dim displacementLine As Geometry.Line = Nothing
            If point.SnapTo(wall.MiddleLine, proximityThreshold, True, displacementLine) Then
                point.Polyline.Displace(displacementLine)
                point.ExtraSnapLines.Add(Geometry.Line.FromCenter(segment.MidPoint, building.ToolSettings.ColumnLength * 2, wall.MiddleLine.Angle))
            Else
                point.Polyline.SnapTo(segment, proximityThreshold)
            End If
        Else
            point.Polyline.SnapTo(segment, proximityThreshold)
        End If
    End Sub

    Friend Sub SetOverlaps(ByVal point As ColumnPoint)
        ' The parameter receives the results, but the helpers read the point field.
        point.OverlappingWalls = GetOverlappingWalls.ToList
        point.OverlappingOpenings = GetOverlappingOpenings.ToList
        TryToCutOverlappingWalls()
    End Sub

    Private Sub TryToCutOverlappingWalls()
        ' Loops over a copy because the loop removes walls from OverlappingWalls.
        For Each ow In point.OverlappingWalls.ToList
            Dim sw = New SnappedWall(ow, Nothing)
            Dim cutLines = sw.AddCutLines(point.Polyline)
            If Not cutLines.Any Then Continue For
            ' A wall moves to SnappedWalls only if cutting yields lines and at least two wall
            ' changes; otherwise it stays overlapping.
            If sw.GetCutWallChanges(building, point.Polyline).Count < 2 Then Continue For
            point.OverlappingWalls.Remove(ow)
            point.SnappedWalls.Add(sw)
        Next
    End Sub

    Private Function GetOverlappingWalls() As IEnumerable(Of Elements.Wall)
        If Not building.ToolSettings.ColumnsCheckForOverlaps Then Return New List(Of Elements.Wall)
        ' Bounding boxes filter first (tolerance 0.001). Then a real intersection with more than
        ' two vertices is required, so touching edges do not count and a Nothing intersection
        ' gives False.
        Dim box = New Geometry.Box(point.Polyline)
        If nearbyWalls Is Nothing Then Return New List(Of Elements.Wall)
        Dim wallsInCuttingBox = From w In nearbyWalls.Where(Function(c) c.BoundingBox.Overlaps(box, 0.001F))
                                Where If(w.GrossPolyline.GetIntersection(point.Polyline)?.Vertexes.Count > 2, False)
        ' Walls already snapped with cut lines are excluded, since the column is cut into them and
        ' does not clash.
        Dim snappedOverlappingWalls = point.SnappedWalls.Where(Function(sw) sw.CutLines.Any).Select(Function(sw) sw.Wall)
        Dim result = wallsInCuttingBox.Except(snappedOverlappingWalls)
        Return result
    End Function

    Private Function GetOverlappingOpenings() As IEnumerable(Of Elements.Opening)
        If Not building.ToolSettings.ColumnsCheckForOverlaps Then Return New List(Of Elements.Opening)
        Dim box = New Geometry.Box(point.Polyline)
        If nearbyWalls Is Nothing Then Return New List(Of Elements.Opening)
        ' Applies the same two-step box and intersection test to the openings of nearby walls.
        Dim openingsInCuttingBox = nearbyWalls.SelectMany(Function(w) w.GetOpenings()).
                                   Where(Function(opening) opening.BoundingBox.Overlaps(box, 0.001F)).
                                   Where(Function(o) If(o.Polyline.GetIntersection(point.Polyline)?.Vertexes.Count > 2, False))
        Return openingsInCuttingBox
    End Function

End Class

End Namespace
