' Declares the RoomPolylineHandler class, which has no members.
Namespace Tools.FloorHeating
    Public Class RoomPolylineHandler

    End Class

End Namespace
