' Base snap result: copies X, Y and Z from a given Point and keeps the caller's figure list by
' reference, or an empty list when none is passed.
Imports VelmeMex.Geometry
Imports vdFig = VectorDraw.Professional.vdPrimaries.vdFigure

Namespace Snaps
  Public Class SnappedPoint : Inherits Point

    Public SnapFigures As New List(Of vdFig)
    Public Element As Elements.Element

    Public Sub New(point As Point, Optional snapFigures As List(Of vdFig) = Nothing)
      X = point.X
      Y = point.Y
      Z = point.Z
      If snapFigures IsNot Nothing Then Me.SnapFigures = snapFigures
    End Sub

  End Class

End Namespace
