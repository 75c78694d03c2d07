' Turns the volume that roofs add to rooms into undoable Volume changes. A room gains the roof's
' polyface volume scaled by how much of the roof's offset outline the room's outline covers. Roofs
' with a base add nothing. The roof in use is held in a field, set by the Roof constructor or
' assigned by GetExtraVolumeForNewRoom and GetDeleteRoofChanges, so later calls use whichever roof
' was set last.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Tools
    Public Class RoomUpdater
        Private roof As VelmeMex.Architectural.Elements.Roof
        Private building As Elements.Building

        Public Sub New(building As Building)
            Me.building = building
        End Sub

        Public Sub New(roof As Roof)
            Me.roof = roof
        End Sub


        Public Function GetUpdateRoomsChanges() As IEnumerable(Of UndoableChange)
            If Me.roof.HasBase Then
                Return New List(Of UndoableChange)
            End If


            ' Select is lazy, so each change is built when the result is enumerated.
            Return GetRoomsToUpdate.Select(Function(room) GetUpdateVolumeChange(room))
        End Function

        Public Function GetUpdateRoomChanges(room As VelmeMex.Architectural.Elements.Room) As UndoableChange
            If Me.roof.HasBase Then
                Return Nothing
            End If

            Return GetUpdateVolumeChange(room)
        End Function

        Private Function GetRoomsToUpdate() As IEnumerable(Of Room)
            ' Rooms on the roof's floor whose outline intersects the roof's offset outline.
            Return From r In roof.Building.Rooms
                   Where r.Floor Is roof.Floor AndAlso r.Polyline IsNot Nothing AndAlso r.Polyline.Intersects(roof.OffsetPolyline, False)
        End Function

        Public Function GetExtraVolume(room As Room) As Double
            Dim intersection = room.Polyline.GetIntersection(roof.OffsetPolyline)
            Dim volume As Double = 0.0
            roof.VolumePolyface.Volume(0.1, volume)
            ' For example, a roof volume of 30, an offset area of 20 and an overlap of 5 give a
            ' ratio of 0.25 and an extra volume of 7.5.
            Dim areaRatio = intersection.Area / roof.OffsetPolyline.Area
            Return volume * areaRatio
        End Function

        Private Function GetUpdateVolumeChange(room As Room) As UndoableChange
            Dim extraVolume = GetExtraVolume(room)

            Return New UndoableChange(room, "Volume", room.Volume + extraVolume, Nothing, "")
        End Function

        Public Function GetExtraVolumeForNewRoom(newRoom As Room) As Double
            ' Picks the first roof on the room's floor without a base whose offset outline
            ' encloses the room within 0.0001, and keeps it in the field; if there is none, the
            ' result is 0.
            roof = building.Elements.OfType(Of Roof).Where(Function(r) (r.Floor Is newRoom.Floor) AndAlso Not r.HasBase AndAlso r.OffsetPolyline.Encloses(newRoom.Polyline, 0.0001)).FirstOrDefault
            If roof Is Nothing Then
                Return 0
            End If

            Return GetExtraVolume(newRoom)

        End Function

        Public Function GetDeleteRoofChanges(roofToDelete As Roof) As IEnumerable(Of UndoableChange)
            If roofToDelete.HasBase Then
                Return Enumerable.Empty(Of UndoableChange)
            End If

            roof = roofToDelete
            Dim changes As New List(Of UndoableChange)
            For Each r In GetRoomsToUpdate()
                Dim extraVolume = GetExtraVolume(r)
                ' Subtracts the same share the roof contributes, reversing its effect on each room
                ' it overlaps.
                changes.Add(New UndoableChange(r, "Volume", r.Volume - extraVolume, Nothing, ""))
            Next

            Return changes
        End Function
    End Class

End Namespace
