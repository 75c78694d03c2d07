' Models a polyline as an ordered list of vertices, each with a bulge, plus a closed flag, with
' queries over its bounds, heights, distances and intersections. Most geometric queries walk
' either the raw vertices or the LineSegments and PolySegments sequences built from them, and
' delegate the per-segment maths to Line, Point and PolySegment. Constructors fill a fresh list
' with new Vertex objects, so a new polyline does not hold the caller's vertex instances.
' WithExtraVertex and WithModifiedVertexes change this instance and return it for chaining, while
' Copy, OffsetSimpleInside and the shared factories return new polylines.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Partial Public Class Polyline
    Implements VelmeMex.DataTypes.ISerializable
#Region "Members Vertexes, IsClosed, Guid, Z, Tag, Constructors, geometral properties, OffsetSimpleInside"
    Public Tag As Object

    ''' <summary>
    ''' Each instance gets a new Guid when it is created, and Copy and the copy constructor do not
    ''' carry it over, so a copy has a different guid from its source.
    ''' </summary>
    Public Property guid As System.Guid = System.Guid.NewGuid() Implements ISerializable.guid
    ''' <summary>
    ''' Vertexes and VertexesEditable both return this same list, so edits through either one change
    ''' the polyline. The width/height constructor relies on this initializer because it never
    ''' reassigns the field.
    ''' </summary>
    Protected _Vertexes As New VelmeMex.DataTypes.TList(Of Vertex)
    ''' <summary>
    ''' Closure is stored in a TBoolean wrapper that starts as False; IsClosed reads and writes its
    ''' Value.
    ''' </summary>
    Private _IsClosed As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.Boolean, "YesNo", "")
    Public ReadOnly Property Vertexes As IList(Of Geometry.Vertex)
        Get
            Return _Vertexes
        End Get
    End Property
    Public ReadOnly Property VertexesEditable As ExtendedList(Of Geometry.Vertex)
        Get
            Return _Vertexes
        End Get
    End Property

    Public Property IsClosed As Boolean
        Get
            Return _IsClosed.Value
        End Get
        Set(value As Boolean)
            _IsClosed.Value = value
        End Set

    End Property
    ''' <summary>
    ''' Stops at the first vertex with a non-zero bulge; an empty polyline has no bulges and returns
    ''' False.
    ''' </summary>
    Public ReadOnly Property HasBulges As Boolean
        Get
            For Each V As Geometry.Vertex In Vertexes
                If V.Bulge <> 0 Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Left, Right, Top and Bottom scan every vertex for the extreme X or Y. An empty polyline
    ''' returns 0 for all four, which looks the same as a polyline whose extremes are all at 0.
    ''' </summary>
    Public ReadOnly Property Left As Double
        Get
            If Vertexes.Count = 0 Then Return 0
            Dim v As Double = Vertexes(0).X
            For i As Integer = 1 To Vertexes.Count - 1
                If Vertexes(i).X < v Then v = Vertexes(i).X
            Next
            Return v
        End Get
    End Property
    Public ReadOnly Property Right As Double
        Get
            If Vertexes.Count = 0 Then Return 0
            Dim v As Double = Vertexes(0).X
            For i As Integer = 1 To Vertexes.Count - 1
                If Vertexes(i).X > v Then v = Vertexes(i).X
            Next
            Return v
        End Get
    End Property
    ''' <summary>
    ''' Top is the largest Y and Bottom the smallest, so Y is treated as growing upward.
    ''' </summary>
    Public ReadOnly Property Top As Double
        Get
            If Vertexes.Count = 0 Then Return 0
            Dim v As Double = Vertexes(0).Y
            For i As Integer = 1 To Vertexes.Count - 1
                If Vertexes(i).Y > v Then v = Vertexes(i).Y
            Next
            Return v
        End Get
    End Property
    Public ReadOnly Property Bottom As Double
        Get
            If Vertexes.Count = 0 Then Return 0
            Dim v As Double = Vertexes(0).Y
            For i As Integer = 1 To Vertexes.Count - 1
                If Vertexes(i).Y < v Then v = Vertexes(i).Y
            Next
            Return v
        End Get
    End Property

    ''' <summary>
    ''' Z values are rounded to 3 decimals and stored as whole thousandths so duplicates can be
    ''' found by exact integer comparison. For example, 1.2344 and 1.2341 both become 1234 and give
    ''' a single entry 1.234. The result is sorted ascending. CInt throws an OverflowException if a
    ''' Z value times 1000 falls outside the Integer range.
    ''' </summary>
    Public ReadOnly Property DistinctZs As List(Of Double)
        Get
            Dim intZlist As New List(Of Integer)
            For Each v As Vertex In Vertexes
                Dim z As Integer = CInt(System.Math.Round(v.Z, 3) * 1000)
                If Not intZlist.Contains(z) Then intZlist.Add(z)
            Next
            Dim lres As New List(Of Double)
            For Each z As Integer In intZlist
                lres.Add(z / 1000)
            Next
            lres.Sort()
            Return lres
        End Get
    End Property
    ''' <summary>
    ''' Returns the polyline's own vertex objects rather than copies, using a tolerance of 0.0001 on
    ''' Z, so changes to the result move this polyline.
    ''' </summary>
    Public Function GetVertexesWithZ(z As Double) As List(Of Geometry.Vertex)
        Dim lRes As New List(Of Geometry.Vertex)
        For Each V As Geometry.Vertex In Vertexes
            If System.Math.Abs(V.Z - z) < 0.0001 Then lRes.Add(V)
        Next
        Return lRes
    End Function
    ''' <summary>
    ''' Appends the point as a vertex with bulge 0 to this instance and returns it.
    ''' </summary>
    Public Function WithExtraVertex(p As Point) As Polyline
        Vertexes.Add(New Geometry.Vertex(p, 0))
        Return Me
    End Function
    ''' <summary>
    ''' points and newPoints are parallel lists. Each vertex that equals some entry of points within
    ''' equalityThreshold takes the coordinates from newPoints at that entry's index, so newPoints
    ''' needs an item at every matched index. Vertices that match nothing are left unchanged.
    ''' </summary>
    Public Function WithModifiedVertexes(points As List(Of Point), newPoints As List(Of Point), Optional equalityThreshold As Double = 0.001) As Polyline
        For Each V As Vertex In Vertexes
            Dim p As Point = points.FirstOrDefault(Function(x) x.Equals(V, equalityThreshold))
            If p Is Nothing Then Continue For
            Dim idx As Integer = points.IndexOf(p)
            V.SetCoordinatesFrom(newPoints(idx))
        Next
        Return Me
    End Function

    ''' <summary>
    ''' Returns the largest absolute distance from p to any segment, or 0 when there are no
    ''' segments. With ignoreZ, each segment is replaced by a copy with both ends at Z 0, so the
    ''' segments in LineSegments are not altered.
    ''' </summary>
    Public Function GetMaxDistanceFromPoint(p As Point, ignoreZ As Boolean) As Double
        Dim v As Double = 0
        For Each l As Line In LineSegments
            If ignoreZ Then
                l = New Line(l)
                l.FromPoint.Z = 0
                l.ToPoint.Z = 0
            End If
            Dim d As Double = System.Math.Abs(p.DistanceFromLine(l, False, Nothing))
            If d >= v Then v = d
        Next
        Return v
    End Function

    ''' <summary>
    ''' Returns 999999 when there are no segments, so callers cannot tell that case apart from a
    ''' real distance of that size.
    ''' </summary>
    Public Function GetMinDistanceFromPoint(p As Point, ignoreZ As Boolean) As Double
        Dim v As Double = 999999
        For Each l As Line In LineSegments
            If ignoreZ Then
                l = New Line(l)
                l.FromPoint.Z = 0
                l.ToPoint.Z = 0
            End If
            Dim d As Double = System.Math.Abs(p.DistanceFromLine(l, False, Nothing))
            If d < v Then v = d
        Next
        Return v
    End Function

    ''' <summary>
    ''' Uses 2D distance only. Because the comparison is strict, the earlier vertex wins a tie. On
    ''' an empty polyline it returns Nothing and leaves index untouched.
    ''' </summary>
    Public Function GetClosestVertex(p As Point, Optional ByRef index As Integer = -1) As Geometry.Vertex
        If Vertexes.Count = 0 Then Return Nothing
        Dim v As Double = p.Distance2D(Vertexes(0))
        index = 0
        For i As Integer = 1 To Vertexes.Count - 1
            Dim d As Double = p.Distance2D(Vertexes(i))
            If d < v Then
                v = d
                index = i
            End If
        Next
        Return Vertexes(index)
    End Function

    Public Function GetVertexesWithSameCoords(ParamArray points() As Point) As IEnumerable(Of Geometry.Vertex)
        ' The match is turned into a list here, so later changes to Vertexes do not affect the
        ' returned sequence.
        Return Vertexes.Where(Function(vertex) vertex.SameCoordsAs(points)).ToList()
    End Function

    Public Function GetLongestSegment() As Line
        ' First throws an InvalidOperationException when there are no segments.
        Return (From l In LineSegments Order By l.Length Descending).First
    End Function
    Public Function GetLineSegmentWithMidPoint(segmentMidPoint As Point) As Line
        ' Matches the midpoint with plain Equals, which has no tolerance argument here.
        Return LineSegments.FirstOrDefault(Function(l) l.MidPoint.Equals(segmentMidPoint))
    End Function

    ''' <summary>
    ''' projectionPoint is replaced only when a strictly closer segment is found, so it always
    ''' belongs to the segment at index. With no segments it returns Nothing and leaves both ByRef
    ''' arguments unchanged.
    ''' </summary>
    Public Function GetClosestLineSegment(p As Point, Optional ByRef index As Integer = -1, Optional useProjectionMethod As Boolean = False, Optional ByRef projectionPoint As Point = Nothing) As Line
        Dim l As List(Of Line) = LineSegments
        If l.Count = 0 Then Return Nothing
        Dim pt As Point = Nothing
        Dim v As Double = p.DistanceFromLine(l(0), useProjectionMethod, pt)
        projectionPoint = pt
        index = 0
        For i As Integer = 1 To l.Count - 1
            Dim d As Double = p.DistanceFromLine(l(i), useProjectionMethod, pt)
            If d < v Then
                projectionPoint = pt
                v = d
                index = i
            End If
        Next
        Return l(index)
    End Function

    Public Function IntersectsOutline(others As List(Of Polyline)) As Boolean
        For Each P2 As Polyline In others
            If IntersectsOutline(P2) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' The bounding-box test with a 0.001 tolerance skips the pairwise segment loop, which costs
    ''' segments times segments, for polylines that cannot touch.
    ''' </summary>
    Public Function IntersectsOutline(other As Polyline) As Boolean
        Dim b1 As New Box(Me)
        Dim b2 As New Box(other)
        If Not b1.Overlaps(b2, 0.001F) Then Return False

        For Each l1 As Line In LineSegments
            For Each l2 As Line In other.LineSegments
                If l1.Intersects(l2, Nothing, True, Line.IntersectionType.NoExtend) Then Return True
            Next
        Next
        Return False
    End Function

    Public Function IntersectionPoints(other As Line) As List(Of Point)
        Dim lres As New List(Of Point)
        For Each l As Line In LineSegments
            Dim p As Point = Nothing
            If l.Intersects(other, p, True, Line.IntersectionType.NoExtend) Then lres.Add(p)
        Next
        Return lres
    End Function
    ''' <summary>
    ''' Records one IntersectionData for each pair of segments that meet. If Line.GetIntersections
    ''' gives more than one point for a pair, only the first is kept.
    ''' </summary>
    Public Function IntersectionsData(other As Polyline, Optional sectiontypeEnum As Line.IntersectionType = Line.IntersectionType.NoExtend) As List(Of IntersectionData)
        Dim lRes As New List(Of IntersectionData)
        For Each l1 As Line In LineSegments
            For Each l2 As Line In other.LineSegments
                Dim lp As List(Of Point) = Line.GetIntersections(New List(Of Line) From {l1, l2}, sectiontypeEnum)
                If lp.Count > 0 Then
                    Dim int As New IntersectionData
                    int.Point = lp(0)
                    int.LineSegment1 = l1
                    int.LineSegment2 = l2
                    int.Polyline1 = Me
                    int.Polyline2 = other
                    lRes.Add(int)
                End If
            Next
        Next
        Return lRes
    End Function

    ''' <summary>
    ''' Works on PolySegments rather than LineSegments, so the bulges on vertices are taken into
    ''' account, unlike IntersectionPoints.
    ''' </summary>
    Public Function IntersectionPointsWithBulges(other As Line) As List(Of Point)
        Dim lres As New List(Of Point)
        For Each p As PolySegment In PolySegments
            lres.AddRange(p.GetInterSections(other))
        Next
        Return lres
    End Function
    ''' <summary>
    ''' Checks each Z against the first vertex with a tolerance of 0.001. Empty returns False, and a
    ''' single vertex returns True.
    ''' </summary>
    Public Function IsHorizontal() As Boolean
        If _Vertexes.Count = 0 Then Return False
        For i As Integer = 1 To _Vertexes.Count - 1
            If System.Math.Abs(_Vertexes(i).Z - _Vertexes(0).Z) > 0.001 Then Return False
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Length is the sum of the lengths of the PolySegments. PerimeterLength returns the same
    ''' value.
    ''' </summary>
    Public ReadOnly Property Length As Double
        Get
            Return PolySegments.Sum(Function(p) p.Length())
        End Get
    End Property
    Public ReadOnly Property PerimeterLength As Double
        Get
            Return Length
        End Get
    End Property

    Public ReadOnly Property Points As List(Of Point)
        Get
            ' Each vertex is wrapped in a new Point, so editing the returned points does not move
            ' the polyline.
            Return _Vertexes.Select(Function(v) New Point(CType(v, Point))).ToList
        End Get
    End Property
    Public ReadOnly Property gPoints As List(Of VectorDraw.Geometry.gPoint)
        Get
            Dim lres As New List(Of VectorDraw.Geometry.gPoint)
            For Each V As Geometry.Vertex In _Vertexes
                lres.Add(V.TogPoint)
            Next
            Return lres
        End Get
    End Property
    ''' <summary>
    ''' Returns the first non-Nothing result of Line.LineIntersection against each segment, using a
    ''' tolerance of 0.0001, in segment order.
    ''' </summary>
    Public Function LineIntersection(l As Line) As Line
        For Each l2 As Line In LineSegments
            Dim r As Line = l.LineIntersection(l2, 0.0001)
            If Not r Is Nothing Then Return r
        Next
        Return Nothing

    End Function
    ''' <summary>
    ''' extendLine switches to ExtendArg, which applies to the argument line l. With no hits the
    ''' method returns Nothing instead of an empty list, so callers must test for Nothing.
    ''' </summary>
    Public Function LineIntersections(l As Line, Optional extendLine As Boolean = False) As List(Of Point)
        Dim interType As Line.IntersectionType = Line.IntersectionType.NoExtend
        If extendLine Then interType = Line.IntersectionType.ExtendArg
        Dim lres As New List(Of Point)
        For Each l2 As Line In LineSegments
            Dim p As Point = Nothing
            If l2.Intersects(l, p, True, interType) Then lres.Add(p)
        Next
        If lres.Count > 0 Then Return lres
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds new vertices from coordinates and bulge and copies IsClosed. Tag is not copied, and
    ''' the copy gets its own guid.
    ''' </summary>
    Public Function Copy() As Geometry.Polyline
        Dim aPolyline As New Polyline
        For Each v As Geometry.Vertex In Vertexes
            aPolyline.Vertexes.Add(New Geometry.Vertex(v.X, v.Y, v.Z, v.Bulge, 801))
        Next
        aPolyline.IsClosed = IsClosed
        Return aPolyline
    End Function
    ''' <summary>
    ''' For a closed polyline, each vertex is moved to whichever of the two bisector points from
    ''' Angle.Dichotomus_new lies inside this polyline according to Includes. Open ends are pushed
    ''' perpendicular to their single segment instead. All result vertices get bulge 0.
    ''' </summary>
    Public Function OffsetSimpleInside(offset As Double) As Geometry.Polyline
        Dim ret As New Polyline
        If IsClosed Then
            For i As Integer = 0 To Vertexes.Count - 1
                ' Neighbour indexes wrap around, so the last vertex pairs with the first and the
                ' first with the last.
                Dim iP1 As Integer = i + 1
                If iP1 > Vertexes.Count - 1 Then
                    iP1 -= Vertexes.Count
                    iP1 = 0
                End If
                Dim iM1 As Integer = i - 1
                If iM1 < 0 Then iM1 = Vertexes.Count - 1

                Dim A As Geometry.Vertex = Vertexes(i)
                Dim Vp1 As Geometry.Vertex = Vertexes(iP1)
                Dim Vm1 As Geometry.Vertex = Vertexes(iM1)
                Dim tai1 As Tuple(Of Point, Point) = Angle.Dichotomus_new(A, Vp1, Vm1, offset)
                Dim Di1 As Point = tai1.Item1
                Dim Di2 As Point = tai1.Item2
                If Includes(Di1) Then
                    ret.Vertexes.Add(New Geometry.Vertex(Di1.X, Di1.Y, Di1.Z, 0, 801))
                Else
                    ret.Vertexes.Add(New Geometry.Vertex(Di2.X, Di2.Y, Di2.Z, 0, 801))
                End If
            Next
        Else
            For i As Integer = 0 To Vertexes.Count - 1
                Dim A As Geometry.Vertex = Vertexes(i)
                ' The open case reads Vertexes(1) and Vertexes(Count - 2), so it needs at least
                ' two vertices.
                If i = 0 Then
                    Dim Vp1 As Point = Vertexes(1)
                    ' Both end offsets land on the same side. For a segment from (0,0) to (10,0)
                    ' with offset 1, the start angle 0 − π/2 gives (0,−1), and the end angle π +
                    ' π/2 gives (10,−1).
                    Dim pA As Point = A.Polar(A.GetAngle(Vp1) - (System.Math.PI / 2), offset)
                    ret.Vertexes.Add(New Geometry.Vertex(pA.X, pA.Y, pA.Z, 0, 801))
                ElseIf i = Vertexes.Count - 1 Then
                    Dim Vm1 As Point = Vertexes(Vertexes.Count - 2)
                    Dim pA As Point = A.Polar(A.GetAngle(Vm1) + (System.Math.PI / 2), offset)
                    ret.Vertexes.Add(New Geometry.Vertex(pA.X, pA.Y, pA.Z, 0, 801))
                Else
                    Dim Vp1 As Point = Vertexes(i + 1)
                    Dim Vm1 As Point = Vertexes(i - 1)
                    Dim tai1 As Tuple(Of Point, Point) = Angle.Dichotomus_new(A, Vp1, Vm1, offset)
                    Dim Di1 As Point = tai1.Item1
                    Dim Di2 As Point = tai1.Item2
                    If Includes(Di1) Then
                        ret.Vertexes.Add(New Geometry.Vertex(Di1.X, Di1.Y, Di1.Z, 0, 801))
                    Else
                        ret.Vertexes.Add(New Geometry.Vertex(Di2.X, Di2.Y, Di2.Z, 0, 801))
                    End If
                End If
            Next
        End If
        ret.IsClosed = IsClosed
        Return ret
    End Function

    Sub New()
    End Sub

    ''' <summary>
    ''' The side of a square is its diagonal length divided by √2, and the side corners lie ±45° off
    ''' the diagonal. For a diagonal from (0,0) to (2,0), p3 is (1,1) and p4 is (1,−1), giving the
    ''' closed order From, p3, To, p4.
    ''' </summary>
    Public Shared Function GetSquareFromDiagonal(diagonal As Line) As Polyline
        Dim p3 As Point = diagonal.FromPoint.Polar(diagonal.Angle + (System.Math.PI / 4), diagonal.Length2D / System.Math.Sqrt(2))
        Dim p4 As Point = diagonal.FromPoint.Polar(diagonal.Angle - (System.Math.PI / 4), diagonal.Length2D / System.Math.Sqrt(2))
        Dim pl As New Polyline(True, diagonal.FromPoint, p3, diagonal.ToPoint, p4)
        Return pl
    End Function
