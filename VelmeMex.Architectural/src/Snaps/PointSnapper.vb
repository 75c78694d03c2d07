Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Spaces
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Snaps
  Public Class PointSnapper

    Public Enum Options
      IfNoPointSnaps_ReturnNothing
      IfNoPointSnaps_ReturnUnsnappedPoint
        ''' <summary>The standard option: with no point snap the point is returned as it is.</summary>
        Standard = IfNoPointSnaps_ReturnUnsnappedPoint
        ''' <summary>
        ''' With no point snap the point is returned with X and Y rounded to the building's snap
        ''' grid step (SnapSettings.GridStep), so free points land on round values.
        ''' </summary>
        RoundResults = 2
    End Enum

    ''' <summary>
    ''' When using a sketching tool, you want to sketch additional elements like walls, doors, windows etc.
    ''' that connect to the existing elements. Since you use a tool with a cursor, not a keyboard, it's nearly
    ''' impossible to set values exactly in arbitrary Point positions. These PointSnaps as also sometimes called
    ''' PointConstraints or MagneticPoints, are simply elements/lines, and points on elements that you "snap" to,
    ''' in order to be able to place the wall/door/window/plan or elevation line where the mouse cursor collides
    ''' with some PointSnap. Note that while it needs to be where the mouse cursor is on screen, it need not be
    ''' where the mouse cursor is exactly on screen. You specify the ProximityThreshold in pixels from the current
    ''' cursor location, and whichever snap point is the closest to the cursor will "snap".
    ''' </summary>
    Public Enum ArchitectualElementSnapOptions
      SnapToVertexes
      SnapToEdges
      SnapToVertexesAndEdges
    End Enum

    Protected unsnappedPoint As Point
    Protected tries As New List(Of Func(Of Point))

    Protected building As Building

    Protected document As VectorDraw.Professional.vdObjects.vdDocument

    Protected snapperOptions As Options

    Public Sub New(building As Building, document As VectorDraw.Professional.vdObjects.vdDocument, Optional snapperOptions As Options = Options.IfNoPointSnaps_ReturnUnsnappedPoint)
      Me.building = building
      Me.document = document
      ' An active layout action is required at construction, since its OrthoPoint seeds the
      ' unsnapped point.
      unsnappedPoint = New Point(document.ActiveLayOut.ActiveAction.OrthoPoint)
      Me.snapperOptions = snapperOptions
    End Sub

    Protected ReadOnly Property ProximityThreshold As Double
      Get
        ' This converts a pixel radius into drawing units at the current zoom, and it is
        ' recomputed on each access. Example: 10 pixels at a PixelSize of 0.05 gives 0.5 units.
        Return building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
      End Get
    End Property

    'Puts all the "PotentialSnapElement-Tries" under the same pseudo-operator, and changes the order of the parameters so
    'it can be used more fluently in daisy-chains similar to Fluent pattern.
    Public Function [With](unsnappedPoint As Point) As PointSnapper
      Me.unsnappedPoint = unsnappedPoint
      Return Me
    End Function

    ''' <summary>
    ''' The getter runs now, at registration, not when Go runs, so the point it returns is fixed for
    ''' the life of this try. When condition is False the getter is never invoked.
    ''' </summary>
    Public Function TrySnapTo(potentialSnapPointGetter As Func(Of Point), Optional condition As Boolean = True, Optional color As Color = Nothing) As PointSnapper
      If Not condition Then Return Me
      Dim potentialSnapPoint = potentialSnapPointGetter.Invoke()
      tries.Add(Function() TrySnapToPoint({potentialSnapPoint}, color))
      Return Me
    End Function

    Public Function TrySnapTo(point As Point, Optional color As Color = Nothing) As PointSnapper
      tries.Add(Function() TrySnapToPoint({point}, color))
      Return Me
    End Function

    Public Function TrySnapTo(points As IEnumerable(Of Point), Optional condition As Boolean = True, Optional color As Color = Nothing) As PointSnapper
      If Not condition Then Return Me
      tries.Add(Function() TrySnapToPoint(points, color))
      Return Me
    End Function

    Public Function TrySnapTo(lines As IEnumerable(Of Line), Optional condition As Func(Of Boolean) = Nothing, Optional color As Color = Nothing) As PointSnapper
      ' The condition is evaluated once, here at registration. Changing what it depends on later
      ' does not add or remove this try.
      If condition IsNot Nothing AndAlso Not condition.Invoke() Then Return Me
      tries.Add(Function() TrySnapToLines(lines, color))
      Return Me
    End Function

    ''' <summary>
    ''' Adds a number of PotentialSnapElement-Tries to the list of tries, to be tried out one-by-one until one
    ''' successfully returns a Point.
    ''' </summary>
    Public Function TrySnapTo(polylines As IEnumerable(Of Geometry.Polyline), Optional options As ArchitectualElementSnapOptions = ArchitectualElementSnapOptions.SnapToVertexesAndEdges,
                          Optional color As Color = Nothing) As PointSnapper
      ' Vertex and edge lists are built here, at registration. Edits to the polylines after this
      ' call are not seen until the tries are cleared and registered again.
      If Not building.SnapSettings.SnapToObjects Then Return Me
      If Not polylines.Any Then Return Me

      Dim vertexes = polylines.SelectMany(Function(s) s.Vertexes).ToList()
      Dim lines = polylines.SelectMany(Function(s) s.LineSegments).ToList()
      ' Vertexes are tried before edges. An edge can therefore only win when no vertex lies within
      ' the threshold, even if the edge is nearer.
      If options = ArchitectualElementSnapOptions.SnapToVertexes OrElse options = ArchitectualElementSnapOptions.SnapToVertexesAndEdges Then tries.Add(Function() TrySnapToPoint(vertexes, color))
      If options = ArchitectualElementSnapOptions.SnapToEdges OrElse options = ArchitectualElementSnapOptions.SnapToVertexesAndEdges Then tries.Add(Function() TrySnapToLines(lines, color))

      Return Me
    End Function

    ''' <summary>
    ''' Adds a number of PotentialSnapElement-Tries to the list of tries, to be tried out one-by-one until one
    ''' successfully returns a Point.
    ''' </summary>
    Public Function TrySnapToSlabs(Optional options As ArchitectualElementSnapOptions = ArchitectualElementSnapOptions.SnapToVertexesAndEdges, Optional color As Color = Nothing) As PointSnapper
      If Not building.SnapSettings.SnapToObjects Then Return Me

      ' Slabs are collected once, here. Both outer outlines and holes become snap targets.
      Dim allSlabs = building.Elements.Where(GetFloorFilter()).OfType(Of Slab).ToList()
      If Not allSlabs.Any Then Return Me

      Dim outerPolylines = allSlabs.Select(Function(s) s.OuterPolyline)
      Dim holePolylines = allSlabs.SelectMany(Function(s) s.Holes)
      Dim allPolylines = outerPolylines.Concat(holePolylines).ToList()
      Dim vertexes = allPolylines.SelectMany(Function(p) p.Vertexes).ToList()
      Dim lines = allPolylines.SelectMany(Function(p) p.LineSegments).ToList()
      If options = ArchitectualElementSnapOptions.SnapToVertexes OrElse options = ArchitectualElementSnapOptions.SnapToVertexesAndEdges Then tries.Add(Function() TrySnapToPoint(vertexes, color))
      If options = ArchitectualElementSnapOptions.SnapToEdges OrElse options = ArchitectualElementSnapOptions.SnapToVertexesAndEdges Then tries.Add(Function() TrySnapToLines(lines, color))

      Return Me
    End Function

    ''' <summary>
    ''' Adds a number of PotentialSnapElement-Tries to the list of tries, to be tried out one-by-one until one
    ''' successfully returns a Point.
    ''' </summary>
    Public Function TrySnapToColumns(Optional options As ArchitectualElementSnapOptions = ArchitectualElementSnapOptions.SnapToVertexesAndEdges, Optional color As Color = Nothing) As PointSnapper
      If Not building.SnapSettings.SnapToObjects Then Return Me

      Dim allColumns = building.Elements.Where(GetFloorFilter()).OfType(Of Column).ToList()
      If Not allColumns.Any Then Return Me

      Dim vertexes = allColumns.SelectMany(Function(s) s.Bottom.Vertexes).ToList()
      Dim lines = allColumns.SelectMany(Function(s) s.Bottom.LineSegments).ToList()

      If options = ArchitectualElementSnapOptions.SnapToVertexes OrElse options = ArchitectualElementSnapOptions.SnapToVertexesAndEdges Then tries.Add(Function() TrySnapToPoint(vertexes, color))
      If options = ArchitectualElementSnapOptions.SnapToEdges OrElse options = ArchitectualElementSnapOptions.SnapToVertexesAndEdges Then tries.Add(Function() TrySnapToLines(lines, color))

      Return Me
    End Function

    ''' <summary>
    ''' Adds a number of PotentialSnapElement-Tries to the list of tries, to be tried out one-by-one until one
    ''' successfully returns a Point.
    ''' </summary>
    Public Function TrySnapToWalls(Optional options As ArchitectualElementSnapOptions = ArchitectualElementSnapOptions.SnapToVertexesAndEdges, Optional color As Color = Nothing) As PointSnapper
      If Not building.SnapSettings.SnapToObjects Then Return Me

      Dim allWalls = building.Elements.Where(GetFloorFilter()).OfType(Of Wall).ToList()
      If Not allWalls.Any Then Return Me

      ' These are the points of each wall's gross polyline wrapped as ElementPoints, so a vertex
      ' snap carries the wall as its Element.
      Dim centerLines = allWalls.SelectMany(Function(w) ElementPoint.GetElementPoints(w.GrossPolyline.Points, w)).ToList()
      ' Only the left and right faces are edge targets; each is tagged with its wall.
      Dim elementLines = allWalls.SelectMany(Function(w) {New ElementLine(w.LeftLine, w), New ElementLine(w.RightLine, w)}).ToList()

      If {ArchitectualElementSnapOptions.SnapToVertexes, ArchitectualElementSnapOptions.SnapToVertexesAndEdges}.Contains(options) Then tries.Add(Function() TrySnapToPoint(centerLines, color))
      If {ArchitectualElementSnapOptions.SnapToEdges, ArchitectualElementSnapOptions.SnapToVertexesAndEdges}.Contains(options) Then tries.Add(Function() TrySnapToLines(elementLines, color))

      Return Me
    End Function

    ''' <summary>
    ''' Adds a number of PotentialSnapElement-Tries to the list of tries, to be tried out one-by-one until one
    ''' successfully returns a Point.
    ''' </summary>
    Public Function TrySnapToRooms(Optional options As ArchitectualElementSnapOptions = ArchitectualElementSnapOptions.SnapToVertexesAndEdges, Optional color As Color = Nothing, Optional overrideProximityThreshold As Double? = Nothing) As PointSnapper
      If Not building.SnapSettings.SnapToObjects Then Return Me
      ' Unlike the element overloads, the room is looked up inside the try. The cursor position at
      ' Go time therefore decides which room is used.
      tries.Add(Function() TrySnapToRoom(options, color, overrideProximityThreshold))
      Return Me
    End Function

    Public Function TrySnapToRoomOffsetLines(totalOffset As Double, Optional color As Color = Nothing) As PointSnapper
      If Not building.SnapSettings.SnapToObjects Then Return Me
      tries.Add(Function() TrySnapToRoomOffsetLine(totalOffset, color))
      Return Me
    End Function

    Public Function TrySnapToWallOffsetLines(totalOffset As Double, Optional color As Color = Nothing) As PointSnapper
      If Not building.SnapSettings.SnapToObjects Then Return Me
      tries.Add(Function() TrySnapToWallOffsetLine(totalOffset, color))
      Return Me
    End Function

    Protected Function TrySnapToRoom(Optional options As ArchitectualElementSnapOptions = ArchitectualElementSnapOptions.SnapToVertexesAndEdges, Optional color As Color = Nothing, Optional overrideSnapThreshold As Double? = Nothing) As RoomSnappedPoint

      Dim allRooms = building.Rooms.Where(GetFloorFilter()).OfType(Of Room)()
      ' This is the first room whose outline contains the cursor, not the nearest one. A cursor
      ' outside every room on the filtered floors gives no snap.
      Dim closestRoom = allRooms.FirstOrDefault(Function(r) r.Polyline.Includes(unsnappedPoint))
      If closestRoom Is Nothing Then Return Nothing

      If options = ArchitectualElementSnapOptions.SnapToVertexes OrElse options = ArchitectualElementSnapOptions.SnapToVertexesAndEdges Then
        ' Vertex snapping always uses the default threshold; only the edge search below honours
        ' the override.
        Dim snappedPoint = TrySnapToPoint(closestRoom.Polyline.Vertexes, color)
        If snappedPoint IsNot Nothing Then Return New RoomSnappedPoint(snappedPoint, closestRoom, Nothing, Nothing)
      End If

      If options = ArchitectualElementSnapOptions.SnapToEdges OrElse options = ArchitectualElementSnapOptions.SnapToVertexesAndEdges Then
        Dim snappedLine = TrySnapToLines(closestRoom.Polyline.LineSegments, color, overrideSnapThreshold)
        If snappedLine IsNot Nothing Then Return New RoomSnappedPoint(snappedLine, closestRoom, snappedLine.Line, Nothing)
      End If

      Return Nothing
    End Function

    Protected Function TrySnapToRoomOffsetLine(totalOffset As Double, Optional color As Color = Nothing) As RoomSnappedPoint

      Dim allRooms = building.Rooms.Where(GetFloorFilter()).OfType(Of Room)()
      Dim closestRoom = allRooms.FirstOrDefault(Function(r) r.Polyline.Includes(unsnappedPoint))
      If closestRoom Is Nothing Then Return Nothing

      ' totalOffset doubles as the search threshold, so only room edges within totalOffset of the
      ' cursor are considered.
      Dim snappedLine = TrySnapToLines(closestRoom.Polyline.LineSegments, color, totalOffset)
      If snappedLine Is Nothing Then Return Nothing
      Dim snappedOffsetPoint = GetOffsetSnappedPoint(snappedLine, totalOffset)
      Dim snapHelperVdLines = GetOffsetSnapHelperLines(snappedLine, snappedOffsetPoint, color)

      Return New RoomSnappedPoint(snappedOffsetPoint, closestRoom, snappedLine.Line, snapHelperVdLines.Cast(Of vdFigure).ToList())
    End Function

    Protected Function TrySnapToWallOffsetLine(totalOffset As Double, Optional color As Color = Nothing) As WallSnappedPoint

      Dim allWalls = building.Elements.Where(GetFloorFilter()).OfType(Of Wall)()
      ' Here the nearest wall is used, not a containing one. Only its two faces are searched.
      Dim closestWall = allWalls.GetClosestTo(unsnappedPoint)
      If closestWall Is Nothing Then Return Nothing

      Dim snappedLine = TrySnapToLines({closestWall.LeftLine, closestWall.RightLine}, color, totalOffset)
      If snappedLine Is Nothing Then Return Nothing
      Dim snappedOffsetPoint = GetOffsetSnappedPoint(snappedLine, totalOffset)
      Dim snapHelperVdLines = GetOffsetSnapHelperLines(snappedLine, snappedOffsetPoint, color)

      Return New WallSnappedPoint(snappedOffsetPoint, closestWall, snappedLine.Line, snapHelperVdLines.Cast(Of vdFigure).ToList())
    End Function

    Protected Function GetOffsetSnappedPoint(linePoint As LineSnappedPoint, totalOffset As Double) As Point
      ' The offset point is picked from the dots along a perpendicular through the snapped point,
      ' covering both sides. Whichever dot is closest to the cursor wins, so the result follows
      ' the cursor in steps set by the 0.1 passed to GetDotPoints.
      Return linePoint.Line.GetPerpendicularAt(linePoint, totalOffset * 2, Line.Side.Both).GetDotPoints(0.1).GetClosestTo(unsnappedPoint)
    End Function

    Protected Function GetOffsetSnapHelperLines(linePoint As LineSnappedPoint, offsetSnappedPoint As Point, color As Color) As IEnumerable(Of vdLine)
      ' The guide consists of short lines of length 1 at the snapped line's angle, placed along
      ' the way from the line to the offset point.
      Return New Line(linePoint, offsetSnappedPoint).GetDotPoints(0.1).Select(Function(p) Line.FromCenter(p, 1, linePoint.Line.Angle)).
        Select(Function(l) l.ToVdline(document, color, VdConstLineWeight.vdLnWt070)).ToList()
    End Function

    Protected Function GetFloorFilter() As Func(Of Element, Boolean)
      ' The active floor is always included; the floors above and below only when they are shown.
      ' The list is captured when this is called, so later visibility changes do not affect a
      ' filter already built.
      Dim floors As New List(Of Floor) From {building.ActiveFloor}
      If building.ActiveFloor.ShowFloorAbove Then floors.Add(building.ActiveFloor.FloorAbove)
      If building.ActiveFloor.ShowFloorBelow Then floors.Add(building.ActiveFloor.FloorBelow)
      Return Function(e) floors.Contains(e.Floor)
    End Function

    ''' <summary>
    ''' Adds a number of PotentialSnapElement-Tries to the list of tries, to be tried out one-by-one until one
    ''' successfully returns a Point.
    ''' </summary>
    Public Function TrySnapToFloorPlan() As PointSnapper
      If Not building.ActiveFloor.FloorPlanVisible OrElse Not building.SnapSettings.SnapToFloorPlan Then Return Me
      tries.Add(Function() TrySnapToPoint(building.ActiveFloor.FloorPlan.SnapPoints))
      Return Me
    End Function

    Public Function TrySnapToRuler(refPointGetter As Func(Of Point), Optional condition As Boolean = True) As PointSnapper
      If Not condition OrElse Not building.SnapSettings.SnapToRulers Then Return Me
      Dim refPoint = refPointGetter.Invoke()
      ' The reference point is fixed at registration; only the cursor position varies when the try
      ' runs.
      tries.Add(Function() TrySnapToRuler(refPoint))
      Return Me
    End Function

    Protected Function TrySnapToPoint(potentialSnapPoints As IEnumerable(Of Point), Optional color As Color = Nothing) As Point
      Dim closestPotentialSnapPoint = potentialSnapPoints.Select(Function(p) New With {.Distance = unsnappedPoint.Distance2D(p), .Point = p}).
        Where(Function(t) t.Distance < ProximityThreshold).OrderBy(Function(t) t.Distance).FirstOrDefault()?.Point
      If closestPotentialSnapPoint Is Nothing Then Return Nothing
      Dim snappedPoint = New SnappedPoint(closestPotentialSnapPoint, ActionDrawFigures.GetSnapToPointFigures(document, closestPotentialSnapPoint.TogPoint(), color))

      ' ElementPoint targets pass their owning element on to the snapped point, so callers can
      ' tell what was hit.
      If TypeOf closestPotentialSnapPoint Is ElementPoint Then snappedPoint.Element = DirectCast(closestPotentialSnapPoint, ElementPoint).Element
      Return snappedPoint
    End Function

    Protected Function TrySnapToLines(potentialSnapLines As IEnumerable(Of Line), Optional color As Color = Nothing, Optional overrideProximityThreshold As Double? = Nothing) As LineSnappedPoint

      Dim effectiveProximityThreshold = ProximityThreshold
      If overrideProximityThreshold IsNot Nothing Then effectiveProximityThreshold = CDbl(overrideProximityThreshold)
      ' An override replaces the pixel-based threshold with a value in drawing units.
      Dim closestLine = potentialSnapLines.GetClosestTo(unsnappedPoint, effectiveProximityThreshold)
      If closestLine Is Nothing Then Return Nothing
      Dim projection = unsnappedPoint.GetProjection(closestLine)
      ' Even a line within the threshold yields no snap when the cursor has no projection onto it.
      If projection Is Nothing Then Return Nothing

      Dim allFigures As List(Of vdFigure) = ActionDrawFigures.GetSnapToPointFigures(document, projection.TogPoint(), color)
      ' The snapped line itself is added to the helper figures so it is highlighted.
      allFigures.Add(closestLine.ToVdline(document, color, VdConstLineWeight.vdLnWt070))
      Dim snappedPoint = New LineSnappedPoint(projection, closestLine, allFigures)

      If TypeOf closestLine Is ElementLine Then snappedPoint.Element = DirectCast(closestLine, ElementLine).Element
      Return snappedPoint
    End Function

    Protected Function TrySnapToRuler(refPoint As Point) As Point
      ' Eight rays of length 100 from the reference point are tested, one per normalized angle.
      ' The nearest projection within the threshold wins.
      Dim projection = Angle.NormalizedAngles8().Select(Function(a) New Line(refPoint, refPoint.Polar(a, 100))).
        Select(Function(l) unsnappedPoint.GetProjection(l)).
        Where(Function(p) p IsNot Nothing).
        Select(Function(p) New With {.Projection = p, .Distance = unsnappedPoint.Distance2D(p)}).
        Where(Function(t) t.Distance < ProximityThreshold).OrderBy(Function(t) t.Distance).FirstOrDefault()?.Projection
      If projection IsNot Nothing Then
        ' The drawn ruler runs from the reference point to the snapped point and is extended by 1
        ' past it.
        Dim drawnRuler = New Line(refPoint, projection).GetExtendedAtTheEnd(1).ToVdline(document, Color.LightGray, VdConstLineWeight.vdLnWt100)
        drawnRuler.Label = "SnapToRuler"
        Dim allFigures As New List(Of vdFigure)
        allFigures.Add(drawnRuler)
        projection = New SnappedPoint(projection, allFigures)
      End If
      Return projection
    End Function

    ''' <summary>
    ''' CInt rounds half to even. With GridStep 0.5, X 1.26 gives 2.52, then 3, then 1.5. X 1.25
    ''' gives 2.5, then 2, then 1.0. GridStep must be non-zero, and X / GridStep must fit in an
    ''' Integer, or CInt throws.
    ''' </summary>
    Protected Function SnapToGrid() As Point
      Dim gridStep As Double = building.SnapSettings.GridStep
      Dim xsnap As Double = unsnappedPoint.X / gridStep
      Dim ysnap As Double = unsnappedPoint.Y / gridStep
      Dim intxsnap As Integer = CInt(xsnap)
      Dim intysnap As Integer = CInt(ysnap)
      Return New Point(intxsnap * gridStep, intysnap * gridStep, unsnappedPoint.Z)
    End Function

    Protected Overridable Function ObligatoryTries() As IEnumerable(Of Func(Of Point))
      Dim obligatoryTriesList As New List(Of Func(Of Point))
      ' The grid always yields a point. When it is enabled, Go never reaches its fallback and
      ' never returns Nothing.
      If building.SnapSettings.SnapToGrid Then obligatoryTriesList.Add(AddressOf SnapToGrid)
      Return obligatoryTriesList
    End Function

    Protected ReadOnly Property AllTries As IEnumerable(Of Func(Of Point))
      Get
        ' Registered tries come first and obligatory ones last, so the grid only applies when
        ' nothing else snapped. Obligatory tries are rebuilt on every enumeration and are not
        ' affected by ClearTries.
        Return tries.Concat(ObligatoryTries())
      End Get
    End Property

    ''' <summary>
    ''' Returns the first Point that has ever been snapped to, where optionally the snapped Point is
    ''' snapped to relative to the passed 'point' value (as the referencePoint), or the snapperCoordinator is
    ''' targeting the next-to-set point in the series of Points, of which one or some have already been set.
    ''' </summary>
    Public Function Go(Optional point As Point = Nothing) As Point
      If point Is Nothing Then
        ' Go always replaces unsnappedPoint, including any value set through With. An active
        ' action is required when no point is passed.
        unsnappedPoint = New Point(document.ActiveLayOut.ActiveAction.OrthoPoint)
      Else
        unsnappedPoint = point
      End If
      ' Tries run in registration order and the first non-Nothing result is returned. Priority
      ' comes from the order of the TrySnapTo calls, not from which target is closest overall.
      For Each trySnap In AllTries
        Dim snap = trySnap.Invoke
        If snap IsNot Nothing Then Return snap
      Next
      If Me.snapperOptions = Options.IfNoPointSnaps_ReturnUnsnappedPoint Then Return unsnappedPoint
      If Me.snapperOptions = Options.RoundResults Then Return RoundToSnapStep(unsnappedPoint)
      Return Nothing
    End Function

    ''' <summary>
    ''' A copy of the point with X and Y rounded to the nearest multiple of the building's snap grid
    ''' step; Z is kept. A zero or negative step leaves the point as it is.
    ''' </summary>
    Private Function RoundToSnapStep(p As Point) As Point
      Dim stepLength As Double = building.SnapSettings.GridStep
      If p Is Nothing OrElse stepLength <= 0 Then Return p
      Return New Point(System.Math.Round(p.X / stepLength) * stepLength, System.Math.Round(p.Y / stepLength) * stepLength, p.Z)
    End Function

    ''' <summary>
    ''' Call this before registering a new set of targets for the same snapper; otherwise old tries
    ''' stay in front of the new ones.
    ''' </summary>
    Public Sub ClearTries()
      tries.Clear()
    End Sub
  End Class
End Namespace
