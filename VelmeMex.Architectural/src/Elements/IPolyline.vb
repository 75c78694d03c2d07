Namespace Elements
''' <summary>
''' An element laid out along a polyline (a pipe, a cable line).
''' </summary>
Public Interface IPolyline
    Property Polyline As Geometry.Polyline
End Interface
End Namespace
