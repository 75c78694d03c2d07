' Sets up the program under the VB application framework as a single instance that saves its
' settings on exit and closes when every form has closed, with the project main window as its main
' form. A second launch and any uncaught exception go to the current FormsApplication.
Imports Microsoft.VisualBasic.ApplicationServices

Namespace My

    ''' <summary>
    ''' Starts ElectricalDesign: creates its application object and main form, in the form
    ''' HeatingDesign starts.
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(AuthenticationMode.Windows)
            ' With this, a second launch raises StartupNextInstance here instead of starting
            ' another process.
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = ShutdownMode.AfterAllFormsClose
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.VelmeMex.Applications.WindowsForms.ElectricalDesign.frmProjectMain
        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            VelmeMex.Applications.MainForms.FormsApplication.Current.StartupNextInstance(sender, e, My.Application.MainForm)
        End Sub

        ''' <summary>
        ''' FormsApplication.UnhandledException sets ExitApplication to False, so the program keeps
        ''' running after the error report.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(sender As Object, e As UnhandledExceptionEventArgs) Handles Me.UnhandledException
            VelmeMex.Applications.MainForms.FormsApplication.Current.UnhandledException(sender, e)
        End Sub

    End Class

End Namespace
