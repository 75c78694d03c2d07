Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo

Namespace UndoCommands
    Public Class DeleteFloorCommand : Inherits Command
        Private _Floor As Floor
        Public ReadOnly Property Floor As Floor
            Get
                Return _Floor
            End Get
        End Property
        Public Sub New(ByVal Building As Building, ByVal Floor As Floor, ByVal DeleteFloorLabel As String)
            ' If this command is executed and then undone, the floor that was just deleted will have
            ' to be recreated. This command keeps track of the floor and returns it as a property.
            _Floor = Floor

            ' When the floor is deleted, the active floor has to change to a neighbouring floor.
            ' When undoing, the previously active floor is restored.
            Dim fNewActive As Floor = Floor.FloorBelow
            ' The floor below is preferred. If the floor has no neighbours, ActiveFloor is set to
            ' Nothing.
            If fNewActive Is Nothing Then fNewActive = Floor.FloorAbove
            ' The old value is Building.ActiveFloor as it is now, not necessarily the floor being
            ' deleted.
            Changes.Add(New UndoableChange(Building, "ActiveFloor", fNewActive, Building.ActiveFloor))

            ' The loop only records removals and does not change Building.Elements, so iterating
            ' it here is allowed.
            For Each SmartElement As Element In Building.Elements
                ' Add changes for case that this floor has architectual elements
                If SmartElement.Floor = Floor Then
                    ' Delete smart element in the floor
                    Changes.Add(UndoableChange.RemoveFromList(SmartElement, Building.Elements))
                End If
            Next

            ' Rooms on the floor are removed with it, so undo brings them back together with the
            ' floor.
            For Each Room As Room In Building.Rooms
                ' Add changes for case that this floor has spaces:
                If Room.Floor = Floor Then
                    ' Delete room in the floor
                    Changes.Add(UndoableChange.RemoveFromList(Room, Building.Rooms))
                End If
            Next

            ' Add the change that deletes the floor
            Changes.Add(UndoableChange.RemoveFromList(Floor, Building.Floors))

            ' The floor name is read at construction, so a later rename does not change this text.
            Description = DeleteFloorLabel & " " & Floor.Name
        End Sub
    End Class
End Namespace
