''' <summary>
''' Declares a parameterless callback that implementers supply for tab activation.
''' </summary>
Public Interface INotifyOnTabActivate
    Sub TabActivated()
End Interface
