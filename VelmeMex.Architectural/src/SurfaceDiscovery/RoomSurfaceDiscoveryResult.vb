' Holds the outcome of a room surface discovery run and turns it into one undoable command. The
' command swaps the surfaces and thermal bridges the discoverer added earlier for the newly found
' ones. When settings ask for it, ApplyTo first copies kept properties onto the new items from
' existing items whose geometry string matches. A cancelled result produces no command.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo

Namespace SurfaceDiscovery

  Public Class RoomSurfaceDiscoveryResult

    Public ReadOnly Property FirstPassSurfaces As IEnumerable(Of Surface)

    Public ReadOnly Property Surfaces As IEnumerable(Of Surface)

    Public ReadOnly Property ThermalBridges As IEnumerable(Of ThermalBridge)

    ''' <summary>
    ''' Set by CancelledResult, whose parameterless constructor leaves the three collections
    ''' Nothing, so ApplyTo must return before reading them.
    ''' </summary>
    Public Property Cancelled As Boolean

    Public Sub New()
    End Sub

    Public Sub New(firstPassSurfaces As IEnumerable(Of Surface), finalSurfaces As IEnumerable(Of Surface), thermalBridges As IEnumerable(Of ThermalBridge))
      _FirstPassSurfaces = firstPassSurfaces
      _Surfaces = finalSurfaces
      _ThermalBridges = thermalBridges
    End Sub

    Public Shared Function CancelledResult() As RoomSurfaceDiscoveryResult
      Return New RoomSurfaceDiscoveryResult() With {.Cancelled = True}
    End Function

    ''' <summary>
    ''' Callers get Nothing for a cancelled result. The property copying is done directly on the
    ''' discovered objects, outside the returned command, so undoing the command does not revert it.
    ''' </summary>
    Public Function ApplyTo(building As Building, settings As SurfaceSettingsToKeep) As Command
      If Cancelled Then Return Nothing
      If settings.AnythingToKeep Then
        ApplyUserModifications(building, settings)
      End If
      Dim changeCommand As New Command()
      ' The default visibility list is only written when the setting is blank, and it is recorded
      ' as a change so undo can restore the blank value.
      If String.IsNullOrWhiteSpace(building.ViewSettings.HeatingVisibleSurfaceTypes) Then
        changeCommand.Changes.Add(New UndoableChange(building.ViewSettings, "HeatingVisibleSurfaceTypes", "1,2,3,4,5,11,13", Nothing, ""))
      End If
      If String.IsNullOrWhiteSpace(building.ViewSettings.CoolingVisibleSurfaceTypes) Then
        changeCommand.Changes.Add(New UndoableChange(building.ViewSettings, "CoolingVisibleSurfaceTypes", "1,2,3,4,5,6,7,8", Nothing, ""))
      End If
      ' Rooms without a polyline are skipped entirely: their old discoverer items stay, and no
      ' discovered items are added to them.
      For Each buildingRoom In building.Rooms.Where(Function(r) r.Polyline IsNot Nothing)
        For Each toRemove In buildingRoom.Surfaces
          ' Only items the discoverer added are removed; user-added items stay beside the new
          ' ones.
          If toRemove.AddedBy = AddedBy.SurfaceDiscoverer Then
            changeCommand.Changes.Add(UndoableChange.RemoveFromList(toRemove, buildingRoom.Surfaces, Nothing, "", -1))
          End If
        Next
        For Each toRemove In buildingRoom.ThermalBridges
          If toRemove.AddedBy = AddedBy.SurfaceDiscoverer Then
            changeCommand.Changes.Add(UndoableChange.RemoveFromList(toRemove, buildingRoom.ThermalBridges, Nothing, "", -1))
          End If
        Next
        ' Discovered items whose Room equals no polyline-bearing building room are never added.
        Dim surfacesToAdd = Surfaces.Where(Function(s) s.Room.Equals(buildingRoom)).ToList()
        changeCommand.Changes.AddRange(UndoableChange.AddToList(buildingRoom.Surfaces, surfacesToAdd))

        Dim thermalBridgesToAdd = ThermalBridges.Where(Function(s) s.Room.Equals(buildingRoom)).ToList()
        changeCommand.Changes.AddRange(UndoableChange.AddToList(buildingRoom.ThermalBridges, thermalBridgesToAdd))
      Next
      Return changeCommand
    End Function

    Private Sub ApplyUserModifications(building As Building, settings As SurfaceSettingsToKeep)
      ' Reads the rooms' current lists, which still hold the old items because ApplyTo only queues
      ' removals. Keys are the outer polyline's DebugStringN3 text, so a new surface matches an
      ' old one when their geometry strings are identical.
      Dim previousSurfaces = ToDictionary(building.Rooms.SelectMany(Function(r) r.Surfaces), Function(s) s.OuterPolyline.DebugStringN3)
      Dim previousThermalBridges = ToDictionary(building.Rooms.SelectMany(Function(r) r.ThermalBridges), Function(t) t.FromLine.DebugStringN3)
      For Each discoveredSurface In Surfaces
        ApplyUserModifications(discoveredSurface, previousSurfaces, settings)
      Next
      For Each discoveredThermalBridge In ThermalBridges
        ApplyUserModifications(discoveredThermalBridge, previousThermalBridges, settings)
      Next
    End Sub

    Private Function ToDictionary(Of T)(items As IEnumerable(Of T), keySelector As Func(Of T, String)) As Dictionary(Of String, T)
      Dim result As New Dictionary(Of String, T)()
      For Each item In items
        Dim key = keySelector(item)
        ' With duplicate keys the first item wins and later ones are ignored, which also keeps Add
        ' from throwing.
        If Not result.ContainsKey(key) Then
          result.Add(key, item)
        End If
      Next
      Return result
    End Function

    Private Sub ApplyUserModifications(surface As Surface, previousSurfaces As Dictionary(Of String, Surface), settings As SurfaceSettingsToKeep)
      Dim previousSurface As Surface = Nothing
      ' A discovered surface with no matching old surface keeps its freshly discovered properties.
      If Not previousSurfaces.TryGetValue(surface.OuterPolyline.DebugStringN3, previousSurface) Then Return
      surface.SetPropertiesFrom(previousSurface, settings)
    End Sub

    Private Sub ApplyUserModifications(thermalBridge As ThermalBridge, previousThermalBridges As Dictionary(Of String, ThermalBridge), settings As SurfaceSettingsToKeep)
      Dim previousThermalBridge As ThermalBridge = Nothing
      If Not previousThermalBridges.TryGetValue(thermalBridge.FromLine.DebugStringN3, previousThermalBridge) Then Return
      thermalBridge.SetPropertiesFrom(previousThermalBridge, settings)
    End Sub

  End Class

End Namespace
