' Holds a snapped point together with the Wall it snapped to and the wall Line used; both are
' required, unlike the optional figures.
Imports VelmeMex.Geometry
Imports vdFig = VectorDraw.Professional.vdPrimaries.vdFigure

Namespace Snaps

  Public Class WallSnappedPoint : Inherits SnappedPoint

    Public Wall As Elements.Wall
    Public WallLine As Line

    Public Sub New(point As Point, wall As Elements.Wall, wallLine As Line, Optional figures As List(Of vdFig) = Nothing)
      MyBase.New(point, figures)
      Me.Wall = wall
      Me.WallLine = wallLine
    End Sub

  End Class

End Namespace
