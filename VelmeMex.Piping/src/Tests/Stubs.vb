' Holds a shared, settable piping system type that tests can read.
Namespace Tests

    Public Class Stubs


        Public Shared PipingSystemType As PipingSystem.Types

    End Class
End Namespace
