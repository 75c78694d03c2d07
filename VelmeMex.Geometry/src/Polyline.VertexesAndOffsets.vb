Option Strict On
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports VelmeMex.DataTypes
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports Line = VelmeMex.Geometry.Line

Partial Public Class Polyline
    Implements VelmeMex.DataTypes.ISerializable

    Public Sub AddZ(n As Double)
        For Each v As Vertex In _Vertexes
            v.z += n
        Next
    End Sub
    Public Sub AddY(y As Double)
        For Each v As Vertex In _Vertexes ' be careful with ReadOnly objects: use reference type for _vertexes: ojo con los readonly: usar siempre object por referencia.
            v.Y += y
        Next
    End Sub
    Public Function WithZ(zValue As Double) As VelmeMex.Geometry.Polyline
        ' Modifies this polyline in place and returns Me for chaining; no copy is made.
        For Each v In _Vertexes : v.Z = zValue : Next
        Return Me
    End Function
    Public Function WithExtraZ(extraZ As Double) As VelmeMex.Geometry.Polyline
        For Each v In _Vertexes : v.Z += extraZ : Next
        Return Me
    End Function
    Public Property Z As Double
        Get
            ' Reads only the first vertex and assumes the polyline is not empty.
            Return _Vertexes(0).Z
        End Get
        Set(value As Double)
            For Each v As Vertex In _Vertexes : v.Z = value : Next
        End Set
    End Property
    Public Function InsertVertex(v As Point, Optional ByRef Inserted As VelmeMex.Geometry.Vertex = Nothing) As Boolean
        ' Inserts a vertex into the polyline and sets the Inserted variable to such vertex
        ' returns true is done.


        Dim NewVertexList As New List(Of VelmeMex.Geometry.Vertex)
        Dim bInserted As Boolean = False
        For i As Integer = 0 To Vertexes.Count - 2
            Dim Segment As New Line(Vertexes(i), Vertexes(i + 1))
            NewVertexList.Add(Vertexes(i))
            If v.IsOnLine(Segment) Then
                Inserted = New VelmeMex.Geometry.Vertex(v)
                NewVertexList.Add(Inserted)
                bInserted = True
            End If
        Next
        ' test closing edge
        Dim closingEdge As New Line(Vertexes(Vertexes.Count - 1), Vertexes(0))
        If v.IsOnLine(closingEdge) Then
            Inserted = New VelmeMex.Geometry.Vertex(v)
            ' A point on the closing edge goes to the front of the new list, before the first
            ' vertex. A point lying on several edges, e.g. exactly on a vertex, is inserted once
            ' per edge, and Inserted ends up as the last one created.
            NewVertexList.Insert(0, Inserted)
            bInserted = True
        End If
        ' The loop adds only vertexes 0..Count-2, so the last one is appended here. There must be
        ' at least one vertex.
        NewVertexList.Add(Vertexes(Vertexes.Count - 1))
        ' The list is refilled rather than replaced.
        Vertexes.Clear()
        For Each i In NewVertexList
            Vertexes.Add(i)
        Next
        Return bInserted
    End Function

    Public ReadOnly Property FirstVertex As VelmeMex.Geometry.Vertex
        Get
            Return Vertexes(0)
        End Get
    End Property
    Public ReadOnly Property FirstPoint As VelmeMex.Geometry.Point
        Get
            Return Vertexes(0)
        End Get
    End Property
    Public ReadOnly Property LastVertex As VelmeMex.Geometry.Vertex
        Get
            Return Vertexes(Vertexes.Count - 1)
        End Get
    End Property
    Public ReadOnly Property LastPoint As VelmeMex.Geometry.Point
        Get
            Return Vertexes(Vertexes.Count - 1)
        End Get
    End Property

    ''' <summary>
    ''' Returns the only line segment of the current polyline.
    ''' </summary>
    Public ReadOnly Property SingleSegment As Geometry.Line
        Get
            ' Single throws unless there is exactly one segment.
            Return LineSegments.Single
        End Get

    End Property
    Public ReadOnly Property FirstSegment As Line
        Get
            Dim p As List(Of Line) = LineSegments
            ' Returns Nothing rather than throwing when there are no segments.
            If p.Count > 0 Then
                Return p(0)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property LastSegment As Line
        Get
            Dim p As List(Of Line) = LineSegments
            If p.Count > 0 Then
                Return p(p.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Function NextVertex(p As Vertex) As Vertex
        Dim index As Integer = Vertexes.IndexOf(p)
        ' IndexOf gives -1 for a vertex not in the list, which makes this return the first vertex.
        If index = Vertexes.Count - 1 Then
            Return Vertexes(0)
        Else
            Return Vertexes(index + 1)
        End If
    End Function

    Public Function PreviousVertex(p As Vertex) As Vertex
        Dim index As Integer = Vertexes.IndexOf(p)
        If index = 0 Then
            Return Vertexes(Vertexes.Count - 1)
        Else
            Return Vertexes(index - 1)
        End If
    End Function

    Public Function GetPaths(pStart As Vertex, pEnd As Vertex) As List(Of Polyline) ' starting at pStart, crosses points until the end. returns 2 polylines oriented in both directions. it is assumed that start and end vertex are sorted according in this polyline
        Dim v As New List(Of Point)
        For Each vv As Vertex In Vertexes
            v.Add(New Point(vv.X, vv.Y))
        Next
        Dim pol1 As New Polyline
        Dim p As Vertex = pStart
        ' Both vertexes must belong to this polyline; each walk stops only on reaching pEnd. Both
        ' paths include pStart and pEnd.
        While Not p = pEnd
            pol1.Vertexes.Add(p)
            p = NextVertex(p)
        End While
        pol1.Vertexes.Add(p)


        p = pStart
        Dim pol2 As New Polyline
        While Not p = pEnd
            pol2.Vertexes.Add(p)
            p = PreviousVertex(p)
        End While
        pol2.Vertexes.Add(p)

        Return New List(Of Polyline) From {pol1, pol2}
    End Function

    Public Sub ReorderVertexes(StartVertex As Vertex, EndVertex As Vertex)
        Vertexes.Remove(StartVertex)
        Vertexes.Remove(EndVertex)
        Dim ordered As New List(Of Point)
        Dim available As New List(Of Point)
        Dim remaining As New List(Of Vertex)
        Dim orderedVertexes As New List(Of Vertex)
        For Each v As Vertex In Vertexes
            available.Add(New Point(v.X, v.Y))
            remaining.Add(v)
        Next
        Dim p As New Point(StartVertex.X, StartVertex.Y)
        While available.Count > 0
            ' Greedy nearest-neighbour walk: each step takes the remaining point closest to the
            ' previous one, starting from StartVertex.
            Dim np As Point = p.GetClosest(available.ToArray)
            ordered.Add(np)
            p = np
            Dim k As Integer = available.IndexOf(np)
            orderedVertexes.Add(remaining(k))
            remaining.RemoveAt(k)
            available.Remove(np)
        End While
        Vertexes.Clear()
        Vertexes.Add(StartVertex)
        For Each v As Vertex In orderedVertexes
            Vertexes.Add(v)
        Next
        Vertexes.Add(EndVertex)
    End Sub


    ''' <summary>
    ''' Returns a copy of this polyline with the given vertex replaced for another.
    ''' Does not modify the original polyline.
    ''' </summary>
    Public Function GetWithReplacedVertex(oldVertex As Point, newVertex As Point) As VelmeMex.Geometry.Polyline
        Dim r = Points _
                    .Select(Function(p) If(p = oldVertex, newVertex, p))
        Return New VelmeMex.Geometry.Polyline(r, False) With {.IsClosed = IsClosed}
    End Function

    ''' <summary>
    ''' Binding box of the figure.
    ''' </summary>
    Public Function BoundingBox() As Box
        Return Geometry.Box.FromPoints(Points)
    End Function

    ''' <summary>
    ''' Returns the center of the box (the average of max and min coords).
    ''' </summary>
    Public Function Center() As Point
        With New vdPolyline()
            For Each o As Vertex In _Vertexes
                ' Bulges are passed along with the coordinates.
                .VertexList.Add(o.X, o.Y, o.Z, o.Bulge)
            Next
            Dim ub = Me._Vertexes(0)
            ' Unit and view unit are taken from the first vertex, so the polyline must not be
            ' empty.
            Return New Point(.BoundingBox.MidPoint, ub.Unit, ub.ViewUnit)
        End With
    End Function

    Public Function Centroid() As Point
        Dim V As New VectorDraw.Geometry.gPoints
        Points _
                    .ForEach(Sub(P) V.Add(P.TogPoint)) ' calculate the centroid:
        If V.Centroid Is Nothing Then Return Nothing
        ' The result is always tagged as mm, whatever units the vertexes carry.
        Return New Point(V.Centroid, Point.CoordUnits.mm)
    End Function
    ''' <summary>
    ''' Returns a set of polylines which are offsets of this one, so that an inner edge at a distance "dist" joins them.
    ''' </summary>
    Public Function GetOffsetInside(dist As Double) As List(Of Geometry.Polyline)
        Dim ps As New List(Of Geometry.Polyline)
        If Me.Vertexes.Count = 0 Then Return ps
        Dim CopyClockwise As Polyline = Me
        ' The copy is made anticlockwise before offsetting; Me itself is not changed.
        If IsClockwise() Then
            CopyClockwise = GetReversed()
        End If
        ' prepare a vertex list with the points
        Dim R As vdCurves = CopyClockwise.ToVdPolyline.getOffsetCurve(dist)
        For Each c As vdCurve In R
            Dim ResultingVdPolyline = DirectCast(c, vdPolyline)
            ' offseted curve is counterclockwise: if this one is not, then it is because no inner offset is correct.
            Dim newPolyLine As New Geometry.Polyline(ResultingVdPolyline)
            newPolyLine.RemoveSameVertexes(0.001)
            Dim isOffsetIncorrect As Boolean = False
            For Each v As Vertex In newPolyLine.Vertexes
                ' An offset curve with any vertex outside this polyline is discarded, so the
                ' result may be empty.
                If Not Includes(v) Then 'this test should be more robust and tolerate a certain dist
                    isOffsetIncorrect = True
                    Exit For
                End If
            Next
            If Not isOffsetIncorrect Then ps.Add(newPolyLine)
        Next

        Return ps
    End Function

    Public Function GetOffsetOutside(dist As Double) As List(Of Geometry.Polyline)
        Dim ps As New List(Of Geometry.Polyline)

        Dim CopyClockwise As Polyline = Me
        ' Same positive dist as GetOffsetInside but opposite orientation, which puts the offset on
        ' the other side. No inclusion filter is applied here.
        If IsClockwise() = False Then ' make it clockwise
            CopyClockwise = GetReversed()
        End If
        ' prepare a vertex list with the points
        Dim R As vdCurves = CopyClockwise.ToVdPolyline.getOffsetCurve(dist)

        For Each c As vdCurve In R
            Dim ResultingVdPolyline = DirectCast(c, vdPolyline)
            Dim newPolyLine As New Geometry.Polyline(ResultingVdPolyline)
            newPolyLine.RemoveSameVertexes(0.001)
            ps.Add(newPolyLine)
        Next

        Return ps
    End Function
    Public Function GetOffset(distance As Double, side As Point) As Geometry.Polyline
        Dim p As vdPolyline = ToVdPolyline()
        Dim dSide As Double = p.TestOffsetSide(side.TogPoint())
        ' TestOffsetSide gives the sign that sends the offset towards the side point. Only the
        ' first resulting curve is kept.
        Dim oCurve As vdCurves = p.getOffsetCurve(distance * dSide)
        If oCurve.Count = 0 Then Return Polyline.Empty
        Dim Offset As New Geometry.Polyline(DirectCast(p.getOffsetCurve(distance * dSide)(0), vdPolyline))
        Offset.SetZFrom(Me)
        Return Offset
    End Function

    Public Sub SetZFrom(other As Polyline)
        For I As Integer = 0 To Vertexes.Count - 1
            ' Z is copied by index, so this polyline must not have more vertexes than other.
            Vertexes(I).Z = other.Vertexes(I).Z
        Next
    End Sub
    Public Sub RemoveSameVertexes(Optional distanceEqualityThreshold As Double = 0.001)
        If _Vertexes.Count = 0 Then Return
        Dim UpTo As Integer = _Vertexes.Count - 2
        Dim startIndexNotTested As Integer = 0
        While startIndexNotTested <= UpTo
            Dim p1 = _Vertexes(startIndexNotTested)
            Dim p2 = _Vertexes(startIndexNotTested + 1)
            If p1.Distance3D(p2) < distanceEqualityThreshold Then
                _Vertexes.RemoveAt(startIndexNotTested + 1)
                ' After every removal the scan restarts from the beginning and the bound is
                ' recomputed, so runs of three or more coincident vertexes collapse to one.
                startIndexNotTested = 0
                UpTo = _Vertexes.Count - 2
            Else
                startIndexNotTested += 1
            End If
        End While
        Dim lastP = _Vertexes(_Vertexes.Count - 1)
        Dim firstP = _Vertexes(0)
        ' The closing edge is checked last: if the final vertex coincides with the first, the
        ' first one is dropped.
        If _Vertexes.Count > 1 AndAlso lastP.Distance3D(firstP) < distanceEqualityThreshold Then
            ' remove first or last
            _Vertexes.RemoveAt(0)
        End If

    End Sub

    Public Function GetReversed() As Geometry.Polyline
        Dim r As New Geometry.Polyline(Me)
        r.Reverse()
        Return r
    End Function


    Public Function GetVertex(g As Point, Optional TestZ As Boolean = True) As VelmeMex.Geometry.Vertex
        For Each v As VelmeMex.Geometry.Vertex In _Vertexes
            ' Matches within 0.001; the first matching vertex wins.
            If v.SameCoords(g, 0.001, TestZ) Then Return v
        Next
        Return Nothing
    End Function

    Public Sub Reverse()
        Dim VertexList As New TList(Of Vertex)
        If IsClosed Then
            ' A closed polyline keeps its start vertex and walks the rest backwards, e.g. 0,1,2,3
            ' becomes 0,3,2,1. An open one is fully reversed.
            VertexList.Add(_Vertexes(0))
            For I As Integer = _Vertexes.Count - 1 To 1 Step -1
                VertexList.Add(_Vertexes(I))
            Next
        Else
            For I As Integer = _Vertexes.Count - 1 To 0 Step -1
                VertexList.Add(_Vertexes(I))
            Next
        End If
        Dim oldBulges = _Vertexes.Select(Function(v) v.Bulge).ToList()
        For I As Integer = 0 To VertexList.Count - 1
            If IsClosed Then
                VertexList(I).Bulge = -(oldBulges(VertexList.Count - 1 - I))
            ElseIf I = VertexList.Count - 1 Then ' last vertex gets nulled bulge
                VertexList(I).Bulge = 0
            Else
                VertexList(I).Bulge = -(oldBulges(_Vertexes.Count - 2 - I))
            End If
        Next
        _Vertexes = VertexList
    End Sub
    Public Sub ReorderVertices(startIndex As Integer)
        ' Out-of-range indexes and 0 leave the order unchanged.
        If startIndex < 0 Or startIndex > Vertexes.Count - 1 Then Exit Sub
        If startIndex = 0 Then Exit Sub
        Dim NewList As New List(Of Vertex)
        ' Rotates the list so startIndex comes first, e.g. 5 vertexes with startIndex 2 give
        ' 2,3,4,0,1.
        For i As Integer = startIndex To Vertexes.Count - 1
            NewList.Add(Vertexes(i))
        Next
        For i As Integer = 0 To startIndex - 1
            NewList.Add(Vertexes(i))
        Next
        Vertexes.Clear()
        For Each v As Vertex In NewList
            Vertexes.Add(v)
        Next
    End Sub

    Public Sub NumberVertexTags(Optional ByVal Prefix As String = "")
        For i As Integer = 0 To Vertexes.Count - 1
            ' Tags are 1-based, e.g. Prefix "P" gives P1, P2, ...
            _Vertexes(i).Tag = Prefix & (i + 1).ToString
        Next
    End Sub

    Public Shared Function GetDebugString(p As Polyline, Optional color As Color = Nothing, Optional lineWeight As VdConstLineWeight = VdConstLineWeight.LW_0, Optional decimals As Integer = 5) As String
        Dim d As String = "polyline "
        For Each v As Geometry.Vertex In p.Vertexes
            d &= v.DebugString(decimals:=decimals) & " "
        Next v
        ' A default color is Color.Empty, which prints as 0.
        d &= "color=" & color.ToArgb
        If p.IsClosed Then d &= " closed"
        ' A line weight of 0 is left out of the text.
        If lineWeight <> 0 Then d &= " lineweight=" & CInt(lineWeight).ToString
        Return d
    End Function
    Public ReadOnly Property DebugStringN3() As String
        Get
            Return String.Join(", ", Vertexes.Select(Function(v) v.DebugStringN3))
        End Get
    End Property

    Public ReadOnly Property DebugString(Optional ByVal Color As Color = Nothing,
                                         Optional ByVal LineWeight As VdConstLineWeight = VdConstLineWeight.LW_0,
                                         Optional ByVal decimals As Integer = 5) As String
        Get
            Return Polyline.GetDebugString(Me, Color, LineWeight, decimals)
        End Get
    End Property

    Public ReadOnly Property DebugStringVertexesOnly As String
        Get
            Return String.Join(" ", Vertexes.Select(Function(v) v.ToString))
        End Get
    End Property

    Public Sub DebugDraw(Optional ByVal color As Color = Nothing, Optional lineWeight As VdConstLineWeight = VdConstLineWeight.LW_0)
        ' Color.Empty means no color was given, so a cycling color is used to tell drawings apart.
        If color = Nothing Then color = Geometry.Debug.CycledColor
        Geometry.Debug.DebugDraw("polyline", Me.DebugString(color, lineWeight))
    End Sub

    Public Function IsClockwise() As Boolean
        Return Me.ToVdPolyline.IsClockwise
    End Function
    Public Sub EnsureClockwise()
        If IsClockwise() = False Then Reverse()
    End Sub
    Public Sub EnsureAntiClockwise()
        If IsClockwise() = True Then Reverse()
    End Sub

    ''' <summary>
    ''' Returns the area enclosed by the perimeter given by this polyline
    ''' </summary>

    Public ReadOnly Property Area As Double
        Get
            If Vertexes.Count < 3 Then Return 0
            Dim vdP As vdPolyline = ToVdPolyline()
            ' The normal makes vdPolyline measure the area in the polyline's own plane. Abs makes
            ' the result independent of orientation.
            vdP.ExtrusionVector = GetExtrusionVector(Me)
            If vdP.ExtrusionVector Is Nothing Then Return 0

            Dim A As Double = vdP.Area()
            Return Math.Abs(A)
        End Get
    End Property

    Private Shared Function GetExtrusionVector(polyline As Polyline) As Vector
        Dim list = polyline.Vertexes.ToList()
        ' let's add two points to avoid index out of range
        list.AddRange(polyline.Vertexes.Take(2))
        ' The list has the first two vertexes appended, so the last triples wrap around. With 4
        ' vertexes, i=3 uses v3, v0, v1.
        For i = 0 To polyline.Vertexes.Count - 1
            If list(i).Equals2D(list(i + 1), 0.001) _
            AndAlso list(i + 1).Equals2D(list(i + 2), 0.001) Then Continue For ' avoid same points
            Dim v As Vector = Nothing
            Dim b As Boolean = Vector.CalculateNormal3P(list(i).TogPoint(), list(i + 1).TogPoint(), list(i + 2).TogPoint(), v)
            If b Then Return v
            ' At most seven triples are tried; if none yields a normal, Area falls back to 0.
            If i > 5 Then Return Nothing ' it is not worth checking until last one for a 4-5 vertex polyline
        Next
        Return Nothing
    End Function
    Public Function GetDisplaced(DisplaceVector As Geometry.Line) As Geometry.Polyline
        ' Displacement is applied to a copy; this polyline is untouched.
        Dim r As Geometry.Polyline = New Geometry.Polyline(Me)
        For Each v As Geometry.Vertex In r.Vertexes
            v.Displace(DisplaceVector)
        Next v
        Return r
    End Function
    Public Function GetDisplaced(fromPoint As Point, toPoint As Point) As Geometry.Polyline
        Return GetDisplaced(New Line(fromPoint, toPoint))
    End Function


    Public Function GetIntersection(other As Geometry.Polyline) As Geometry.Polyline
        ' returns a closed polyline who is the intersection of this and the other polyline
        ' note the stupidity of this function: if you ask for it, you get a random piece of what you ask from.
        ' if this includes other, will give you the other, else if other includes this, will give you this,
        ' else will give you a random piece
        If Includes(other) Then Return other.Copy
        If other.Includes(Me) Then Return Me.Copy
        Dim po As vdPolyline = ToVdPolyline()
        Dim p As vdPolyline = other.ToVdPolyline()
        ' make them have the same Z, or the inclusion test will fail
        For Each v As Global.VectorDraw.Geometry.Vertex In po.VertexList
            v.z = 0
        Next
        For Each v As Global.VectorDraw.Geometry.Vertex In p.VertexList
            v.z = 0
        Next
        Dim OffsetList As vdCurves = po.Combine(p, CType(1, vdPolyline.CombineMode))
        If OffsetList Is Nothing Then
            Return Nothing
        ElseIf OffsetList.Count = 0 Then
            Return Nothing
        Else
            ' Only the first combined curve is used, cleaned up and forced closed.
            If TypeOf OffsetList(0) Is vdPolyline Then
                Dim R As vdPolyline = DirectCast(OffsetList(0), vdPolyline)
                Dim RR As New Polyline(R)
                RR.RemoveSamePoints()
                RR.RemoveSameLinePoints(0.001, False)
                RR.IsClosed = True
                Return RR
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Tests if two polylines have some intersection, and in such case returns the intersection as a list of polylines. 
    ''' Returns an empty list if they don't actually intersect.
    ''' Should be used when you know both polylines intersect.
    ''' </summary>
    ''' <remarks>FRAGILE: tangents or overlaps sometimes cause the function to return a null polyline. This should not happen 
    ''' so consider this when using this function in production.</remarks>
    Public Function GetIntersections(other As Polyline, Optional ignoreZ As Boolean = False, Optional tolerance As Double = 0.01) As List(Of Polyline)
        ' returns a polyline resulting from the combination of the surface defined by this one and the surface defined by other polyline
        ' note the stupidity of this function: if you ask for it, you may get a random piece of what you ask from.
        ' and it would be OK for me to give you  "if the base one includes other, will give you the other pline"
        Dim thisCopy As Polyline = Copy()
        Dim otherCopy As Polyline = other.Copy

        ' Flattening is done on copies, so neither input polyline is modified.
        If ignoreZ Then
            For Each v As Vertex In thisCopy.Vertexes
                v.Z = 0
            Next
            For Each v As Vertex In otherCopy.Vertexes
                v.Z = 0
            Next
        End If
        ' Enclosure is checked first, so a fully contained shape is returned whole without calling
        ' Combine.
        If thisCopy.Encloses(otherCopy, tolerance) Then Return New List(Of Polyline) From {otherCopy}
        If otherCopy.Encloses(thisCopy, tolerance) Then Return New List(Of Polyline) From {thisCopy}

        Dim OffsetList As vdCurves = thisCopy.ToVdPolyline(, , , , , True).Combine(otherCopy.ToVdPolyline(, , , , , True), CType(1, vdPolyline.CombineMode))
        If OffsetList Is Nothing Then
            Return New List(Of Polyline)
        ElseIf OffsetList.Count = 0 Then
            Return New List(Of Polyline)
        Else
            ' Combined curves that are not vdPolylines are dropped.
            Dim l As List(Of Polyline) = OffsetList.OfType(Of vdPolyline)().Select(Function(p) New Polyline(p)).ToList()
            ' Results get the Z of this polyline's first vertex.
            If ignoreZ Then l.ToList.ForEach(Sub(p) p.Z = Me.Z) ' set the resulting z to those of the reference plg
            Return l
        End If
    End Function

    Public Overrides Function ToString() As String
        Return DebugString(decimals:=5)
    End Function
    Private Function Concat(l As List(Of String), ByVal sConcatChar As String) As String
        ' Joins with the separator between items only, with no trailing separator; an empty list
        ' gives "".
        If l.Count = 0 Then Return ""
        If l.Count = 1 Then Return l(0)
        Dim s As String = ""
        For i = 0 To l.Count - 2
            s = s & l(i) & sConcatChar
        Next i
        s = s & l(l.Count - 1)
        Return s
    End Function
End Class
