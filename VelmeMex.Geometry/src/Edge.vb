''' <summary>
''' Represents an <see cref="Edge">Edge</see> of <see cref="Triangle">Triangles</see> and <see cref="Face">Faces</see>.
''' <seealso cref="Face">Face</seealso>
''' <seealso cref="Triangle">Triangle</seealso>
''' </summary>
Public Class Edge
    Inherits Line
    Implements DataTypes.ISerializable
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Both points are passed on as new Point instances, so the edge is not built on the
    ''' caller's objects.
    ''' </summary>
    Public Sub New(FromPoint As Point, ToPoint As Point, slope As Double)
        MyBase.New(New Point(FromPoint), New Point(ToPoint), "")
        Me.FaceSlope = slope
    End Sub

    Public Sub New(line As Line, slopeRad As Double)
        MyBase.New(line)
        Me.FaceSlope = slopeRad
    End Sub

    ''' <summary>
    ''' Builds a closed ring: n points give n edges, the last running from the final point back
    ''' to the first. For example, 4 points give 4 edges. An empty list throws at Points(-1).
    ''' </summary>
    Public Shared Function GetFromPoints(Points As List(Of Point), Optional ByVal Slope As Double = 0) As List(Of Edge)
        Dim Edges As New List(Of Edge)
        For i = 0 To Points.Count - 2
            Edges.Add(New Edge(Points(i), Points(i + 1), Slope))
        Next
        Edges.Add(New Edge(Points(Points.Count - 1), Points(0), Slope))
        Return Edges
    End Function

    ''' <summary>
    ''' Gives one edge per segment, all sharing the same slope.
    ''' </summary>
    Public Shared Function FromPolyline(p As Polyline, slope As Double) As List(Of Edge)
        Dim es As New List(Of Edge)
        For Each l In p.LineSegments
            es.Add(New Edge(l.FromPoint, l.ToPoint, slope))
        Next
        Return es
    End Function

    ''' <summary>
    ''' Each new edge gets its own GUID unless one is assigned.
    ''' </summary>
    Protected _guid As System.Guid = System.Guid.NewGuid
    Public Property guid() As System.Guid Implements DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As System.Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the slope of the <see cref="Edge">Edge</see>, in radians.
    ''' </summary>
    ''' <value>The <see cref="FaceSlope">FaceSlope</see>, in radians (0 is front view, Pi/2 is top view).</value>
    ''' <returns>The <see cref="FaceSlope">FaceSlope</see>, in radians (0 is front view, Pi/2 is top view).</returns>
    Public Property FaceSlope As Double
        Get
            Return _FaceSlope.Value
        End Get
        Set(value As Double)
            _FaceSlope.Value = value
        End Set
    End Property
    Private _FaceSlope As New DataTypes.TDoubleU

    Public ReadOnly Property InvertedFaceSlope As Double
        Get
            Return Math.PI / 2 - _FaceSlope.Value
        End Get
    End Property

End Class