#End Region
#Region "Intersect InsertVertex"

    ''' <summary>
    ''' Only the first polyline that contains the point within 0.0001 gets the vertex, and its
    ''' InsertVertex result is returned. If no polyline contains the point, it returns False.
    ''' </summary>
    Public Shared Function InsertVertex(Polylines As List(Of Geometry.Polyline), v As Point) As Boolean
        For Each Polyline As Geometry.Polyline In Polylines
            If Polyline.IsPointOnPolyline(v, 0.0001) Then
                'The point precision is specified because sometimes there is a little error in VectorDraw's intersections
                Return Polyline.InsertVertex(v, Nothing)
            End If
        Next
        Return False
    End Function


#End Region
#Region "Constructor"
    ''' <summary>
    ''' Each vertex is copied through the Vertex constructor. IsClosed stays False.
    ''' </summary>
    Sub New(ParamArray Vertexes() As Geometry.Vertex)
        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        For Each V As Vertex In Vertexes
            _Vertexes.Add(New Geometry.Vertex(V))
        Next
    End Sub
    Sub New(Vertexes As List(Of Geometry.Vertex), Optional bClosed As Boolean = False)
        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        For Each V As Geometry.Vertex In Vertexes
            _Vertexes.Add(New Geometry.Vertex(V))
        Next
        _IsClosed.Value = bClosed
    End Sub

    ''' <summary>
    ''' Point-based constructors create each vertex with 0 as the second argument, the same value
    ''' used as the bulge elsewhere in this file.
    ''' </summary>
    Sub New(Points As IEnumerable(Of Point), Optional bClosed As Boolean = False)
        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        For Each P As Point In Points
            _Vertexes.Add(New Vertex(P, 0))
        Next
        _IsClosed.Value = bClosed
    End Sub
    Sub New(ParamArray Points() As Point)
        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        For Each P As Point In Points
            _Vertexes.Add(New Vertex(P, 0))
        Next
    End Sub
    Sub New(bIsClosed As Boolean, ParamArray Points() As Point)
        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        For Each P As Point In Points
            _Vertexes.Add(New Vertex(P, 0))
        Next
        IsClosed = bIsClosed
    End Sub

    ''' <summary>
    ''' b is the angle between the diagonal and the given direction. g and f are the diagonal's
    ''' parts along that direction and at 90° to it. For bottomLeft (0,0), topRight (4,3) and angle
    ''' 0, d is 5, g is 4 and f is 3. That gives topLeft (4,0) and bottomright (0,3), and the vertex
    ''' order (0,0), (0,3), (4,3), (4,0).
    ''' </summary>
    Sub New(bottomLeft As Point, topRight As Point, angle As Double)
        Dim b As Double = bottomLeft.GetAngle(topRight) - angle
        Dim d As Double = bottomLeft.Distance2D(topRight)
        Dim f As Double = System.Math.Sin(b) * d
        Dim g As Double = System.Math.Cos(b) * d
        Dim topLeft As Point = bottomLeft.Polar(angle, g)
        Dim bottomright As Point = bottomLeft.Polar(angle + (System.Math.PI / 2), f)

        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        _Vertexes.Add(New Vertex(bottomLeft, 0))
        _Vertexes.Add(New Vertex(bottomright, 0))
        _Vertexes.Add(New Vertex(topRight, 0))
        _Vertexes.Add(New Vertex(topLeft, 0))
        IsClosed = True
    End Sub

    ''' <summary>
    ''' Goes up by Height, right by Width, then down. For (0,0), width 4 and height 2, the vertices
    ''' are (0,0), (0,2), (4,2), (4,0).
    ''' </summary>
    Sub New(bottomLeft As Point, Width As Double, Height As Double)
        Dim p1 As Point = bottomLeft
        Dim p2 As Point = p1.Polar(System.Math.PI / 2, Height)
        Dim p3 As Point = p2.Polar(0, Width)
        Dim p4 As Point = p3.Polar(System.Math.PI * 1.5, Height)
        _Vertexes.Add(New Vertex(p1, 0))
        _Vertexes.Add(New Vertex(p2, 0))
        _Vertexes.Add(New Vertex(p3, 0))
        _Vertexes.Add(New Vertex(p4, 0))
        IsClosed = True
    End Sub

    ''' <summary>
    ''' Copies each vertex and the closure flag. Tag is not copied, and the guid is new.
    ''' </summary>
    Sub New(p As Polyline)
        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        For Each v As Geometry.Vertex In p.Vertexes
            _Vertexes.Add(New Geometry.Vertex(v))
        Next
        _IsClosed.Value = p.IsClosed
    End Sub
    Sub New(p As Line)
        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        _Vertexes.Add(New Vertex(p.FromPoint, 0))
        _Vertexes.Add(New Vertex(p.ToPoint, 0))
        _IsClosed.Value = False
    End Sub

    Sub New(v As VectorDraw.Professional.vdFigures.vdPolyline)
        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        For Each vv As VectorDraw.Geometry.Vertex In v.VertexList
            _Vertexes.Add(New Geometry.Vertex(vv.x, vv.y, vv.z, vv.Bulge, 801))
        Next
        ' The polyline is closed only when Flag equals PlFlagCLOSE exactly.
        _IsClosed.Value = v.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE
    End Sub
    Sub New(t As VectorDraw.Geometry.gTriangle)
        _Vertexes = New VelmeMex.DataTypes.TList(Of Vertex)
        _Vertexes.Add(New Vertex(t.P1.x, t.P1.y, t.P1.z, 0, 801))
        _Vertexes.Add(New Vertex(t.P2.x, t.P2.y, t.P2.z, 0, 801))
        _Vertexes.Add(New Vertex(t.P3.x, t.P3.y, t.P3.z, 0, 801))
        IsClosed = True
    End Sub

    ''' <summary>
    ''' Returns a new open polyline with no vertices.
    ''' </summary>
    Public Shared Function Empty() As Polyline
        Return New Polyline
    End Function

#End Region

    Public Shared Function FromTwoParallelLines(a As Line, b As Line) As Polyline
        ' Walking a forward and then b backward joins the four ends into one loop, so when both
        ' lines point the same way the outline does not cross itself.
        Return New Polyline(True, a.FromPoint, a.ToPoint, b.ToPoint, b.FromPoint)
    End Function

    ''' <summary>
    ''' Each non-empty line is parsed as one vertex. The cast to IEnumerable(Of Point) picks the
    ''' point constructor, so every vertex is rebuilt with 0 as its second argument and the result
    ''' is always closed.
    ''' </summary>
    Public Shared Function FromDetailedDebugString(detailedDebugString As String) As Polyline
        Dim slist As String() = detailedDebugString.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Dim lVertexes As Vertex() = slist.Select(Function(v) Vertex.FromDetailedDebugString(v)).ToArray
        Return New Polyline(DirectCast(lVertexes, IEnumerable(Of Point)), True)
    End Function
End Class
