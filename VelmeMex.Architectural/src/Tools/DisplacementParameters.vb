' Bundles two public, settable point fields, FromPoint and ToPoint, into one object.
Namespace Tools

    Public Class DisplacementParameters
        Public FromPoint As VelmeMex.Geometry.Point
        Public ToPoint As VelmeMex.Geometry.Point
    End Class

End Namespace
