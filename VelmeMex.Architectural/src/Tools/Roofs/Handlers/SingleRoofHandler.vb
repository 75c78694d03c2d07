' Drives interactive creation of a single-slope roof on the active floor in three phases: the user
' picks a perimeter, either a detected outline under the cursor or a series of clicked points,
' then clicks the edge that should be lowest. Mouse moves go through GetActionDrawResult and
' clicks through MouseUp. Each first passes the point through GetCurrentPoint, then dispatches on
' currentPhase to a handler for that phase. The handlers share the phase, the clicked points,
' finishedPerimeter and the snapper, and Reset puts all of them back to the first phase. The final
' click builds a face tilted by the tool's slope, lifts it onto the walls and beams below, and
' adds the roof after the elevation dialog.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Snaps
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem

Namespace Tools.Roofs.Handlers

  Public Class SingleRoofHandler : Inherits RoofTypeHandler

    Public Sub New(ByVal tool As RoofTool)
      MyBase.New(tool)
    End Sub

    ''' <summary>
    ''' Phases only move forward through the MouseUp handlers, and Reset is the only way back to the
    ''' first phase.
    ''' </summary>
    Public Enum Phase
      WaitingForFirstPerimeterPoint
      FirstPerimeterPointClicked_WaitingForIntermediatePerimeterPoint
      PerimeterFinished_WaitingToSelectLowestSegment
    End Enum

#Region "Local Fields"

    ''' <summary>
    ''' Rebuilt on every Reset with wall, floor-plan and column targets; its tries are cleared once
    ''' the perimeter is finished, so the lowest-edge click has no snap targets.
    ''' </summary>
    Private snapper As PointSnapper
    Private currentPhase As Phase = Phase.WaitingForFirstPerimeterPoint
    ''' <summary>
    ''' Closed perimeter at Z 0 after BuildRoof; it is Nothing until a perimeter is finished, which
    ''' Idle relies on.
    ''' </summary>
    Private finishedPerimeter As Geometry.Polyline

#End Region

#Region "Reset"

    Public Overrides Sub Activate()
      Reset()
    End Sub

    ''' <summary>
    ''' Also refreshes possiblePerimeters from the active floor, so the detected outlines offered
    ''' always belong to the current floor.
    ''' </summary>
    Public Overrides Sub Reset()
      currentPhase = Phase.WaitingForFirstPerimeterPoint
      ClickedPoints.Clear()
      finishedPerimeter = Nothing
      snapper = New PointSnapper(tool.building, tool.Document,
                                 PointSnapper.Options.IfNoPointSnaps_ReturnUnsnappedPoint)
      snapper.TrySnapToWalls(PointSnapper.ArchitectualElementSnapOptions.SnapToVertexesAndEdges)
      snapper.TrySnapToFloorPlan()
      snapper.TrySnapToColumns(PointSnapper.ArchitectualElementSnapOptions.SnapToVertexesAndEdges)
      possiblePerimeters = PossibleRoofPerimeter.GetFor(tool.building.ActiveFloor)
    End Sub

    ''' <summary>
    ''' Once a point has been clicked, a cursor within the pixel threshold of the first point
    ''' returns that first point as a SnappedPoint. This closes the outline even when the snapper
    ''' misses it. The threshold is converted to drawing units through PixelSize: for example, 10
    ''' pixels at a pixel size of 0.02 gives 0.2 units.
    ''' </summary>
    Private Function GetCurrentPoint(ByVal unsnappedPoint As Point) As Point
      If ClickedPoints.Any Then
        Dim pixelThreshold As Double = Building.DefaultValues.PointProximityThresholdPixels * Document.ActiveLayOut.PixelSize
        If unsnappedPoint.SnapTo(ClickedPoints.First, pixelThreshold) Then
          Return New SnappedPoint(ClickedPoints.First, ActionDrawFigures.GetSnapToPointFigures(Document, ClickedPoints.First.TogPoint))
        End If
      End If

      Return snapper.Go(unsnappedPoint)
    End Function

#End Region

