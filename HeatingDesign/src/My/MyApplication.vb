' Forwards the application framework's second-launch and unhandled-exception events to the shared
' FormsApplication.Current object.
Imports Microsoft.VisualBasic.ApplicationServices

Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            ' The main form is passed along so the shared handler can act on the window that is
            ' already running.
            VelmeMex.Applications.MainForms.FormsApplication.Current.StartupNextInstance(sender, e, My.Application.MainForm)
        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As UnhandledExceptionEventArgs) Handles Me.UnhandledException
            VelmeMex.Applications.MainForms.FormsApplication.Current.UnhandledException(sender, e)
        End Sub

    End Class

End Namespace
