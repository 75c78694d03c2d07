''' <summary>
''' Exposes the read-only help topic string of an implementing object.
''' </summary>
Public Interface IHasHelp
    ReadOnly Property HelpTopic As String
End Interface
