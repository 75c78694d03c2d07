' Defines a point of type CutCircuit built from a geometry point. It counts as valid until its
' ErrorMessage holds non-blank text.
Imports VelmeMex.Architectural.Elements

Namespace Tools.FloorHeating
    Public Class CutCircuitPoint
        Inherits aPoint

        Public Sub New(point As VectorDraw.Geometry.gPoint)
            MyBase.New(point, PointType.CutCircuit)
        End Sub

        Public ErrorMessage As String

        Public ReadOnly Property IsValid As Boolean
            Get
                Return String.IsNullOrWhiteSpace(ErrorMessage)
            End Get
        End Property

    End Class

End Namespace
