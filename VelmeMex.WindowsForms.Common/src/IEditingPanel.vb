''' <summary>
''' Exposes, read-only, the object an implementing panel is associated with.
''' </summary>
Public Interface IEditingPanel
    ReadOnly Property AssociatedObject As Object
End Interface
