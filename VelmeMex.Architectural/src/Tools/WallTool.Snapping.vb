' Computes the point a wall-drawing action works with by snapping the cursor position from the
' active VectorDraw action. The snapping runs in a fixed priority order: nearby snap points first
' (wall ends, then column edges, then any other point), then projections onto existing wall lines,
' then grid, ortho or ruler constraints, and finally guidelines of horizontal and vertical walls.
' ActionDraw calls GetCurrentPoint and passes the result to the figure builder. All snap distances
' derive from a pixel threshold scaled by the layout's pixel size. The shared state read here is
' _Building, _Points (points placed so far), _SnapPoints, _HorVerWalls and _PointsMode.
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.My.Resources
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VelmeMex.Math
Imports VelmeMex.Drawings
Imports VelmeMex.Architectural.extensions
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render
Imports vdControls

Namespace Tools
    Partial Public Class WallTool
        Implements ITool, IToolWithConstructionTypesGallery


#Region "ITool members"
        ''' <summary>
        ''' Draws the Action.
        ''' </summary>
        Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
            ' When ViewAction is set, an empty result is returned and no point is computed or
            ' snapped.
            If ViewAction Then Return New ActionDrawResult()
            Dim currentAction As BaseAction = CType(action, ActionManager)

            Dim ThisPoint As aPoint = GetCurrentPoint()
            ' The same snapped point is the result's position and the input for the preview
            ' figures, so preview and reported point agree.
            Return New ActionDrawResult(ThisPoint, GetActionDrawFigures(ThisPoint, currentAction), "").Drawn(currentAction)
        End Function

        ''' <summary>
        ''' Moves CurrentPoint in place onto the closest left, right or middle line of any
        ''' active-floor wall whose projection lies within offset, then returns True; otherwise the
        ''' coordinates are kept, OnWallLine is empty and False is returned. Because the comparison
        ''' is strict, on a tie the line checked first wins: left, then right, then middle, with
        ''' walls in GetWalls order. Example: with offset 0.2, projections at 0.15 on a left line
        ''' and 0.05 on a middle line give the middle one.
        ''' </summary>
        Public Shared Function TestContactWithOtherWalls(ByVal CurrentPoint As aPoint, Building As Building, offset As Double) As Boolean
            Dim ReturnPoint As aPoint = Nothing 'will return the nearest point
            ' Running minimum; every accepted candidate is already under offset, so this start
            ' value only has to exceed offset.
            Dim distance = 99999.0
            ' Cleared first so a False result never keeps a line tag from an earlier test.
            CurrentPoint.OnWallLine = ""
            For Each el In Building.GetWalls(Building.ActiveFloor)
                Dim projection As Point
                Dim projectionDistance As Double
                ' A Nothing projection means this line yields no candidate.
                projection = CurrentPoint.GetProjection(el.LeftLine, False)
                If Not projection Is Nothing Then
                    If projection.Distance2D(CurrentPoint) < offset Then
                        projectionDistance = projection.Distance2D(CurrentPoint)
                        ' A copy is built instead of editing CurrentPoint, because the remaining
                        ' lines must still be projected from the original cursor position.
                        If distance > projectionDistance Then distance = projectionDistance : ReturnPoint = New aPoint(CurrentPoint) : ReturnPoint.X = projection.X : ReturnPoint.Y = projection.Y : ReturnPoint.OnWallLine = "left" : ReturnPoint.TopMostElement = el
                    End If
                End If
                projection = CurrentPoint.GetProjection(el.RightLine, False)
                If Not projection Is Nothing Then
                    If projection.Distance2D(CurrentPoint) < offset Then
                        projectionDistance = projection.Distance2D(CurrentPoint)
                        If distance > projectionDistance Then distance = projectionDistance : ReturnPoint = New aPoint(CurrentPoint) : ReturnPoint.X = projection.X : ReturnPoint.Y = projection.Y : ReturnPoint.OnWallLine = "right" : ReturnPoint.TopMostElement = el
                    End If
                End If
                projection = CurrentPoint.GetProjection(el.MiddleLine, False)
                If Not projection Is Nothing Then
                    If projection.Distance2D(CurrentPoint) < offset Then
                        projectionDistance = projection.Distance2D(CurrentPoint)
                        If distance > projectionDistance Then distance = projectionDistance : ReturnPoint = New aPoint(CurrentPoint) : ReturnPoint.X = projection.X : ReturnPoint.Y = projection.Y : ReturnPoint.OnWallLine = "mid" : ReturnPoint.TopMostElement = el
                    End If
                End If
            Next
            ' Only the winner's position, line tag and wall are written back; other properties of
            ' CurrentPoint stay as they were.
            If Not ReturnPoint Is Nothing Then 'contact with some point
                CurrentPoint.X = ReturnPoint.X
                CurrentPoint.Y = ReturnPoint.Y
                CurrentPoint.OnWallLine = ReturnPoint.OnWallLine
                CurrentPoint.TopMostElement = ReturnPoint.TopMostElement
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Runs the same tests but returns on the first line within offset (left, right, middle per
        ''' wall), so a closer line on a later wall is never chosen.
        ''' </summary>
        Public Shared Function TestContactWithOtherWalls_OLD(ByVal CurrentPoint As aPoint, Building As Building, offset As Double) As Boolean
            CurrentPoint.OnWallLine = ""
            For Each el In Building.GetWalls(Building.ActiveFloor)
                Dim projection As Point
                projection = CurrentPoint.GetProjection(el.LeftLine, False)
                If Not projection Is Nothing Then
                    If projection.Distance2D(CurrentPoint) < offset Then
                        CurrentPoint.X = projection.X
                        CurrentPoint.Y = projection.Y
                        CurrentPoint.OnWallLine = "left"
                        CurrentPoint.TopMostElement = el
                        Return True
                    End If
                End If
                projection = CurrentPoint.GetProjection(el.RightLine, False)
                If Not projection Is Nothing Then
                    If projection.Distance2D(CurrentPoint) < offset Then
                        CurrentPoint.X = projection.X
                        CurrentPoint.Y = projection.Y
                        CurrentPoint.OnWallLine = "right"
                        CurrentPoint.TopMostElement = el
                        Return True
                    End If
                End If
                projection = CurrentPoint.GetProjection(el.MiddleLine, False)
                If Not projection Is Nothing Then
                    If projection.Distance2D(CurrentPoint) < offset Then
                        CurrentPoint.X = projection.X
                        CurrentPoint.Y = projection.Y
                        CurrentPoint.OnWallLine = "mid"
                        CurrentPoint.TopMostElement = el
                        Return True
                    End If
                End If
            Next
            Return False
        End Function


        ''' <summary>
        ''' Returns the points of l within offset of o, sorted by aPoint.TypeComparer. Floor-plan
        ''' points pass only while the active floor plan is visible. Wall end points pass only for
        ''' the line family matching _PointsMode, so in Left mode a nearby right or middle end is
        ''' dropped. Every other point type in range passes.
        ''' </summary>
        Private Function GetClosePoints(l As List(Of aPoint), o As aPoint, ByVal offset As Double) As List(Of aPoint)
            Dim result = New List(Of aPoint)()
            Dim IsFloorVisible As Boolean = _Building.ActiveFloor.FloorPlanVisible
            For Each [sub] As aPoint In l
                If [sub].Distance2D(o) < offset Then
                    If [sub].Type = aPoint.PointType.FloorPlan Then
                        If IsFloorVisible Then
                            result.Add([sub])
                        End If
                    Else
                        Select Case [sub].Type
                            Case aPoint.PointType.WallLeftFromPoint, aPoint.PointType.WallLeftToPoint
                                If _PointsMode = Wall.PointModes.Left Then
                                    result.Add([sub])
                                End If
                            Case aPoint.PointType.WallRightFromPoint, aPoint.PointType.WallRightToPoint
                                If _PointsMode = Wall.PointModes.Right Then
                                    result.Add([sub])
                                End If
                            Case aPoint.PointType.WallMiddleFromPoint, aPoint.PointType.WallMiddleToPoint
                                If _PointsMode = Wall.PointModes.Middle Then
                                    result.Add([sub])
                                End If
                            Case Else
                                result.Add([sub])
                        End Select
                    End If
                End If
            Next
            result.Sort(New aPoint.TypeComparer())
            Return result
        End Function


        ''' <summary>
        ''' Determines if GivenPoint and CurrentPoint can be placed as a connected pair of points in this document as they share angle and face side.
        ''' </summary>
        ''' <param name="GivenPoint">The first point. May be Nothing.</param>
        ''' <param name="CurrentPoint">The second point. Must not be Nothing.</param>
        ''' <remarks>Currently only checks Walls. Will always return False if <paramref name="CurrentPoint"/>  is not Connected to a wall.</remarks>
        Public Shared Function IsValidConnectionPoint(ByVal GivenPoint As aPoint, ByVal CurrentPoint As aPoint) As Boolean
            If CurrentPoint.TopMostElement Is Nothing Then Return False
            If Not TypeOf CurrentPoint.TopMostElement Is Wall Then Return False
            Dim wall As Wall = CurrentPoint.TopMostElement
            Dim ptt As aPoint.PointType = wall.GetPointType(CurrentPoint)
            ' Each end type maps to a side of its wall: middle and left From ends plus the right
            ' To end count as the From side, the rest as the To side. An end whose side already
            ' has a connection is refused.
            Select Case ptt
                Case aPoint.PointType.WallMiddleFromPoint, aPoint.PointType.WallLeftFromPoint, aPoint.PointType.WallRightToPoint
                    If Not wall.ConnectedFrom Is Nothing Then Return False
                Case aPoint.PointType.WallRightFromPoint, aPoint.PointType.WallLeftToPoint, aPoint.PointType.WallMiddleToPoint
                    If Not wall.ConnectedTo Is Nothing Then Return False
            End Select
            'one way
            If GivenPoint Is Nothing Then Return True
            If GivenPoint = CurrentPoint Then Return False 'points can not join itself.
            If GivenPoint.TopMostElement Is Nothing Then Return True
            If Not TypeOf GivenPoint.TopMostElement Is Wall Then Return True
            If GivenPoint.TopMostElement Is CurrentPoint.TopMostElement Then Return False 'same wall, different facets (faces/neighbors of walls).
            Dim wall1 As Wall = GivenPoint.TopMostElement
            ' The given point's wall gets the same side test, so both ends must be free.
            Dim ptt1 As aPoint.PointType = wall1.GetPointType(GivenPoint)
            Select Case ptt1
                Case aPoint.PointType.WallRightToPoint, aPoint.PointType.WallLeftFromPoint, aPoint.PointType.WallMiddleFromPoint
                    If Not wall1.ConnectedFrom Is Nothing Then Return False
                Case aPoint.PointType.WallRightFromPoint, aPoint.PointType.WallLeftToPoint, aPoint.PointType.WallMiddleToPoint
                    If Not wall1.ConnectedTo Is Nothing Then Return False
            End Select
            ' Example: LeftToPoint on one wall with LeftToPoint on another is refused, while
            ' LeftToPoint with RightFromPoint passes.
            If ptt1 = ptt Then
                Return False 'same wall, same angle+side.
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' True for the six From/To end types of the left, right and middle wall lines.
        ''' </summary>
        Private Function IsWallEdgePoint(ByVal point As aPoint) As Boolean
            Dim ptTypes As aPoint.PointType() = {aPoint.PointType.WallLeftFromPoint,
                aPoint.PointType.WallLeftToPoint,
                aPoint.PointType.WallRightFromPoint,
                aPoint.PointType.WallRightToPoint,
                aPoint.PointType.WallMiddleFromPoint,
                aPoint.PointType.WallMiddleToPoint}
            Return ptTypes.Contains(point.Type)
        End Function

        Private Function IsColumnEdgePoint(ByVal point As aPoint) As Boolean
            Return point.Type = aPoint.PointType.ColumnEdge
        End Function

        ''' <summary>
        ''' Finds snap points near the cursor, nearest first, keeping only the highest-priority kind
        ''' present and, while one point is placed, only wall ends that can connect to it.
        ''' </summary>
        Public Function GetNearestPoints(point As Point) As IEnumerable(Of aPoint)

            ' Converts the pixel threshold to drawing units; for example 8 pixels at a pixel size
            ' of 0.025 gives 0.2, so the catch radius stays constant on screen at any zoom.
            Dim perasia As Double = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
            ' Candidates arrive in ascending distance, and the filters below keep that order, so
            ' First in GetCurrentPoint is the closest surviving point.
            Dim res As IEnumerable(Of aPoint) = point.GetNearest(_SnapPoints, perasia, Point.PointOrder.DistanceAscending).OfType(Of aPoint)

            ' Wall ends beat column edges, which beat other points. Since this filter leaves only
            ' wall ends, the column filter below takes effect only when no wall end is in range.
            If res.Any(Function(n) IsWallEdgePoint(n)) Then res = res.Where(Function(n) IsWallEdgePoint(n))
            If res.Any(Function(n) IsColumnEdgePoint(n)) Then res = res.Where(Function(n) IsColumnEdgePoint(n))

            ' The type filters have already run, so if every wall end fails this test, nearby
            ' column edges or other points are not reconsidered and the result is empty. The query
            ' is deferred, so _Points(0) is read when the caller enumerates.
            If _Points.Count = 1 Then res = res.Where(Function(p) If(IsWallEdgePoint(p), IsValidConnectionPoint(_Points(0), p), True))

            Return res
        End Function



        Public Function GetCurrentPoint() As aPoint
            ' OrthoPoint of the action manager is the raw input; the cast requires the active
            ' action to be an ActionManager.
            Dim CurrentPoint = New aPoint(CType(document.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint, _Building.LengthUnit)

            ' Breaking connections or cutting only needs the wall under the cursor, which may be
            ' Nothing; no snapping is applied, so the point stays at the cursor.
            If _Mode = WallToolMode.BreakConnections OrElse _Mode = WallToolMode.CutWall Then
                CurrentPoint.TopMostElement = GetWallFromPoint(CurrentPoint)
                Return CurrentPoint
            End If

            Dim perasia As Double = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize


            'Nearest Points
            Dim nearests As IEnumerable(Of aPoint) = GetNearestPoints(CurrentPoint)
            ' The stored snap point itself is returned rather than CurrentPoint, so it keeps its
            ' own type and element and gets no grid, ortho or guideline adjustment.
            If nearests.Any Then Return nearests.First

            If _Building.SnapSettings.SnapToObjects Then
                ' In this branch ortho and ruler snapping may both run, whereas the branch below
                ' applies only one of them.
                If TestContactWithOtherWalls(CurrentPoint, _Building, perasia) Then
                    If _Building.SnapSettings.Ortho AndAlso _Points.Count = 1 Then CurrentPoint.TestSnapOrtho(_Points.Item(0))
                    If _Building.SnapSettings.SnapToRulers AndAlso _Points.Count = 1 Then CurrentPoint.TestSnapToRuler(_Points.Item(0), perasia)
                    Return CurrentPoint
                End If
            End If

            ' Records the position before any grid, ortho, ruler or guideline adjustment.
            CurrentPoint.UnsnappedPoint = New Point(CurrentPoint.X, CurrentPoint.Y, 0.0, -1, -1)

            If _Building.SnapSettings.SnapToGrid Then CurrentPoint.SnapToGrid(_Building.SnapSettings.GridStep)

            ' Ortho and ruler snapping relate the cursor to the first placed point, so they run
            ' only while exactly one point is placed; ortho takes precedence over rulers here.
            If _Points.Count = 1 Then
                If _Building.SnapSettings.Ortho Then
                    CurrentPoint.TestSnapOrtho(_Points.Item(0))
                Else
                    If _Building.SnapSettings.SnapToRulers Then CurrentPoint.TestSnapToRuler(_Points.Item(0), perasia)
                End If
            End If

            ' Guideline snapping runs last, so it can override the X or Y left by grid or ortho
            ' snapping.
            If _Building.SnapSettings.SnapToObjects Then TestCheckPerasia(CurrentPoint, perasia)

            Return CurrentPoint
        End Function

        ''' <summary>
        ''' Scans all building elements and returns the first wall on the active floor that contains
        ''' p within tolerance 0.05, or Nothing if p is outside every wall.
        ''' </summary>
        Private Function GetWallFromPoint(ByVal p As Point) As Wall
            For Each el In CType(_Building.Elements, ObjectModel.Collection(Of Element))
                If el.Floor Is _Building.ActiveFloor AndAlso TypeOf el Is Wall Then
                    If el.IsPointInside(p, 0.05) Then Return CType(el, Wall)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Snaps pt.X to a vertical guideline and pt.Y to a horizontal guideline of _HorVerWalls
        ''' when each lies within offset, independently, so a point can lock onto the crossing of
        ''' two guidelines. A guideline only counts if the line from its other point to the snapped
        ''' position is shorter than MaximumLineLength. Example: with offset 0.2, pt.X 5.13 and a
        ''' guideline at 5.0 differ by 0.13, so X gets a candidate.
        ''' </summary>
        Private Sub TestCheckPerasia(ByVal pt As aPoint, ByVal offset As Double, Optional ByVal MaximumLineLength As Double = 30)
            Dim snappedLines As New List(Of Line)
            Dim snappedLinesY As New List(Of Line)


            For Each guideWall In _HorVerWalls
                ' With no points or several points placed, every guide wall is considered.
                If _Points.Count <> 1 OrElse (Not (guideWall.FromPoint = _Points(0)) AndAlso Not (guideWall.ToPoint = _Points(0))) Then 'can not snap to lines on which the current wall lies...
                    For Each x In guideWall.VerticalGuidelines_X
                        If System.Math.Abs(pt.X - x) < offset Then
                            Dim ptSnapped As New Point(x, pt.Y, 0, -1, -1)
                            Dim line As New Line(guideWall.GetVerticalGuidelineOtherPoint(ptSnapped), ptSnapped, "")
                            If line.Length < MaximumLineLength Then snappedLines.Add(line)
                        End If
                    Next
                    For Each y In guideWall.HorizontalGuidelines_Y
                        If System.Math.Abs(pt.Y - y) < offset Then
                            Dim ptSnapped As New Point(pt.X, y, 0, -1, -1)
                            Dim line As New Line(guideWall.GetHorizontalGuidelineOtherPoint(ptSnapped), ptSnapped, "")
                            If line.Length < MaximumLineLength Then snappedLinesY.Add(line)
                        End If
                    Next
                End If
            Next

            If snappedLines.Count > 0 Then
                pt.SnappedToGuideline = True
                ' Among several candidates, the first line after sorting with Line.LengthComparer
                ' decides the coordinate.
                If snappedLines.Count > 1 Then snappedLines.Sort(New Line.LengthComparer)
                ' X comes from the line's start, which is the guideline's other point rather than
                ' ptSnapped.
                pt.X = snappedLines(0).FromPoint.X
                ' Recorded with the point, so readers of SnappedGuidelines can see which guideline
                ' fixed X.
                pt.SnappedGuidelines.Add(snappedLines(0))
            End If

            If snappedLinesY.Count > 0 Then
                pt.SnappedToGuideline = True
                If snappedLinesY.Count > 1 Then snappedLinesY.Sort(New Line.LengthComparer)
                ' Same selection as for X; the Y guideline is added as a second entry when both
                ' axes snapped.
                pt.Y = snappedLinesY(0).FromPoint.Y
                pt.SnappedGuidelines.Add(snappedLinesY(0))
            End If

        End Sub

        Private Sub SetCursor(Cursor As CursorType)
            ' Forwards the cursor choice to _vd unchanged.
            _vd.SetCursor(Cursor)
        End Sub

#End Region

    End Class
End Namespace
