Imports System.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.Collections
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures


Partial Public Class Polyline
    Implements ISerializable
#Region "---------------------------------------- == PROPERTIES"
    Public ReadOnly Property ShortDescription As String
        Get
            ' An empty polyline gives "[]".
            Return $"[{String.Join(",", Me.Vertexes.Select(Function(v) v.ShortDescription))}]"
        End Get
    End Property
    Public Function ToLinedAngles() As IEnumerable(Of LinedAngle)
        ' == RETURNS STARTING FROM NOT CLOSED POLYLINE
        If Me.Vertexes.Count < 3 Then Throw New Exception("Insufficient vertexes")
        Dim lstAngles As New List(Of LinedAngle)
        ' No wrap-around: n vertexes give n - 2 angles even on a closed polyline, e.g. 5 vertexes
        ' give 3.
        For i As Integer = 0 To Me.Vertexes.Count - 3 Step 1
            lstAngles.Add(New LinedAngle(Me.Vertexes(i) _
                                         , Me.Vertexes(i + 1) _
                                         , Me.Vertexes(i + 2)))
        Next
        Return lstAngles
    End Function
    Public ReadOnly Property TabulatedVertexes As String
        Get
            Return New TSystem.Text.Table(Of Vertex)(Me.Vertexes _
                                                  , {"X", "Y", "Z"}).Stringify()
        End Get
    End Property
#End Region

#Region "---------------------------------------- == METHODS"
    Public Function GoAngle(angle As Double, distance As Double) As Polyline
        ' Needs at least one vertex; appends to Me and returns Me so calls chain.
        Me.Vertexes.Add(New Vertex(Me.Vertexes.Last.Polar(angle, distance), 0))
        Return Me
    End Function
    Public Function GoRight(distance As Double) As Polyline
        Me.Vertexes.Add(New Vertex(Me.Vertexes.Last.PolarRight(distance), 0))
        Return Me
    End Function
    Public Function GoLeft(distance As Double) As Polyline
        Me.Vertexes.Add(New Vertex(Me.Vertexes.Last.PolarLeft(distance), 0))
        Return Me
    End Function
    Public Function GoUp(distance As Double) As Polyline
        Me.Vertexes.Add(New Vertex(Me.Vertexes.Last.PolarUp(distance), 0))
        Return Me
    End Function
    Public Function GoDown(distance As Double) As Polyline
        Me.Vertexes.Add(New Vertex(Me.Vertexes.Last.PolarDown(distance), 0))
        Return Me
    End Function
#End Region

