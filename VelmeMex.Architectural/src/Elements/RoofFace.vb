' Models a sloped roof face as an outline of points plus the base edge it rises from; the edge's
' plan angle and slope drive the face's orientation. Ray, normal, compass-orientation and slope
' queries are derived from that edge, while area and drawing output come from the outline. Moves
' and Z shifts update edge points and face points together so the two keep matching heights, and
' Displace also moves the skylights. To3DFaces turns the outline into drawable vd3DFace entities,
' triangulating outlines with more than four points.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Math
Imports VelmeMex.Undo
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects

Namespace Elements

Public Class RoofFace
    Inherits Face

    ''' <summary>
    ''' Base edge the face slopes up from; its Angle and FaceSlope (radians) feed GetPlaneRay,
    ''' To3DFaces, GetOrientationAngle and FaceSlope.
    ''' </summary>
    Protected _edge As New Edge
    Private _SkyLights As New TList(Of Skylight)

    Public Sub New()
        MyBase.New
        _edge = New Edge
    End Sub

    Public Sub New(points As IEnumerable(Of Point), edge As Edge)
        MyBase.New(points)
        _edge = edge
    End Sub

    ''' <summary>
    ''' Compares the height spans of the face points and the edge points with SameBottomWith at a
    ''' 0.001 tolerance and throws when they disagree.
    ''' </summary>
    Private Sub Validate()
        Dim f As HeightSpan = HeightSpan.FromPoints(Me.Points.ToArray())
        Dim h As HeightSpan = HeightSpan.FromPoints(Edge.Points.ToArray())

        If f.SameBottomWith(h, 0.001) = False Then Throw New Exception("Face points-edge mismatch")
    End Sub

    Public ReadOnly Property Edge As Edge
        Get
            Return _edge
        End Get
    End Property

    Public ReadOnly Property BaseLength As Double
        Get
            Return _edge.Length
        End Get
    End Property

    Public ReadOnly Property Area As Double
        Get
            Return ToPolyline.Area
        End Get
    End Property

    Public ReadOnly Property NoOfVertexes As Integer
        Get
            Return _Points.Count
        End Get
    End Property

    ''' <summary>
    ''' Both endpoints must match in the same direction within 0.001, so the same edge given
    ''' reversed does not match.
    ''' </summary>
    Public Function FromEdge(e As Edge) As Boolean
        Return (e.FromPoint.SameCoords(_edge.FromPoint, 0.001, True) AndAlso
        e.ToPoint.SameCoords(_edge.ToPoint, 0.001, True))
    End Function

    Public Function Clone() As RoofFace
        ' Displacing the edge from its own start point to itself is a zero move, which yields a
        ' new Edge with the same coordinates.
        Dim r As New RoofFace(Points, New Edge(Edge.GetDisplaced(Edge.FromPoint, Edge.FromPoint), Edge.FaceSlope))
        r.SkyLights.AddRange(SkyLights)
        Return r
    End Function

    Public Overrides Sub Displace(vector As Line)
        MyBase.Displace(vector)
        _edge.Displace(vector)
        _SkyLights.ToList().ForEach(Sub(s) s.Displace(vector))
    End Sub

    ''' <summary>
    ''' Returns a new face moved from fromPoint to toPoint; skylights are not carried over to the
    ''' result.
    ''' </summary>
    Public Function GetDisplaced(fromPoint As Point, toPoint As Point) As RoofFace
        Dim pts = Points.Select(Function(p) p.GetDisplaced(fromPoint, toPoint))
        Dim ed = New Edge(Edge.GetDisplaced(fromPoint, toPoint), Edge.FaceSlope)

        Dim r As New RoofFace(pts, ed)
        Return r
    End Function

    ''' <summary>
    ''' Moves the edge start to the origin, turns the edge onto X, then tilts about X so the face
    ''' lies flat; the centre raised by length is then mapped back with the inverse matrix. For an
    ''' Edge.FaceSlope of 90 degrees the X rotation is zero.
    ''' </summary>
    Public Function GetPlaneRay(Optional length As Double = 1) As Line
        Dim pl As Geometry.Polyline = ToPolyline()
        Dim ma As New Matrix()

        ma.TranslateMatrix(-1 * Edge.FromPoint.TogPoint)
        ma.RotateZMatrix(-Edge.Angle)
        ma.RotateXMatrix(-(System.Math.PI / 2 - Edge.FaceSlope))
        pl.TransformBy(ma)
        Dim ln = New Line(pl.Center, pl.Center.WithZ(length), "")
        ln.TransformBy(ma.GetInvertion())
        Return ln
    End Function

    Public Function To3DFaces(d As VectorDraw.Professional.vdObjects.vdDocument, Optional color As System.Drawing.Color = Nothing, Optional AddZ As Double = 0) As List(Of vd3DFace)
        Dim l As New List(Of vd3DFace)
        ' vd3DFace always holds four vertices, so a triangle repeats its third point as the
        ' fourth.
        If _Points.Count = 3 Then
            Dim dd As New VectorDraw.Professional.vdFigures.vd3DFace(d)
            dd.VertexList(0) = _Points(0).TogPoint
            dd.VertexList(1) = _Points(1).TogPoint
            dd.VertexList(2) = _Points(2).TogPoint
            dd.VertexList(3) = _Points(2).TogPoint
            For i = 0 To 3
                dd.VertexList(i).z += AddZ
            Next
            l.Add(dd)
        ElseIf _Points.Count = 4 Then
            Dim dd As New VectorDraw.Professional.vdFigures.vd3DFace(d)
            dd.VertexList(0) = _Points(0).TogPoint
            dd.VertexList(1) = _Points(1).TogPoint
            dd.VertexList(2) = _Points(2).TogPoint
            dd.VertexList(3) = _Points(3).TogPoint
            For i = 0 To 3
                dd.VertexList(i).z += AddZ
            Next
            l.Add(dd)
        ElseIf _Points.Count >= 3 Then
            Dim pl As Geometry.Polyline = ToPolyline()
            pl.IsClosed = True
            Dim cw As Boolean = pl.IsClockwise()
            Dim vd As vdPolyline = pl.ToVdPolyline
            vd.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE


            Dim rm As New Matrix
            rm.TranslateMatrix(-1 * Edge.FromPoint.TogPoint)
            rm.RotateZMatrix(-Edge.Angle)
            rm.RotateXMatrix(-Angle_PlaneXY.Rads)

            vd.Transformby(rm)
            Dim m1 As New Matrix()
            m1.RotateXMatrix(Angle_PlaneXY.Rads)
            m1.RotateZMatrix(Edge.Angle)
            m1.TranslateMatrix(Edge.FromPoint.TogPoint)

            Dim t As gTriangles = Triangle.TriangulateG(vd, Nothing, True)
            For Each gt As VectorDraw.Geometry.gTriangle In t
                gt.TransformBy(m1)
                Dim p As New Triangle(gt)
                l.Add(New Triangle(gt).To3DFace(d, AddZ, Nothing))
            Next
        End If
        ' The default Color is empty, so pen colours are left untouched unless a colour is passed.
        If Not color.IsEmpty Then l.ForEach(Sub(f) f.PenColor.SystemColor = color)
        Return l
    End Function

    Public ReadOnly Property SkyLights As TList(Of Skylight)
        Get
            Return _SkyLights
        End Get
    End Property

    Public Function GetPlane(Optional inverted As Boolean = False) As Plane
        If inverted = True Then
            ' Reversed point order gives the opposite-facing plane, used by GetOutwardsVector as
            ' the alternative.
            Dim pl As New Plane(Me.Points.Reverse)
            Return pl
        Else
            Dim pl As New Plane(Me.Points)
            Return pl
        End If
    End Function

    Public Function GetNormalizedOrientation(northAngleDegrees As Double) As Orientations
        Dim orAngle = GetOrientationAngle(northAngleDegrees)
        Dim o = Coordinates.GetNormalizedOrientation(orAngle)
        Return o
    End Function

    ''' <summary>
    ''' Adds 90 degrees to the edge angle and subtracts from north, wrapping negatives by 360.
    ''' Example: north 0 and an edge angle of 0 give 0 - 90 = -90, returned as 270; a result within
    ''' 0.0001 of 360 becomes 0.
    ''' </summary>
    Public Function GetOrientationAngle(northAngleDegrees As Double) As Double
        Dim a = Angle.RToD(Me.Edge.Angle, False) + 90
        Dim dif = northAngleDegrees - a
        If dif < 0 Then
            dif += 360
            If System.Math.Abs(dif - 360) < 0.0001 Then dif = 0
        End If

        Return dif
    End Function

    Public Sub AddZ(z As Double)
        _edge.Points.ForEach(Sub(e) e.Z += z)
        Me.Points.ToList().ForEach(Sub(p) p.Z += z)
    End Sub

    ''' <summary>
    ''' Shifts this face in place and returns the same instance, not a copy.
    ''' </summary>
    Public Function WithExtraZ(z As Double) As RoofFace
        AddZ(z)
        Return Me
    End Function

    Public ReadOnly Property FaceSlope As Double
        Get
            ' Edge.FaceSlope is measured from vertical, so a 60 degree value gives a 30 degree
            ' slope here.
            Return 90 - Angle.RToD(Edge.FaceSlope, False)
        End Get
    End Property

    Public Function GetOutwardsVector(length As Double) As Line
        Dim pl = GetPlane(False)
        Dim nv = pl.GetNormalVector(length)
        Dim tp = _edge.FromPoint.GetDisplaced3D(nv)
        ' The normal whose tip, placed at the edge start, ends higher is taken as outwards; an
        ' equal height falls through to the reversed plane's normal.
        If tp.Z > _edge.FromPoint.Z Then
            Return nv
        Else
            Dim pl1 = GetPlane(True)
            Dim nv1 = pl1.GetNormalVector(length)
            Return nv1
        End If
    End Function

    Public Function GetInwardsVector(length As Double) As Line
        Dim pl = GetPlane(False)
        Dim nv = pl.GetNormalVector(length)
        Dim tp = _edge.FromPoint.GetDisplaced3D(nv)
        If tp.Z < _edge.FromPoint.Z Then Return nv
        Return nv.GetReversed()
    End Function

    Public Function GetElevationChanges(extraZ As Double) As IEnumerable(Of UndoableChange)
        ' Select is lazy, so each target value p.Z + extraZ is read when the sequence is
        ' enumerated, not when this method is called.
        Return Edge.Points.Select(Function(p) New UndoableChange(p, NameOf(p.Z), p.Z + extraZ, Nothing, "")).Concat(Me.Points.Select(Function(p) New UndoableChange(p, NameOf(p.Z), p.Z + extraZ, Nothing, "")))
    End Function

End Class

End Namespace
