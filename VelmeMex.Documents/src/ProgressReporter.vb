Namespace Global.VelmeMex.TSystem

    ''' <summary>
    ''' Progress of a long job: percentComplete from 0 to 100 and a status text.
    ''' </summary>
    Public Delegate Sub ProgressChangedEventHandler(percentComplete As Integer, status As String)

    ''' <summary>
    ''' A long job that reports its progress, and the exception that ended it (the job does not
    ''' rethrow it).
    ''' </summary>
    Public Interface ProgressReporter
        Event ProgressChanged As ProgressChangedEventHandler
        Event ExceptionThrown As EventHandler(Of Exception)
    End Interface

    ''' <summary>
    ''' A job that can be asked to stop; it stops at its next check.
    ''' </summary>
    Public Interface Cancellable
        Sub Cancel()
    End Interface

End Namespace
