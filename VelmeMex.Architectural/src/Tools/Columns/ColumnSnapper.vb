' Computes snapping for a column being placed on the active floor of a Building. SnapToColumns
' aligns a ColumnPoint against the edges of nearby columns, storing a SnappedColumn per match and
' reshaping the point's footprint polyline; two perpendicular matches can replace it with a corner
' outline. SetOverlaps then lists the columns that footprint overlaps, reusing the nearby-column
' query when SnapToColumns already built it. ApplySnaps handles a plain drawing point instead: it
' tries point snaps in priority order, falls back to ortho and alignment guides, and returns the
' figures to draw. The fields hold the state of the latest call and are shared across these entry
' points.
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Architectural.Elements

Namespace Tools.Columns

    Friend Class ColumnSnapper

        Private currentBuilding As Building
        Private currentPoint As ColumnPoint
        Private nearbyColumns As IEnumerable(Of Column)
        ''' <summary>
        ''' Distance passed to every Point.SnapTo, SnapX, SnapY and ortho-axis snap in the
        ''' ApplySnaps path.
        ''' </summary>
        Private proximityThreshold As Double

        Friend Sub New(building As Building, proximityThreshold As Double)
            Me.currentBuilding = building
            Me.proximityThreshold = proximityThreshold
        End Sub