#Region "ActionDraw"

    Public Overrides Function GetActionDrawResult(ByVal point As Point) As ActionDrawResult
      point = GetCurrentPoint(point)
      ' The snap figures are appended after the phase handler has built its own figures.
      Dim result As ActionDrawResult = GetActionDrawHandler()(point)
      If TypeOf point Is SnappedPoint Then
        result.Figures.AddRange(CType(point, SnappedPoint).SnapFigures)
      End If
      Return result
    End Function

    Private Function GetActionDrawHandler() As Func(Of Point, ActionDrawResult)
      Dim actionDrawHandlers As Dictionary(Of Phase, Func(Of Point, ActionDrawResult)) =
          New Dictionary(Of Phase, Func(Of Point, ActionDrawResult)) From {
              {Phase.WaitingForFirstPerimeterPoint,
               AddressOf ActionDraw_WaitingForFirstPerimeterPoint},
              {Phase.FirstPerimeterPointClicked_WaitingForIntermediatePerimeterPoint,
               AddressOf ActionDraw_FirstPerimeterPointClicked_WaitingForIntermediatePerimeterPoint},
              {Phase.PerimeterFinished_WaitingToSelectLowestSegment,
               AddressOf ActionDraw_PerimeterFinished_WaitingToSelectLowestSegment}
          }
      ' The dictionary is rebuilt on every call, and Item throws for any phase without an entry;
      ' all three phases have one.
      Return actionDrawHandlers.Item(currentPhase)
    End Function

    Private Function ActionDraw_WaitingForFirstPerimeterPoint(ByVal point As Point) As ActionDrawResult
      Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
      ' A detected outline under the cursor is highlighted, and the cursor changes to show that
      ' one click will take it whole.
      Dim possiblePerimeter As PossibleRoofPerimeter = GetPossiblePerimeter(point)
      If possiblePerimeter IsNot Nothing Then
        tool.vd.SetCursor(CursorType.c17)
        figures.Add(possiblePerimeter.Outer.ToVdPolyline(Document, Color.Blue))
        Return New ActionDrawResult(point, figures, "Click to select as roof perimeter".L("Κάντε κλικ για επιλογή ως περίμετρο στέγης"))
      Else
        tool.vd.SetCursor(CursorType.c2)
        Return New ActionDrawResult(point, figures, "Click the first point of the roof's perimeter".L("Κάντε κλικ στο πρώτο σημείο της περιμέτρου της στέγης"))
      End If
    End Function

    Private Function ActionDraw_FirstPerimeterPointClicked_WaitingForIntermediatePerimeterPoint(ByVal point As Point) As ActionDrawResult
      Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
      Dim message As String = String.Empty
      ' The closing hint needs at least three clicked points and a cursor on the first point
      ' within 0.001, the same rule the click handler applies.
      If ClickedPoints.Count > 2 AndAlso point.Equals2D(ClickedPoints.First, 0.001) Then
        message = "Finish perimeter".L("Ολοκλήρωση περιμέτρου")
      End If
      ' Rubber band: an open polyline through the clicked points that ends at the cursor.
      figures.Add(New Geometry.Polyline(False, ClickedPoints.Concat({point}).ToArray).ToVdPolyline(Document, Color.Blue))
      Return New ActionDrawResult(point, figures, message)
    End Function

    Private Function ActionDraw_PerimeterFinished_WaitingToSelectLowestSegment(ByVal point As Point) As ActionDrawResult
      Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
      tool.vd.SetCursor(CursorType.c14)
      figures.Add(finishedPerimeter.ToVdPolyline(Document, Color.Blue))
      ' Previews which segment would be taken as the lowest edge for the current cursor position.
      figures.AddRange(GetLowestSegmentSelectionFigures(finishedPerimeter, point))
      Return New ActionDrawResult(point, figures, "Click to select edge of lowest roof elevation".L("Επιλέξτε την ακμή με το χαμηλότερο υψόμετρο της στέγης"))
    End Function

#End Region

