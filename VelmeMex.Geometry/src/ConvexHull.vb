''' <summary>
''' Computes the convex hull of a point set by brute force. getAllPossibleSegments builds a Line for
''' every ordered pair of distinct points. CaclulateHull drops each segment that has another point
''' strictly to its left, as judged by isEdge through isLeft. It can then fuse collinear survivors
''' with MergeLines and returns their distinct endpoints, sorted, as a Polyline. Because both
''' directions of each pair exist, only the direction with all other points on its right or on its
''' line survives.
''' </summary>
Public Class ConvexHull

    Public Shared Function CaclulateHull(points As List(Of Point), Optional removeSameAxisSegments As Boolean = True) As Polyline
        Dim segments = getAllPossibleSegments(points)
        Dim i As Integer = 0
        Dim x As Integer = 0


        While i < segments.Count
            ' Each segment works on a fresh copy, so removing its own endpoints never alters the
            ' caller's list.
            Dim processingPoints As New List(Of Point)(points)
            x = 0
            While x < processingPoints.Count
                If segments(i).Points.Contains(processingPoints(x)) Then
                    ' Remove drops the first equal element, and rescanning from 0 also drops
                    ' repeated copies of an endpoint.
                    processingPoints.Remove(processingPoints(x))
                    x = 0
                Else
                    x += 1
                End If
            End While

            'Check if there is any point to the left
            If Not isEdge(processingPoints, segments(i)) Then
                ' Removing shifts later segments down, so the scan restarts at 0 instead of
                ' skipping the next one.
                segments.Remove(segments(i))
                i = 0
            Else
                i += 1
            End If
        End While

        If removeSameAxisSegments Then
            i = 0
            While i < segments.Count
                Dim k As Integer = 0
                While k < segments.Count
                    If Not i = k Then
                        'check if they can be merged!
                        Dim line1 As Line = segments(i)
                        Dim line2 As Line = segments(k)

                        ' A non-Nothing result replaces both lines with their union, so a hull
                        ' side split by collinear points becomes one segment.
                        Dim mergedLine = MergeLines(line1, line2)
                        If Not mergedLine Is Nothing Then
                            segments.Remove(line1)
                            segments.Remove(line2)
                            segments.Add(mergedLine)
                            i = 0
                            k = 0
                            ' Continue While resumes the inner k loop, so with both indices at 0
                            ' the pair search restarts over the changed list.
                            Continue While
                        End If
                    End If
                    k += 1
                End While
                i += 1
            End While
        End If

        Dim resultingPolylinePoints As New List(Of Point)
        For Each s In segments
            ' Adjacent hull edges share endpoints, so each point is kept once.
            If Not Point.ListContainsSame(resultingPolylinePoints, s.FromPoint) Then resultingPolylinePoints.Add(s.FromPoint)
            If Not Point.ListContainsSame(resultingPolylinePoints, s.ToPoint) Then resultingPolylinePoints.Add(s.ToPoint)
        Next
        resultingPolylinePoints.Sort(New Point.Comparer(resultingPolylinePoints))
        Return New Polyline(resultingPolylinePoints, False)
    End Function

    Private Shared Function MergeLines(l1 As Line, l2 As Line) As Line
        If Not l1.IsOnSameAxisWith(l2, 0.0001) Then Return Nothing
        Return l1.MergeLines(New List(Of Line) From {l2})
    End Function

    Private Shared Function isEdge(processingPoints As List(Of Point), edge As Line) As Boolean
        For i = 0 To processingPoints.Count - 1
            If isLeft(edge, processingPoints(i)) Then Return False
        Next
        Return True
    End Function

    Private Shared Function isLeft(segment As Line, r As Point) As Boolean
        'https://math.stackexchange.com/questions/274712/calculate-on-which-side-of-a-straight-line-is-a-given-point-located
        Dim perc As Double = 0
        Dim x1 As Double = 0
        Dim y1 As Double = 0
        Dim x2 As Double = 0
        Dim y2 As Double = 0
        Dim x As Double = 0
        Dim y As Double = 0
        x1 = segment.FromPoint.X
        y1 = segment.FromPoint.Y
        x2 = segment.ToPoint.X
        y2 = segment.ToPoint.Y
        x = r.X
        y = r.Y
        ' This is the cross product (x2-x1)(y-y1)-(y2-y1)(x-x1). From (0,0) to (1,0) with r at
        ' (0,1) it gives 1, so r is left; a point on the line gives 0 and counts as not left.
        perc = (x2 * y - y2 * x) - x1 * (y - y2) + y1 * (x - x2)
        If perc <= 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Shared Function getAllPossibleSegments(points As List(Of Point)) As List(Of Line)
        Dim segments As New List(Of Line)

        For Each p In points
            For Each po In points
                ' Both (p,po) and (po,p) are added, so n points yield n(n-1) segments.
                If p <> po Then
                    segments.Add(New Line(p, po, ""))
                End If
            Next
        Next
        Return segments
    End Function

End Class
