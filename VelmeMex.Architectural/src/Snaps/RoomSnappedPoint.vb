' Holds a snapped point with the Room it snapped to and, optionally, the room polyline segment
' involved; RoomPolylineSegment stays Nothing when no segment is passed.
Imports VelmeMex.Geometry
Imports vdFig = VectorDraw.Professional.vdPrimaries.vdFigure

Namespace Snaps
  Public Class RoomSnappedPoint : Inherits SnappedPoint

    Public Room As Elements.Room
    Public RoomPolylineSegment As Line

    Public Sub New(point As Point, room As Elements.Room, Optional roomPolylineSegment As Line = Nothing, Optional figures As List(Of vdFig) = Nothing)
      MyBase.New(point, figures)
      Me.Room = room
      Me.RoomPolylineSegment = roomPolylineSegment
    End Sub

  End Class

End Namespace
