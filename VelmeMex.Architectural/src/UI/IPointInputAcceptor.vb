' Lets an object accept a picked Geometry.Point, with an optional string pointType.
Namespace UI
    Public Interface IPointInputAcceptor
        Sub PointPicked(ByVal point As Geometry.Point, Optional ByVal pointType As String = "")
    End Interface
End Namespace
