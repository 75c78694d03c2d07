Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Tools.Columns

  ''' <summary>
  ''' Holds one wall a column snapped to, the snap line, and the cut lines where the column outline
  ''' crosses the wall.
  ''' </summary>
  Friend Class SnappedWall

    Public Wall As Wall
    Public SnapLine As Line
    Public CutLines As New List(Of Line)

    Private building As Building

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="wall"></param>
    ''' <param name="snapLine"></param>
    Friend Sub New(wall As Wall, snapLine As Line)
      Me.Wall = wall
      Me.SnapLine = snapLine
    End Sub

    Friend Function AddCutLines(polyline As Geometry.Polyline) As IEnumerable(Of Line)
      ' A column that encloses the whole wall gives no cut lines.
      If polyline.Encloses(Wall.GrossPolyline) Then Return New List(Of Line)
      Dim addedCutLines As New List(Of Line)
      For Each segment In polyline.LineSegments
        ''then, deduce the points of Intersection
        Dim intersect As Point = Wall.MiddleLine.GetIntersection(segment, True, Line.IntersectionType.NoExtend)
        If intersect Is Nothing Then Continue For
        ''Create a line through the intersection, long enough to cross the Wall.
        Dim cutline As Line = Line.FromCenter(intersect, 10, segment.Angle)
        ''get the lines inside the wall's gross polyline.
        cutline = cutline.GetPartsInside(Wall.GrossPolyline).FirstOrDefault
        If cutline Is Nothing Then Continue For
        ' Cuts that end on an unconnected wall corner are skipped, so such a wall is left
        ' unchanged.
        If CutLineTouchesWallUnconnectedEdge(cutline) Then Continue For
        addedCutLines.Add(cutline)
      Next
      ' This replaces the earlier cut lines rather than adding to them.
      CutLines = addedCutLines
      Return addedCutLines
    End Function

    ''' <summary>
    ''' A column is cutting out part of a wall.
    ''' The column polyline is needed to determine if a wall needs to be shortened.
    ''' This concerns exterior walls always.
    '''
    '''  then, some corner cases w.r.t. an interior wall:
    '''    /|¯¯|¯¯|¯¯\|   In this case, the interior wall should not get shortened.
    '''
    '''   /||¯¯\|   In this case, however, the wall must, in order to fit to the column.
    ''' </summary>
    ''' <param name="cutline"></param>
    ''' <returns></returns>
    Public Function CutLineTouchesWallUnconnectedEdge(cutline As Line) As Boolean
      ''Get the point of the cutline that is a vertex of the wall's gross polyline.
      Dim touchPoint = cutline.Points.FirstOrDefault(Function(clp) Wall.GrossPolyline.Vertexes.Any(Function(v) clp.Equals2D(v)))
      ' A cut line that touches no outline vertex is a real cut.
      If touchPoint Is Nothing Then Return False
      ''Now check if this point belongs to the walls polyline.
      If touchPoint.Equals2D(Wall.InteriorLine.FromPoint) Then
        ' The interior line's ends pair crosswise with the connections: FromPoint with
        ' ConnectedTo, ToPoint with ConnectedFrom. The exterior line's ends pair directly.
        Return Wall.ConnectedTo Is Nothing
      ElseIf touchPoint.Equals2D(Wall.InteriorLine.ToPoint) Then
        Return Wall.ConnectedFrom Is Nothing
      ElseIf touchPoint.Equals2D(Wall.ExteriorLine.FromPoint) Then
        Return Wall.ConnectedFrom Is Nothing
      ElseIf touchPoint.Equals2D(Wall.ExteriorLine.ToPoint) Then
        Return Wall.ConnectedTo Is Nothing
      End If

      ' A touched vertex that is not an end of the interior or exterior line counts as an
      ' unconnected edge.
      Return True
    End Function

    ''' <summary>
    ''' Get the UndoableChanges for the CutWall
    ''' </summary>
    ''' <param name="building"></param>
    ''' <param name="columnPolyline"></param>
    ''' <returns></returns>
    Friend Function GetCutWallChanges(building As Building, columnPolyline As Geometry.Polyline) As IEnumerable(Of UndoableChange)
      If Not CutLines.Any Then Return New List(Of UndoableChange)
      ' CutInTwo takes no building parameter and reads this field. One cut line shortens the wall;
      ' more cut lines go to CutInTwo.
      Me.building = building

      ''cut the wall
      Dim walyChanges = If(CutLines.Count = 1,
                            Shorten(columnPolyline),
                            CutInTwo)
      ''nothing changed or could be changed
      If Not walyChanges.Any Then Return walyChanges
      ''add a changes for updating the name of the wall
      Return walyChanges.Concat({New UndoableChange(Wall, NameOf(Wall.Name), Wall.Name)})
    End Function

    Public Enum WallShortenPart
      Undefined
      FromPoint
      ToPoint
    End Enum

    ''' <summary>
    ''' Single throws unless there is exactly one cut line, as when called from Shorten.
    ''' </summary>
    Public Function GetWallShortenPart(columnPolyline As Geometry.Polyline) As WallShortenPart
      ''get the cutLine : first set the point of the cutline which lays
      ''on the walls left line.
      Dim cutLine = CutLines.Single
      ' This throws if both ends of the cut line lie within 0.01 of the left line.
      Dim snapped_split = cutLine.Points.SingleOrDefault(Function(p) p.IsOnLine(Wall.LeftLine, 0.01))

      ' A cut that does not reach the left line gives Undefined, and Shorten then returns no
      ' changes.
      If snapped_split Is Nothing Then Return WallShortenPart.Undefined

      Dim snapped_side As New Line(Wall.LeftLine.FromPoint, snapped_split)
      Dim target_split As New Line(snapped_split, Wall.LeftLine.ToPoint)

      ' The FromPoint end is cut if any of these holds: a column vertex lies within 0.02 of
      ' FromPoint, the column encloses the left-line part before the cut, or the column centre is
      ' nearer FromPoint. Equal distances fall to ToPoint.
      Dim column_from_point_cut = (columnPolyline.Vertexes.Any(Function(v) v.Equals2D(Wall.FromPoint, 0.02)) OrElse
          columnPolyline.Encloses(snapped_side, 0.02)) OrElse
          columnPolyline.Center.Distance2D(Wall.FromPoint) < columnPolyline.Center.Distance2D(Wall.ToPoint)

      If column_from_point_cut Then
        Return WallShortenPart.FromPoint
      Else
        Return WallShortenPart.ToPoint
      End If
    End Function
    ''' <summary>
    ''' make the cutline appear shorter by the specified amount.
    ''' 
    ''' </summary>
    Public Function Shorten(columnPolyline As Geometry.Polyline) As IEnumerable(Of UndoableChange)
      ''Shorten a wall at one of the points of the column.
      ''the column cuts into a wall:

      Dim target_split = CutLines.Single.Points.SingleOrDefault(Function(p) p.IsOnLine(Wall.LeftLine, 0.01))

      ' Take the cut point on the line the wall's PointsMode is based on. The left line is the
      ' default.
      If Wall.PointsMode = Wall.PointModes.Right Then
        target_split = CutLines.Single.Points.SingleOrDefault(Function(p) p.IsOnLine(Wall.RightLine, 0.01))
      ElseIf Wall.PointsMode = Wall.PointModes.Middle Then
        target_split = CutLines.Single.GetIntersection(Wall.MiddleLine)
      End If

      Select Case GetWallShortenPart(columnPolyline)
        Case WallShortenPart.FromPoint
          ' The moved end now meets the column, so its connection is cleared.
          Return UndoCommands.GeometryUtil.GetModifyPointChanges2d(Wall.FromPoint, target_split).Concat(
          {New UndoableChange(Wall, "ConnectedFrom", Nothing)})

        Case WallShortenPart.ToPoint
          Return UndoCommands.GeometryUtil.GetModifyPointChanges2d(Wall.ToPoint, target_split).Concat(
          {New UndoableChange(Wall, "ConnectedTo", Nothing)})
      End Select


      ' Undefined part: nothing changes.
      Return New List(Of UndoableChange)
    End Function

    ''' <summary>
    ''' Cut the wall into two
    ''' </summary>
    ''' <returns></returns>
    Public Function CutInTwo() As IEnumerable(Of UndoableChange)
      ''the wall is totally cut from one corner to the other corner.
      ''the wall must be split into two.

      ''first, remove the wall from the building, then create two new walls,
      ''connect these walls, and the add the undochanges to add the new walls
      ''and reconnect the openings.


      Dim wallParts = CutLines.Select(Function(cl) cl.Points.SingleOrDefault(Function(p) p.IsOnLine(Wall.LeftLine, 0.01))).ToArray

      ' Same PointsMode choice of reference line as in Shorten.
      If Wall.PointsMode = Wall.PointModes.Right Then
        wallParts = CutLines.Select(Function(cl) cl.Points.SingleOrDefault(Function(p) p.IsOnLine(Wall.RightLine, 0.01))).ToArray
      ElseIf Wall.PointsMode = Wall.PointModes.Middle Then
        wallParts = CutLines.Select(Function(cl) Wall.MiddleLine.GetIntersection(cl)).ToArray
      End If
      ' Cut lines that miss the reference line drop out. Exactly two points are needed.
      wallParts = wallParts.Where(Function(p) p IsNot Nothing).ToArray
      ' Returning here leaves the wall in the building.
      If wallParts.Count <> 2 Then Return New List(Of UndoableChange)
      Dim labeler As New Labeler(building)
      ' The wall is out of the list only while the new walls are named and built. It is put back
      ' below, so the real removal happens through the undoable change.
      building.Elements.Remove(Wall)
      ''the first (or newly placed) wall always starts at the location of the Wall.FromPoint.
      Dim newWall1 = New Wall(labeler.GetNewWallName, Wall.FromPoint, Wall.FromPoint.GetClosest(wallParts),
    Wall.Height, Wall.Elevation, Wall.ConstructionType, Wall.Floor, building, Wall.ContactType, Wall.PointsMode, True)

      ' For example, a wall from 0 to 10 cut at 4 and 5 becomes walls 0–4 and 5–10.
      Dim newWall2 = New Wall(labeler.GetNewWallName, Wall.ToPoint.GetClosest(wallParts), Wall.ToPoint,
    Wall.Height, Wall.Elevation, Wall.ConstructionType, Wall.Floor, building, Wall.ContactType, Wall.PointsMode, True)

      ''connect
      newWall1.ConnectedFrom = Wall.ConnectedFrom
      ' The outer connections pass to the new walls. The neighbours are repointed by the changes
      ' below.
      newWall2.ConnectedTo = Wall.ConnectedTo

      ' Adding the new walls comes before removing the old one in the change list.
      Dim changes = UndoableChange.AddToList(building.Elements, New Object() {newWall1, newWall2}).Concat(
        {UndoableChange.RemoveFromList(Wall, building.Elements)}
      ).ToList

      If Wall.ConnectedFrom IsNot Nothing Then
        changes.Add(New UndoableChange(Wall.ConnectedFrom, NameOf(Wall.ConnectedTo), newWall1))
      End If
      If Wall.ConnectedTo IsNot Nothing Then
        changes.Add(New UndoableChange(Wall.ConnectedTo, NameOf(Wall.ConnectedFrom), newWall2))
      End If

      ' This direct Add is not undoable and puts the wall at the end of the list.
      building.Elements.Add(Wall)

      ''add changes for updating the openings in the wall to be deleted,
      ''if their middlePoint lays in the deleted wall.
      ''these openings must get the owner of the wall from which they are wall-glued
      Return changes.Concat(GetOpeningOwnerChanges(Wall, {newWall1, newWall2}))
    End Function

    Private Function GetOpeningOwnerChanges(wallToBeDeleted As Wall, wallsToBeAdded As IEnumerable(Of Wall)) As IEnumerable(Of UndoableChange)
      Return wallToBeDeleted.GetOpenings.Select(
        Function(o)
          ' An opening whose midpoint lies on neither new wall, such as one inside the column gap,
          ' goes to the new wall with the nearest end.
          Dim openingOwnerWall = If(wallsToBeAdded.FirstOrDefault(Function(w) w.MiddleLine.PointOnLine(o.MiddleLine.MidPoint)),
            wallsToBeAdded.OrderBy(Function(w) Math.Min(w.MiddleLine.FromPoint.Distance2D(o.MiddleLine.MidPoint),
                                                         w.MiddleLine.ToPoint.Distance2D(o.MiddleLine.MidPoint))).First)
          Return New UndoableChange(o, NameOf(o.Wall), openingOwnerWall)
        End Function
        )
    End Function

    ''' <summary>
    ''' Gets the thermalBridge.
    ''' </summary>
    ''' <returns></returns>
    Friend Function GetThermalBridges(building As Building) As IEnumerable(Of ThermalBridge)
      ' One bridge per cut line. ToList evaluates them now.
      Return CutLines.Select(Function(l) GetThermalBridge(l, building)).ToList
    End Function

    ''' <summary>
    ''' Both sections run vertically from AbsoluteBottom to AbsoluteTop. The right-line section is
    ''' passed before the left one.
    ''' </summary>
    Public Function GetThermalBridge(cutLine As VelmeMex.Geometry.Line, building As Building) As ThermalBridge
      Dim toolSettings = building.ToolSettings
      ''get the section line
      ''Get the intersectionPoint between the cutLine and the left line of the cross-drawing.
      Dim ip1 = Wall.LeftLine.GetIntersection(cutLine)
      ''create the line at this point
      Dim sectionLine1 = New VelmeMex.Geometry.Line(ip1.WithZ(Wall.AbsoluteBottom), ip1.WithZ(Wall.AbsoluteTop))
      ''Get the intersectionPoint between the cutLine and the Right line of the cross-drawing.
      Dim ip2 = Wall.RightLine.GetIntersection(cutLine)
      ''create the line at this point
      Dim sectionLine2 = New VelmeMex.Geometry.Line(ip2.WithZ(Wall.AbsoluteBottom), ip2.WithZ(Wall.AbsoluteTop))
      ''return the new thermalBridge
      Return New ThermalBridge(toolSettings.ColumnsThermalBridgeCode,
                                toolSettings.ColumnsThermalBridgeDescription,
                                CDec(toolSettings.ColumnsThermalBridgePsi), "",
                                      sectionLine2, sectionLine1, Wall)

    End Function

  End Class
End Namespace
