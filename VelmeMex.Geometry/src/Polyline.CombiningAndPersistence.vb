Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports System.Text.RegularExpressions
Imports VelmeMex.DataTypes
Imports VelmeMex.Math
Imports VelmeMex.Units
Imports VectorDraw.Geometry
Imports VectorDraw.Generics
Imports VectorDraw.Professional.ConstantsDeclaration
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Command
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdCollections
Imports Constants = VectorDraw.Professional.Constants.Constants
Imports VectorDraw.Professional.ComparisonCriteria
Imports VelmeMex.TSystem.Commons
Imports VelmeMex.Intersections
Imports System.Security.Permissions
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices.ComTypes
Imports System.Runtime.InteropServices

Partial Public Class Polyline : Implements VelmeMex.DataTypes.ISerializable

#Region "Types"

#Region "Class PolySegment" '===============================================================================================================

    Partial Public Class PolySegment
        Public StartVertex As Vertex
        Public EndVertex As Vertex
        Public Sub New(ByVal vstart As Vertex, ByVal vend As Vertex)
            ' New vertices are built, so the segment does not share vertex objects with the
            ' caller.
            Me.StartVertex = New Vertex(vstart)
            Me.EndVertex = New Vertex(vend)
        End Sub

        Public Sub New(ps As PolySegment)
            Me.StartVertex = New Vertex(ps.StartVertex)
            Me.EndVertex = New Vertex(ps.EndVertex)
        End Sub

        ''' <summary>
        ''' The bulge on the start vertex describes the arc to the end vertex; zero means a straight
        ''' segment.
        ''' </summary>
        Public Function HasBulge() As Boolean
            Return Not (Me.StartVertex.Bulge = 0#)
        End Function

        Public Function Angle() As Double
            Return Me.StartVertex.GetAngle(Me.EndVertex)
        End Function

        Public Function GetAngle(Other As PolySegment) As Double
            Dim l1 As New Line(Me.StartVertex, Me.EndVertex, "")
            Dim l2 As New Line(Other.StartVertex, Other.EndVertex, "")

            Return l1.GetAngle(l2)
        End Function

        Public ReadOnly Property VerticalSlope As Double
            Get
                ' The result is the segment's tilt from horizontal, from 0 to pi/2. Example: a
                ' height change of 3 over a 3D length of 6 gives asin(0.5) = pi/6. A zero-length
                ' segment gives 0/0, so the result is NaN.
                Return System.Math.Asin(System.Math.Abs(StartVertex.Z - EndVertex.Z) / Me.StartVertex.Distance3D(Me.EndVertex))
            End Get
        End Property

        Public Function GetInverted() As PolySegment
            Return New PolySegment(New Vertex(Me.EndVertex, -Me.StartVertex.Bulge), New Vertex(Me.StartVertex, 0#))
        End Function

        Public Function MidPoint() As Point
            Dim midPt = Me.StartVertex.Middle(Me.EndVertex)
            If Me.HasBulge Then
                Dim ang = Me.StartVertex.GetAngle(Me.EndVertex)
                Dim length = Me.StartVertex.Distance2D(Me.EndVertex)
                ' This offset is the arc's sagitta, half the chord times the bulge. Example: chord
                ' 4 with bulge 1 (a half circle) moves the midpoint by 2, the radius.
                Dim rad = length / 2 * System.Math.Abs(Me.StartVertex.Bulge)
                ' A positive bulge moves the point to the direction angle minus 90 degrees; a
                ' negative bulge moves it to plus 90 degrees.
                If Me.StartVertex.Bulge > 0# Then
                    midPt = midPt.Polar(ang - System.Math.PI / 2, rad)
                Else
                    midPt = midPt.Polar(ang + System.Math.PI / 2, rad)
                End If
            End If

            Return midPt
        End Function

        Public Function GetProjection(ByVal p As Point) As Point
            If Me.HasBulge Then
                Return Me.GetArc.GetProjection(p)
            Else
                Dim l As New Line(Me.StartVertex, Me.EndVertex, "")
                Return p.GetProjection(l, False)
            End If
        End Function

        Public Function GetInterSections(ByVal l As Line) As List(Of Point)
            Dim result = New List(Of Point)
            If Me.HasBulge Then
                result.AddRange(Me.GetArc.GetInterSections(l))
            Else
                Dim l1 As New Line(Me.StartVertex, Me.EndVertex, "")
                Dim ip As Point = Nothing
                ' NoExtend gives a point only where both lines actually cross, so a straight
                ' segment yields at most one point.
                If l.Intersects(l1, ip, True, Line.IntersectionType.NoExtend) Then
                    Call result.Add(ip)
                End If
            End If

            Return result
        End Function

        Public Function ToLine() As Line
            Return New Line(New Point(Me.StartVertex), New Point(Me.EndVertex), "")
        End Function

    End Class

#End Region 'Class PolySegment

#End Region 'Types

#Region "Functions (public)"

    ''' <summary>
    ''' Gets polyline's line segments that are adjacent to the corresponding line segments of the other polyline.
    ''' The intersections of each line segment with its closest adjecent line are returned.
    ''' </summary>
    ''' <param name="otherLines"></param>
    ''' <param name="proximityThreshold"></param>
    ''' <returns></returns>
    Public Function GetAdjacentLineSegments(otherLines As IEnumerable(Of Line), proximityThreshold As Double) As IEnumerable(Of Line)

        'this function retrieves the intersections of this polyline with the closest ajecent lines
        Dim result = New List(Of Line)

        For Each myLine In LineSegments

            'perpendicular to myLine at MidPoint
            Dim myPerpLine = myLine.GetPerpendicularAt(myLine.MidPoint, 1, Line.Side.Both)
            'other point, with respect to mid point (on the same side as myPerpline))
            Dim otherPoint = If(Includes(myPerpLine.FromPoint), myPerpLine.ToPoint, myPerpLine.FromPoint)
            'extend the perp line to a line that contains the two midpoints
            Dim extendedPerpLine As New Line(myLine.MidPoint, otherPoint, "")

            ' Among the other lines crossing the outward line, the longest one is taken.
            Dim closestingOtherLineSegment = otherLines.Where(
                    Function(otherLine) extendedPerpLine.Intersects(otherLine)
                ).OrderByDescending(Function(l As Line) l.Length2D).FirstOrDefault
            If closestingOtherLineSegment IsNot Nothing Then

                'intersection
                Dim intPoint = myLine.LineIntersection(closestingOtherLineSegment, proximityThreshold)
                result.Add(intPoint)
            End If
        Next
        ' LineIntersection can return Nothing; those entries are dropped here.
        result = result.Where(Function(l) l IsNot Nothing).ToList
        Return result

    End Function

    ''' <summary>
    ''' Makes a polyline from a series of connected (by end/start) segments
    ''' which are in random order. The process is described below:<br/>
    ''' Assume an array with segments [1,2], [2,3], [3,4] etc. <c>
    ''' Step 1: set current_point to "1"<br/>
    ''' Step 2: find the (array's) first segment with start or end at the current_point<br/>
    '''         If found current segment is e.g. [a,b], current point comes out of a, b<br/>
    '''         set the current point to the result point of step 2
    ''' </c>
    ''' Repeat step 2 until all segments are used. e.g.<br/>
    ''' current = 1-> find into the array with segments first segment which has either<br/>
    '''  start or end point = 1..<br/>
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function FromLineSegmentsInRandomOrder(segments As IEnumerable(Of Line)) As Polyline
        Dim result As Polyline

        Dim segList As List(Of Line) = segments.ToList
        ' First throws on an empty input.
        Dim cSeg = segList.First

        ' The outline starts at the first point of the first segment and is marked closed.
        result = New Polyline(True, {cSeg.Points.First})

        Do While cSeg IsNot Nothing AndAlso segList.Any
            'remove the current segment from the list
            segList.Remove(cSeg)

            ' get the opposite point of the segment (of the one on the polyline)
            Dim p = cSeg.GetOtherPoint(result.Vertexes.Last, 0.001)
            Call result.Vertexes.Add(New Vertex(p, 0#))

            ' The used segment was already removed, so it cannot be picked again. The loop stops
            ' when no remaining segment touches the last vertex within 0.001; such segments are
            ' left out of the result.
            cSeg = segList.FirstOrDefault(Function(s) s.Includes(result.Vertexes.Last, 0.001))
        Loop

        Return result
    End Function

    Public Function ToPointedOutline(Optional pointsClearance As Double = 0.5) As Point()
        Dim result As List(Of Point) = Me.Points

        result.AddRange(Me.LineSegments.SelectMany(Function(s) s.SamePointDistanceFromStart(pointsClearance)))
        result.AddRange(Me.LineSegments.Select(Function(s) s.ToPoint))
        result.AddRange(Me.LineSegments.Select(Function(s) s.FromPoint))

        ' Vertexes and segment ends appear several times in the list. Distinct with a 0.001
        ' tolerance in 2D keeps one of each.
        Return result.Distinct(New Point2dComparer(0.001)).ToArray
    End Function

    ''' <summary>
    ''' Finds the concave hull of an array of polylines, by concatenating the array of 2D points of all the polylines.
    ''' Uses the same parameters as Point.GetConcaveHull
    ''' </summary>
    ''' <param name="scaleFactor"></param>
    ''' <param name="concavity"></param>
    ''' <returns></returns>
    Public Shared Function GetConcaveHull(polylines As IEnumerable(Of Polyline), Optional scaleFactor As Double = 1.0, Optional concavity As Double = 1.0, Optional outlinePointsDistance As Double = 0.4) As Polyline
        Dim result As Polyline

        If Not polylines.Any Then Return Nothing
        ' A single polyline is returned as it is, not as a hull.
        If polylines.Count = 1 Then Return polylines.Single

        Dim allPoints = Polyline.GetOutlinePoints(polylines, outlinePointsDistance)
        ' With no points there is nothing to build a hull from.
        If Not allPoints.Any Then Return Nothing

        'get the concave hull of those points
        result = Point.GetConcaveHull(allPoints, scaleFactor, concavity)


        Return result

    End Function

    ''' <summary>
    ''' Gets all line intersections of the polylines (line segments intersections)
    ''' and removes duplicate and corner points
    ''' </summary>
    ''' <param name="polylines">
    ''' An enumeration of polylines.
    ''' </param>
    ''' <param name="distance"></param>
    ''' <returns></returns>
    Public Shared Function GetOutlinePoints(polylines As IEnumerable(Of Polyline), Optional distance As Double = 0.4) As IEnumerable(Of Point)
        'get all issue points 
        Dim allPoints As List(Of Point) = polylines.SelectMany(Function(p) p.Points).ToList
        Dim cornerPoints As List(Of Point) = allPoints.Where(Function(p) p.CornerPoint(distance)).ToList
        For Each cp In cornerPoints
            allPoints.Remove(cp)
        Next

        Call Point.RemoveDuplicates(allPoints)

        Return allPoints
    End Function

    ''' <summary>
    ''' This builds connected groups: a polyline joins a group if it touches any member, directly or
    ''' through a chain. Every input lands in exactly one group. Groups are ordered by their first
    ''' member's position in the input.
    ''' </summary>
    Public Shared Function GroupTouching(polylines As IEnumerable(Of Polyline)) As Polyline()()
        Dim result As New List(Of List(Of Polyline))

        If Not polylines.Any Then
            Return result.Select(Function(g) g.ToArray).ToArray
        End If

        ' a copy of the polylines, since items are removed from it
        Dim tmpPolylines As List(Of Polyline) = polylines.ToList

        Dim candidateGroup As List(Of Polyline) = New List(Of Polyline) From {tmpPolylines.First}
        tmpPolylines.Remove(tmpPolylines.First)

        While candidateGroup IsNot Nothing
            ' find polylines that touch any of the members of the candidate group
            ' and extend the candidate group
            PopulateGroup(candidateGroup, tmpPolylines)

            ' the candidate group is added to the result
            result.Add(candidateGroup)

            'go next polyline
            If tmpPolylines.Any Then
                candidateGroup = New List(Of Polyline) From {tmpPolylines.First}
                tmpPolylines.Remove(tmpPolylines.First)
            Else
                candidateGroup = Nothing
            End If
        End While

        Return result.Select(Function(g) g.ToArray).ToArray
    End Function

    Private Shared Sub PopulateGroup(group As List(Of Polyline), other As List(Of Polyline))
        ' try to find a polyline of the other group that touches any of the members of the group
        Dim p = GetFirstTouching(group, other)
        'p = Nothing means that there is no polyline in the other group that touches any member of the group
        While p IsNot Nothing
            'this polyline is added to the group
            group.Add(p)
            'and removed from the other group
            other.Remove(p)

            'try to find another polyline of the other group touching a member of the group
            p = GetFirstTouching(group, other)
        End While
    End Sub

    Private Shared Function GetFirstTouching(group As List(Of Polyline), other As List(Of Polyline)) As Polyline
        If Not other.Any Then
            'No more polylines in the other group.
            Return Nothing
        End If

        For Each p In group
            For Each otherP In other
                ' The result is the first polyline in other's order that touches any group member,
                ' not the nearest one.
                If p.Touches(otherP) Then
                    Return otherP
                End If
            Next
        Next

        Return Nothing
    End Function

    Public Shared Function GroupAndGetConcaveHull(polylines As IEnumerable(Of Polyline), Optional scaleFactor As Double = 1.0, Optional concavity As Double = 1.0, Optional outlinePointsDistance As Double = 0.4) As GroupAndGetConcaveResult
        Dim result As New GroupAndGetConcaveResult()
        result.InputPolylines = polylines.ToArray
        result.FixedPolylines = polylines.Select(Function(p) p.Copy).ToArray
        ' ToList builds a new list, but its items are the same objects as in FixedPolylines, so
        ' the array's polylines are the ones changed.
        result.FixedPolylines.ToList.ForEach(Sub(p) p.RemoveExtendingSegments())
        result.Groups = Polyline.GroupTouching(result.FixedPolylines).ToArray
        result.GroupPoints = result.Groups.Select(Function(pl) Polyline.GetOutlinePoints(pl, outlinePointsDistance).ToArray).ToArray
        result.CombinedPolylines = result.Groups.Select(Function(pl) Polyline.GetConcaveHull(pl, scaleFactor, concavity, outlinePointsDistance)).ToArray

        Return result
    End Function

    Public Function Touches(other As Polyline, Optional equalityThreshold As Double = 0.001) As Boolean
        ' This cheap box test with a 0.1 margin rejects far-apart pairs before the
        ' segment-by-segment loop.
        Dim pBox As Box = New Box(Me).ExpandBy(0.1)
        Dim otherBox As Box = New Box(other).ExpandBy(0.1)

        If Not pBox.Overlaps(otherBox, 0.001F) Then Return False

        For Each l1 In Me.LineSegments
            For Each l2 In other.LineSegments
                Dim i = l1.LineIntersection(l2, equalityThreshold)
                ' Only an overlap longer than 0.1 counts as touching. Segments that meet at a
                ' single point or cross each other do not make polylines touch.
                If i IsNot Nothing AndAlso i.Length2D > 0.1 Then
                    'would be disrupting if we return true, for a cross point
                    Return True
                End If
            Next
        Next

        Return False
    End Function

    ''' <summary>
    ''' This function combines the provided polylines into the least possible count of polylines.<br/>
    ''' Each polyline can be combined with min 1 and max unlimited other polylines (as long as it touches them).
    ''' Each polyline is combined with the other first polyline that touches it. If not exists...
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function CombineVertical(ParamArray polylines() As Polyline) As IEnumerable(Of Polyline)

        If Not polylines.Any Then Return New List(Of Polyline)
        If polylines.Count = 1 Then Return polylines

        ' All polylines share one origin, the bottom-left corner of their common box, so they keep
        ' their relative positions after transforming.
        Dim bottomLeft As gPoint = New Box(polylines.ToArray).BottomLeft.TogPoint
        ' Every polyline is rotated by the first one's footprint angle, so all of them are
        ' expected to lie in the same vertical plane.
        Dim angle As Double = polylines.First.GetFootprint.Angle 'Angle based on vector of the corresponding footprint

        ' Transform every polyline so it's orthogonal to the XY plane, at the origin and horizontal to the X axis
        Dim transformedPolylines() = polylines.Select(Function(p) Polyline.TransformVerticalPolyline(p, bottomLeft, angle)).ToArray

        Dim combinedTransformed = Polyline.CombineHorizontal(transformedPolylines)
        'If no combination took place, return the original array
        If combinedTransformed Is transformedPolylines Then Return polylines

        ' Move the polylines back to their original place
        Return combinedTransformed.Select(Function(p) Polyline.ReTransformPolyline(p, bottomLeft, angle)).ToList

    End Function

    ''' <summary>
    ''' The order is translate, then rotate about Z by minus the angle, then rotate about X by minus
    ''' 90 degrees. This brings a vertical polyline into the XY plane. ReTransformPolyline must
    ''' apply the exact reverse steps with opposite signs.
    ''' </summary>
    Private Shared Function TransformVerticalPolyline(sourcePolyline As Polyline, bottomLeftPoint As gPoint, angle As Double) As Polyline
        Dim m As New VectorDraw.Geometry.Matrix()
        m.TranslateMatrix(-1 * bottomLeftPoint)
        m.RotateZMatrix(-angle)
        m.RotateXMatrix(-System.Math.PI / 2)

        Return sourcePolyline.Copy.TransformedBy(m)
    End Function

    Private Shared Function ReTransformPolyline(transformedPolyline As Polyline, bottomLeftPoint As gPoint, angle As Double) As Polyline
        Dim m As New VectorDraw.Geometry.Matrix()
        m.RotateXMatrix(System.Math.PI / 2)
        m.RotateZMatrix(angle)
        m.TranslateMatrix(bottomLeftPoint)

        Return transformedPolyline.Copy.TransformedBy(m)
    End Function

    Public Shared Function CombineHorizontal(ParamArray polylines() As Polyline) As IEnumerable(Of Polyline)
        ' Should all be on XY plane and coplanar
        If Not Polyline.AllPolylinesAreOnXYPlaneAndCoplanar(polylines) Then Return polylines

        'We'll combine polylines together, each polyline can be combined with more than one

        Dim combinations = polylines.Select(Function(p) Polyline.GetCombination(polylines, p)).OrderBy(Function(c) c.Count).ThenBy(Function(c) c.Sum(Function(p) p.Area))
        Dim bestCombination = combinations.ToList.First
        ' Only the chosen combination is cleaned: repeated points are removed, then points lying
        ' on a straight run within 0.001.
        bestCombination.ForEach(Sub(p) p.RemoveSamePoints)
        bestCombination.ForEach(Sub(p) p.RemoveSameLinePoints(0.001, False))

        Return bestCombination
    End Function


    ''' <summary>
    ''' Adds to a list, all the polylines that touch any of the polylines of the list.
    ''' They are sorted according to their index in the initial array of polylines
    ''' </summary>
    ''' <param name="polylines">The set of polylines that are considered as candidates for the group</param>
    ''' <param name="startPolyline">The polyline that both starts or belongs to the group and is used as start for for traversing the array</param>
    ''' <returns></returns>
    Private Shared Function GetCombination(polylines As IEnumerable(Of Polyline), startPolyline As Polyline) As List(Of Polyline)

        Dim group As New List(Of Polyline) From {startPolyline}
        ' Except already drops startPolyline by equality; the Remove below is a second removal of
        ' the same item.
        Dim other As List(Of Polyline) = polylines.Except(group).ToList
        other.Remove(startPolyline)

        While other.Any
            '1. Find first that touches the last of the group
            '2. Find (possibly a different one) that can be combined with the last of the group. 
            '   If such a polyline is found, combine it with the other one (which is to be)
            Dim combinedWith As Polyline = Nothing
            ' On success, the last group member is replaced by the merged polyline and its partner
            ' leaves the pool. Each pass removes at least one polyline from other, so the loop
            ' ends.
            Dim touching = GetFirstThatCanBeCombined(group.Last, other, combinedWith)
            If touching IsNot Nothing Then
                'A polyline that can be combined was found
                other.Remove(combinedWith)
                group.Remove(group.Last)
                group.Add(touching)
            Else
                'A polyline than can be combined was not found. We just add the first from the other
                group.Add(other.First)
                other.Remove(other.First)
            End If
        End While

        Return group
    End Function

    ''' <summary>
    ''' Gets the first polyline (ordered by index in the initial array in method
    ''' GetCombination) that can be combined with polyline p
    ''' </summary>
    ''' <param name="p"></param>
    ''' <param name="other"></param>
    ''' <param name="combinedWith"></param>
    ''' <returns></returns>
    Private Shared Function GetFirstThatCanBeCombined(p As Polyline, other As List(Of Polyline), ByRef combinedWith As Polyline) As Polyline
        Const EPS = 0.01

        For Each otherP In other
            'If one of the two polylines is inside the other - Don't combine
            If p.IsInside(otherP) Or otherP.IsInside(p) Then Continue For

            'We create a combination and if it is not in a substansial way larger than just the sum of the areas
            'of the two polylines it (the combination) is accepted
            Dim combined = Polyline.CombinePolylines(otherP.ToVdPolyline(Nothing, Nothing, VdConstLineWeight.LW_0, ClosedFlagArgument.LeaveAsIs, Nothing, True, "", Nothing), p.ToVdPolyline(Nothing, Nothing, VdConstLineWeight.LW_0, ClosedFlagArgument.LeaveAsIs, Nothing, True, "", Nothing), EPS)
            If combined IsNot Nothing Then
                combinedWith = otherP
                Return New Polyline(combined)
            End If
        Next

        Return Nothing
    End Function

#End Region 'Functions (public)

#Region "Functions (private)"

    Private Shared Function CombinePolylines(p1 As vdPolyline, p2 As vdPolyline, Optional tolerance As Double = 0.01) As vdPolyline
        'To be used in order to know if the union of the two polylines is substansially larger than the expected
        Dim polys() As vdPolyline = {p1, p2}
        Dim maxArea = polys.Max(Function(p) System.Math.Abs(p.Area))
        Dim sumArea = System.Math.Abs(p1.Area) + System.Math.Abs(p2.Area)

        ' UnionEx writes the union into one of the two polylines, so both directions are tried.
        ' Both areas were taken above, before either polyline is changed. Abs is used because the
        ' sign of an area follows the vertex order.
        If p2.UnionEx(p1, False) OrElse p1.UnionEx(p2, False) Then
            'The union is stored in one of the two polylines; the larger one is taken as the result.
            Dim polys2() As vdPolyline = {p1, p2}
            Dim result = polys2.OrderByDescending(Function(p) System.Math.Abs(p.Area)).First
            Dim resultArea = System.Math.Abs(result.Area)

            'If the resulted area is larger than the sum of the other two,
            'the UnionEx triggered by two separated polylines and extended it outside their spaces
            If resultArea > sumArea + tolerance Then Return Nothing

            'If both polylines where closed and one of them is inside the other we shall have the resultArea equal to maxArea.
            If resultArea <= maxArea + tolerance Then Return Nothing

            Return result
        End If

        Return Nothing
    End Function

    Private Shared Function AllPolylinesAreOnXYPlaneAndCoplanar(polylines As IEnumerable(Of Polyline), Optional tolerance As Double = 0.0001) As Boolean
        If polylines.Any(Function(p) Not p.IsOnXYPlane) Then Return False

        'Check all other polylines if they contain a point of the first polyline
        If Not polylines.Skip(1).All(Function(pl) AnyPointCoincides(pl, polylines.First.Vertexes.First, tolerance)) Then Return False

        Return True
    End Function

#End Region 'Methods (private)

#Region "Persistence and data storage"

#Region "Functions (persistence)"

    Public Function Serialize() As String
        ' Vertexes are joined by ";" and polylines by new lines. The closed flag is not written,
        ' so Deserialize takes it from its caller and defaults to True.
        Return String.Join(";", Me.Vertexes.Select(Function(v) v.Serialize()))
    End Function

    Public Shared Function SerializeList(polylines As IEnumerable(Of Polyline)) As String
        Return String.Join(Environment.NewLine, polylines.Select(Function(p) p.Serialize))
    End Function

    Public Shared Function DeserializeList(input As String, Optional closed As Boolean = True) As Polyline()
        ' Empty lines are skipped, so blank lines between polylines give no empty polylines.
        Return input.Split(
            separator:={Environment.NewLine}.ToArray,
            options:=StringSplitOptions.RemoveEmptyEntries
        ).
        Select(
            Function(l) Polyline.Deserialize(l, closed)
        ).ToArray
    End Function

    Public Shared Function Deserialize(data As String, Optional closed As Boolean = True) As Polyline
        Dim points() As Point = data.Split(";").Select(Function(s) Point.Deserialize(s)).ToArray
        Return New Polyline(points) With {.IsClosed = closed}
    End Function

    Public Sub RoundVertexCoordinates(decimals As Integer)
        Me.Vertexes.ToList.ForEach(
            Sub(v)
                ' Only X and Y are rounded; Z and bulge stay as they are.
                v.X = System.Math.Round(v.X, decimals)
                v.Y = System.Math.Round(v.Y, decimals)
            End Sub
        )
    End Sub

#End Region 'Functions (persistence)

#End Region 'Persistence and data storage

End Class
