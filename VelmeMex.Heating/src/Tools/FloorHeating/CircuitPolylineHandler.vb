' Declares a class in the floor heating tools namespace that has no members.
Namespace Tools.FloorHeating
    Public Class CircuitPolylineHandler

    End Class

End Namespace