#Region "---------------------------------------- CALCULATION OF GEOMETRICAL ENTITIES REPRESENTING THE POLYLINE"
    Public Function GetFootprint() As Line
        ' == THE LOWEST ENTITY INVOLVED IN THE POLYLINE SHOULD NORMALLY BE THE FOOTPRINT
        If Me.Vertexes.Count < 2 Then Return Nothing
        ' The two lowest vertexes by Z, in their original order on ties; the rest of the polyline
        ' plays no part.
        Return New Line(Me.Vertexes.OrderBy(Function(v) v.Z).Take(2).ToArray)
    End Function
    Public Function GetPlane() As Plane
        ' == THE FIST THREE POINTS OF POLYLINE SHOULD DEFINE THE PLANE
        Return New Plane(Me.Vertexes.Take(3))
    End Function
    Public Function GetLinedAngles() As IEnumerable(Of LinedAngle)
        ' == ============================================================================== USING THIS FUNCTION IMPLIES THE POLYLINE IS ON THE XY PLANE
        ' == MAKES A RECORD OF 3 ADJACENT POINTS ON THE POLYLINE BY STARTING FROM ITS FIRST VERTEX IN EACH RECORD
        ' == THE POLYLINE IS BROUGHT TO CLOCKWISE DIRECTION BEFORE MAKING RECORDS OF POINTS AND THEN DETECTING ANGLES TO
        ' == CLOCKWISE DIRECTION (i.e. REVERSES TO THE INSIDE OF THE POLYLINE)
        Dim pline = New Polyline(Me.Vertexes, False)
        pline.EnsureClockwise()
        Dim lstPoints = New List(Of Point)
        lstPoints.AddRange(pline.Vertexes)
        ' Appending the first two vertexes again lets the window i, i+1, i+2 wrap past the end, so
        ' n vertexes give n angles; with 4 vertexes the last record is v3, v0, v1.
        lstPoints.AddRange(pline.Vertexes.Take(2))
        Dim lstAngles = New List(Of LinedAngle)
        ' The count comes from Me while the points come from the clockwise polyline; both must
        ' hold the same number of vertexes, or i + 2 runs past lstPoints.
        For i As Integer = 0 To Me.Vertexes.Count - 1
            Dim p1 = lstPoints(i)
            Dim p2 = lstPoints(i + 1)
            Dim p3 = lstPoints(i + 2)
            Dim lAngle = New LinedAngle(p1, p2, p3)
            lstAngles.Add(lAngle)
        Next
        Return lstAngles
    End Function
    Public Function GetCavityPoints() As IEnumerable(Of Point)
        ' Strict comparison: a straight vertex, whose right-side angle is exactly pi, is not
        ' reported.
        Return Me.GetLinedAngles.Where(Function(l) l.GetRightSideAngle < Math.PI) _
                                .Select(Function(l) l.TipPoint)
    End Function
    Public Shared Function SampleConcavePolyline() As Polyline
        ' == RELATIVE SAMPLE CONCAVE POLYLINE IMAGING A LETTER "L"
        Dim pointsList = Point.FromIntegerArrayOfArrays({New Integer() {0, 0}, New Integer() {10, 0}, New Integer() {10, 10} _
                                                         , New Integer() {8, 10}, New Integer() {8, 8}})
        Return New Polyline(True, pointsList.ToArray)
    End Function
    ''' <summary>
    ''' Spans -2 to 2 on both axes with arms 2 wide; 12 vertexes.
    ''' </summary>
    Public Shared Function CrossShape() As Polyline
        ' == RELATIVE SAMPLE POLYLINE IMAGING A CROSS SHAPE
        Dim pointsList = Point.FromIntegerArrayOfArrays _
                    ({New Integer() {1, 2} _
                    , New Integer() {1, 1} _
                    , New Integer() {2, 1} _
                    , New Integer() {2, -1} _
                    , New Integer() {1, -1} _
                    , New Integer() {1, -2} _
                    , New Integer() {-1, -2} _
                    , New Integer() {-1, -1} _
                    , New Integer() {-2, -1} _
                    , New Integer() {-2, 1} _
                    , New Integer() {-1, 1} _
                    , New Integer() {-1, 2}})
        Return New Polyline(True, pointsList.ToArray)
    End Function
    Public ReadOnly Property HeightSpan As HeightSpan
        Get
            Return Geometry.HeightSpan.From(Me.Vertexes.Select(Function(v) v.Z))
        End Get
    End Property
    Public Function GetExtrusionVector() As Line
        ' == assumes that the polyline is "planar" none checks are performed by this function
        Dim V = Me.ToVdPolyline(Nothing, Nothing, VdConstLineWeight.LW_0, ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)
        Dim out As New Vector
        ' Only the first three vertexes decide the normal, so at least three are needed; Nothing
        ' is returned when CalculateNormal3P reports failure.
        Dim result As Boolean = Vector.CalculateNormal3P(V.VertexList(0), V.VertexList(1), V.VertexList(2), out)
        If Not result Then Return Nothing
        Return Line.FromVdVector(out)
    End Function
    Public Function GetExtrusionVectorV() As Vector
        ' == assumes that the polyline is "planar" none checks are performed by this function
        Dim V = Me.ToVdPolyline(Nothing, Nothing, VdConstLineWeight.LW_0, ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)
        Dim out As New Vector
        Dim result As Boolean = Vector.CalculateNormal3P(V.VertexList(0), V.VertexList(1), V.VertexList(2), out)
        If Not result Then Return Nothing
        Return out
    End Function
    Public Function GetPointsGrid(clearance As Double) As IEnumerable(Of Point)
        ' == RETURNS A GRID OF POINTS IN THE PLANE OF THE ORIGINAL POLYLINE, SPACED ACCORDING TO CLEARANCE, INSIDE
        ' == ITS BOUNDING BOX
        ' == TO UNDERSTAND THE FUNCTION, CONSIDER THE FOLLOWING APPROACH IS TRIED:
        ' == TRANSLATE THE POLYLINE TO THE ORIGIN
        ' == PERFORM ITS NORMAL UNITARY EXTRUSION VECTOR ALIGNMENT, WITH THE Z AXIS THROUGH A ROTATION
        ' == CREATE GRID OF POINTS IN THE BOUNDING BOX OF TRANSFORMED POLYLINE
        ' == FILTER OUT THOSE POINTS OUTSIDE POLYLINE BOUNDINGS
        ' == APPLY INVERSE OF ROTATION + TRANSLATION SO AS TO RE-TRANSFORM POINTS TO THE ORIGINAL POLYLINE PLANE
        Dim rotX As Matrix = Nothing
        Dim pl = Me.Copy
        ' == UNITARY Z ALIGNMENT
        Dim ext As Line = Me.GetExtrusionVector
        Dim baseLine As New Line(Point.zero, Point.Zero.WithZ(1), "")
        ' The XY-only inside test further down depends on this rotation leaving pl level in Z.
        rotX = MatrixUtil.GetTransformationMatrixFromRotation(baseLine, ext)
        pl.TransformBy(rotX)

        Dim bb = pl.BoundingBox
        Dim pts = bb.GetPointsGrid(clearance, clearance).ToList
        ' == ANALYZE WHETHER POINTS ARE INSIDE POLYLINE (USING THE SINGLE POLYLINE METHOD)

        pts.ForEach(Sub(p)
                        ' The inside test below looks only at X and Y, so the grid is laid at the
                        ' height of the rotated polyline; the inverse rotation afterwards carries
                        ' the kept points back into the original plane.
                        p.Z = pl.Z
                    End Sub)
        Dim retPts As List(Of Point)
        retPts = pts.Where(Function(p) p.InsidePolylineXYPlane(pl)).ToList()
        ' == SET TRANSFORMATION MATRIX AS THE INVERSION OF PREVIOUS
        Dim invRotX As Matrix = rotX.GetInvertion
        retPts.ForEach(Sub(p)
                           p.TransformBy(invRotX)
                       End Sub)
        Return retPts
    End Function
    Public Shared Function GetGradients(line1 As Line, line2 As Line, nrOfPolylines As Integer) As Polyline()
        ' == RETURNS A NROFPOLYLINES+1 ARRAY OF POLYLINES WHOSE FIRST IS IN LINE1 AND LAST IS IN LINE2
        Dim l1s = line1.Split(nrOfPolylines).ToList
        Dim l2s = line2.Split(nrOfPolylines).ToList

        ' The second line's points are taken end first so the four corners go round the quad;
        ' taking both in the same order crosses the shape when the lines run the same way. Both
        ' lines are split into the same count, so index i pairs matching pieces.
        Dim polys = l1s.Select(Function(l, i) New Polyline(True, l.Points(0), l.Points(1), l2s(i).Points(1) _
                    , l2s(i).Points(0)))
        Return polys.ToArray
    End Function
    Public Shared Function GetTeeShape(topLeftPoint As Point, segmentLength As Double) As Polyline
        ' == REPRESENTS A SHAPE LIKE PLUS S E G M E N T O MIRRORED VERTICALLY
        Dim pointsList = {topLeftPoint}.GoRight(segmentLength) _
                                       .GoDown(segmentLength) _
                                       .GoRight(segmentLength) _
                                       .GoDown(segmentLength) _
                                       .GoLeft(segmentLength) _
                                       .GoDown(segmentLength) _
                                       .GoLeft(segmentLength)
        Return New Polyline(True, pointsList.ToArray)
    End Function
    Public Shared Function GetGammaShape(topLeftPoint As Point, segmentLength As Double) As Polyline
        ' == REPRESENTS A SHAPE LIKE PLUS S E G M E N T O MIRRORED VERTICALLY
        Dim pointsList = {topLeftPoint}.GoRight(segmentLength) _
                                       .GoDown(segmentLength) _
                                       .GoRight(segmentLength) _
                                       .GoDown(segmentLength) _
                                       .GoLeft(segmentLength * 2)
        Return New Polyline(True, pointsList.ToArray)
    End Function
    Public Shared Function GetEpsilonShape(topLeftPoint As Point, segmentLength As Double) As Polyline
        ' == REPRESENTS A SHAPE LIKE PLUS S E G M E N T O MIRRORED VERTICALLY
        Dim pointsList = {topLeftPoint}.GoRight(segmentLength * 3) _
                                       .GoDown(segmentLength) _
                                       .GoLeft(segmentLength * 2) _
                                       .GoDown(segmentLength) _
                                       .GoRight(segmentLength * 2) _
                                       .GoDown(segmentLength) _
                                       .GoLeft(segmentLength * 2) _
                                       .GoDown(segmentLength) _
                                       .GoRight(segmentLength * 2) _
                                       .GoDown(segmentLength) _
                                       .GoLeft(segmentLength * 3)
        Return New Polyline(True, pointsList.ToArray)
    End Function
    Public Shared Function GetRectangle(bottomLeft As Point, width As Double _
                                        , height As Double) As Polyline
        ' == RECTANGLE LYING ON XY PLANE, SIDES DIRECTION IS ASSUMED ALONG X E Y
        Return New Box(bottomLeft, width, height).ToPolyline
    End Function
    Public Shared Function GetRectangle(line As Line, point As Point, distance As Double) As Polyline
        Dim l2 = line.GetDisplacedTowards(point, distance).GetReversed
        ' l2 is reversed so the corners run line start, line end, then back along the displaced
        ' side; without it the outline crosses itself.
        Return New Polyline(True, line.Points.Concat(l2.Points).ToArray)
    End Function
    Public Shared Function GetRectangle(line As Line, directionAngle As Double _
                                        , distance As Double) As Polyline
        Dim l2 = line.GetDisplaced(directionAngle, distance).GetReversed
        Return New Polyline(True, line.Points.Concat(l2.Points).ToArray)
    End Function
#End Region

#Region "---------------------------------------- INTERACTION WITH OTHER POLYLINES"
    Public Function SnapTo(point As Point, proximityThreshold As Double _
                           , Optional ByRef displacementVector As Line = Nothing) As Boolean
        ' == MOVES THE POLYLINE, INTENTED AS A FREE HAND FIGURE, SO THAT AT LEAST AN INTERSECTION OCCUR WITH POINT
        ' == FLEXIBLE APPROACH
        ' IS IT ON ONE LINE SEGMENT (METHOD FIT ONTO) OR OVER RECTIFIED POINTS ???
        Dim retPoint = Me.Vertexes.GetClosestTo(point)
        If retPoint Is Nothing Then Return False
        Dim dist = retPoint.Distance2D(point)
        ' Moves only when the nearest vertex is within the threshold in XY and farther than
        ' 0.0001; a vertex already on the point returns False and leaves displacementVector unset.
        If dist < proximityThreshold AndAlso dist > 0.0001 Then
            displacementVector = New Line(retPoint, point, "")
            Displace(displacementVector)
            Return True
        End If
        Return False
    End Function
    Public Function SnapTo(line As Line, proximityThreshold As Double _
                           , Optional displacementVector As Line = Nothing) As Boolean
        ' == PARALLEL OF SNAPPING POLYLINE POINTS (TO ANOTHER POINT)
        For Each l In Me.LineSegments
            ' The first segment that snaps wins; later segments are not tried, so the order of
            ' LineSegments decides the result.
            If l.SnapTo(line, proximityThreshold, displacementVector, Line.SnapType.PointsThenLine, Nothing) Then
                Me.Displace(displacementVector)
                Return True
            End If
        Next
        Return False
    End Function
    Public Function SnapTo(other As Polyline, proximityThreshold As Double _
                           , Optional displacementVector As Line = Nothing) As Boolean
        Return Me.SnapTo(other.LineSegments, proximityThreshold, displacementVector)
    End Function
    Public Function SnapTo(otherLines As IEnumerable(Of Line) _
                           , proximityThreshold As Double _
                           , Optional displacementVector As Line = Nothing) As Boolean
        ' == OPERATION IS PERFORMED ON ONE SINGLE PAIR OF LINES: THE FIRST TEST SUCCESSING IS APPLIED
        ' == OPERATION IS NOT PERFORMED ON BOTH POL 1 AND POL 2: POLYLINE FROM WHICH THIS IS CALLED IS ASSUMED
        ' == STATIONARY, THE OTHER IS MOVED
        For Each l In Me.LineSegments
            For Each lOther In otherLines
                ' The first pair that snaps ends both loops; the order of Me's segments takes
                ' precedence over the order of otherLines.
                If l.SnapTo(lOther, proximityThreshold, displacementVector, Line.SnapType.PointsThenLine, Nothing) Then
                    Me.Displace(displacementVector)
                    Return True
                End If
            Next
        Next
        Return False
    End Function
    Public Function Overlaps(other As Polyline) As Boolean
        ' == ================================================================================ SAME-PLANITY UNKNOWN
        ' == A POLYLINE OVERLAPS OTHER IF AT LEAST ONE OF ITS LINE SEGMENTS OVERLAPS WITH MORE THAN ONE POINT ONE
        ' == FOR CYCLING  LINE SEGMENTS, ONE POINT IS ENOUGH
        If Not Me.BoundingBox.Overlaps(other.BoundingBox, 0.001F) Then Return False
        Dim res = Me.GetIntersections(other, True, 0.01)
        If res Is Nothing Then Return False
        If Not res.Any Then Return False
        ' Intersection pieces of one or two vertexes do not count as overlap.
        If res.Any(Function(i) i.Vertexes.Count > 2) Then Return True
        Return False
    End Function
    Public Function GetFirstCommonSegment(other As Polyline) As Line
        ' == IN CASE OF PLANAR INTERSECTION
        For Each l In Me.LineSegments
            For Each lOther In other.LineSegments
                Dim commonSeg = l.LineIntersection(lOther, 0.0001)
                If commonSeg IsNot Nothing Then Return commonSeg
            Next
        Next
        Return Nothing
    End Function
    Public Function GetFirstCommonSegmentOnXYPlane(other As Polyline) As Line
        ' == IN CASE OF PLANAR INTERSECTION
        For Each l In Me.LineSegments.Where(Function(s) s.OnXYPlane)
            For Each lOther In other.LineSegments.Where(Function(s) s.OnXYPlane)
                Dim commonSeg = l.LineIntersection(lOther, 0.0001)
                ' Shared pieces of 0.5 or less in XY are skipped.
                If commonSeg IsNot Nothing AndAlso commonSeg.OnXYPlane AndAlso commonSeg.Length2D > 0.5 Then
                    Return commonSeg
                End If
            Next
        Next
        Return Nothing
    End Function
    Public Function GetCommonVertexes(other As Polyline) As IEnumerable(Of Vertex)
        ' Matches by Vertex equality; every vertex of Me also found in other is returned, repeats
        ' included.
        Return Me.Vertexes.Where(Function(v) other.Vertexes.Contains(v))
    End Function
    Public Function CutBy(line As Line, Optional removeExtendingSegments As Boolean = False) As IEnumerable(Of Polyline)
        ' == ====================================================== FLOATS ON XY PLANE
        '' == RETURNS HALF PLANES AT LEFT AND RIGHT OF LINE & CUTS POLYLINE TO GET TWO POLYLINES

        ' = contingent values 5000       -->          arbitrary length considered to suffice for any half plane purposes
        Dim leftHalfPlane = line.GetHalfPlane(Line.PointSide.Left, 5000)
        Dim rightHalfPlane = line.GetHalfPlane(Line.PointSide.Right, 5000)

        ' Subtracting the left half-plane leaves the part on the right and the reverse, so pieces
        ' from both sides end up in one sequence.
        Dim remains = Me.Subtract(leftHalfPlane).Concat(Me.Subtract(rightHalfPlane))
        For Each r In remains
            r.RemoveSameVertexes(0.001) '                           = at default radius 0.001
            r.RemoveSameLinePoints(0.001, False)
            If removeExtendingSegments Then r.RemoveExtendingSegments()
        Next

        Return remains
    End Function

    Public Shared Function GetRandom(Optional center As Point = Nothing _
                                     , Optional sides As Integer = 4 _
                                     , Optional approximateDiameter As Double = 10) As Polyline
        ' == GENERATES RANDOM CLOSED POLYLINE WITHIN AN APPROXIMATE CIRCUMSCRIBING CIRCLE
        If center Is Nothing Then center = Point.GetRandom(100, 100, 0)
        Dim nGon = GetNGon(center, sides, approximateDiameter)
        Dim rgen As New Random(Now.Millisecond)
        ' Each vertex is pushed only towards +X and +Y, by up to a quarter of the diameter: 0 to
        ' 2.5 with the default 10.
        Dim relaxedVertexes = nGon.Vertexes.Select(Function(v) v + New Point(rgen.NextDouble() * approximateDiameter / 4, rgen.NextDouble() * approximateDiameter / 4, 0))
        ' One random height from 0 to 100 is applied to the whole polyline.
        Return New Polyline(relaxedVertexes, False).WithZ(rgen.NextDouble() * 100)
    End Function
#End Region

#Region "---------------------------------------- INTERACTION WITH OTHER GEOMETRIC OBJECTS"
    Public Function ProjectOn(plane As Plane) As Polyline
        ' == THROWS IF PROJECTED SEGMENTS ARE NOT LYING IN SAME PLANE
        Dim vP = Me.Vertexes.Select(Function(v) v.ProjectOn(plane))
        ' A single vertex that cannot be projected rejects the whole polyline.
        If (vP.Any(Function(p) p Is Nothing)) Then Throw New Exception("Projection of polyline on plane failed")
        Return New Polyline(vP, True)
    End Function
#End Region

#Region "---------------------------------------- MANIPULATING MATRIXES FOR EXTERNAL OPERATIONS"
    Public Function GetLieDownMatrix() As Matrix
        ' == RETURNS A MATRIX APPLICABLE ON POLYLINE TO "LIE DOWN" THE OBJECT ALONG THE Z AXIS WHEN CONSIDERED AS FOOTPRINT
        Dim lV = Me.Vertexes.OrderBy(Function(v) v.Z).ToList
        ' = distinguishing the right 2 points
        Dim anglY = lV(0).GetAngle(lV(1))
        Dim M = New Matrix
        M.RotateZMatrix(-anglY)
        M.RotateXMatrix(-Math.PI / 2)
        Return M
    End Function
    Public Function GetBringUpMatrix() As Matrix
        Dim lV = Me.Vertexes.OrderBy(Function(v) v.Z).ToList
        ' = distinguishing the right 2 points
        Dim anglY = lV(0).GetAngle(lV(1))
        Dim M = New Matrix
        ' Same rotations as GetLieDownMatrix with signs flipped and order reversed, which is what
        ' undoes a pair of rotations; a change in one must be mirrored in the other.
        M.RotateXMatrix(Math.PI / 2)
        M.RotateZMatrix(anglY)
        Return M
    End Function
    Public Function GetDisplaced3d(vector As Line) As Polyline
        ' == RETURNS POLYLINE DISPLACED BY VECTOR (X AND Y DISPLACEMENT TAKEN FROM THE FIRST TWO VECTOR POINTS
        ' == AND FINALLY PUTTING A CONSTANT DISPLACEMENT AGGIUNTO ON Z
        Return New Polyline(Me.IsClosed, Me.Points.Select(Function(p) p.GetDisplaced(vector)).ToArray)
    End Function
#End Region

    Public Function Close() As Polyline
        ' Changes Me itself and returns it for chaining.
        Me.IsClosed = True
        Return Me
    End Function
    Public Function GetDistanceFrom(other As Polyline) As Line
        ' == AMONG DISTANCES DETECTED FROM THIS TO THE OTHER, SELECTS THOSE INTERSECTING THE OTHER
        ' == THEN RETURNS THE SHORTEST ONE
        Dim extendedPerpendiculars = Me.GetAllPerpendiculars.Select(Function(perp) _
                                                                      perp.GetExtendedAtTheEnd(100))
        Dim dists As New List(Of Line)
        For Each l In extendedPerpendiculars
            Dim otherIPs = other.IntersectionPoints(l)
            If Not otherIPs.Any Then ' table discerning occasions based on combinations of IPs
                Continue For
            End If
            Dim closestIP = otherIPs.GetClosestTo(l.FromPoint)
            Dim dist = New Line(l.FromPoint, closestIP, "")
            dists.Add(dist)
        Next
        If Not dists.Any Then
            ' = IN THIS CASE, LINES HAVE NO PERPENDICULARS BY PERPENDICULARS CALCULATION THREW A NOT VALID LINE
            ' == SO WE GET THE LINE JOINING THE CLOSEST MIDDLE POINT OF LINE SEGMENTS FROM EACH POLYLINES
            Dim X As IEnumerable(Of Line) = LineSegments.CrossProductWith(other.LineSegments) _
                                                        .Select(Function(t) New Line(t.First.MidPoint, t.Last.MidPoint, ""))
            dists = X.ToList
            dists.AddRange(Me.Vertexes.CrossProductWith(other.Vertexes) _
                                      .Select(Function(v) New Line(v.First, v.Last, "")))
        End If
        ' Ranked by XY length, Z ignored; Nothing only when no candidate exists.
        Return dists.OrderBy(Function(l) l.Length2D).FirstOrDefault
    End Function
    Public Function CollapseToXY() As Line
        ' == WILL NOT WORK FOR Z=0
        Dim dList = Me.Vertexes.Select(Function(v) New Point(v.X, v.Y, 0, -1, -1)).ToDistinctCouples
        ' Longest line between flattened vertexes; Last throws when there is no couple at all.
        Return dList.Select(Function(t) New Line(t.Item1, t.Item2, "")) _
                    .OrderBy(Function(l) l.Length).Last
    End Function
    Public Function MirrorOn(axis As Line) As Polyline
        ' == GETS NEW POLYLINE FLIPPING TOGETHER BOTH POSITION IN SPACE AND ORDER OF VERTEXES
        Dim mPts = Me.Vertexes.Select(Function(v) v.MirrorOn(axis)).ToArray
        Return New Polyline(Me.IsClosed, mPts)
    End Function
    Public Function GetAdjacentLineSegments(otherPolylines As IEnumerable(Of Polyline) _
                                            , proximityThreshold As Double) As IEnumerable(Of Line)
        ' Segments of all the other polylines are pooled into one sequence.
        Return Me.GetAdjacentLineSegments(otherPolylines.SelectMany(Function(p) p.LineSegments), proximityThreshold)
    End Function
End Class