#Region "Columns"

        Friend Function SnapToColumns(point As ColumnPoint) As Boolean
            ' Stored before the settings check because GetNearbyColumns and GetSnappedColumns read
            ' the field, not a parameter.
            Me.currentPoint = point
            If Not currentBuilding.ToolSettings.ColumnsSnapToColumns Then Return False
            nearbyColumns = GetNearbyColumns()
            point.SnappedColumns = GetSnappedColumns.ToList
            Return point.SnappedColumns.Any
        End Function

        Private Function GetNearbyColumns() As IEnumerable(Of Column)
            ' The query is deferred and reads the currentPoint field, so it filters against
            ' whichever point is current when it is enumerated, not when it is built.
            Return currentBuilding.Elements _
                .Where(AddressOf currentBuilding.ActiveFloor.GetElementsFilter) _
                .OfType(Of Column) _
                .Where(Function(c) c.BoundingBox.Center.Distance2D(currentPoint) < 50)
        End Function

        Private Function GetSnappedColumns() As IEnumerable(Of SnappedColumn)
            Dim result As New List(Of SnappedColumn)

            For Each nearbyColumn In nearbyColumns
                ' Only the snap line of the column closest to the point is considered; a column
                ' with no snap lines is skipped.
                Dim lineToSnapTo As VelmeMex.Geometry.Line = nearbyColumn.GetSnapLines(50).GetOrderedByDistance(currentPoint).FirstOrDefault
                If lineToSnapTo Is Nothing Then Continue For
                Dim intersection As VelmeMex.Geometry.Point = Nothing
                ' Snaps only when the point lies within half the column length of that line; the
                ' call also fills intersection, which anchors the new core line.
                If currentPoint.DistanceFromLine(lineToSnapTo, True, intersection) < currentBuilding.ToolSettings.ColumnLength / 2 Then

                    ' Bring segment to correct position
                    Dim nearbyPointOrtho = intersection.PolarTowards(currentPoint, currentBuilding.ToolSettings.ColumnLength, 0)
                    Dim resultingCoreLine As New VelmeMex.Geometry.Line(intersection, nearbyPointOrtho)
                    ' The footprint is the core line widened by the construction thickness,
                    ' centred on it. For example, with ColumnLength 40 and thickness 20, a point
                    ' 15 from the line snaps and gets a 40-long core line widened to 20.
                    currentPoint.Polyline = New VelmeMex.Geometry.Line(intersection, nearbyPointOrtho).Fatten(currentBuilding.DefaultValues.ColumnConstructionType.Thickness, VelmeMex.Geometry.Line.FatteningDirection.Middle)
                    ' if the intersection is inside the core column, we will snap to the outside
                    If currentPoint.DistanceFromLine(lineToSnapTo, True) < currentBuilding.DefaultValues.ColumnConstructionType.Thickness / 2 Then

                        ' Same example: a point only 8 from the line is under half the thickness
                        ' of 20, so the core line becomes 20 long and is widened by 40, swapping
                        ' the two dimensions.
                        nearbyPointOrtho = intersection.PolarTowards(currentPoint, currentBuilding.DefaultValues.ColumnConstructionType.Thickness, 0)
                        currentPoint.Polyline = New Geometry.Line(intersection, nearbyPointOrtho).Fatten(currentBuilding.ToolSettings.ColumnLength, VelmeMex.Geometry.Line.FatteningDirection.Middle)
                        resultingCoreLine = New Geometry.Line(intersection, nearbyPointOrtho)
                    End If

                    result.Add(New SnappedColumn(nearbyColumn, lineToSnapTo, resultingCoreLine))
                End If
            Next
            ' Runs after all single-edge snaps so it can see every candidate core line at once.
            TrySnapToTwoPerpendicularColumns(result)
            Return result
        End Function

        Private ReadOnly Property SquareShapedColumn As Boolean
            Get
                ' Treats the column as square when thickness and length differ by less than 0.01.
                Return System.Math.Abs(currentBuilding.DefaultValues.ColumnConstructionType.Thickness - currentBuilding.ToolSettings.ColumnLength) < 0.01
            End Get
        End Property

        Private Function TrySnapToTwoPerpendicularColumns(snappedColumns As List(Of SnappedColumn)) As Boolean
            If snappedColumns.Count < 2 Then Return False

            ' The lines are the core lines built in GetSnappedColumns, so matching below relies on
            ' Line.Equals against those same objects.
            Dim firstTwoColumns As IEnumerable(Of VelmeMex.Geometry.Line) = GetFirstTwoPerpendicular(snappedColumns.Select(Function(sc) sc.ResultingCoreLIne))
            If firstTwoColumns.Count <> 2 Then Return False

            ' This filtered list is assigned to the parameter only, so the caller's list is
            ' unchanged.
            snappedColumns = snappedColumns.Where(Function(sc) firstTwoColumns.Any(Function(p) p.Equals(sc.ResultingCoreLIne))).ToList

            Dim line1 = firstTwoColumns.First : Dim line2 = firstTwoColumns.Last
            If Not line1.Perpendicular(line2, 0.002) Then Return False

            If Not SquareShapedColumn Then
                ' For a non-square column, two core lines of equal length (to 0.00001) mean both
                ' edges gave the same orientation, so no corner is formed.
                If VelmeMex.TSystem.Double.AreEqual(line1.Length, line2.Length, 0.00001) Then Return False
            End If

            ' Modify current Polyline
            Dim intersection As VelmeMex.Geometry.Point = line1.GetIntersection(line2, True, VelmeMex.Geometry.Line.IntersectionType.ExtendBoth)
            ' Both sides of the new outline are copies of line1, displaced from the intersection
            ' toward each end of line2, giving a closed four-vertex polyline.
            Dim displacedLine1 As VelmeMex.Geometry.Line = line1.GetDisplaced(intersection, line2.FromPoint)
            Dim displacedLine2 As VelmeMex.Geometry.Line = line1.GetDisplaced(intersection, line2.ToPoint)
            currentPoint.Polyline = New VelmeMex.Geometry.Polyline(True, displacedLine1.FromPoint, displacedLine1.ToPoint, displacedLine2.ToPoint, displacedLine2.FromPoint)
            Return True
        End Function

        ''' <summary>
        ''' Returns the first ordered pair found by the nested scan, so the result depends on input
        ''' order; an empty list means no pair is perpendicular within 0.002.
        ''' </summary>
        Private Function GetFirstTwoPerpendicular(lines As IEnumerable(Of VelmeMex.Geometry.Line)) As IEnumerable(Of VelmeMex.Geometry.Line)
            For Each line1 In lines
                For Each line2 In lines
                    If line1.Equals(line2) Then Continue For
                    If line1.Perpendicular(line2, 0.002) Then Return New VelmeMex.Geometry.Line() {line1, line2}
                Next
            Next
            Return New List(Of VelmeMex.Geometry.Line)
        End Function

        Friend Sub SetOverlaps(point As ColumnPoint)
            Me.currentPoint = point
            ' Only builds the query when SnapToColumns has not run yet; because it is deferred, it
            ' still filters around the point set just above.
            If nearbyColumns Is Nothing Then nearbyColumns = GetNearbyColumns()
            point.OverlappingColumns = GetOverlappingColumns(point).ToList
        End Sub

        Private Function GetOverlappingColumns(point As ColumnPoint) As IEnumerable(Of Column)
            If Not currentBuilding.ToolSettings.ColumnsCheckForOverlaps Then Return New List(Of Column)

            ' The bounding box is a cheap pre-filter; the exact test then requires the
            ' intersection of the column bottom with the footprint to have more than two vertices.
            Dim box As New VelmeMex.Geometry.Box(point.Polyline)
            Dim overlapingColumns = nearbyColumns _
                    .Where(Function(c) c.BoundingBox.Overlaps(box, 0.001F)) _
                    .Where(Function(c) c.Bottom.GetIntersection(point.Polyline)?.Vertexes.Count > 2)

            Return overlapingColumns
        End Function

