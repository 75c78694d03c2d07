Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Namespace vdUtil
''' <summary>
''' Declares no members.
''' </summary>
Public Class Layers

End Class
End Namespace
