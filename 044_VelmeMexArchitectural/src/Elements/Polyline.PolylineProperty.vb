Namespace Elements
Partial Public Class Polyline
    ''' <summary>
    ''' The drawn polyline (the same object as fez). The property grid edits it through the paths
    ''' "Polyline.IsClosed" and "Polyline.Vertexes"; grips and bounding box are refreshed by
    ''' UpdateGeometry, as with fez.
    ''' </summary>
    Public Property Polyline As Geometry.Polyline
        Get
            Return _Polyline
        End Get
        Set(value As Geometry.Polyline)
            _Polyline = value
        End Set
    End Property
End Class
End Namespace
