''' <summary>
''' Exposes two read-only flags: whether layout is shown and zoom automatic.
''' </summary>
Public Interface IHasLayoutTools
    ReadOnly Property ShowLayout As Boolean
    ReadOnly Property AutoZoom As Boolean
End Interface
