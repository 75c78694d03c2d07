' Declares a standalone class whose only member is an empty constructor.
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VectorDraw.Professional.vdCollections

Namespace Elements
Public Class Obstacle

    Public Sub New()

    End Sub

End Class
End Namespace
