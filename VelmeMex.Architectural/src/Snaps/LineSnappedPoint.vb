' Holds a snapped point together with the Line it snapped to; the point and figures go to
' SnappedPoint.
Imports VelmeMex.Geometry

Namespace Snaps
  Public Class LineSnappedPoint : Inherits SnappedPoint

    Public Line As VelmeMex.Geometry.Line

    Public Sub New(point As Point, line As Line, Optional figures As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = Nothing)
      MyBase.New(point, figures)
      Me.Line = line
    End Sub
  End Class

End Namespace
