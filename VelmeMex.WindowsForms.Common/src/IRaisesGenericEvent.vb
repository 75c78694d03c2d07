''' <summary>
''' Declares a named event whose argument is ByRef, so handlers can replace it.
''' </summary>
Public Interface IRaisesGenericEvent
    Event GenericEvent(sender As Object, name As String, ByRef arg As Object)
End Interface