#Region "MouseUp"

    Public Overrides Sub MouseUp(ByVal point As Point)
      point = GetCurrentPoint(point)
      GetMouseUpHandler()(point)
    End Sub

    Private Function GetMouseUpHandler() As Action(Of Point)
      Dim mouseUpHandlers As Dictionary(Of Phase, Action(Of Point)) =
          New Dictionary(Of Phase, Action(Of Point)) From {
              {Phase.WaitingForFirstPerimeterPoint,
               AddressOf MouseUp_WaitingForFirstPerimeterPoint},
              {Phase.FirstPerimeterPointClicked_WaitingForIntermediatePerimeterPoint,
               AddressOf MouseUp_FirstPerimeterPointClicked_WaitingForIntermediatePerimeterPoint},
              {Phase.PerimeterFinished_WaitingToSelectLowestSegment,
               AddressOf MouseUp_PerimeterFinished_WaitingToSelectLowestSegment}
          }
      Return mouseUpHandlers.Item(currentPhase)
    End Function

    Private Sub MouseUp_WaitingForFirstPerimeterPoint(ByVal point As Point)
      Dim possiblePerimeter As PossibleRoofPerimeter = GetPossiblePerimeter(point)
      ' With no detected outline, manual entry starts; otherwise the outline's outer points become
      ' the closed perimeter and the manual phase is skipped.
      If possiblePerimeter Is Nothing Then
        tool.ClickedPoints.Add(point)
        currentPhase = Phase.FirstPerimeterPointClicked_WaitingForIntermediatePerimeterPoint
      Else
        finishedPerimeter = New Geometry.Polyline(True, possiblePerimeter.Outer.Points.ToArray)
        currentPhase = Phase.PerimeterFinished_WaitingToSelectLowestSegment
        snapper.ClearTries()
      End If
    End Sub

    Private Sub MouseUp_FirstPerimeterPointClicked_WaitingForIntermediatePerimeterPoint(ByVal point As Point)
      ' Closing also requires a SnappedPoint, so a raw click that merely lands on the first point
      ' is added as a new vertex.
      If ClickedPoints.Count > 2 AndAlso TypeOf point Is SnappedPoint AndAlso point.Equals2D(ClickedPoints.First, 0.001) Then
        finishedPerimeter = New Geometry.Polyline(True, ClickedPoints.ToArray)
        snapper.ClearTries()
        currentPhase = Phase.PerimeterFinished_WaitingToSelectLowestSegment
        Return
      End If

      tool.ClickedPoints.Add(point)
      ' The first point becomes a snap target only when the third point is added, which is exactly
      ' when a closing click can succeed.
      If ClickedPoints.Count = 3 Then snapper.TrySnapTo(ClickedPoints.First)
    End Sub

    Private Sub MouseUp_PerimeterFinished_WaitingToSelectLowestSegment(ByVal point As Point)
      Dim roof As Roof = BuildRoof(point)
      ' If no roof is built, the phase is unchanged and the user can click again.
      If roof Is Nothing Then Return

      Using form As frmEditRoofElevation = New frmEditRoofElevation(roof)
        ' Unit tests skip the dialog but still read the extra elevation from the form. Cancelling
        ' resets the handler and discards the roof.
        If UnitTestsUtil.InUnitTests OrElse form.ShowDialog = DialogResult.OK Then
          roof.AddZ(form.GetExtraElevation)
          AddRoof(roof)
        Else
          Reset()
        End If
      End Using
    End Sub

    Private Function BuildRoof(ByVal lastClickedPoint As Point) As Roof
      ' The perimeter is flattened so the plane and the offset start from Z 0.
      finishedPerimeter.Z = 0
      ' The lowest edge is the segment whose midpoint is nearest in plan to the click.
      Dim lowestSegment As Line = finishedPerimeter.LineSegments.OrderBy(Function(seg) seg.MidPoint.Distance2D(lastClickedPoint)).First
      ' A unit perpendicular on both sides of the midpoint; the endpoint inside the perimeter
      ' gives the inward direction. First throws if neither end is inside.
      Dim lowestSegmentPerpendicular As Line = lowestSegment.GetPerpendicularAt(lowestSegment.MidPoint, 1, Line.Side.Both)
      Dim interiorPerpendicularEndPoint As Point = lowestSegmentPerpendicular.Points.First(
          Function(p)
            Return finishedPerimeter.Includes(p)
          End Function)
      ' Raises the inward point by the slope, so the plane through the edge rises inward at
      ' Slope1Degrees.
      interiorPerpendicularEndPoint = lowestSegment.MidPoint.PolarTowardsWithSlope(interiorPerpendicularEndPoint, 1, Angle.DToR(tool.Slope1Degrees))
      Dim roofPlane As Plane = New Plane(lowestSegment.FromPoint, lowestSegment.ToPoint, interiorPerpendicularEndPoint)
      Dim offsetPolyline As Geometry.Polyline = GetOffsetPolyline(finishedPerimeter, tool.Offset)
      offsetPolyline.EnsureAntiClockwise()
      ' The offset outline is made anti-clockwise before it is projected onto the tilted plane,
      ' giving the face points.
      Dim projectedPolyline As Geometry.Polyline = offsetPolyline.ProjectOn(roofPlane)
      ' Offsetting changes the segments, so the lowest edge is found again as the offset segment
      ' nearest the original edge's midpoint; its angle is 90 minus the slope.
      Dim lowestResultSegment As Line = offsetPolyline.LineSegments.OrderBy(Function(seg) seg.MidPoint.Distance2D(lowestSegment.MidPoint)).First
      Dim face As RoofFace = New RoofFace(projectedPolyline.Points, New Edge(lowestResultSegment, Angle.DToR(90 - tool.Slope1Degrees)))
      face.AddZ(GetElevationDisplacement(face))
      Dim roof As Roof = New Roof("Single", "Open", GetNewRoofName, tool.building.ActiveFloor, {face}, finishedPerimeter, tool.Offset,
                                  offsetPolyline, tool.Slope1Degrees, tool.ConstructionType, tool.Color)
      ' Reset runs before returning, so the handler starts over whatever the dialog result is.
      Reset()
      Return roof
    End Function

    ''' <summary>
    ''' Vertical probes 20 units tall stand at the midpoints of the exterior lines of walls under
    ''' the face and are intersected with the face plane. The returned shift brings the lowest
    ''' intersection up to the larger of the lowest wall top and the lowest beam top. For example,
    ''' walls topping at 3.0, a beam at 2.8 and a lowest hit at 0.5 give 2.5. With no walls it
    ''' returns 3.
    ''' </summary>
    Private Function GetElevationDisplacement(ByVal face As RoofFace) As Double
      Dim facePolyline As Geometry.Polyline = New Geometry.Polyline(face.Points, True)
      Dim wallsBelow As List(Of Wall) = GetWallsBelow(facePolyline).ToList
      Dim wallLines As List(Of Line) = wallsBelow.Select(Function(w) w.ExteriorLine.MidPoint).Select(Function(p) New Line(p.WithZ(Building.ActiveFloor.Elevation), p.WithZ(Building.ActiveFloor.Elevation + 20), "")).ToList
      ' The plane comes from the first three face points, which all lie on the projected plane.
      Dim roofPlane As Plane = New Plane(face.Points.Take(3))
      Dim intersections As List(Of Point) = wallLines.Select(Function(l) roofPlane.GetIntersection(l, True)).ToList
      Dim minPoint As Point = intersections.OrderBy(Function(p) p.Z).FirstOrDefault
      If minPoint Is Nothing Then Return 3
      Dim wallsTop As Double = wallsBelow.Select(Function(w) w.AbsoluteTop).OrderBy(Function(z) z).First
      Dim beamsBelow As List(Of Beam) = GetBeamsBelow(facePolyline).ToList
      ' With no beams, 0 is used, so the wall top decides.
      Dim beamsTop As Double = If(beamsBelow.Any, beamsBelow.Select(Function(b) b.AbsoluteTop).OrderBy(Function(z) z).First, 0)
      Dim requiredZ As Double = System.Math.Max(wallsTop, beamsTop)
      Dim displacement As Double = requiredZ - minPoint.Z
      Return displacement
    End Function

    Private Function GetWallsBelow(ByVal roofPolyline As Geometry.Polyline) As IEnumerable(Of Wall)
      ' Only walls on the active floor whose gross outline overlaps the face are counted.
      Return Building.Elements.OfType(Of Wall).Where(Function(w) w.Floor Is Building.ActiveFloor).Where(Function(w) roofPolyline.Overlaps(w.GrossPolyline))
    End Function

    Private Function GetBeamsBelow(ByVal roofPolyline As Geometry.Polyline) As IEnumerable(Of Beam)
      Return Building.Elements.OfType(Of Beam).Where(Function(w) w.Floor Is Building.ActiveFloor).Where(Function(w) roofPolyline.Overlaps(w.Bottom))
    End Function

#End Region

    Public Overrides ReadOnly Property Idle As Boolean
      Get
        ' Idle only before any point is clicked and before a perimeter is finished.
        Return Not ClickedPoints.Any AndAlso finishedPerimeter Is Nothing
      End Get
    End Property

  End Class

End Namespace
