''' <summary>
''' Polygon mit inneren und äußeren Begrenzungs-Linien.
''' </summary>
Public Class Polygon
    Inherits Polyline

    Private _BoundingBox As Box


    ''' <summary>
    ''' Punkte als X- Y-Array der Punkte anlegen
    ''' </summary>
    Sub New(xPoints() As Integer, yPoints() As Integer, NumberOfPoints As Integer)
        MyBase.New()
        ' Only the first NumberOfPoints entries of each array are read. Zero gives a polygon with
        ' no vertices.
        For i As Integer = 0 To NumberOfPoints - 1
            Me.Vertexes.Add(New Vertex(xPoints(i), yPoints(i)))
        Next

        Me.IsClosed = True
    End Sub

    ''' <summary>
    ''' Polygon aus Liste von Punkten erzeugen.
    ''' </summary>
    Sub New(points As List(Of Point))
        MyBase.New(points, False)
        _BoundingBox = New Box()
        _BoundingBox.ExpandToInclude(points)
        Me.IsClosed = True

    End Sub

    ''' <summary>
    ''' Vorhandene Polyline als Polygon interpretieren.
    ''' </summary>
    Sub New(polyline As Polyline)
        ' IsClosed is set after the base constructor, so the result is closed whatever the source
        ' polyline's setting was.
        MyBase.New(polyline)
        _BoundingBox = New Box()
        _BoundingBox.ExpandToInclude(polyline)
        Me.IsClosed = True

    End Sub

End Class
