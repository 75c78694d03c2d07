' Builds, compares, reshapes and rounds polylines, mostly by working on the shared Vertexes list
' of the Polyline and often changing the instance in place. Static factories make regular shapes
' as VectorDraw vdPolyline objects or as Polyline objects, and parsers read polylines from text.
' Transforms go through VectorDraw's vdPolyline and copy the results back by index.
' GetFilletedPolyline copies the polyline and then runs FilletByAddingVertexes on the copy, so
' rounding never touches the source. Several methods that return a Polyline (TransformedBy,
' DisplacedTo, Displaced, DisplaceRight) return Me after changing it, not a new copy.
Imports System.Drawing
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.Units
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Partial Public Class Polyline
    Implements ISerializable
#Region "FIELDS"
#End Region 'FIELDS


#Region "PROPERTIES"
    ''' <summary>
    ''' Places the vertices evenly on a circle, at angle i·2π/n from center. For example, n=4 with
    ''' Radius 1 gives angles 0, π/2, π and 3π/2. NrOfVertexes of 0 or less adds no vertices but
    ''' still sets the closed flag.
    ''' </summary>
    Public Shared Function GetNGonV(center As gPoint, NrOfVertexes As Integer, Radius As Double, d As vdDocument) As vdPolyline
        Dim poly As New vdPolyline(d)
        For i As Integer = 0 To NrOfVertexes - 1
            poly.VertexList.Add(center.Polar(i * 2 * Math.PI / NrOfVertexes, Radius))
        Next
        poly.Flag = VdConstPlineFlag.PlFlagCLOSE

        Return poly
    End Function

    ''' <summary>
    ''' Builds a closed rectangle that stands upright. Width runs along ZMatrixAngleRads and Height
    ''' runs along Z, centred on Center.
    ''' </summary>
    Public Shared Function GetVertical(Center As Point, Width As Double, Height As Double,
                                Optional ZMatrixAngleRads As Double = 0) As Polyline
        ' Bottom-left is Center moved down by Height/2, then Width/2 against the angle. The other
        ' corners are measured from it: Width along the angle, and Height up in Z.
        Dim BottomLeftCorner As New Point(Center)
        BottomLeftCorner.Z -= Height / 2
        BottomLeftCorner = BottomLeftCorner.Polar(ZMatrixAngleRads + Math.PI, Width / 2)

        Dim BottomRightCorner As Point = BottomLeftCorner.Polar(ZMatrixAngleRads, Width)
        Dim TopRightCorner As New Point(BottomRightCorner) : TopRightCorner.Z += Height
        Dim TopLeftCorner As New Point(BottomLeftCorner) : TopLeftCorner.Z += Height

        Dim p As New Polyline(True,
                          BottomLeftCorner,
                          BottomRightCorner,
                          TopRightCorner,
                          TopLeftCorner)
        Return p
    End Function

    ''' <summary>
    ''' Builds a closed W×H rectangle centred on Center and rotated by AngleRads. Its vertices run
    ''' top-left, top-right, bottom-right, bottom-left. With angle 0, centre (0,0), W=4 and H=2, the
    ''' corners are (-2,1), (2,1), (2,-1) and (-2,-1).
    ''' </summary>
    Public Shared Function GetOrthogon(Center As Point,
                                W As Double, H As Double,
                               Optional AngleRads As Double = 0) As Polyline
        Dim TopLeftP1 As New Point(Center)
        TopLeftP1 = TopLeftP1.Polar(AngleRads + Math.PI / 2, H / 2)
        TopLeftP1 = TopLeftP1.Polar(AngleRads + Math.PI, W / 2)
        Dim TopRightP2 As Point = TopLeftP1.Polar(AngleRads, W)
        Dim BottomRightP3 As Point = TopRightP2.Polar(AngleRads - Math.PI / 2, H)
        Dim BottomLeftP4 As Point = BottomRightP3.Polar(AngleRads + Math.PI, W)

        Dim p As New Polyline(True,
                          TopLeftP1,
                          TopRightP2,
                          BottomRightP3,
                          BottomLeftP4)
        Return p
    End Function

    ''' <summary>
    ''' Compares vertices only as Points, so their bulges are ignored.
    ''' </summary>
    Public Function HasVertex(v As Vertex) As Boolean
        For Each vi As Vertex In Vertexes
            If CType(vi, Point) = CType(v, Point) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Ignores order: it checks the count, then checks that each vertex of Me appears somewhere in
    ''' other. Because of this, repeated vertices can match, so {A,A,B} against {A,B,B} gives True.
    ''' </summary>
    Public Function SameWith(other As Polyline) As Boolean
        If other.Vertexes.Count <> Vertexes.Count Then Return False
        For Each v1 As Vertex In Vertexes
            If Not other.HasVertex(v1) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Lets VectorDraw apply the matrix, then copies only X, Y and Z back by index. This needs
    ''' ToVdPolyline to give exactly one vertex per _Vertexes entry, in the same order. Bulges are
    ''' not read back.
    ''' </summary>
    Public Sub TransformBy(m As Matrix)
        Dim p As vdPolyline = Me.ToVdPolyline(Nothing, Nothing, VdConstLineWeight.LW_0, ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)
        p.Transformby(m)
        For i = 0 To p.VertexList.Count - 1
            _Vertexes(i).X = p.VertexList(i).x
            _Vertexes(i).Y = p.VertexList(i).y
            _Vertexes(i).Z = p.VertexList(i).z
        Next
    End Sub

    ''' <summary>
    ''' Vertexes are found with the trim line extended both ways.
    ''' </summary>
    Public Sub TrimRectangeByLineMarkBottomSegmentWithZeta(trimLine As Polyline)
        Dim intersections As List(Of IntersectionData) = IntersectionsData(trimLine, Line.IntersectionType.ExtendBoth)
        Dim newVertexes As New List(Of Vertex)
        For Each intData As IntersectionData In intersections
            Dim lSegment As Line = intData.LineSegment1
            Dim trimSegment As Line = intData.LineSegment2
            Dim xp As Point = intData.Point
            Dim p1 = lSegment.FromPoint
            Dim p2 = lSegment.ToPoint
            ' For each crossed segment, the vertex at the end that lies below the crossing in Y is
            ' looked up by its coordinates and moved to the crossing in XY.
            If p1.Y < xp.Y Then
                Dim vc = GetVertexesWithSameCoords({p1})
                If vc.Count > 0 Then
                    Dim vx = vc(0)
                    vx.X = xp.X
                    vx.Y = xp.Y
                    newVertexes.Add(vx)
                End If
            End If
            If p2.Y < xp.Y Then
                Dim vc = GetVertexesWithSameCoords({p2})
                If vc.Count > 0 Then
                    Dim vx = vc(0)
                    vx.X = xp.X
                    vx.Y = xp.Y
                    newVertexes.Add(vx)
                End If
            End If
        Next
        ' Needs at least two moved vertices and uses the first two. A notch is built on the line
        ' between them: two points 3 units either side of the midpoint, each also lifted 3 units
        ' to the left of the line. For p1 (0,0) and p2 (10,0) the notch is (2,0), (2,3), (8,3),
        ' (8,0).
        If newVertexes.Count > 1 Then
            Dim p1 As gPoint = newVertexes(0).TogPoint
            Dim p2 As gPoint = newVertexes(1).TogPoint
            Dim d As Double = p1.Distance2D(p2)
            Dim ang As Double = p1.GetAngle(p2)
            Dim p0 As gPoint = p1.Polar(ang, d / 2)
            Dim x As Double = 3
            Dim zeta As Double = x
            Dim irx As gPoint = p0.Polar(ang, -x)
            Dim ilx As gPoint = p0.Polar(ang, x)

            Dim irz As gPoint = irx.Polar(ang + Math.PI / 2, zeta)
            Dim ilz As gPoint = ilx.Polar(ang + Math.PI / 2, zeta)
            ' The four notch vertices go in at fixed indexes 3 to 6, all with Z 0. This needs at
            ' least three vertices to exist already.
            Vertexes.Insert(3, New Vertex(irx.x, irx.y, 0, 0, 801))
            Vertexes.Insert(4, New Vertex(irz.x, irz.y, 0, 0, 801))
            Vertexes.Insert(5, New Vertex(ilz.x, ilz.y, 0, 0, 801))
            Vertexes.Insert(6, New Vertex(ilx.x, ilx.y, 0, 0, 801))
        End If
    End Sub
    ''' <summary>
    ''' Changes this instance and returns it; it does not return a copy.
    ''' </summary>
    Public Function TransformedBy(m As Matrix) As Polyline
        TransformBy(m)
        Return Me
    End Function

    Public Shared Function FromDebugStringN3(ByVal s As String, Optional ByVal closed As Boolean = True) As Polyline
        ' Splits on "), " and strips the brackets. For example, "(1, 2, 3), (4, 5, 6)" becomes "1,
        ' 2, 3" and "4, 5, 6", and each is parsed by Point.FromDebugStringN3.
        Dim points As IEnumerable(Of Point) = s.Split(New String() {"), "}, StringSplitOptions.RemoveEmptyEntries).Select(Function(ps) Point.FromDebugStringN3(ps.Replace("(", "").Replace(")", "")))
        Return New Polyline(closed, points.ToArray)
    End Function

    Public Shared Function FromString(ByVal s As String) As Polyline
        s = s.ToLowerInvariant
        ' "polyline" is removed before "pline"; doing it the other way round would leave "poly"
        ' behind.
        s = s.Replace("polyline", "")
        s = s.Replace("pline", "")
        s = s.Trim
        ' Splits on single spaces, so two spaces in a row make an empty field that is passed to
        ' Point.FromString.
        Dim fields() As String = s.Split(" "c)
        Dim p As New Polyline
        Dim ComplementaryInfo As String = ""
        For Each field In fields
            ' Color and lineweight tokens are not parsed here. They are collected, each with a
            ' leading space, into Tag.
            If field.Trim.ToLowerInvariant.StartsWith("color") OrElse field.Trim.ToLowerInvariant.StartsWith("lineweight") Then
                ComplementaryInfo &= " " & field
            ElseIf field.Trim.ToLowerInvariant.Contains("closed") Then
                p.IsClosed = True
            Else
                Dim pts As Point = Point.FromString(field)
                p.Vertexes.Add(New Vertex(pts, 0))
            End If
        Next
        p.Tag = ComplementaryInfo
        Return p
    End Function

    ''' <summary>
    ''' Each non-empty line must hold "x,y" in invariant culture, and Z is set to 0. A line with no
    ''' comma throws IndexOutOfRangeException, text that is not a number throws FormatException, and
    ''' any extra fields are ignored.
    ''' </summary>
    Public Shared Function FromStringVertexes(ByVal xyCoordsNewLineCommaSeparated As String) As Polyline
        Dim Lines() As String = xyCoordsNewLineCommaSeparated.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Dim vertexes() As Vertex = Lines.Select(Function(l)
                                                    Dim coords = l.Split(","c)
                                                    Return New Vertex(Double.Parse(coords(0), Globalization.CultureInfo.InvariantCulture), Double.Parse(coords(1), Globalization.CultureInfo.InvariantCulture), 0, 0, 801)
                                                End Function).ToArray
        Return New Polyline(vertexes)
    End Function

    Private Shared Function VdPolylineString(d As vdPolyline) As String
        Dim s = ""
        For Each v1 As VectorDraw.Geometry.Vertex In d.VertexList
            s &= v1.x.ToString & ";" & v1.y.ToString & ";" & v1.z.ToString & "  #  "
        Next
        ' Removes the final five-character "  #  " separator. With no vertices the length is 0, so
        ' Substring(0, -5) throws.
        s = s.Substring(0, s.Length - 5)
        Return s
    End Function

    ''' <summary>
    ''' Two Nothing values are equal and one Nothing is unequal. Otherwise the polylines are
    ''' compared vertex by vertex, in order, as Points. Unlike SameWith, this comparison depends on
    ''' order.
    ''' </summary>
    Public Shared Operator =(ByVal p1 As Polyline, ByVal p2 As Polyline) As Boolean
        Select Case {p1, p2}.Count(Function(x) x Is Nothing)
            Case 1
                Return False 'One of the two is nothing, the other isn't
            Case 2
                Return True 'Both are nothing
        End Select
        If p1.Vertexes.Count <> p2.Vertexes.Count Then Return False
        For i = 0 To p1.Vertexes.Count - 1
            If CType(p1.Vertexes(i), Point) <> CType(p2.Vertexes(i), Point) Then Return False
        Next
        Return True
    End Operator

    ''' <summary>
    ''' Mirrors operator = with every result inverted, so p1 &lt;&gt; p2 always equals Not (p1 =
    ''' p2).
    ''' </summary>
    Public Shared Operator <>(ByVal p1 As Polyline, ByVal p2 As Polyline) As Boolean
        Select Case {p1, p2}.Where(Function(p) p Is Nothing).Count
            Case 1
                Return True 'One of the two is nothing, the other isn't
            Case 2
                Return False
        End Select
        If p1.Vertexes.Count <> p2.Vertexes.Count Then Return True
        For i = 0 To p1.Vertexes.Count - 1
            If CType(p1.Vertexes(i), Point) <> CType(p2.Vertexes(i), Point) Then Return True
        Next
        Return False
    End Operator

#End Region 'PROPERTIES


#Region "READONLY PROPERTIES"
    ''' <summary>
    ''' True when every Z matches to 3 decimals, so the vertices lie on one plane parallel to XY,
    ''' not only Z=0. Z values 1.0004 and 0.9996 both round to 1000 and count as equal. With no
    ''' vertices the distinct count is 0, so the result is False.
    ''' </summary>
    Public ReadOnly Property IsOnXYPlane As Boolean
        Get
            Return Vertexes.Select(Function(v) CInt(Math.Round(v.Z, 3) * 1000)).Distinct.Count = 1
        End Get
    End Property

    ''' <summary>
    ''' Returns the distinct Z values rounded to 5 decimals, in order of first appearance. They are
    ''' compared as scaled integers so that nearly equal doubles merge. For example, Z values
    ''' 2.000001 and 2.000004 both become 200000 and give a single 2.
    ''' </summary>
    Public ReadOnly Property Zs As List(Of Double)
        Get
            Dim zls As New List(Of Integer)
            For Each v In Vertexes
                Dim z = CInt(Math.Round(v.Z, 5) * 100000)
                If Not zls.Contains(z) Then zls.Add(z)
            Next
            Dim zList As New List(Of Double)
            For Each z As Integer In zls
                zList.Add(z / 100000)
            Next
            Return zList
        End Get
    End Property
#End Region 'READONLY PROPERTIES

#Region "METHODS"

    ''' <summary>
    ''' Rounds each interior corner with an arc of FilletResolution-1 points that lie between the
    ''' two new tangent vertices. The returned list is the debug figure list.
    ''' </summary>
    Public Function FilletByAddingVertexes(FilletRadius As Double, Optional FilletResolution As Integer = 6, Optional DebugFiguresDOC As vdDocument = Nothing, Optional MinFilletSegmentLength As Double = 0) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure) 'For debugging
        ' A radius or resolution of zero changes nothing and returns the empty list.
        If FilletRadius = 0 OrElse FilletResolution = 0 Then Return figures
        ' Snapshot of the original vertices. Vertexes grows as each corner is replaced, so every
        ' lookup of geometry reads this copy.
        Dim orgVertexes As New List(Of Vertex)
        For Each v In Vertexes
            orgVertexes.Add(New Vertex(v))
        Next
        ' Walks backwards from the second-to-last vertex, so inserts at index i never move the
        ' corners still to be processed. The first and last vertices are never filleted.
        For i As Integer = orgVertexes.Count - 2 To 1 Step -1
            Dim AlphaSeg As New PolySegment(New Vertex(orgVertexes(i)), New Vertex(orgVertexes(i + 1)))
            AlphaSeg.StartVertex.Bulge = orgVertexes(i).Bulge
            Dim BetaSeg As New PolySegment(New Vertex(orgVertexes(i - 1)), New Vertex(orgVertexes(i)))
            BetaSeg.StartVertex.Bulge = orgVertexes(i - 1).Bulge
            ' AlphaSeg leaves corner i and BetaSeg enters it. An arc segment is replaced by its
            ' tangent line at the corner, so the angle is measured between straight directions.
            If AlphaSeg.StartVertex.Bulge <> 0 Then
                Dim l = AlphaSeg.GetBulgeStartTangent(FilletResolution)
                AlphaSeg = New PolySegment(New Vertex(l.FromPoint, 0), New Vertex(l.ToPoint, 0))
            End If
            If BetaSeg.StartVertex.Bulge <> 0 Then
                Dim l = BetaSeg.GetBulgeEndTangent(FilletResolution)
                BetaSeg = New PolySegment(New Vertex(l.FromPoint, 0), New Vertex(l.ToPoint, 0))
            End If
            Dim AngleRads As Double = AlphaSeg.GetAngle(BetaSeg)
            Dim AngleDeg As Double = Angle.RToD(AngleRads, False)

            ' Tangent distance from the corner for the requested radius, R / sin(θ/2). It is then
            ' capped at half of each adjacent segment so that neighbouring fillets cannot overlap.
            ' If θ is π/2 and R is 1, this gives about 1.414, which is kept when both segments are
            ' 10 long.
            Dim InfCenterDist As Double = FilletRadius / Math.Sin(AlphaSeg.GetAngle(BetaSeg) / 2)
            Dim FilletCenterDist As Double = Math.Min(InfCenterDist, Math.Min(BetaSeg.Length / 2, AlphaSeg.Length / 2))
            Dim pb As New Vertex : pb.SetOffsetFrom(AlphaSeg.StartVertex, AlphaSeg, FilletCenterDist)
            Dim pa As New Vertex : pa.SetOffsetFrom(BetaSeg.EndVertex, BetaSeg, -FilletCenterDist)
            Dim FilletSegment As New Line(pa, pb, "")
            Dim AngleBetweenSegment As Double = Angle.NormalizeAngle(AlphaSeg.GetAngle(BetaSeg.GetInverted))
            ' The centre lies on the line from the corner through the chord midpoint, at distance
            ' tangentDist / cos(θ/2). The arc radius used is tan(θ/2) · tangentDist.
            Dim FilletCenter As New Point : FilletCenter.SetOffsetFrom(AlphaSeg.StartVertex, New Line(AlphaSeg.StartVertex, FilletSegment.MidPoint, ""), FilletCenterDist / Math.Cos(AngleBetweenSegment / 2))
            Dim FilletCenterRadius As Double = Math.Tan(AngleBetweenSegment / 2) * FilletCenterDist

            Dim FilletResSegLen As Double = FilletSegment.Length / FilletResolution
            ' Corner vertex i becomes pa, the tangent point on the incoming segment. The bulge of
            ' the previous vertex is restored from the snapshot.
            Vertexes.RemoveAt(i)
            Vertexes.Insert(i, New Vertex(pa))
            Vertexes(i - 1).Bulge = orgVertexes(i - 1).Bulge
            ' Divides the chord pa→pb into FilletResolution equal steps and pushes each inner
            ' point out from the centre onto the arc radius. Resolution 6 gives 5 arc points, so
            ' one corner becomes 7 vertices.
            For r As Integer = 0 To FilletResolution - 2
                Dim pr As New Point
                pr.SetOffsetFrom(FilletSegment.FromPoint, FilletSegment, (r + 1) * FilletResSegLen)
                Dim pf As New Point
                pf.SetOffsetFrom(FilletCenter, New Line(FilletCenter, pr, ""), FilletCenterRadius)
                Vertexes.Insert(i + r + 1, New Vertex(pf, 0))
            Next
            Dim pnv As New Vertex(pb)
            pnv.Bulge = orgVertexes(i).Bulge
            Dim newVerAdjustedSeg As New PolySegment(New Vertex(orgVertexes(i)), New Vertex(orgVertexes(i + 1)))
            ' pb starts the outgoing segment, which is now shorter by 2·FilletCenterDist. Its
            ' bulge is recalculated for that shorter length.
            pnv.Bulge = newVerAdjustedSeg.GetNewBulgeValue(newVerAdjustedSeg.Length - (2 * FilletCenterDist))
            Vertexes.Insert(i + FilletResolution, pnv)
        Next
        ' Removes a vertex whose 2D distance from its predecessor is below the minimum. i does not
        ' advance after a removal, so the next vertex is tested against the same predecessor.
        If MinFilletSegmentLength > 0 Then
            Dim i = 1
            ' The loop stops before the last two vertices, so they are never removed.
            Do While i < VertexesEditable.Count - 2
                Dim p = Vertexes(i - 1)
                Dim n = Vertexes(i)
                If p.Distance2D(n) < MinFilletSegmentLength Then
                    VertexesEditable.RemoveAt(i)
                Else
                    i += 1
                End If

            Loop
        End If
        Return figures
    End Function

    ''' <summary>
    ''' The fillet runs on a copy, with Tag copied explicitly, so Me is unchanged. A DebugFigs list
    ''' passed in by the caller receives the figures.
    ''' </summary>
    Public Function GetFilletedPolyline(FilletRadius As Double, Optional FilletResolution As Integer = 6, Optional DOC As vdDocument = Nothing, Optional DebugFigs As List(Of vdFigure) = Nothing, Optional MinFilletSegmentLength As Double = 0) As Polyline
        Dim FilletedPolyline As New Polyline(Me) : FilletedPolyline.Tag = Tag
        If DebugFigs Is Nothing Then DebugFigs = New List(Of vdFigure)
        DebugFigs.AddRange(FilletedPolyline.FilletByAddingVertexes(FilletRadius, FilletResolution, DOC, MinFilletSegmentLength))
        Return FilletedPolyline
    End Function

    ''' <summary>
    ''' Trims the first or last segment by LengthDifference, measured in 2D, by moving its outer
    ''' vertex. It returns False and changes nothing unless the segment is strictly longer than
    ''' LengthDifference.
    ''' </summary>
    Public Function ShortenSegment(First As Boolean, LengthDifference As Double, Optional ByRef NewVertex As Point = Nothing) As Boolean
        If First Then
            Dim p1 = Vertexes(0)
            Dim p2 = Vertexes(1)
            Dim segAngle As Double = p1.GetAngle(p2)
            Dim segLen As Double = p1.Distance2D(p2)
            ' The first vertex moves LengthDifference toward the second vertex.
            If segLen > LengthDifference Then
                segLen -= LengthDifference
                Dim p1n = p1.Polar(segAngle, LengthDifference)
                p1.X = p1n.X
                p1.Y = p1n.Y
                p1.Z = p1n.Z
                If Not NewVertex Is Nothing Then NewVertex = p1
                Return True
            End If
        Else
            Dim p1 = Vertexes(Vertexes.Count - 1)
            Dim p2 = Vertexes(Vertexes.Count - 2)
            Dim segAngle As Double = p2.GetAngle(p1)
            Dim segLen As Double = p2.Distance2D(p1)
            ' The last vertex is placed at segLen - LengthDifference from the penultimate vertex.
            ' For example, a segment 10 long with a difference of 3 puts it 7 from the penultimate
            ' vertex.
            If segLen > LengthDifference Then
                segLen -= LengthDifference
                Dim p1n = p2.Polar(segAngle, segLen)
                p1.X = p1n.X
                p1.Y = p1n.Y
                p1.Z = p1n.Z
                If Not NewVertex Is Nothing Then NewVertex = p1
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds figures for only the first NewLength of the path. Whole segments are drawn as they
    ''' are, and the segment that crosses NewLength is cut to the length that remains.
    ''' </summary>
    Public Function GetReduced(NewLength As Double, Document As vdDocument, PenColor As Color) As List(Of vdFigure)
        Dim ds As New List(Of vdFigure)
        Dim cl As Double = 0
        For Each ps In PolySegments
            ' Checked at the top of each pass, so it ends the walk on the segment after the cut.
            ' With segments 5, 5, 5 and NewLength 7, the figures are segment one, then 2 units of
            ' segment two, and then the walk returns. If NewLength is longer than the whole path,
            ' every segment is drawn.
            If Math.Abs(cl - NewLength) < 0.001 Then Return ds
            If cl + ps.Length > NewLength Then
                Dim subLen As Double = NewLength - cl
                ds.Add(ps.GetReduced(subLen, Document, PenColor))
                cl += subLen
            Else
                cl += ps.Length
                ds.AddRange(ps.ToVdFigures(Document, PenColor))
            End If
        Next
        Return ds
    End Function

    ''' <summary>
    ''' Scales in XY about the first vertex. Each vertex keeps its direction from p1, and its
    ''' distance is multiplied by Percent/100. At 50%, a vertex at (10,0) with p1 at the origin
    ''' moves to (5,0). Bulges become 0.
    ''' </summary>
    Public Function GetShrinked(Percent As Double) As Polyline
        Dim p1 As Point = Vertexes(0)
        Dim shp As New Polyline({p1})
        For i = 1 To Vertexes.Count - 1
            Dim dFromP1 As Double = Vertexes(i).Distance2D(p1)
            Dim newd As Double = (dFromP1 * Percent) / 100
            Dim ang As Double = p1.GetAngle(Vertexes(i))
            Dim pn As Point = p1.Polar(ang, newd)
            shp.Vertexes.Add(New Vertex(pn, 0))
        Next
        Return shp
    End Function

    ''' <summary>
    ''' Needs at least four vertices. Vertices 2 and 3 move to distance |p2p3|·ToPercent/100 from p2
    ''' and p1, along p2→p3 and p1→p4. For p1(0,0), p2(10,0), p3(10,4), p4(0,4) at 50%, they become
    ''' (10,2) and (0,2).
    ''' </summary>
    Public Sub Reduce(ToPercent As Double)
        Dim p1 As Point = Vertexes(0)
        Dim p2 As Point = Vertexes(1)
        Dim p3 As Point = Vertexes(2)
        Dim p4 As Point = Vertexes(3)

        Dim distMid As Double = p2.Distance2D(p3)
        Dim newd As Double = (distMid * ToPercent) / 100
        Dim pmn As Point = p2.Polar(p2.GetAngle(p3), newd)
        Dim pcn As Point = p1.Polar(p1.GetAngle(p4), newd)
        Vertexes(2).X = pmn.X : Vertexes(2).Y = pmn.Y : Vertexes(2).Z = pmn.Z
        Vertexes(3).X = pcn.X : Vertexes(3).Y = pcn.Y : Vertexes(3).Z = pcn.Z
    End Sub
    ''' <summary>
    ''' Vertex index goes into both halves, so the halves share that point. An index outside the
    ''' list throws.
    ''' </summary>
    Public Function Split(index As Integer) As Polyline()
        Dim p1 As New Polyline

        For i As Integer = 0 To index
            p1.Vertexes.Add(New Vertex(Vertexes(i)))
        Next
        Dim p2 As New Polyline
        For i As Integer = index To Vertexes.Count - 1
            p2.Vertexes.Add(New Vertex(Vertexes(i)))
        Next
        Return {p1, p2}
    End Function

    ''' <summary>
    ''' Before the hit, p1 collects each segment start. The first segment holding atPoint (tolerance
    ''' 0.0001) closes p1 with atPoint and starts p2 with atPoint and that segment's end. After
    ''' that, only segment ends are added to p2. All new vertices have bulge 0.
    ''' </summary>
    Public Function Split(atPoint As Point) As Polyline()
        Dim p1 As New Polyline
        Dim p2 As Polyline = Nothing
        For Each ls As Line In LineSegments
            If p2 Is Nothing Then
                p1.Vertexes.Add(New Vertex(ls.FromPoint, 0))
                If atPoint.IsOnLine(ls, 0.0001, False) Then
                    p1.Vertexes.Add(New Vertex(atPoint, 0))
                    p2 = New Polyline({New Vertex(atPoint, 0)})
                    p2.Vertexes.Add(New Vertex(ls.ToPoint, 0))
                End If
            Else
                p2.Vertexes.Add(New Vertex(ls.ToPoint, 0))
            End If
        Next
        ' When no segment holds the point, p1 gets the full path and the second element is
        ' Nothing.
        If p2 Is Nothing Then p1.Vertexes.Add(New Vertex(LastVertex))
        Return {p1, p2}
    End Function

    ''' <summary>
    ''' A negative height makes GetBottom raise Z instead of lowering it.
    ''' </summary>
    Public Function GetTop(height As Double, Optional scaleFactor As Double = 1, Optional alignTop As Boolean = False) As Polyline
        Return GetBottom(-height, scaleFactor, alignTop)
    End Function

    ''' <summary>
    ''' Works on a copy that may be scaled, is moved back onto the original's box, and is then
    ''' lowered in Z by height.
    ''' </summary>
    Public Function GetBottom(height As Double, Optional scaleFactor As Double = 1, Optional alignTop As Boolean = False) As Polyline
        Dim cpl As Polyline = Copy()
        If Not scaleFactor = 1 Then
            Dim scm As New Matrix
            scm.ScaleMatrix(scaleFactor, scaleFactor, 0)
            cpl.TransformBy(scm)
        End If
        Dim orgBox As Box = Box.FromPoints(Points)
        Dim newBox As Box = Box.FromPoints(cpl.Points)
        ' The displacement runs from the scaled copy's box centre, or its top-middle when alignTop
        ' is set, to the same point on the original box. This undoes the shift that scaling about
        ' the origin causes.
        Dim displacement As New Line(newBox.Center, orgBox.Center, "")
        If alignTop Then
            displacement = New Line(newBox.TopMiddle, orgBox.TopMiddle, "")
        End If
        cpl._Vertexes.ToList.ForEach(Sub(v)
                                         v.Displace(displacement)
                                     End Sub)
        cpl._Vertexes.ToList.ForEach(Sub(v)
                                         v.Z -= height
                                     End Sub)
        Return cpl
    End Function
    ''' <summary>
    ''' Moves every vertex by the vector from the origin to point. It changes this instance and
    ''' returns it.
    ''' </summary>
    Public Function DisplacedTo(point As Point) As Polyline
        For Each v As Vertex In Vertexes
            v.Displace(New Line(Geometry.Point.Zero, point, ""))
        Next
        Return Me
    End Function

    ''' <summary>
    ''' Compares in order, vertex against vertex, within threshold, and a different count gives
    ''' False.
    ''' </summary>
    Public Function Equals3D(other As Polyline, Optional threshold As Double = 0.001) As Boolean
        If Vertexes.Count <> other.Vertexes.Count Then Return False
        For i = 0 To Vertexes.Count - 1
            If Not Vertexes(i).Equals3D(other.Vertexes(i), threshold) Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' The string is first parsed with FromString, so it uses the same token format.
    ''' </summary>
    Public Function Equals3D(other As String, Optional threshold As Double = 0.001) As Boolean
        Dim p2 As Polyline = FromString(other)
        Return Equals3D(p2, threshold)
    End Function

    ''' <summary>
    ''' Same check as Equals3D, but in XY only and with a fixed tolerance of 0.001.
    ''' </summary>
    Public Function Equals2D(other As Polyline) As Boolean
        If Vertexes.Count <> other.Vertexes.Count Then Return False
        For i = 0 To Vertexes.Count - 1
            If Not Vertexes(i).Equals2D(other.Vertexes(i), 0.001) Then Return False
        Next
        Return True
    End Function

    Public Sub Displace(vector As Line)
        Vertexes.ToList.ForEach(Sub(v) v.Displace(vector))
    End Sub

    Public Function DisplaceRight(length As Double) As Polyline
        ' Adds length to X only (towards the right), mutating this instance.
        Vertexes.ToList.ForEach(Sub(v)
                                    v.X += length
                                End Sub)
        Return Me
    End Function

    ''' <summary>
    ''' Moves each vertex by the fromPoint→toPoint vector in place and returns Me.
    ''' </summary>
    Public Function Displaced(fromPoint As Point, toPoint As Point) As Polyline
        For Each v As Vertex In Vertexes
            v.Displace(New Line(fromPoint, toPoint, ""))
        Next
        Return Me
    End Function

    Public Function Triangulate() As List(Of Triangle)
        Return Triangle.Triangulate(Me)
    End Function

    ''' <summary>
    ''' Builds a copy that descends along its path at angleRad. Each vertex drops by tan(angle)
    ''' times the 2D path length up to it. With tan of 0.1 and segments of 10 and 20, vertices 1 and
    ''' 2 drop by 1 and 3. Closed polylines throw.
    ''' </summary>
    Public Function GetSloped(angleRad As Double) As Polyline
        If IsClosed Then Throw New Exception("Can't slope a closed polyline")
        Dim cp As Polyline = Copy()
        Dim segs As List(Of Line) = cp.LineSegments
        Dim deltaZ As Double = 0
        ' segs(i-1) is the segment that ends at vertex i. This needs the open copy to have one
        ' segment fewer than it has vertices.
        For i = 1 To cp.Vertexes.Count - 1
            Dim Seg As Line = segs(i - 1)
            deltaZ += Math.Tan(angleRad) * Seg.Length2D
            cp.Vertexes(i).Z -= deltaZ
        Next
        Return cp
    End Function

    ''' <summary>
    ''' Appends directly to the backing list, with bulge 0.
    ''' </summary>
    Public Sub AddVertexes(ParamArray points() As Point)
        _Vertexes.AddRange(points.Select(Function(p) New Vertex(p, 0)))
    End Sub
#End Region 'METHODS
End Class
