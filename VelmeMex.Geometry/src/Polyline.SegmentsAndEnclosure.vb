' Turns a polyline's vertex list into straight or arc segments, VectorDraw entities and
' triangulated faces, and answers whether points, lines, boxes or other polylines lie on or inside
' it. LineSegments and PolySegments rebuild their lists from _Vertexes and IsClosed on every
' access, and most on-polyline tests, merging and the lowest-segment search build on them.
' Containment has two layers: Includes is an even-odd crossing test in the XY plane with an
' exact-vertex shortcut, and Encloses adds tolerance-based vertex and boundary checks on top of
' it. Bulged arcs are handled apart, either by inserting arc midpoints or by subdividing arcs into
' chords.
Imports System.Globalization
Imports System.Text
Imports VelmeMex.Math
Imports VectorDraw.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel


Partial Public Class Polyline : Implements ISerializable

    ''' <summary>
    ''' Returns the first vertex, from index 1 on, that lies on the line through its two neighbours.
    ''' For the last vertex the next neighbour wraps to vertex 0, even when the polyline is open.
    ''' Vertex 0 itself is never tested, and fewer than 3 vertices gives Nothing.
    ''' </summary>
    Private Function GetFirstRedundantVertex(Optional pointOnLineDistanceThreshold As Double = 0.001) As Vertex
        If _Vertexes.Count < 3 Then
            Return Nothing
        Else
            For I As Integer = 1 To _Vertexes.Count - 1
                Dim lPrevious As Vertex = _Vertexes(I - 1)
                Dim lNext As Vertex = If(I = _Vertexes.Count - 1, _Vertexes(0), _Vertexes(I + 1))
                Dim lCurrent As Vertex = _Vertexes(I)
                Dim lLine As New Line(lPrevious, lNext, "")
                If lCurrent.IsOnLine(lLine, pointOnLineDistanceThreshold, False) Then Return lCurrent
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Marks every vertex that lies on the line through its neighbours, wrapping at both ends
    ''' whatever IsClosed says, and removes them only after the scan. Removing inside the loop would
    ''' shift indices and test later vertices against neighbours that had already changed.
    ''' </summary>
    Public Sub RemoveSameLinePoints(Optional pointOnLineDistanceThreshold As Double = 0.001, Optional testZCoordinates As Boolean = False)
        ' With a single vertex, the I + 1 lookup for index 0 would be out of range, so that case
        ' returns early.
        If _Vertexes.Count = 1 Then Return
        Dim lToRemove As New List(Of Vertex)
        For I As Integer = 0 To _Vertexes.Count - 1
            Dim lPrevious As Vertex = Nothing
            Dim lNext As Vertex = Nothing
            If I = 0 Then
                lPrevious = _Vertexes(_Vertexes.Count - 1)
                lNext = _Vertexes(I + 1)
            ElseIf I = _Vertexes.Count - 1 Then
                lPrevious = _Vertexes(I - 1)
                lNext = _Vertexes(0)
            Else
                lPrevious = _Vertexes(I - 1)
                lNext = _Vertexes(I + 1)
            End If
            Dim lLine As New Line(lPrevious, lNext, "")
            If Not _Vertexes(I).IsOnLine(lLine, pointOnLineDistanceThreshold, False) Then
                Continue For
            End If
            ' The Z test compares the vertex with the midpoint of its neighbours. Example:
            ' neighbours at Z 0 and Z 4 give a midpoint Z of 2, so a vertex at Z 2 is removed and
            ' one at Z 3 is kept with the default threshold.
            If testZCoordinates Then
                Dim lSameZ As Boolean = System.Math.Abs(_Vertexes(I).Z - lLine.MidPoint.Z) < pointOnLineDistanceThreshold
                If lSameZ Then lToRemove.Add(_Vertexes(I))
            Else
                lToRemove.Add(_Vertexes(I))
            End If
        Next
        For Each lV As Vertex In lToRemove
            _Vertexes.Remove(lV)
        Next
    End Sub

    ''' <summary>
    ''' Repeatedly takes the first pair of segments found on a common axis, takes both out, adds
    ''' their merge, and searches again until no pair is left. The work is done on a fresh
    ''' LineSegments list, so the polyline's own vertices are not changed.
    ''' </summary>
    Public Function MergeSameAxisSegments() As List(Of Line)
        Dim lSegments As List(Of Line) = LineSegments
        Dim lSameAxis As List(Of Line) = GetSegmentsOnSameAxis(lSegments)
        While lSameAxis.Count > 0
            Line.RemoveFromList(lSegments, lSameAxis(0))
            Line.RemoveFromList(lSegments, lSameAxis(1))
            Dim lMerged As Line = lSameAxis(0).MergeLines(New List(Of Line) From {lSameAxis(1)})
            lSegments.Add(lMerged)
            lSameAxis = GetSegmentsOnSameAxis(lSegments)
        End While
        Return lSegments
    End Function

    ''' <summary>
    ''' Returns either an empty list or exactly two lines: the matching other line first, then the
    ''' line it was found for. Only the first pair found is reported, so callers must loop to catch
    ''' every pair.
    ''' </summary>
    Private Shared Function GetSegmentsOnSameAxis(segments As List(Of Line)) As List(Of Line)
        Dim lResult As New List(Of Line)
        For Each lLine As Line In segments
            Dim lOthers As New List(Of Line)
            lOthers.AddRange(segments)
            lOthers.Remove(lLine)
            For Each lOther As Line In lOthers
                If lOther.IsOnSameAxisWith(lLine, 0.0001) Then
                    lResult.Add(lOther)
                    lResult.Add(lLine)
                    Return lResult
                End If
            Next
        Next
        Return lResult
    End Function

    ''' <summary>
    ''' Builds one VectorDraw 3D face from the first four vertices. Any vertices past the fourth are
    ''' ignored, and fewer than three return Nothing.
    ''' </summary>
    Public Function To3DFace(d As VectorDraw.Professional.vdObjects.vdDocument, Optional Color As Drawing.Color = Nothing, Optional AddZ As Double = 0) As VectorDraw.Professional.vdFigures.vd3DFace
        Dim l3Face As New VectorDraw.Professional.vdFigures.vd3DFace
        l3Face.SetUnRegisterDocument(d)
        l3Face.setDocumentDefaults()

        If Not Vertexes.Count < 4 Then
            For I As Integer = 0 To 3
                l3Face.VertexList(I).x = Vertexes(I).X
                l3Face.VertexList(I).y = Vertexes(I).Y
                l3Face.VertexList(I).z = Vertexes(I).Z
                ' AddZ is applied only when it is positive, so a negative offset leaves Z
                ' unchanged.
                If AddZ > 0 Then
                    l3Face.VertexList(I).z += AddZ
                End If
            Next
        ElseIf Vertexes.Count = 3 Then
            For I As Integer = 0 To 2
                l3Face.VertexList(I).x = Vertexes(I).X
                l3Face.VertexList(I).y = Vertexes(I).Y
                l3Face.VertexList(I).z = Vertexes(I).Z
                If AddZ > 0 Then
                    l3Face.VertexList(I).z += AddZ
                End If
            Next
            l3Face.VertexList(3).x = Vertexes(2).X
            l3Face.VertexList(3).y = Vertexes(2).Y
            l3Face.VertexList(3).z = Vertexes(2).Z
            If AddZ > 0 Then
                l3Face.VertexList(3).z += AddZ
            End If
        Else
            Return Nothing
        End If

        If Color <> Nothing Then l3Face.PenColor.SystemColor = Color
        Return l3Face
    End Function

