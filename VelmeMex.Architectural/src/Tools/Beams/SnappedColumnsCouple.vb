' Models a pair of columns and works out candidate outlines for a beam spanning them. The
' constructor caches a box covering both columns, a line joining the centers of their bottom
' outlines, and that line's planar length. GetBeamPolyline keeps the candidates from
' GetPossibleBeamPolylines that include a given point and picks one. GetColumnFacingSegments finds
' the bottom side of each column crossed by the center line and trims the two sides against each
' other. GetPossibleBeams then builds three rectangles from that pair.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry

Namespace Tools.Beams

    ''' <summary>
    ''' Represents a pair of columns to which a beam will be drawn
    ''' </summary>
    Friend Class SnappedColumnsCouple

        Public Column1 As Column
        Public Column2 As Column
        Public BoundingBox As Box
        Public ColumnDistance As Double
        Private connectingLine As Line

        Friend Sub New(column1 As Column, column2 As Column)
            Me.Column1 = column1
            Me.Column2 = column2
            ' Built from column1's box and then widened to take in column2, so it spans both
            ' columns.
            Me.BoundingBox = New Box(column1.BoundingBox)
            Me.BoundingBox.ExpandToInclude(column2.BoundingBox)
            ' Kept for PointIsBetweenTheColumns; its planar length gives ColumnDistance.
            Me.connectingLine = New Line(column1.Bottom.Center, column2.Bottom.Center, "")
            Me.ColumnDistance = Me.connectingLine.Length2D
        End Sub

        Friend ReadOnly Property Columns As IEnumerable(Of Column)
            Get
                Return {Column1, Column2}
            End Get
        End Property

        Friend ReadOnly Property MinAbsoluteTop As Double
            Get
                ' The lower of the two tops, so tops of 3.0 and 2.8 give 2.8.
                Return Columns.Min(Function(c) c.AbsoluteTop)
            End Get
        End Property

        Friend ReadOnly Property LowestAbsoluteBottom As Double
            Get
                Return Columns.Min(Function(c) c.AbsoluteBottom)
            End Get
        End Property

        Friend Function Contains(ParamArray columns As Column()) As Boolean
            ' True only when every argument is one of the pair; with no arguments All yields True.
            Return (columns.All(Function(c) Me.Columns.Contains(c)))
        End Function

        Friend Function PointIsBetweenTheColumns(point As Point) As Boolean
            ' A point that does not project onto the center-to-center line counts as outside the
            ' span.
            Dim proj = point.GetProjection(Me.connectingLine, False)
            Return proj IsNot Nothing
        End Function

        ''' <summary>
        ''' Returns the polyline of a beam joining the couple's two columns.
        ''' </summary>
        ''' <param name="point">The point which the distance of the resulting beam polyline should minimize</param>
        ''' <param name="beamWidth">The width of the beam, as it will be drawn</param>
        Friend Function GetBeamPolyline(point As Point, beamWidth As Double) As Geometry.Polyline
            Dim possibleBeams = Me.GetPossibleBeamPolylines(beamWidth).Where(Function(p) p.Includes(point))
            ' A single matching candidate is returned directly; when several include the point,
            ' the one closest to it is taken.
            If possibleBeams.Count = 1 Then
                Return possibleBeams.Single
            Else
                Return possibleBeams.GetClosestTo(point, 1)
            End If
        End Function

        Friend Function GetPossibleBeamPolylines(beamWidth As Double) As IEnumerable(Of Geometry.Polyline)
            Dim facingSegments = Me.GetColumnFacingSegments
            ' Without a facing pair of sides no beam can be drawn, so callers get an empty list.
            If facingSegments.Any Then
                Return Me.GetPossibleBeams(facingSegments, beamWidth)
            Else
                Return New List(Of Geometry.Polyline) 'empty list
            End If
        End Function

        Private Function GetColumnFacingSegments() As IEnumerable(Of Line)
            Dim facingSegments As New List(Of Line)
            Dim connectingLine As New Line(Me.Column1.Bottom.Center, Me.Column2.Bottom.Center, "")

            'Check if the couple columns have segments facing each other
            Dim column1FacingSegment = Me.Column1.Bottom.LineSegments.FirstOrDefault(Function(l) connectingLine.Intersects(l, Line.IntersectionType.NoExtend))
            Dim column2FacingSegment = Me.Column2.Bottom.LineSegments.FirstOrDefault(Function(l) connectingLine.Intersects(l, Line.IntersectionType.NoExtend))
            Dim orderedSegments =
            {
                column1FacingSegment,
                column2FacingSegment
            }.Where(Function(s) s IsNot Nothing).OrderBy(Function(s) s.Length2D) 'Take the shortest (if there are two) one because the column side faces the centet poly

            ' Both columns must have a crossed side to form a facing pair.
            If orderedSegments.Count <> 2 Then
                Return New List(Of Line) 'return empty list
            End If
            ' Identical sides, within 0.001, mean the columns touch along that side and leave no
            ' gap to bridge.
            If orderedSegments.First.Equals2d(orderedSegments.Last, True, 0.001) Then
                Return New List(Of Line) 'return empty list
            End If
            ' The shorter side is projected onto the longer and clipped to it, giving the part of
            ' the longer side opposite the shorter. That part is then projected back and clipped
            ' to the shorter side. The result is two segments facing each other, longer-side part
            ' first. Any failed step yields no beam.
            Dim segment As Line = orderedSegments.First
            segment = segment.ProjectOn(orderedSegments.Last)
            If segment Is Nothing Then Return New List(Of Line)
            segment = segment.LineIntersection(orderedSegments.Last, 0.0001)
            If segment Is Nothing Then Return New List(Of Line)
            facingSegments.Add(segment)
            segment = segment.ProjectOn(orderedSegments.First)
            If segment Is Nothing Then Return New List(Of Line)
            segment = segment.LineIntersection(orderedSegments.First, 0.0001)
            If segment Is Nothing Then Return New List(Of Line)
            facingSegments.Add(segment)
            Return facingSegments
        End Function

        Private Function GetPossibleBeams(facingSegments As IEnumerable(Of Line), beamWidth As Double) As IEnumerable(Of Geometry.Polyline)
            ' A rectangle of beamWidth laid to the left of the line joining the midpoints of the
            ' two facing segments.
            Dim fatBeam As Geometry.Polyline = (New Line(facingSegments.First.MidPoint, facingSegments.Last.MidPoint)) _
                                    .Fatten(beamWidth, Line.FatteningDirection.Left)
            Dim cutCorner As Geometry.Polyline = Geometry.Polyline.GetRectangle(New Line(facingSegments.First.FromPoint, facingSegments.Last.FromPoint), facingSegments.First.Angle, beamWidth)
            ' Same construction along the end points, turned by half a turn so the rectangle
            ' extends to the opposite side.
            Dim columnFacingCorner As Geometry.Polyline = Geometry.Polyline.GetRectangle(New Line(facingSegments.First.ToPoint, facingSegments.Last.ToPoint), facingSegments.First.Angle + Math.PI, beamWidth)
            Return New List(Of Geometry.Polyline) From
            {
                fatBeam,
                cutCorner,
                columnFacingCorner
            }
        End Function

    End Class

End Namespace
