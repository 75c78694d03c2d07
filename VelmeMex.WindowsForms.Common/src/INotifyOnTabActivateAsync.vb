''' <summary>
''' Asynchronous tab-activation callback returning a Task that callers can await.
''' </summary>
Public Interface INotifyOnTabActivateAsync
    Function TabActivatedAsync() As Task
End Interface
