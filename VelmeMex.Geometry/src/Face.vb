Imports VelmeMex.DataTypes
Imports VectorDraw.Geometry

''' <summary>
''' Represents a face of a certain area.
''' </summary>
Public Class Face
    Implements ISerializable


    ''' <summary>
    ''' With this constructor and the gTriangle one, the point list starts empty from the field
    ''' initializer.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each input point is stored as a new Point, so displacing the face moves these instances,
    ''' not the caller's.
    ''' </summary>
    Public Sub New(points As IEnumerable(Of Point))
        _Points = New TList(Of Point)
        For Each p In points
            _Points.Add(New Point(p))
        Next
    End Sub
    Public Sub New(ParamArray Points() As Point)
        _Points = New TList(Of Point)
        For Each p As Point In Points
            _Points.Add(New Point(p))
        Next
    End Sub

    Public Sub New(t As VectorDraw.Geometry.gTriangle)
        _Points.Add(New Point(t.P1, 1))
        _Points.Add(New Point(t.P2, 1))
        _Points.Add(New Point(t.P3, 1))
    End Sub

    ''' <summary>
    ''' Displaces a face by the amount specified in the <see cref="Line">Line</see>
    ''' </summary>
    ''' <param name="vector">The <paramref name="vector">vector</paramref> to displace the
    ''' <see cref="Face">Face</see></param>
    ''' <remarks>
    ''' A point would be expressed as a Line starting at the origin and ending at the point
    ''' </remarks>
    Public Overridable Sub Displace(vector As Line)
        ' Moves the face's own Point objects in place; the list copy only provides ForEach.
        _Points.ToList.ForEach(Sub(p As Point)
                                   p.Displace(vector)
                               End Sub)
    End Sub

    Protected _Points As New TList(Of Point)
    Public ReadOnly Property Points As IList(Of Point)
        Get
            ' This is the live list, so adding or removing through it changes the face.
            Return _Points
        End Get
    End Property

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal value As Guid)
            _guid = value
        End Set
    End Property
    Protected _guid As System.Guid = System.Guid.NewGuid

    Public ReadOnly Property Edges As List(Of Line)
        Get
            Dim es As New List(Of Line)
            ' An empty face has no edges. Otherwise n points give n edges, including the
            ' closing one from the last point to the first. A single point gives one
            ' zero-length edge.
            If _Points.Count = 0 Then Return es
            For i = 0 To _Points.Count - 2
                es.Add(New Line(_Points(i), _Points(i + 1)))
            Next
            es.Add(New Line(_Points(_Points.Count - 1), _Points(0)))
            Return es
        End Get
    End Property

    ''' <summary>
    ''' Gets the vector to which the face is normal.
    ''' </summary>
    ''' <remarks>
    ''' A good review of Face Extrusion at
    ''' http://docwiki.gamestudio.com/index.php?title=2.2.2_Advanced:_Face_extrusion
    ''' </remarks>
    Public ReadOnly Property ExtrusionVector As Line
        Get
            ' An empty face yields a zero vector. One or two points throw, since the first
            ' three points are read.
            If _Points.Count = 0 Then Return New Line(New Point(0, 0, 0), New Point(0, 0, 0))
            Dim face_extrusion As New VectorDraw.Geometry.Vector
            ' Only the first three points define the normal, so the face is taken as planar.
            VectorDraw.Geometry.Vector.CalculateNormal3P(_Points(0).TogPoint, _Points(1).TogPoint, _Points(2).TogPoint, face_extrusion)
            ' Flipping makes the normal point upward whatever the winding order. A vertical
            ' face (z = 0) is not flipped, so its direction still follows the point order.
            If face_extrusion.z < 0 Then
                face_extrusion.x = -1 * face_extrusion.x
                face_extrusion.y = -1 * face_extrusion.y
                face_extrusion.z = -1 * face_extrusion.z
            End If
            Return New Line(New Point(0, 0, 0), _
                            New Point(face_extrusion.x, face_extrusion.y, face_extrusion.z))

        End Get
    End Property

    ''' <summary>
    ''' Gets the <see cref="AngleDeg">angle</see> that the face has to the
    ''' XY plan, in radians. 
    ''' </summary>
    ''' <value>The angle, in degrees.</value>
    ''' <returns>The angle, in radians.</returns>
    ''' <remarks>
    ''' When the face is horizontal to the ground, this angle is 0. 
    ''' When the face is vertical to the ground, this angle is a right
    ''' angle (100% grade).
    ''' </remarks>
    Public ReadOnly Property Angle_PlaneXY As Angle
        Get
            Dim l = ExtrusionVector
            Dim t As Double

            ' Horizontal and empty faces have no horizontal normal component and give 0.
            If l.ToPoint.X ^ 2 + l.ToPoint.Y ^ 2 > 0 Then
                ' Alpha is the normal's elevation, and the face tilts by its complement. For
                ' example, normal (1, 0, 1) gives t = 1, Alpha = 45° and a result of 45°.
                ' Normal (1, 0, 0) gives 90°.
                t = l.ToPoint.Z / System.Math.Sqrt(l.ToPoint.X ^ 2 + l.ToPoint.Y ^ 2)
                Dim Alpha As Double = System.Math.Atan(t)
                Return New Angle(System.Math.PI / 2 - System.Math.Abs(Alpha))
            Else
                Return New Angle(0)
            End If
        End Get
    End Property

    Public ReadOnly Property Center As Point
        Get
            Dim p As New Polyline()
            For Each vertex As Point In _Points
                ' Z is dropped, so the centre is found in plan from the points projected to Z
                ' = 0.
                p.Vertexes.Add(New Vertex(vertex.X, vertex.Y, 0))
            Next
            Return p.Center()
        End Get
    End Property


    Public ReadOnly Property Bottom As Double
        Get
            ' An empty face returns Double.MaxValue. For example, Z values 3, 5 and 1 give
            ' Bottom 1 and Top 5.
            Dim b As Double = Double.MaxValue
            For Each P As Point In _Points
                b = If(P.Z < b, P.Z, b)
            Next
            Return b
        End Get
    End Property

    Public ReadOnly Property Top As Double
        Get
            ' An empty face returns Double.MinValue.
            Dim t As Double = Double.MinValue
            For Each P As Point In _Points
                t = If(P.Z > t, P.Z, t)
            Next
            Return t
        End Get
    End Property

    Public Function ToPolyline() As Polyline
        Dim p As New Polyline
        For Each pt As Point In Points
            p.Vertexes.Add(New Vertex(pt))
        Next
        ' The polyline is always closed, matching the closing edge in Edges.
        p.IsClosed = True
        Return p
    End Function

    Public ReadOnly Property DebugStringN3 As String
        Get
            Return "{" & String.Join(", ", (From p In Points Select s = p.DebugStringN3)) & "}"
        End Get
    End Property

    Public Sub DebugDraw(Optional ByVal color As System.Drawing.Color = Nothing)
        ' A default colour is passed on as is, with line weight 0.
        ToPolyline.DebugDraw(color, 0)
    End Sub
End Class
