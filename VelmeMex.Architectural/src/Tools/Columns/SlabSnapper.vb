Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Namespace Tools.Columns
    Friend Class SlabSnapper

        Private building As Building
        Private point As ColumnPoint
        Private nearbySlabs As IEnumerable(Of Slab)
        Private proximityThreshold As Double

        Friend Sub New(building As Building, proximityThreshold As Double)
            Me.building = building
            Me.proximityThreshold = proximityThreshold
        End Sub

        ''' <summary>
        ''' Returns True if the point was snapped to a slab surface, False otherwise.
        ''' </summary>
        Friend Function SnapToSlabs(point As ColumnPoint) As Boolean
            ' The point is kept in a field because GetNearbySlabs reads it.
            Me.point = point
            ' When the setting is off, nothing is snapped and the point is left unchanged.
            If Not building.ToolSettings.ColumnsSnapToWallsAndSlabs Then Return False
            Me.nearbySlabs = GetNearbySlabs()
            For Each slab In nearbySlabs
                ' Only the nearest outer edge of each slab is considered.
                Dim nearbyLine = slab.OuterPolyline.LineSegments.GetOrderedByDistance(point, 1, False).FirstOrDefault
                If nearbyLine Is Nothing Then Continue For
                nearbyLine = nearbyLine.WithZ(0) 'ignore the line's elevation, we are working on the X,Y plane
                Dim extendedPoint As Point = Nothing
                ' This fills extendedPoint with the point's foot on the edge line. Snapping
                ' happens only within half the column length.
                If point.DistanceFromLine(nearbyLine, True, extendedPoint) < building.ToolSettings.ColumnLength / 2 Then
                    'The base point is closer to a line segment of the slab than the column length. 
                    'The column must be rotated so that it is normal to this line segment

                    'First, draw the temporary line needed to calculate the distance of the slab's edge from the grid line.
                    'This line's length should be >= column thickness (since the column thickness distance of the slab
                    'starting from its edge will be fixed)

                    'make the column polyline that points to the line segment
                    Dim skeletonToEdge = extendedPoint.PolarTowards(point, building.ToolSettings.ColumnLength)
                    point.Polyline = (New Line(extendedPoint, skeletonToEdge)).Fatten(building.DefaultValues.ColumnConstructionType.Thickness, Line.FatteningDirection.Middle)
                    ' Within half the thickness, length and thickness swap roles: the skeleton is
                    ' one thickness long and is fattened by the column length.
                    If point.DistanceFromLine(nearbyLine, True, extendedPoint) < building.DefaultValues.ColumnConstructionType.Thickness / 2 Then
                        'The column's center line is too close the to target's line, and the new polyline would not fit
                        'search for another nearer point to snapped (column's center line)
                        skeletonToEdge = extendedPoint.PolarTowards(point, building.DefaultValues.ColumnConstructionType.Thickness)
                        'calculate the skeleton of the new column
                        point.Polyline = (New Line(extendedPoint, skeletonToEdge)).Fatten(building.ToolSettings.ColumnLength, Line.FatteningDirection.Middle)
                    End If

                    ' The first slab that qualifies wins, and the remaining slabs are not checked.
                    point.Polyline.SnapTo(nearbyLine, proximityThreshold)
                    point.ExtraSnapLines.Add(nearbyLine)
                    Return True
                Else
                    Continue For
                End If
            Next
            ' Reached when no nearby slab edge is close enough.
            Return False
        End Function

        Private Function GetNearbySlabs() As IEnumerable(Of Slab)
            ' Only slabs on the active floor are considered, and only if their bounding box, grown
            ' by 2, includes the point.
            Return building.Elements.OfType(Of Slab).Where(Function(s) s.Floor Is Me.building.ActiveFloor).
                Where(Function(s) s.BoundingBox.GetExpandedBy(2).Includes(Me.point))
        End Function

    End Class

    Friend Class SnappedSlab

        Public Slab As Slab
        Public SnappedLine As Line


        Friend Sub New(slab As Slab, snappedLine As Line)
            Me.Slab = slab
            Me.SnappedLine = snappedLine
        End Sub


    End Class


End Namespace
