''' <summary>
''' Exposes the focused panel and sector, sector focusing, and a checkpoint-suspension flag.
''' </summary>
Public Interface IControlsHistory

    Property SuspentHistoryCheckPoints As Boolean
    ReadOnly Property FocusedPanel As Control
    ReadOnly Property FocusedSector As String
    Sub FocusSector(Sector As String)

End Interface
