' Finds candidate room outlines on the building's active floor. It collects the left and right
' lines of every wall and the parts of column outlines not covered by a host wall, flattens them
' to Z=0 and passes them to a PolygonDetector. Polygons that enclose another polygon, or whose
' centre lies inside an existing room on that floor, are then dropped. Each remaining polygon is
' returned paired with a copy offset 0.3 inward. Columns, and the walls used for column checks,
' are read at construction, while wall lines are read again on each call.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Graphs
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.Constants

Namespace Tools

   Public Class RoomBoundaryDetector

      Private building As Building
      Private walls As List(Of Wall)
      Private columns As List(Of Column)
      ''' <summary>
      ''' When true, wall and column lines are debug-drawn and the flag is also passed to the
      ''' polygon solver.
      ''' </summary>
      Private debug As Boolean

      Friend Sub New(ByVal building As Building, Optional debug As Boolean = False)
         Me.building = building
         Me.walls = building.GetWalls(building.ActiveFloor)
         Me.columns = building.GetColumns(building.ActiveFloor)
         Me.debug = debug
      End Sub

      Friend Function DetectPossibleRooms() As IEnumerable(Of Tuple(Of Polygon, Polygon))
         Dim foundRooms As List(Of Polygon) = DiscoverRoomBoundaries()

         ' Polygons that yield no inset become Nothing and are filtered out here.
         Return foundRooms.Select(Function(pol) ToPossibleRoom(pol)).
                           Where(Function(r) r IsNot Nothing).
                           ToList()
      End Function

      Private Function ToPossibleRoom(polygon As Polygon) As Tuple(Of Polygon, Polygon)
         Dim insetPolygons As List(Of Geometry.Polyline) = polygon.GetOffsetInside(0.3)
         ' If the inward offset gives no polyline, Nothing is returned so the caller discards this
         ' polygon.
         If Not insetPolygons.Any() Then Return Nothing

         ' When the offset gives several polylines, only the first is used.
         Dim insetPolygon As New Polygon(insetPolygons.First())
         Return New Tuple(Of Polygon, Polygon)(polygon, insetPolygon)
      End Function

      Private Function DiscoverRoomBoundaries() As List(Of Polygon)
         Dim boundaryLines As List(Of Line) = GetBoundingLines().ToList()

         Dim detector As New PolygonDetector()
         Dim foundRooms As List(Of Polygon) = detector.Solve(boundaryLines, debug)
         ' Enclosing polygons are removed first, so a polygon drawn around two smaller ones is
         ' dropped and the two smaller ones remain; the existing-room check then runs on what is
         ' left.
         foundRooms = foundRooms.Except(GetPolygonsThatEncloseOthers(foundRooms)).ToList()
         foundRooms = foundRooms.Except(GetPolygonsThatLieInsideExistingRooms(foundRooms)).ToList()
         Return foundRooms
      End Function

      Private Function GetPolygonsThatEncloseOthers(polygons As IEnumerable(Of Polygon)) As IEnumerable(Of Polygon)
         ' Every polygon is tested against every other one, with a tolerance of 0.0001.
         Return polygons.Where(Function(outer) polygons.Except({outer}).Any(Function(inner) outer.Encloses(inner, 0.0001)))
      End Function

      Private Function GetPolygonsThatIncludeWalls(polygons As IEnumerable(Of Polygon)) As IEnumerable(Of Polygon)
         Return polygons.Where(Function(pol) walls.Any(Function(w)
                                                          Dim wallMidLineMidPoints As List(Of Point) = w.MidLineDots()
                                                          ' A polygon is kept if it includes any midline point
                                                          ' of any wall.
                                                          Return wallMidLineMidPoints.Any(Function(md) pol.Includes(md))
                                                       End Function))
      End Function

      Private Function GetPolygonsThatLieInsideExistingRooms(polygons As IEnumerable(Of Polygon)) As IEnumerable(Of Polygon)
         Dim rooms As IEnumerable(Of Room) = building.Rooms.Where(Function(r) r.Floor Is building.ActiveFloor)
         ' Only the polygon's centre is tested, with a tolerance of 0.05, so a polygon that only
         ' partly overlaps an existing room is kept.
         Return polygons.Where(Function(pol) rooms.Any(Function(r) r.IsPointInside(pol.Center(), 0.05)))
      End Function

      Private Function GetBoundingLines() As IEnumerable(Of Line)
         Dim wallLines As IEnumerable(Of Line) = GetWallLines()
         If debug Then wallLines.ToList().ForEach(Sub(wl) wl.DebugDraw(Color.Yellow, VdConstLineWeight.LW_0, "SOLID", False))
         Dim columnLines As IEnumerable(Of Line) = GetColumnLines()
         If debug Then columnLines.ToList().ForEach(Sub(wl) wl.DebugDraw(Color.Orange, VdConstLineWeight.LW_0, "SOLID", False))
         Return wallLines.Concat(columnLines).Select(Function(l) l.WithZ(0))
      End Function

      Private Function GetWallLines() As IEnumerable(Of Line)
         Dim walls As List(Of Wall) = building.GetWalls(building.ActiveFloor)
         Return walls.SelectMany(Function(w) w.LeftRightLines).
                      Select(Function(l) l.WithZ(0))
      End Function

      Private Function GetColumnLines() As IEnumerable(Of Line)
         Return columns.SelectMany(Function(c) GetColumnLines(c)).
                        Select(Function(l) l.WithZ(0))
      End Function

      Private Function GetColumnLines(column As Column) As IEnumerable(Of Line)
         ' Host walls are those whose bounding boxes overlap the column's bounding box within
         ' 0.001.
         Dim hosts = walls.Where(Function(w) w.BoundingBox.Overlaps(column.BoundingBox, 0.001F))

         Dim lines As New List(Of Line)
         Dim noWall As Boolean = True
         For Each baseSide As Line In column.Bottom.LineSegments.Select(Function(l) l.WithZ(0)).ToList()
            ' Each side of the column base is intersected with every flattened segment of each
            ' host wall's gross outline.
            Dim wallSideIntersections = hosts.SelectMany(Function(w) w.GrossPolyline.LineSegments.Select(Function(l) l.WithZ(0))).
                                              Select(Function(wl) wl.LineIntersection(baseSide, 0.0001))

            ' Only the longest overlap is subtracted from the side, so a side touched by two walls
            ' keeps the shorter overlap.
            Dim overlap As Line = wallSideIntersections.Where(Function(c) c IsNot Nothing).
                                                        OrderByDescending(Function(c) c.Length).
                                                        FirstOrDefault()

            If overlap IsNot Nothing Then noWall = False
            lines.AddRange(baseSide.Subtract(overlap))
         Next

         ' A column that meets no host wall on any side contributes no lines at all.
         If noWall Then Return New List(Of Line)
         Return lines
      End Function

   End Class

End Namespace