#Region "Triangulation"

    ''' <summary>
    ''' Triangulates the polygon in 3D and returns one face per triangle, or an empty list for fewer
    ''' than three vertices.
    ''' </summary>
    Public Function To3DFaces(d As VectorDraw.Professional.vdObjects.vdDocument, Color As Drawing.Color) As List(Of VectorDraw.Professional.vdFigures.vd3DFace)
        Dim lList As New List(Of VectorDraw.Professional.vdFigures.vd3DFace)

        If Vertexes.Count < 3 Then Return lList

        Dim lPnts As New VectorDraw.Geometry.gPoints
        For Each lV As Vertex In Vertexes
            lPnts.Add(lV.X, lV.Y, lV.Z)
        Next

        Dim lNormal As New VectorDraw.Geometry.Vector
        ' The normal comes from the first three vertices and guides the triangulation of all of
        ' them.
        Dim lP As Boolean = VectorDraw.Geometry.Vector.CalculateNormal3P(Vertexes(0).TogPoint, Vertexes(1).TogPoint, Vertexes(2).TogPoint, lNormal)
        If lP Then
            lNormal = lNormal
        End If

        Dim tr As gTriangles = lPnts.Triangulate(lNormal)
        ' If no triangles come back, the vertices are added again in reverse order and
        ' triangulated without a normal. This second attempt works with the reversed winding.
        If tr.Count = 0 Then
            lPnts.RemoveAll()
            For I As Integer = Vertexes.Count - 1 To 0 Step -1
                lPnts.Add(Me.Vertexes(I).X, Me.Vertexes(I).Y, Me.Vertexes(I).Z)
            Next
            tr = lPnts.Triangulate(Nothing)
        End If

        For Each lTri As gTriangle In tr
            Dim l3Face As New VectorDraw.Professional.vdFigures.vd3DFace
            l3Face.SetUnRegisterDocument(d)
            l3Face.setDocumentDefaults()

            l3Face.VertexList(0) = lTri.P1
            l3Face.VertexList(1) = lTri.P2
            l3Face.VertexList(2) = lTri.P3
            ' A 3D face always has four corners, so the third point is repeated to turn it into a
            ' triangle.
            l3Face.VertexList(3) = lTri.P3
            l3Face.PenColor.SystemColor = Color
            lList.Add(l3Face)

        Next

        Return lList
    End Function

    ''' <summary>
    ''' Triangulation is delegated to Triangle.TriangulateVertical. Only the first three vertices of
    ''' each returned polyline are used, and the third is repeated as the fourth corner.
    ''' </summary>
    Public Function To3DFacesVertical(d As VectorDraw.Professional.vdObjects.vdDocument, Color As Drawing.Color) As List(Of VectorDraw.Professional.vdFigures.vd3DFace)
        Dim lTriangles As List(Of Polyline) = Triangle.TriangulateVertical(Me)
        Dim lList As New List(Of VectorDraw.Professional.vdFigures.vd3DFace)
        For Each lTri As Polyline In lTriangles
            Dim l3Face As New VectorDraw.Professional.vdFigures.vd3DFace
            l3Face.SetUnRegisterDocument(d)
            l3Face.setDocumentDefaults()
            l3Face.VertexList(0) = lTri.Vertexes(0).TogPoint
            l3Face.VertexList(1) = lTri.Vertexes(1).TogPoint
            l3Face.VertexList(2) = lTri.Vertexes(2).TogPoint
            l3Face.VertexList(3) = lTri.Vertexes(2).TogPoint
            l3Face.PenColor.SystemColor = Color
            lList.Add(l3Face)
        Next
        Return lList
    End Function

