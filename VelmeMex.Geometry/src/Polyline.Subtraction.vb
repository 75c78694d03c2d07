' Subtracts closed polylines from one another by converting both to VectorDraw vdPolyline objects,
' calling Combine on them and wrapping the returned curves back as Polyline objects. The list
' overloads run a worklist: each base is cut by one subtractor at a time, and its pieces replace
' it in the list. Those pieces are marked as tested through Tag (Polyline) or Label (vdPolyline),
' so the same subtractor does not cut them again; near-identical pieces are then removed.
' SubtractN is a lighter path that skips the plane checks and drops tiny pieces by area. Vertex
' clean-up, a self-intersection test, a merge built on Combine and a text dump complete the file.
Imports System.Windows.Forms
Imports System.Windows
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Utilities
Imports VectorDraw.Professional.Constants
Imports VelmeMex.TSystem
Imports System.Xml.Serialization
Imports System.Drawing
Imports VelmeMex.Math
Imports VelmeMex.TSystem.Collections
Imports System.ComponentModel
Imports VelmeMex.DataTypes
Partial Public Class Polyline
    Implements ISerializable
    Function Subtract_new(Other As Polyline) As List(Of Polyline)
        ' Both shapes are converted to vdPolyline and combined with mode 0, the same mode every
        ' subtraction routine here uses.
        Dim v1 As vdPolyline = Me.ToVdPolyline(Nothing, Nothing, Nothing, ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)
        Dim v2 As vdPolyline = Other.ToVdPolyline(Nothing, Nothing, Nothing, ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)
        ' Z is flattened to 0 on the converted copies only, so shapes at different heights still
        ' combine in plan view.
        For Each v As VectorDraw.Geometry.Vertex In v1.VertexList
            v.z = 0
        Next
        For Each v As VectorDraw.Geometry.Vertex In v2.VertexList
            v.z = 0
        Next
        Dim c As vdCurves = v1.Combine(v2, 0)
        If c Is Nothing Then
            ' Both the Nothing and the empty Combine result give Nothing rather than an empty
            ' list, so callers must check for Nothing.
            Return Nothing
        Else
            If c.Count = 0 Then
                Return Nothing
            Else
                Dim l As New List(Of Polyline)
                For Each curve As vdCurve In c
                    ' Curves that are not vdPolyline are skipped silently.
                    If TypeOf curve Is vdPolyline Then
                        Dim np As New Polyline(DirectCast(curve, vdPolyline))
                        ' Each result has repeated vertexes and near-collinear vertexes (tolerance
                        ' 0.001) removed, and is then forced closed.
                        np.RemoveSamePoints()
                        np.RemoveSameLinePoints(0.001, False)
                        np.IsClosed = True
                        l.Add(np)
                    End If
                Next
                Return l
            End If
        End If
    End Function
    Function SubtractN(other As Polyline) As IEnumerable(Of Polyline)
        Dim v1 As vdPolyline = Me.ToVdPolyline(Nothing, Nothing, Nothing, ClosedFlagArgument.LeaveAsIs, Nothing, True, "", Nothing)
        ' A subtractor with fewer than 3 vertexes encloses no area, so a copy of Me is returned
        ' unchanged.
        If other.Vertexes.Count < 3 Then Return {Me.Copy} 'Added to fix the following issue:
        '[ERR][MainFormBase][CreateThermalRealization]: Array dimensions exceeded supported range. 

        Dim v2 As vdPolyline = other.ToVdPolyline(Nothing, Nothing, Nothing, ClosedFlagArgument.LeaveAsIs, Nothing, True, "", Nothing)
        Dim c As vdCurves = v1.Combine(v2, 0)
        Dim l As New List(Of Polyline)
        ' Unlike Subtract_new, a Nothing result from Combine gives an empty list here, not
        ' Nothing.
        If c Is Nothing Then Return l
        For Each curve As vdCurve In c
            If TypeOf curve Is vdPolyline Then
                Dim np As New Polyline(DirectCast(curve, vdPolyline))
                l.Add(np)
            End If
        Next
        ' Pieces with area 0.01 or less are dropped. For example, a 0.1 by 0.05 leftover (area
        ' 0.005) is discarded.
        l = l.Where(Function(r) r.Area > 0.01).ToList
        Return l
    End Function
    ''' <summary>
    ''' Holes are applied in sequence. If the base minus hole1 yields two pieces, each of those
    ''' pieces is then cut by hole2, and so on.
    ''' </summary>
    Function SubtractN(holes As IEnumerable(Of Polyline)) As IEnumerable(Of Polyline)
        Dim bases As List(Of Polyline) = {Me}.ToList
        For Each hole In holes
            bases = bases.SelectMany(Function(b) b.SubtractN(hole)).ToList
        Next
        Return bases
    End Function
    ''' <summary>
    ''' Each base is cut by each hole independently and all results are concatenated. The holes are
    ''' not chained, so a piece left by one hole is not cut by the others.
    ''' </summary>
    Private Function SubtractInner(bases As IEnumerable(Of Polyline), holes As IEnumerable(Of Polyline)) As IEnumerable(Of Polyline)
        Dim r As New List(Of Polyline)
        For Each base In bases
            For Each hole In holes
                Dim s = base.SubtractN(hole)
                r.AddRange(s)
            Next
        Next
        Return r
    End Function
    Function Intersects(other As Polyline, Optional ignoreZ As Boolean = False) As Boolean
        ' The polylines count as intersecting when GetIntersections with tolerance 0.01 returns at
        ' least one point.
        Return GetIntersections(other, False, 0.01).Any
    End Function
    Function Subtract(other As Polyline) As List(Of Polyline)
        Return Polyline.Subtract({Me}.ToList, {other}.ToList)
    End Function
    Function Subtract(other As List(Of Polyline)) As List(Of Polyline)
        Return Polyline.Subtract({Me}.ToList, other)
    End Function
    ''' <summary>
    ''' Preconditions: both polylines lie on the XY plane, have Z equal within 0.01 and are closed;
    ''' otherwise ArgumentException is thrown. SubtractionChangedMe is only assigned on some paths,
    ''' so callers also check the returned list.
    ''' </summary>
    Function Subtract(other As Polyline, ByRef SubtractionChangedMe As Boolean) As List(Of Polyline)
        'Returns the subtraction of other polyline from me.
        If Not Me.IsOnXYPlane OrElse Not other.IsOnXYPlane Then Throw New ArgumentException("To subtract two polylines they must be on the XY plane")
        If Not TSystem.Double.AreEqual(Me.Z, other.Z, 0.01) Then Throw New ArgumentException("To subtract two polylines they must have the same Z")
        If Not Me.IsClosed OrElse Not other.IsClosed Then Throw New ArgumentException("To subtract two polylines they must be closed")
        ' An identical subtractor, or one enclosing Me within 0.0001, removes Me entirely. The
        ' result is an empty list and Me counts as changed.
        If other.SameWith(Me) Then
            SubtractionChangedMe = True
            Return New List(Of Polyline)
        Else
            If other.Encloses(Me, 0.0001) Then
                SubtractionChangedMe = True
                Return New List(Of Polyline)
            Else
                Dim v1 As vdPolyline = Me.ToVdPolyline(Nothing, Nothing, Nothing, ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)
                Dim v2 As vdPolyline = other.ToVdPolyline(Nothing, Nothing, Nothing, ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)
                Dim c As vdCurves = v1.Combine(v2, 0)
                If c Is Nothing Then
                    ' On a Nothing or empty Combine result, Nothing is returned and
                    ' SubtractionChangedMe keeps whatever value the caller passed in.
                    Return Nothing
                Else
                    If c.Count = 0 Then
                        Return Nothing
                    Else
                        SubtractionChangedMe = True
                        'handle the case where the result is only one shape
                        If c.Count = 1 Then
                            Dim pl As Polyline = New Polyline(DirectCast(c.Item(0), vdPolyline))
                            If pl = Me Then SubtractionChangedMe = False
                        End If
                        Dim l As New List(Of Polyline)
                        For Each curve As vdCurve In c
                            If TypeOf curve Is vdPolyline Then l.Add(New Polyline(DirectCast(curve, vdPolyline)))
                        Next
                        Return l
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Both inputs have their ExtrusionVector set to +Z in place before combining. Callers
    ''' therefore see that change on their own objects.
    ''' </summary>
    Shared Function Subtract(FromThis As vdPolyline, This As vdPolyline, ByRef SubtractionChangedMe As Boolean) As List(Of vdPolyline)
        'Returns the subtraction of other polyline from me.
        FromThis.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
        This.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)

        Dim c As vdCurves = FromThis.Combine(This, 0)
        If c Is Nothing Then
            Return Nothing
        Else
            SubtractionChangedMe = True
            'handle the case where the result is only one shape
            If c.Count = 0 Then
                Return New List(Of vdPolyline)
            Else
                If c.Count = 1 Then
                    Dim p As vdPolyline = c.Item(0)
                    If vdPolylinesEqual(p, FromThis) Then SubtractionChangedMe = False
                End If
                Dim l As New List(Of vdPolyline)
                For Each curve As vdCurve In c
                    If TypeOf curve Is vdPolyline Then l.Add(curve)
                Next
                Return l
            End If
        End If
    End Function

    ''' <summary>
    ''' Compares every ordered pair (i, j) with i ≠ j and returns the first element of a matching
    ''' pair. For [A, B, A'] with A = A', it returns A.
    ''' </summary>
    Private Shared Function GetDuplicate(ls As List(Of Polyline)) As Polyline
        For i = 0 To ls.Count - 1
            For j = 0 To ls.Count - 1
                If i = j Then Continue For
                If ls.Item(i) = ls.Item(j) Then Return ls.Item(i)
            Next
        Next
        Return Nothing
    End Function
    Private Shared Function GetDuplicate(ls As List(Of vdPolyline)) As vdPolyline
        For i = 0 To ls.Count - 1
            For j = 0 To ls.Count - 1
                If i = j Then Continue For
                If vdPolylinesEqual(ls.Item(i), ls.Item(j)) Then Return ls.Item(i)
            Next
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Equality requires the same vertex count and matching vertexes at the same index. The same
    ''' ring started at a different vertex is treated as different.
    ''' </summary>
    Private Shared Function vdPolylinesEqual(v1 As vdPolyline, v2 As vdPolyline) As Boolean
        If v1.VertexList.Count <> v2.VertexList.Count Then Return False
        For i = 0 To v1.VertexList.Count - 1
            If Not vdVertexesEqual(v1.VertexList.Item(i), v2.VertexList.Item(i)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Each coordinate must differ by at most 0.001. For example, (1.0, 2.0, 0) equals (1.0005,
    ''' 2.0, 0) but not (1.002, 2.0, 0).
    ''' </summary>
    Private Shared Function vdVertexesEqual(v1 As VectorDraw.Geometry.Vertex, v2 As VectorDraw.Geometry.Vertex) As Boolean
        If System.Math.Abs(v1.x - v2.x) > 0.001 Then Return False
        If System.Math.Abs(v1.y - v2.y) > 0.001 Then Return False
        If System.Math.Abs(v1.z - v2.z) > 0.001 Then Return False
        Return True
    End Function

    Shared Function Subtract(bases As List(Of Polyline), subs As List(Of Polyline)) As List(Of Polyline)
        'Makes the substraction for every pair and repeats the process for the new shapes when necessary.
        Dim Result As New List(Of Polyline)
        ' Result is a new list, so the caller's list object is not restructured. Tag is still
        ' overwritten on the caller's polylines.
        Result.AddRange(bases)
        For Each sp In subs
            Result = Subtract(Result, sp)
        Next
        Dim DuplicatedPolyline As Polyline = Polyline.GetDuplicate(Result)
        ' Removes one copy per pass until no pair matches. For [A, B, A'], A is removed first and
        ' B, A' remain.
        Do While DuplicatedPolyline IsNot Nothing
            Result.Remove(DuplicatedPolyline)
            DuplicatedPolyline = Polyline.GetDuplicate(Result)
        Loop
        Return Result
    End Function
    Shared Function Subtract(bases As List(Of vdPolyline), subs As List(Of vdPolyline)) As List(Of vdPolyline)
        'Makes the substraction for every pair and repeats the process for the new shapes when necessary.
        Dim Result As New List(Of vdPolyline)
        Result.AddRange(bases)
        ' With no subtractors, the copied bases are returned before the duplicate removal step.
        If subs.Count = 0 Then Return Result
        For Each p In subs
            Result = Subtract(Result, p)
        Next
        Dim DuplicatedPolyline As vdPolyline = Polyline.GetDuplicate(Result)
        Do While DuplicatedPolyline IsNot Nothing
            Result.Remove(DuplicatedPolyline)
            DuplicatedPolyline = Polyline.GetDuplicate(Result)
        Loop
        Return Result
    End Function
    ''' <summary>
    ''' Mutates and returns the bases list passed in. Every base is first marked untested (Tag =
    ''' False), and the loop runs until GetNextUntested finds none.
    ''' </summary>
    Shared Function Subtract(bases As List(Of Polyline), sp As Polyline) As List(Of Polyline)
        For Each b In bases
            b.Tag = False
        Next
        Dim t As Polyline = GetNextUntested(bases)
        Dim SubtractionChangedMe As Boolean
        Do While t IsNot Nothing
            Dim s = t.Subtract(sp, SubtractionChangedMe)
            ' Only a changed, non-Nothing result replaces t. The new pieces are marked tested, so
            ' this same sp never cuts them again.
            If SubtractionChangedMe AndAlso s IsNot Nothing Then
                For Each sh In s
                    sh.Tag = True
                Next
                bases.Remove(t)
                bases.AddRange(s)
            End If
            ' t is marked tested even when it was kept, so an unchanged base is not retried.
            t.Tag = True
            t = GetNextUntested(bases)
        Loop
        Return bases
    End Function
    Shared Function Subtract(v As vdPolyline, l As List(Of vdPolyline)) As List(Of vdPolyline)
        Return Polyline.Subtract({v}.ToList, l)
    End Function
    ''' <summary>
    ''' Same worklist as the Polyline overload, with Label "f" meaning untested and "t" meaning
    ''' tested.
    ''' </summary>
    Shared Function Subtract(Bases As List(Of vdPolyline), sp As vdPolyline) As List(Of vdPolyline)
        For Each b In Bases
            b.Label = "f"
        Next
        Dim t As vdPolyline = GetNextUntested(Bases)
        Dim SubtractionChangedMe As Boolean
        Do While t IsNot Nothing
            Dim s = Subtract(t, sp, SubtractionChangedMe)
            If SubtractionChangedMe AndAlso s IsNot Nothing Then
                For Each sh In s
                    sh.Label = "t"
                Next
                Bases.Remove(t)
                Bases.AddRange(s)
            End If
            t.Label = "t"
            t = GetNextUntested(Bases)
        Loop
        Return Bases
    End Function
    Private Shared Function GetNextUntested(l As List(Of Polyline)) As Polyline
        For Each p In l
            ' A Tag of Nothing or Boolean False counts as untested; any other Tag value counts as
            ' tested.
            If p.Tag Is Nothing Then Return p
            If TypeOf p.Tag Is Boolean AndAlso Not CBool(p.Tag) Then Return p
        Next
        Return Nothing
    End Function
    Private Shared Function GetNextUntested(l As List(Of vdPolyline)) As vdPolyline
        For Each p In l
            Select Case p.Label
                ' An empty Label also counts as untested, so vdPolylines that never had a Label
                ' set are picked up.
                Case "", "f"
                    Return p
            End Select
        Next
        Return Nothing
    End Function
    Function IsSelfIntersecting(Optional ByRef selfIntersectionPoints As IEnumerable(Of Point) = Nothing) As Boolean
        'Get the intersection points between the polyline and itself
        Dim combs = Combination(Of Line).GetAllPossible(Me.LineSegments.ToArray, 2)
        Dim intersectionPoints As List(Of Point) = ( _
                                                combs _
                                                .Select(Function(c) c.Items.First.GetIntersection(c.Items.Last, True, Line.IntersectionType.NoExtend)) _
                                                .Where(Function(p) p IsNot Nothing).ToList _
                                                )
        'Check if any is not an end point of a line segment
        Dim __selfIntersectionPoints As List(Of Point) = intersectionPoints.Where(Function(p) Not Me.Vertexes.Any(Function(v) p = v)).ToList
        selfIntersectionPoints = __selfIntersectionPoints
        Return __selfIntersectionPoints.Any()
    End Function

    Shared Function Merge(ParamArray ps As Polyline()) As Polyline
        Return Merge(ps.ToList)
    End Function
    Shared Function Merge(ps As IEnumerable(Of Polyline)) As Polyline
        ' Requires at least one polyline, because ps(0) is read directly. Each following polyline
        ' is combined into the running result with mode 3, and only the first returned curve is
        ' kept.
        Dim result As vdPolyline = ps(0).ToVdPolyline(Nothing, Nothing, Nothing, ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)
        For i = 1 To ps.Count - 1
            Dim c As vdPolyline = ps(i).ToVdPolyline(Nothing, Nothing, Nothing, ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)
            Dim r As vdCurves = result.Combine(c, 3)
            result = r(0)
        Next
        Return New Polyline(result)
    End Function
    ''' <summary>
    ''' Drops every later repeat of a vertex, not only consecutive ones, keeping the first
    ''' occurrence. For example, A, B, A, C becomes A, B, C.
    ''' </summary>
    Public Sub RemoveSamePoints()
        Dim nl As New TList(Of Vertex)
        For Each v In _Vertexes
            If ListContainsSame(nl, v) Then Continue For
            nl.Add(v)
        Next
        _Vertexes = nl
    End Sub
    Shared Function ListContainsSame(l As IList(Of Vertex), v As Vertex) As Boolean
        For Each p As Vertex In l
            If p = v Then Return True
        Next
        Return False
    End Function


    Public ReadOnly Property Debug(Optional Color As Color = Nothing) As String
        Get
            ' Color is a structure, so comparing with Nothing tests for the default value; that
            ' default is replaced by black.
            If Color = Nothing Then Color = Drawing.Color.Black
            Dim l As New List(Of String)
            For Each v In _Vertexes
                l.Add(v.ToString)
            Next
            ' Output form: "polyline", then each vertex's ToString separated by spaces, then the
            ' R,G,B components of the colour.
            Return "polyline" & " " & Concat(l, " ") & " " & Color.R & "," & Color.G & "," & Color.B
        End Get
    End Property
    Public Sub RemoveExtendingSegments()
        Dim ps As List(Of Point)

        ' For each distinct pair of segments, LineIntersection with tolerance 0.0001 returns a
        ' Line (or Nothing), and only the non-Nothing results are kept.
        Dim intersectionPoints As List(Of Line) = VelmeMex.TSystem.Collections.EnumerableExtensions.ToDistinctCouples(Of Line)(Me.LineSegments) _
                .Select(Function(c) c.Item1.LineIntersection(c.Item2, 0.0001)).Where(Function(s) s IsNot Nothing).ToList

        ps = New List(Of Point)
        For Each p In intersectionPoints
            ' The first segment that IsExtendedAtPoint the overlap is cut by it. The overlap
            ' endpoint lying at an end of the longest remaining piece is taken as a point to
            ' remove.
            Dim eLine As Line = Me.LineSegments.FirstOrDefault(Function(e) e.IsExtendedAtPoint(p))
            If eLine IsNot Nothing Then
                Dim eLineLonger As Line = eLine.Subtract(p).OrderByDescending(Function(l) l.Length2D).FirstOrDefault
                Dim eIntersectionPoint As Point = p.Points.FirstOrDefault(Function(pt) eLineLonger.PointAtEndPoint(pt))
                ps.Add(eIntersectionPoint)
            End If
        Next
        ps = ps.Where(Function(p) p IsNot Nothing).ToList

        ' Every vertex that matches a collected point through Intersects is removed from Vertexes.
        Dim RemovedEndPoints As List(Of Vertex) = Me.Vertexes.Where(Function(v) ps.Intersects(v)).ToList
        For Each p In RemovedEndPoints
            Me.Vertexes.Remove(p)
        Next
    End Sub
    Overloads Sub RemoveRedundantVertexes(Optional pointOnLineDistanceThreshold As Double = 0.001)
        Dim v As Vertex = GetFirstRedundantVertex(pointOnLineDistanceThreshold)
        Dim c As Integer = Vertexes.Count
        Dim i As Integer = 0
        ' Removal is capped at the original vertex count c, so the loop ends even if
        ' GetFirstRedundantVertex keeps returning a vertex.
        Do While v IsNot Nothing And i < c
            _Vertexes.Remove(v)
            i += 1
            v = GetFirstRedundantVertex(pointOnLineDistanceThreshold)
        Loop
    End Sub
End Class
