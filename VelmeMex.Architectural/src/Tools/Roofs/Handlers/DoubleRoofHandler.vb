' Drives the interactive drawing of a two-sided roof. The user either clicks one of the closed
' outlines found for the active floor, or clicks perimeter vertices until returning to the first
' one. Next come two ridge points and, when the toolset's slopes differ, one more click to choose
' which side of the ridge takes slope 1. MouseUp and GetActionDrawResult both pass the cursor
' through GetCurrentPoint and then dispatch on currentPhase, so each phase has a preview method
' and a click method, with the perimeter, ridge and slope1Point fields carrying state between
' phases. On finishing, the perimeter is offset, cut along the ridge into faces, each face is
' projected onto its side's sloped plane and lifted onto the floor, and the result is confirmed in
' an elevation dialog.
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Snaps
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.Units
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures

Namespace Tools.Roofs.Handlers

    Public Class DoubleRoofHandler
        Inherits RoofTypeHandler

        ''' <summary>
        ''' Phases run in declaration order. The last one is entered only when the toolset's
        ''' SameSlope is off; otherwise the second ridge click finishes the roof directly.
        ''' </summary>
        Public Enum Phase
            WaitingForFirstPerimeterPoint
            FirstPointClicked_WaitingForIntermediatePerimeterPoint
            PerimeterFinished_WaitingForFirstRidgePoint
            FirstRidgePointClicked_WaitingForSecondRidgePoint
            RidgeFinished_DifferentSlope_WaitingForSlope1Plane
        End Enum

        Public Sub New(tool As RoofTool)
            MyBase.New(tool)
        End Sub

        ''' <summary>
        ''' Closed outline chosen in the perimeter phases; Nothing until then and again after Reset,
        ''' which also makes Idle depend on it.
        ''' </summary>
        Private finishedPerimeter As Geometry.Polyline

        ''' <summary>
        ''' Selects both the preview handler and the click handler, so every click method that
        ''' changes it also changes what the next mouse move draws.
        ''' </summary>
        Private currentPhase As Phase

        Public Overrides Sub Activate()
            Reset()
        End Sub

        ''' <summary>
        ''' Recreated on every Reset with wall, column and floor-plan targets, then given perimeter
        ''' midpoints and edges by PerimeterSelected.
        ''' </summary>
        Private snapper As PointSnapper

        Private Function GetCurrentPoint(unsnappedPoint As Point) As Point

            ' Snapping back to the first clicked point takes priority over every snapper target,
            ' within a screen-space radius: the pixel threshold times the layout's pixel size, so
            ' the reach stays constant in pixels while zooming.
            If ClickedPoints.Any AndAlso
                    unsnappedPoint.SnapTo(ClickedPoints.First(), Building.DefaultValues.PointProximityThresholdPixels * Document.ActiveLayOut.PixelSize) Then
                Return New SnappedPoint(ClickedPoints.First(), ActionDrawFigures.GetSnapToPointFigures(Document, ClickedPoints.First().TogPoint()))
            Else
                Return snapper.Go(unsnappedPoint)
            End If
        End Function

        Public Overrides Function GetActionDrawResult(point As Point) As ActionDrawResult
            point = GetCurrentPoint(point)
            ' The dictionary lookup throws if currentPhase has no entry, so a new Phase value
            ' needs a handler here and in GetMouseUpHandler.
            Dim drawResult As ActionDrawResult = GetActionDrawHandler().Invoke(point)

            ' Only snapped points carry marker figures; plain points from the snapper add nothing
            ' beyond the phase's own figures.
            If TypeOf point Is SnappedPoint Then
                drawResult.Figures.AddRange(CType(point, SnappedPoint).SnapFigures)
            End If

            Return drawResult
        End Function

        Private Function GetActionDrawHandler() As Func(Of Point, ActionDrawResult)
            ' The map is rebuilt on each call and indexed immediately by the current phase, so the
            ' returned delegate always matches the phase at call time.
            Return New Dictionary(Of Phase, Func(Of Point, ActionDrawResult)) _
            From {
                {Phase.WaitingForFirstPerimeterPoint, AddressOf ActionDraw_WaitingForFirstPoint},
                {Phase.FirstPointClicked_WaitingForIntermediatePerimeterPoint, AddressOf ActionDraw_FirstPointClicked_WaitingForIntermediatePerimeterPoint},
                {Phase.PerimeterFinished_WaitingForFirstRidgePoint, AddressOf ActionDraw_PerimeterFinished_WaitingForFirstRidgePoint},
                {Phase.FirstRidgePointClicked_WaitingForSecondRidgePoint, AddressOf ActionDraw_FirstRidgePointClicked_WaitingForSecondRidgePoint},
                {Phase.RidgeFinished_DifferentSlope_WaitingForSlope1Plane, AddressOf ActionDraw_RidgeFinished_WaitingForSlope1Plane}
            }(currentPhase)
        End Function

        Private Function ActionDraw_WaitingForFirstPoint(point As Point) As ActionDrawResult
            Dim figures As New List(Of vdFigure)()

            ' Hovering over a detected outline offers it as a whole perimeter;
            ' MouseUp_WaitingForFirstPerimeterPoint makes the same test, so preview and click
            ' agree.
            Dim highlightPolyline As PossibleRoofPerimeter = GetPossiblePerimeter(point)
            If highlightPolyline IsNot Nothing Then
                tool.vd.SetCursor(CursorType.ClickToSelect)
                figures.Add(highlightPolyline.Outer.ToVdPolyline(Document, Color.Blue))
                Return New ActionDrawResult(point, figures, L("Click to select as roof perimeter", "Κάντε κλικ για επιλογή ως περίμετρο στέγης"))
            Else
                tool.vd.SetCursor(CursorType.Pick)
                Return New ActionDrawResult(point, figures, L("Click the first point of the roof's perimeter", "Κάντε κλικ στο πρώτο σημείο της περιμέτρου της στέγης"))
            End If

        End Function

        Private Function ActionDraw_FirstPointClicked_WaitingForIntermediatePerimeterPoint(point As Point) As ActionDrawResult
            Dim figures As New List(Of vdFigure)()

            Dim cmdPrompt As String = String.Empty
            ' The finish prompt appears only once at least three vertices exist, so a closed
            ' perimeter always has three or more corners; unlike the click handler, this test does
            ' not require a SnappedPoint.
            If ClickedPoints.Count > 2 AndAlso point.Equals2D(ClickedPoints.First(), 0.001) Then
                cmdPrompt = L("Finish perimeter", "Ολοκλήρωση περιμέτρου")
            End If

            ' Rubber-band preview: the clicked vertices plus the cursor as an open polyline, so
            ' the closing edge is not drawn until the perimeter is finished.
            figures.Add(New Geometry.Polyline(False, ClickedPoints.Concat({point}).ToArray()).ToVdPolyline(Document, Color.Blue))
            Return New ActionDrawResult(point, figures, cmdPrompt)
        End Function

        Private Function ActionDraw_PerimeterFinished_WaitingForFirstRidgePoint(point As Point) As ActionDrawResult
            Dim figures As New List(Of vdFigure)()

            figures.Add(finishedPerimeter.ToVdPolyline(Document, Color.Blue))
            ' Dashed ticks across each edge midpoint mark the places where PerimeterSelected
            ' registered midpoint snaps for the ridge.
            figures.AddRange(finishedPerimeter.LineSegments _
                          .Select(Function(seg) seg.GetPerpendicularAt(seg.MidPoint, 0.5, Line.Side.Both)) _
                          .Select(Function(l) l.ToVdline(Document, Color.Blue, VdConstLineWeight.LW_50, , "DASHED")))
            Return New ActionDrawResult(point, figures, L("Click to select first ridge point", "Επιλέξτε το πρώτο σημείο του κορφιά"))
        End Function

        Private Function ActionDraw_FirstRidgePointClicked_WaitingForSecondRidgePoint(point As Point) As ActionDrawResult
            Dim figures As New List(Of vdFigure)()

            figures.Add(finishedPerimeter.ToVdPolyline(Document, Color.Blue))
            figures.AddRange(finishedPerimeter.LineSegments _
                          .Select(Function(seg) seg.GetPerpendicularAt(seg.MidPoint, 0.5, Line.Side.Both)) _
                          .Select(Function(l) l.ToVdline(Document, Color.Blue, VdConstLineWeight.LW_50, , "DASHED")))
            ' Single is valid here because PerimeterSelected cleared ClickedPoints and the first
            ' ridge click added exactly one point; any other count would throw.
            Dim ridgelineFigure As vdLine = New Line(ClickedPoints.Single(), point).ToVdline(Document, Color.Blue)
            figures.Add(ridgelineFigure)
            Return New ActionDrawResult(point, figures, L("Click to select second ridge point", "Επιλέξτε το δεύτερο σημείο του κορφιά"))
        End Function

        Private Function ActionDraw_RidgeFinished_WaitingForSlope1Plane(point As Point) As ActionDrawResult
            Dim figures As New List(Of vdFigure)()

            Dim slope1Degrees As Double = CType(tool.Toolset, RoofToolset).Slope1Degrees
            tool.vd.SetCursor(CursorType.SelectMove)
            figures.Add(finishedPerimeter.ToVdPolyline(Document, Color.Blue))
            figures.Add(ridge.ToVdline(Document, Color.Blue))
            ' The arrows follow the cursor, so moving to the other side of the ridge swaps which
            ' side shows slope 1 before the click commits it.
            figures.AddRange(GetSlopeArrows(ridge, point))
            Return New ActionDrawResult(point, figures, L("Click to select the roof slopes", "Επιλέξτε τις κλίσεις της στέγης"))
        End Function

        ''' <summary>
        ''' Builds two arrows from the ridge midpoint, one to each side, and assigns slope 1 to
        ''' whichever points to the cursor's side.
        ''' </summary>
        Private Function GetSlopeArrows(ridge As Line, pt As Point) As IEnumerable(Of vdFigure)
            Dim ptSide As Line.PointSide = ridge.GetPointSide(pt)
            ' A perpendicular of total reach 2.0 centred on the midpoint gives two arrow lines,
            ' each running from the midpoint out to one of its ends.
            Dim ridgePerpencicular As Line = ridge.GetPerpendicularAt(ridge.MidPoint, 2.0, Line.Side.Both)
            Dim arrowLines As List(Of Line) = {
                New Line(ridge.MidPoint, ridgePerpencicular.FromPoint),
                New Line(ridge.MidPoint, ridgePerpencicular.ToPoint)
            }.ToList()
            ' After this, the first line always points to the cursor's side, matching
            ' GetSlopeDegrees, which gives Slope1 to the side of slope1Point.
            If ridge.GetPointSide(ridgePerpencicular.ToPoint) = ptSide Then arrowLines.Reverse()
            Return GetSlopeArrow(arrowLines.First(), CType(Me.tool.Toolset, RoofToolset).Slope1Degrees, Color.Blue).
                   Concat(GetSlopeArrow(arrowLines.Last(), CType(Me.tool.Toolset, RoofToolset).Slope2Degrees, Color.Cyan))
        End Function

        Private Function GetSlopeArrow(arrowLine As Line, slope As Double, color As Color) As IEnumerable(Of vdFigure)
            Dim figures As List(Of vdFigure) = CommonSketches.GetArrowFigures(Document, arrowLine.FromPoint, arrowLine.ToPoint, 0.5, color, VdConstLineWeight.LW_100).Cast(Of vdFigure).ToList()
            ' The label sits 0.3 beyond the arrow tip; its height is 20 pixels in screen terms, so
            ' it keeps a readable size at any zoom.
            Dim extendedPt As Point = arrowLine.GetExtendedAtTheEnd(0.3).ToPoint
            Dim degreesText As New vdText(Document, $"{slope.ToString()}°", extendedPt.TogPoint(), Document.ActiveLayOut.PixelSize * 20)
            degreesText.PenColor.SystemColor = color
            degreesText.HorJustify = VdConstHorJust.VdTextJustHCenter
            degreesText.VerJustify = VdConstVerJust.VdTextJustVMiddle
            figures.Add(degreesText)
            Return figures
        End Function

        Public Overrides Sub MouseUp(point As Point)
            ' Clicks snap exactly as the preview does, so the committed point is the one just
            ' drawn under the cursor.
            point = GetCurrentPoint(point)
            GetMouseUpHandler().Invoke(point)
        End Sub

        Private Function GetMouseUpHandler() As Action(Of Point)
            Return New Dictionary(Of Phase, Action(Of Point)) _
            From {
                {Phase.WaitingForFirstPerimeterPoint, AddressOf MouseUp_WaitingForFirstPerimeterPoint},
                {Phase.FirstPointClicked_WaitingForIntermediatePerimeterPoint, AddressOf MouseUp_FirstPointClicked_WaitingForIntermediatePerimeterPoint},
                {Phase.PerimeterFinished_WaitingForFirstRidgePoint, AddressOf MouseUp_PerimeterFinished_WaitingForFirstRidgePoint},
                {Phase.FirstRidgePointClicked_WaitingForSecondRidgePoint, AddressOf MouseUp_FirstRidgePointClicked_WaitingForSecondRidgePoint},
                {Phase.RidgeFinished_DifferentSlope_WaitingForSlope1Plane, AddressOf MouseUp_RidgeFinished_WaitingForSlopes}
            }(currentPhase)
        End Function

        ''' <summary>
        ''' A click on a detected outline takes the whole outline at once; otherwise it starts a
        ''' hand-drawn perimeter with this point as the first vertex.
        ''' </summary>
        Private Sub MouseUp_WaitingForFirstPerimeterPoint(point As Point)
            Dim perimeter As PossibleRoofPerimeter = GetPossiblePerimeter(point)

            If perimeter Is Nothing Then
                tool.ClickedPoints.Add(point)
                currentPhase = Phase.FirstPointClicked_WaitingForIntermediatePerimeterPoint

            Else
                PerimeterSelected(perimeter.Outer.Points.ToArray())
            End If
        End Sub

        Private Sub MouseUp_FirstPointClicked_WaitingForIntermediatePerimeterPoint(point As Point)
            ' Closing needs three earlier vertices, a snapped cursor and a match with the first
            ' vertex within 0.001 in plan; the first vertex is not added again, because the
            ' perimeter is built closed.
            If ClickedPoints.Count > 2 AndAlso TypeOf point Is SnappedPoint AndAlso point.Equals2D(ClickedPoints.First(), 0.001) Then
                PerimeterSelected(ClickedPoints.ToArray())
            Else
                tool.ClickedPoints.Add(point)

                ' attempt to snap to the first point when three vertexes have been found
                If tool.ClickedPoints.Count = 3 Then
                    ' Registered once, when the third vertex is added; from then on a click on the
                    ' first vertex can close the shape.
                    snapper.TrySnapTo(ClickedPoints.First())
                End If

            End If
        End Sub

        Private Sub MouseUp_PerimeterFinished_WaitingForFirstRidgePoint(point As Point)
            ' Ridge points are flattened to Z 0 so the ridge lies in the same plane as the offset
            ' perimeter that it later cuts.
            ClickedPoints.Add(point.WithZ(0.0))
            currentPhase = Phase.FirstRidgePointClicked_WaitingForSecondRidgePoint
        End Sub

        Private Sub MouseUp_FirstRidgePointClicked_WaitingForSecondRidgePoint(point As Point)
            Me.ridge = New Line(ClickedPoints.Single(), point.WithZ(0.0))
            ' With equal slopes no side choice is needed, so the roof is built right away and
            ' slope1Point stays Nothing.
            If (CType(Me.tool.Toolset, RoofToolset).SameSlope) Then
                RoofFinished()
            Else
                currentPhase = Phase.RidgeFinished_DifferentSlope_WaitingForSlope1Plane
            End If
        End Sub

        ''' <summary>
        ''' Set by the second ridge click; used by GetSlopeArrows, GetSlopeDegrees, GetPlanes,
        ''' GetFace and CreateRoofFaces, and cleared by Reset.
        ''' </summary>
        Private ridge As Line

        ''' <summary>
        ''' Only its side of the ridge matters: GetSlopeDegrees gives Slope1 to any point on that
        ''' side and Slope2 to the other.
        ''' </summary>
        Private slope1Point As Point

        Private Sub MouseUp_RidgeFinished_WaitingForSlopes(slope1Point As Point)
            Me.slope1Point = slope1Point
            RoofFinished()
        End Sub

        Private Sub RoofFinished()
            ' BuildRoof returns Nothing if face building throws; it then skips its Reset, so the
            ' handler stays in its current phase.
            Dim newRoof As Roof = BuildRoof()
            If newRoof Is Nothing Then
                Return
            End If

            Using elev As New frmEditRoofElevation(newRoof)
                ' In unit tests the dialog is skipped and the roof is always added. A cancelled
                ' dialog discards the roof, and Reset then runs a second time after the one inside
                ' BuildRoof.
                If Not UnitTestsUtil.InUnitTests AndAlso elev.ShowDialog() <> DialogResult.OK Then
                    Reset()
                Else
                    ' The dialog's extra elevation is added on top of the Z already set by
                    ' GetFacesElevationCorrection.
                    newRoof.AddZ(elev.GetExtraElevation())
                    AddRoof(newRoof)
                    ClickedPoints.Clear()
                End If
            End Using
        End Sub

        Private Sub PerimeterSelected(points As Point())
            ' The points are taken as a closed polyline, so the last point need not repeat the
            ' first.
            finishedPerimeter = New Geometry.Polyline(True, points)
            ClickedPoints.Clear()
            ' ClearTries runs before the ridge targets are added, so ridge clicks use only the
            ' perimeter snaps registered below together with the first-point check in
            ' GetCurrentPoint.
            Me.snapper.ClearTries()
            Dim segments As List(Of Line) = finishedPerimeter.LineSegments
            ' Edge midpoints are listed first and drawn blue; any point on an edge snaps too,
            ' drawn gray, because its predicate always accepts.
            snapper.TrySnapTo(segments.Select(Function(l) l.MidPoint).ToList(), True, Color.Blue)
            snapper.TrySnapTo(segments, Function() True, Color.Gray)
            currentPhase = Phase.PerimeterFinished_WaitingForFirstRidgePoint
        End Sub

        ''' <summary>
        ''' Returns the slope for the side of the ridge on which planeThirdPoint lies. For example,
        ''' with slope1Point left of the ridge, a point to the left yields Slope1Degrees and a point
        ''' to the right yields Slope2Degrees.
        ''' </summary>
        Private Function GetSlopeDegrees(planeThirdPoint As Point) As Double
            If CType(Me.tool.Toolset, RoofToolset).SameSlope Then
                Return tool.Slope1Degrees
            End If

            Dim planeThirdPointSide As Line.PointSide = Me.ridge.GetPointSide(planeThirdPoint)
            If Me.ridge.GetPointSide(Me.slope1Point) = planeThirdPointSide Then
                Return tool.Slope1Degrees
            Else
                Return tool.Slope2Degrees
            End If
        End Function

        Private Function BuildRoof() As Roof
            ' The offset outline is flattened to Z 0 and made anticlockwise before it is cut, so
            ' both pieces start from a consistent orientation.
            Dim offsetPolyline As Geometry.Polyline = GetOffsetPolyline(finishedPerimeter, tool.Offset).WithZ(0)
            offsetPolyline.EnsureAntiClockwise()

            Try
                ' Faces must be built before Reset, since Reset clears the ridge that
                ' CreateRoofFaces, GetPlanes and GetFace read.
                Dim faces As RoofFace() = CreateRoofFaces(offsetPolyline)
                Dim newRoof As New Roof("Double", "Open", GetNewRoofName(), tool.building.ActiveFloor, faces, finishedPerimeter, tool.Offset, offsetPolyline, tool.Slope1Degrees, tool.ConstructionType, tool.Color)

                Reset()
                Return newRoof

            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The ridge cuts the flat offset outline into pieces; each piece is matched to the plane
        ''' on its side of the ridge, and then every face is shifted by one shared amount so the
        ''' faces stay joined at the ridge.
        ''' </summary>
        Private Function CreateRoofFaces(offsetPolyline As Geometry.Polyline) As RoofFace()
            ' ToList forces the iterator now, while the ridge is still set.
            Dim planes As List(Of Plane) = GetPlanes().ToList()
            Dim cutPolylines As List(Of Geometry.Polyline) = offsetPolyline.CutBy(Me.ridge, True).ToList()
            Dim faces As List(Of RoofFace) = (From cp In cutPolylines
                        Select GetFace(cp, planes)).ToList()
            Dim elevationCorrection As Double = GetFacesElevationCorrection(offsetPolyline, faces)
            faces.ForEach(Sub(f) f.AddZ(elevationCorrection))
            Return faces.ToArray()
        End Function

        Private Function GetFacesElevationCorrection(offsetPolyline As Geometry.Polyline, faces As IEnumerable(Of RoofFace)) As Double
            ' Lowest Z over every vertex of every face; subtracting it below places the lowest
            ' point exactly at the target height.
            Dim facesBottomElevation As Double = HeightSpan.FromPoints(
                faces.SelectMany(
                Function(f) f.Points).ToArray()).Bottom
            ' The target is the top of the active floor (elevation plus height), or
            ' GetNewRoofElevation's value if that is higher.
            Dim newRoofZ As Double = Math.Max(tool.building.ActiveFloor.Elevation + tool.building.ActiveFloor.Height, GetNewRoofElevation(offsetPolyline))

            newRoofZ -= facesBottomElevation

            ' ensure new Z is such that the face will not be hidden by the floor above it
            Dim facePerimeterHeightDiff As Double = Math.Tan(tool.Slope1Degrees.DToR()) * tool.Offset
            newRoofZ -= facePerimeterHeightDiff
            Return newRoofZ
        End Function

        Private Function GetFace(cutPolyline As Geometry.Polyline, planes As List(Of Plane)) As RoofFace
            cutPolyline.EnsureAntiClockwise()

            ' The plane is picked by which side of the ridge the piece's centroid falls on; the
            ' plain centre is used when Centroid returns Nothing.
            Dim plane As Plane = GetPlane(planes, If(cutPolyline.Centroid(), cutPolyline.Center()))
            Dim projectedCutPolyline As Geometry.Polyline = cutPolyline.ProjectOn(plane)
            Dim ridgeEdge As Line = GetEdge(Me.ridge, cutPolyline).GetReversed()
            Return New RoofFace(projectedCutPolyline.Points,
                        New Edge(ridgeEdge, (90 - GetSlopeDegrees(plane.PointC)).DToR()))
        End Function

        Private Function GetEdge(ridge As Line, cutPolyline As Geometry.Polyline) As Line
            ' Segments are ranked by how close to parallel with the ridge they are, ignoring
            ' direction, so 0 and pi both count as parallel. Ties go to the segment whose midpoint
            ' lies farthest from the ridge. For a rectangle cut down its middle, the eave wins
            ' over the cut edge, which lies at distance 0.
            Dim segmentList = (
                From s In cutPolyline.LineSegments
                Select New With {
                    .Segment = s,
                    .AngleDiff = Math.Min(Math.Abs(ridge.AngleModPi - s.AngleModPi), Math.PI - Math.Abs(ridge.AngleModPi - s.AngleModPi)),
                    .ProjectedDistance = s.MidPoint.Distance2D(s.MidPoint.GetProjection(ridge, True))
                }
            ).OrderBy(Function(u) u.AngleDiff).ThenByDescending(Function(u) u.ProjectedDistance).ToList()
            ' First throws on a piece with no segments; BuildRoof's Catch turns that into Nothing.
            Dim nearestEdgeSegment As Line = segmentList.First().Segment
            Return nearestEdgeSegment
        End Function

        Private Function GetPlane(planes As List(Of Plane), point As Point) As Plane
            Dim ptSide As Line.PointSide = Me.ridge.GetPointSide(point)
            ' Returns Nothing when no plane's PointC is on the point's side, and SingleOrDefault
            ' throws if both are.
            Return planes.SingleOrDefault(Function(p) Me.ridge.GetPointSide(p.PointC) = ptSide)
        End Function

        Private Iterator Function GetPlanes() As IEnumerable(Of Plane)
            ' A unit perpendicular through the ridge midpoint supplies one probe point on each
            ' side of the ridge.
            Dim slopeLine As Line = Me.ridge.GetPerpendicularAt(Me.ridge.MidPoint, 1.0, Line.Side.Both)
            Dim slope1Degrees As Double = GetSlopeDegrees(slopeLine.FromPoint)
            ' The third point steps 1.0 towards that side while dropping at the side's slope, so
            ' each plane descends away from the ridge.
            Dim planePoint1 As Point = (Me.ridge.MidPoint).PolarTowardsWithSlope(slopeLine.FromPoint, 1.0, -slope1Degrees.DToR())
            Dim plane1 As Plane = New Plane(Me.ridge, planePoint1)
            Yield plane1

            Dim slope2Degrees As Double = GetSlopeDegrees(slopeLine.ToPoint)
            Dim planePoint2 As Point = (Me.ridge.MidPoint).PolarTowardsWithSlope(slopeLine.ToPoint, 1.0, -slope2Degrees.DToR())
            Dim plane2 As Plane = New Plane(Me.ridge, planePoint2)
            Yield plane2
        End Function

        Public Overrides Sub Reset()
            currentPhase = Phase.WaitingForFirstPerimeterPoint
            ClickedPoints.Clear()
            ridge = Nothing
            slope1Point = Nothing
            finishedPerimeter = Nothing
            ' With no snap in reach the snapper returns the raw cursor point, so GetCurrentPoint
            ' never returns a point absent.
            snapper = New PointSnapper(tool.building, tool.Document, PointSnapper.Options.IfNoPointSnaps_ReturnUnsnappedPoint)
            snapper.TrySnapToWalls(PointSnapper.ArchitectualElementSnapOptions.SnapToVertexesAndEdges)
            snapper.TrySnapToColumns(PointSnapper.ArchitectualElementSnapOptions.SnapToVertexesAndEdges)
            snapper.TrySnapToFloorPlan()
            ' Recomputed for the current active floor, so outlines offered in the first phase
            ' reflect that floor at the time of the last Reset.
            possiblePerimeters = PossibleRoofPerimeter.GetFor(tool.building.ActiveFloor)
        End Sub

        Public Overrides ReadOnly Property Idle As Boolean
            Get
                ' Not idle during the ridge phases either: after PerimeterSelected the perimeter
                ' is set, and after the first ridge click ClickedPoints holds that point.
                Return Not ClickedPoints.Any() AndAlso finishedPerimeter Is Nothing
            End Get
        End Property

    End Class

End Namespace