#End Region

    ''' <summary>
    ''' Writes one "X,Y,Z" line per vertex in invariant culture, for example "1.5,2,0". The numbers
    ''' stay comma-separated and readable whatever the current locale.
    ''' </summary>
    Public ReadOnly Property DetailedDebugString As String
        Get
            Dim lSb As New StringBuilder
            For Each lV As Vertex In Vertexes
                lSb.AppendLine(String.Format("{0},{1},{2}", lV.X.ToString(CultureInfo.InvariantCulture), lV.Y.ToString(CultureInfo.InvariantCulture), lV.Z.ToString(CultureInfo.InvariantCulture)))
            Next
            Return lSb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Copies the vertices, bulges included, into a VectorDraw polyline. The closed flag comes from
    ''' IsClosed unless OverrideClosedflag forces Open or Closed. A non-blank lineType is looked up
    ''' in d.LineTypes, so that option needs a document.
    ''' </summary>
    Public Function ToVdPolyline(Optional d As VectorDraw.Professional.vdObjects.vdDocument = Nothing, Optional PenColor As Drawing.Color = Nothing, Optional LineWeight As VectorDraw.Professional.Constants.VdConstLineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, Optional OverrideClosedflag As ClosedFlagArgument = ClosedFlagArgument.LeaveAsIs, Optional FillColor As Drawing.Color = Nothing, Optional lcalculateExtrusionVector As Boolean = False, Optional lineType As String = "", Optional lineTypeScale As Double? = Nothing) As VectorDraw.Professional.vdFigures.vdPolyline
        Dim lPoly As New VectorDraw.Professional.vdFigures.vdPolyline
        If d IsNot Nothing Then
            lPoly.SetUnRegisterDocument(d)
            lPoly.setDocumentDefaults()
        End If

        Select Case OverrideClosedflag
            Case ClosedFlagArgument.Closed
                lPoly.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE
            Case ClosedFlagArgument.LeaveAsIs
                If IsClosed Then
                    lPoly.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE
                Else
                    lPoly.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagOPEN
                End If
            Case ClosedFlagArgument.Open
                lPoly.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagOPEN
        End Select

        For Each lV As Vertex In _Vertexes
            lPoly.VertexList.Add(New VectorDraw.Geometry.Vertex(lV.X, lV.Y, lV.Z, lV.Bulge))
        Next

        ' Black is drawn with the foreground colour. Color.FromArgb(255,0,0,0) does not compare
        ' equal to the named Color.Black, so the ARGB hex name "ff000000" is checked as well.
        If PenColor = Nothing OrElse PenColor = Drawing.Color.Black OrElse PenColor.Name = "ff000000" Then
            lPoly.PenColor.IsForGround = True
        Else
            lPoly.PenColor.SystemColor = PenColor
        End If
        lPoly.LineWeight = LineWeight

        If FillColor <> Nothing Then
            lPoly.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties
            lPoly.HatchProperties.FillColor.SystemColor = FillColor
            ' The fill's alpha comes from FillColor.A, so a translucent fill colour gives a
            ' translucent solid fill.
            lPoly.HatchProperties.FillColor.AlphaBlending = FillColor.A
            lPoly.HatchProperties.FillMode = VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
        End If

        If lcalculateExtrusionVector Then lPoly.ExtrusionVector = GetExtrusionVector(Me)
        If Not String.IsNullOrWhiteSpace(lineType) Then lPoly.LineType = d.LineTypes.FindName(lineType)
        If lineTypeScale.HasValue Then lPoly.LineTypeScale = lineTypeScale.Value
        Return lPoly
    End Function

    ''' <summary>
    ''' Open polylines give Count - 1 segments. Closed polylines with more than two vertices get one
    ''' more, from the last vertex back to the first: 4 closed vertices give 4 segments, while 2
    ''' closed vertices still give 1.
    ''' </summary>
    Public ReadOnly Property LineSegments As List(Of Line)
        Get
            Dim lLines As New List(Of Line)
            For I As Integer = 0 To _Vertexes.Count - 2
                lLines.Add(New Line(_Vertexes(I), _Vertexes(I + 1), ""))
            Next
            If _Vertexes.Count > 2 AndAlso IsClosed Then lLines.Add(New Line(_Vertexes(_Vertexes.Count - 1), _Vertexes(0), ""))
            Return lLines
        End Get
    End Property

    ''' <summary>
    ''' Picks the segment with the smallest centre Z, keeping the earlier one on ties. With fewer
    ''' than two vertices the list is empty, and First() throws.
    ''' </summary>
    Public Function GetLowestLineSegment() As Line
        Dim lLowest As Line = LineSegments.First()
        For Each lLine As Line In LineSegments
            If lLine.CenterPoint.Z < lLowest.CenterPoint.Z Then lLowest = lLine
        Next
        Return lLowest
    End Function

    ''' <summary>
    ''' A segment counts as vertical when its ends match in XY within 0.001 but differ in 3D, which
    ''' means only Z differs. Zero-length segments are left out.
    ''' </summary>
    Public ReadOnly Property VerticalLineSegments As List(Of Line)
        Get
            Dim lLines As New List(Of Line)
            For Each lLine As Line In LineSegments
                If lLine.FromPoint.Equals2D(lLine.ToPoint, 0.001) AndAlso Not lLine.FromPoint.Equals3D(lLine.ToPoint, 0.001) Then lLines.Add(lLine)
            Next
            Return lLines
        End Get
    End Property

    ''' <summary>
    ''' Uses the same count and closing rule as LineSegments, but keeps bulge information in
    ''' PolySegment.
    ''' </summary>
    Public ReadOnly Property PolySegments As List(Of PolySegment)
        Get
            Dim lSegments As New List(Of PolySegment)
            For I As Integer = 0 To _Vertexes.Count - 2
                lSegments.Add(New PolySegment(_Vertexes(I), _Vertexes(I + 1)))
            Next
            If _Vertexes.Count > 2 AndAlso IsClosed Then lSegments.Add(New PolySegment(_Vertexes(_Vertexes.Count - 1), _Vertexes(0)))
            Return lSegments
        End Get
    End Property

    ''' <summary>
    ''' When bulges exist, a vertex is inserted at the arc midpoint after the start of each bulged
    ''' segment, so arcs become two chords for straight-edge tests. For a closed polyline, the
    ''' closing segment's end vertex is vertex 0, so it is added again at the end.
    ''' </summary>
    Public ReadOnly Property PolyLineWithBulgeVertices As Polyline
        Get
            Dim lVertexes As List(Of Vertex) = Nothing
            If HasBulges Then
                lVertexes = New List(Of Vertex)
                Dim lSegment As PolySegment = Nothing
                For Each lSegment In PolySegments
                    lVertexes.Add(lSegment.StartVertex)
                    If lSegment.HasBulge() Then lVertexes.Add(New Vertex(lSegment.MidPoint(), 0))
                Next
                lVertexes.Add(lSegment.EndVertex)
            Else
                lVertexes = New List(Of Vertex)
                For Each lV As Vertex In Vertexes
                    lVertexes.Add(lV)
                Next
            End If
            Return New Polyline(lVertexes, IsClosed)
        End Get
    End Property

    ''' <summary>
    ''' Replaces each arc with CurveResolution chords. The included angle is 4·atan(bulge), split
    ''' into equal steps from the start vertex's angle around the bulge centre. Example: bulge 1
    ''' with resolution 6 gives 180°, so 30° steps and 5 inserted points. The last vertex's bulge is
    ''' not expanded, so a closing arc stays straight.
    ''' </summary>
    Public Function ToStraightSegmentPolyline(Optional CurveResolution As Integer = 6) As Polyline
        Dim lResult As New Polyline
        ' lIndex follows the For Each position, so lIndex + 1 reaches the arc's end vertex.
        Dim lIndex As Integer = 0
        For Each lV As Vertex In _Vertexes
            Dim lNew As New Vertex(lV)
            lNew.Bulge = 0
            lResult.VertexesEditable.Add(lNew)
            If CurveResolution > 1 AndAlso lV.Bulge <> 0 AndAlso _Vertexes.LastItem IsNot lV Then
                Dim lSegment As New PolySegment(New Vertex(lV), New Vertex(_Vertexes(lIndex + 1)))
                Dim lCenter As Point = lSegment.GetBulgeCenter()
                Dim lRadius As Double = lSegment.BulgeRadius
                Dim lStep As Double = System.Math.Atan(lV.Bulge) * 4 / CurveResolution
                Dim lStartAngle As Double = lCenter.GetAngle(lV)
                For I As Integer = 1 To CurveResolution - 1
                    Dim lArcVertex As New Vertex(lCenter.Polar(lStartAngle + I * lStep, lRadius), 0)
                    lResult.VertexesEditable.Add(lArcVertex)
                Next
            End If
            lIndex += 1
        Next
        lResult.IsClosed = IsClosed
        Return lResult
    End Function

    ''' <summary>
    ''' An empty list returns True.
    ''' </summary>
    Public Function PointsOnPolyline(points As List(Of Point), Optional distanceThreshold As Double = 0.001) As Boolean
        For Each lPoint As Point In points
            If Not IsPointOnPolyline(lPoint, distanceThreshold) Then Return False
        Next
        Return True
    End Function

    Public Function IsOnPolyline(point As Point) As Boolean
        Return IsPointOnPolyline(point, 0.0001)
    End Function

    Public Function IsOnMe(line As Line, Optional distanceTolerance As Double = 0.0001, Optional lengthThreshold As Double = 0.1) As Boolean
        Return LineSegments.Any(Function(s) s.IsOnMe(line, distanceTolerance, lengthThreshold))
    End Function

    ''' <summary>
    ''' Only the two endpoints are checked, and each may lie on a different segment.
    ''' </summary>
    Public Function IsOnPolyline(line As Line) As Boolean
        Return IsPointOnPolyline(line.FromPoint, 0.0001) AndAlso IsPointOnPolyline(line.ToPoint, 0.0001)
    End Function

    ''' <summary>
    ''' Tests against straight segments only, so bulges are ignored. For an open polyline, the
    ''' closing edge is not tested.
    ''' </summary>
    Public Function IsPointOnPolyline(pt As Point, Optional threshold As Double = 0.0001) As Boolean
        For Each lLine As Line In LineSegments
            If pt.IsOnLine(lLine, threshold, False) Then Return True
        Next
        Return False
    End Function

    Public Function IsPointOnPolylineWithBulge(pt As Point) As Boolean
        For Each lSegment As PolySegment In PolySegments
            If lSegment.PointOnLine(pt) Then Return True
        Next
        Return False
    End Function

    Public Function HasSameVertex(p As Point) As Boolean
        For Each lV As Vertex In Vertexes
            If lV = p Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Both vertices are compared through their Point conversion rather than as Vertex values.
    ''' </summary>
    Public Function HasSameVertex(p As Vertex) As Boolean
        For Each lV As Vertex In Vertexes
            If CType(lV, Point) = CType(p, Point) Then Return True
        Next
        Return False
    End Function

    Public Function IncludesAny(points As IEnumerable(Of Point)) As Boolean
        Return points.Any(Function(p) Includes(p))
    End Function

    ''' <summary>
    ''' A point counts as enclosed when it matches a vertex in XY within tolerance, lies inside by
    ''' the crossing test, or lies on a boundary segment within tolerance. Boundary points are
    ''' therefore accepted, which the crossing test alone may not do.
    ''' </summary>
    Public Function Encloses(point As Point, Optional tolerance As Double = 0.0001) As Boolean
        If Vertexes.Any(Function(v) v.Equals2D(point, tolerance)) Then
            Return True
        Else
            Return Includes(point) OrElse LineSegments.Any(Function(l) point.IsOnLine(l, tolerance, False))
        End If
    End Function

    ''' <summary>
    ''' Exact vertex matches count as inside. Otherwise an even-odd ray test in XY is run, and Z is
    ''' ignored. J starts at the last vertex, so the closing edge is always used whatever IsClosed
    ''' says.
    ''' </summary>
    Public Function Includes(point As Point) As Boolean
        Dim lInside As Boolean = False
        If Vertexes.Any(Function(v) v = point) Then
            Return True
        Else
            Dim J As Integer = Vertexes.Count - 1
            For I As Integer = 0 To Vertexes.Count - 1
                ' An edge toggles the result when it straddles the point's Y and its crossing X
                ' lies right of the point. Straddling guarantees the two Ys differ, so the
                ' division is never by zero. Example: in square (0,0),(2,0),(2,2),(0,2), point
                ' (1,1) toggles only on edge (2,0)-(2,2), at X 2, so the result is inside.
                If (Vertexes(I).Y > point.Y) <> (Vertexes(J).Y > point.Y) AndAlso point.X < (Vertexes(J).X - Vertexes(I).X) * (point.Y - Vertexes(I).Y) / (Vertexes(J).Y - Vertexes(I).Y) + Vertexes(I).X Then lInside = Not lInside
                J = I
            Next
            Return lInside
        End If
    End Function

    ''' <summary>
    ''' An empty sequence returns True.
    ''' </summary>
    Public Function Includes(points As IEnumerable(Of Point)) As Boolean
        Return points.All(Function(p) Includes(p))
    End Function

    ''' <summary>
    ''' Only the other polyline's vertices are tested, not its edges. Encloses(Polyline) also
    ''' samples points along the edges.
    ''' </summary>
    Public Function Includes(other As Polyline) As Boolean
        Return other.Vertexes.All(Function(v) Includes(v))
    End Function

    Public Function Includes(other As Line) As Boolean
        Return other.Points.All(Function(v) Includes(v))
    End Function

    Public Function Includes(box As Box) As Boolean
        Return Includes(box.Points())
    End Function

    Public Function IsBoxInside(box As Box) As Boolean
        Return box.Vertexes.All(Function(v) Includes(v))
    End Function

    ''' <summary>
    ''' Rejects the other polyline if any of its vertices falls outside, or if its area is larger.
    ''' Otherwise it requires every point sampled along its edges to be enclosed as well.
    ''' </summary>
    Public Function Encloses(other As Polyline, Optional tolerance As Double = 0.0001) As Boolean
        Dim lSegments As List(Of Line) = other.LineSegments
        Dim lDotPoints As List(Of Point) = lSegments.SelectMany(Function(l) l.GetDotPoints(1)).ToList()
        If Not Encloses(other.Vertexes, tolerance) Then
            Return False
        ElseIf other.Area > Area Then
            Return False
        Else
            Return lDotPoints.All(Function(p) Encloses(p, tolerance))
        End If
    End Function

    Public Function Encloses(points As IEnumerable(Of Point), Optional tolerance As Double = 0.0001) As Boolean
        Return points.All(Function(p) Encloses(p, tolerance))
    End Function

    ''' <summary>
    ''' Checks both endpoints and the midpoint, so a chord cutting across a concave notch between
    ''' two boundary points is caught.
    ''' </summary>
    Public Function Encloses(line As Line, Optional tolerance As Double = 0.0001) As Boolean
        Return Encloses(line.Points, tolerance) AndAlso Encloses(line.MidPoint, tolerance)
    End Function

    ''' <summary>
    ''' Runs the same crossing test as Includes, but on arc-midpoint vertices when bulges exist.
    ''' There is no vertex shortcut, so a point equal to a vertex is decided by the crossing test
    ''' alone.
    ''' </summary>
    Public Function IsPointInsideWithBulge(testP As Point) As Boolean
        Dim lVertexes As IList(Of Vertex) = Nothing
        If HasBulges Then
            lVertexes = PolyLineWithBulgeVertices.Vertexes
        Else
            lVertexes = Vertexes
        End If
        Dim lInside As Boolean = False
        Dim J As Integer = lVertexes.Count - 1
        For I As Integer = 0 To lVertexes.Count - 1
            If (lVertexes(I).Y > testP.Y) <> (lVertexes(J).Y > testP.Y) AndAlso testP.X < (lVertexes(J).X - lVertexes(I).X) * (testP.Y - lVertexes(I).Y) / (lVertexes(J).Y - lVertexes(I).Y) + lVertexes(I).X Then lInside = Not lInside
            J = I
        Next
        Return lInside
    End Function

    Public Function PointsInside(points As List(Of Point)) As Boolean
        For Each lPoint As Point In points
            If Not Includes(lPoint) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Works in the reverse direction: this polyline's vertices are tested against the other one.
    ''' </summary>
    Public Function IsInside(other As Polyline) As Boolean
        Return Vertexes.All(Function(v) other.Includes(v))
    End Function

    ''' <summary>
    ''' Builds a closed vertical rectangle above the line in the order From bottom, To bottom, To
    ''' top, From top.
    ''' </summary>
    Public Shared Function GetFaceFromBaseLine(l As Line, BottomZ As Double, TopZ As Double) As Polyline
        Dim lFace As New Polyline
        lFace.Vertexes.Add(New Vertex(l.FromPoint, 0))
        lFace.Vertexes.Add(New Vertex(l.ToPoint, 0))
        lFace.Vertexes.Add(New Vertex(l.ToPoint, 0))
        lFace.Vertexes.Add(New Vertex(l.FromPoint, 0))
        lFace.Vertexes(0).Z = BottomZ
        lFace.Vertexes(1).Z = BottomZ
        lFace.Vertexes(2).Z = TopZ
        lFace.Vertexes(3).Z = TopZ
        lFace.IsClosed = True
        Return lFace
    End Function

    ''' <summary>
    ''' Covers the same rectangle as GetFaceFromBaseLine but starts at From top, so the first edge
    ''' runs downward.
    ''' </summary>
    Public Shared Function GetFaceFromBaseLineE(l As Line, BottomZ As Double, TopZ As Double) As Polyline
        Dim lFace As New Polyline
        lFace.Vertexes.Add(New Vertex(l.FromPoint, 0))
        lFace.Vertexes.Add(New Vertex(l.FromPoint, 0))
        lFace.Vertexes.Add(New Vertex(l.ToPoint, 0))
        lFace.Vertexes.Add(New Vertex(l.ToPoint, 0))
        lFace.Vertexes(0).Z = TopZ
        lFace.Vertexes(1).Z = BottomZ
        lFace.Vertexes(2).Z = BottomZ
        lFace.Vertexes(3).Z = TopZ
        lFace.IsClosed = True
        Return lFace
    End Function

    Public Shared Function GetNGon(center As Point, NrOfVertexes As Integer, Radius As Double) As Polyline
        Dim lNGon As New Polyline
        For I As Integer = 0 To NrOfVertexes - 1
            lNGon.Vertexes.Add(New Vertex(center.Polar(I * 2 * System.Math.PI / NrOfVertexes, Radius), 0))
        Next
        lNGon.IsClosed = True
        Return lNGon
    End Function

End Class