#End Region

        Friend Function ApplySnaps(document As VectorDraw.Professional.vdObjects.vdDocument, perimeterPoints As IEnumerable(Of VelmeMex.Geometry.Point), point As VelmeMex.Geometry.Point) As IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' Snap to first point
            If perimeterPoints.Count > 2 Then
                Dim [continue] As Boolean = point.SnapTo(perimeterPoints.First, proximityThreshold)
                If [continue] Then Return Architectural.Sketches.ActionDrawFigures.GetSnapToPointFigures(document, point.TogPoint)
            End If

            ' OrElse makes these a priority chain: floor plan, then columns, then walls and slabs,
            ' and the first success ends the search.
            Dim customSnapApplied As Boolean = SnapToFloorPlan(point) OrElse SnapToColumns(point)
            Dim snapApplied As Boolean = customSnapApplied OrElse SnapToWallsAndSlabs(point)
            If snapApplied Then Return Architectural.Sketches.ActionDrawFigures.GetSnapToPointFigures(document, point.TogPoint)

            Dim figures As New List(Of vdFigure)
            ' Ortho and previous-point alignment are both applied when no point snap happened,
            ' each drawing its own green guide.
            Dim snappedToOrtho = SnapToOrthoAxis(perimeterPoints, point)
            Dim snappedLine = SnapToPreviousPointLines(perimeterPoints, point)

            If snappedToOrtho Then figures.Add(New Geometry.Line(perimeterPoints.Last, point).ToVdline(document, Color.FromArgb(0, 255, 0)))
            If snappedLine IsNot Nothing Then figures.Add(snappedLine.ToVdline(document, Color.FromArgb(0, 255, 0), , , "DASHED", 0.1))
            Return figures
        End Function

        Private Function SnapToFloorPlan(point As VelmeMex.Geometry.Point) As Boolean
            If currentBuilding.SnapSettings.SnapToFloorPlan AndAlso currentBuilding.ActiveFloor.HasFloorPlan Then
                Return point.SnapTo(currentBuilding.ActiveFloor.FloorPlan.SnapPoints, proximityThreshold)
            End If
            Return False
        End Function

        Private Function SnapToColumns(point As VelmeMex.Geometry.Point) As Boolean
            If Not currentBuilding.ToolSettings.ColumnsSnapToColumns Then Return False

            Dim columns As IEnumerable(Of Column) = currentBuilding.Elements.OfType(Of Column).Where(Function(c) c.Floor Is currentBuilding.ActiveFloor)
            ' Column corner points take priority; the outlines are only tried when no corner was
            ' within reach.
            Dim snap As Boolean = point.SnapTo(columns.SelectMany(Function(c) c.Bottom.Points), proximityThreshold)
            Dim custom As Boolean = False
            custom = custom Or snap
            If Not snap Then custom = custom Or point.SnapTo(columns.Select(Function(c) c.Bottom), proximityThreshold)
            Return custom
        End Function

        Private Function SnapToWallsAndSlabs(point As VelmeMex.Geometry.Point) As Boolean
            If Not currentBuilding.ToolSettings.ColumnsSnapToWallsAndSlabs Then Return False

            Dim walls As IEnumerable(Of Wall) = currentBuilding.Elements.OfType(Of Wall).Where(Function(c) c.Floor Is currentBuilding.ActiveFloor)
            ' Wall vertices come before wall lines, and walls come before slab vertices and
            ' outlines; the first success returns.
            Dim snap As Boolean = point.SnapTo(walls.SelectMany(Function(w) w.GrossPolyline.Vertexes), proximityThreshold)
            If Not snap Then snap = point.SnapTo(walls.SelectMany(Function(w) w.Lines2D), proximityThreshold)
            If snap Then Return True

            Dim slabs As IEnumerable(Of Slab) = currentBuilding.Elements.OfType(Of Slab).Where(Function(c) c.Floor Is currentBuilding.ActiveFloor)

            snap = point.SnapTo(slabs.SelectMany(Function(w) w.OuterPolyline.Vertexes), proximityThreshold)
            If Not snap Then snap = point.SnapTo(slabs.Select(Function(w) w.OuterPolyline), proximityThreshold)
            Return snap
        End Function

        Private Function SnapToOrthoAxis(perimeterPoints As IEnumerable(Of VelmeMex.Geometry.Point), point As VelmeMex.Geometry.Point) As Boolean
            If Not perimeterPoints.Any Then Return False

            If currentBuilding.SnapSettings.Ortho Then
                ' With Ortho on, the point is always forced onto an axis through the last
                ' perimeter point, so this reports a snap regardless of distance.
                point.OrthoWith(perimeterPoints.Last)
                Return True
            ElseIf currentBuilding.SnapSettings.SnapToRulers Then
                Return point.SnapToOrthoAxis(perimeterPoints.Last, proximityThreshold)
            End If
            Return False
        End Function

        Private Function SnapToPreviousPointLines(perimeterPoints As IEnumerable(Of VelmeMex.Geometry.Point), point As VelmeMex.Geometry.Point) As VelmeMex.Geometry.Line
            ' The last point is excluded because it is the reference for the distance checks; an
            ' empty perimeter gives Take(-1), which yields nothing.
            For Each perimPoint In perimeterPoints.Take(perimeterPoints.Count() - 1)
                ' Aligns only on an axis where the point is at least the threshold away from the
                ' last point. With threshold 5, last X 0, point X 12 and an earlier X 10, X snaps
                ' to 10 and a dashed guide is drawn from that earlier point.
                If System.Math.Abs(perimeterPoints.Last.X - point.X) >= proximityThreshold AndAlso point.SnapX(perimPoint.X, proximityThreshold) Then
                    Return New Geometry.Line(perimPoint, point)
                ElseIf System.Math.Abs(perimeterPoints.Last.Y - point.Y) >= proximityThreshold AndAlso point.SnapY(perimPoint.Y, proximityThreshold) Then
                    Return New Geometry.Line(perimPoint, point)
                End If
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Holds one match from GetSnappedColumns: the column, the snap line used, and the core line
    ''' that TrySnapToTwoPerpendicularColumns later matches and tests for perpendicularity.
    ''' </summary>
    Friend Class SnappedColumn
        Public Column As Column
        Public SnappedLine As VelmeMex.Geometry.Line
        Public ResultingCoreLIne As VelmeMex.Geometry.Line
        Friend Sub New(column As Column, snappedLine As VelmeMex.Geometry.Line, resultingCoreLine As VelmeMex.Geometry.Line)
            Me.Column = column
            Me.SnappedLine = snappedLine
            Me.ResultingCoreLIne = resultingCoreLine
        End Sub
    End Class
End Namespace
