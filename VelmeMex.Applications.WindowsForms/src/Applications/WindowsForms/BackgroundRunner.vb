Imports System.Threading.Tasks
Imports VelmeMex.TSystem

Namespace Applications.WindowsForms
''' <summary>
''' Runs a long job on a worker thread while a <see cref="WaitForm"/> shows, and hands back the
''' job's result (or rethrows its exception) once it ends.
''' </summary>
Public NotInheritable Class BackgroundRunner

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Runs <paramref name="func"/> on a worker while a wait form titled <paramref name="title"/>
    ''' shows. When <paramref name="job"/> reports progress (<see cref="ProgressReporter"/>) the
    ''' bar follows it; when it is <see cref="Cancellable"/> the form offers a Cancel button.
    ''' Under unit tests the job runs without a form.
    ''' </summary>
    Public Shared Function Run(Of T)(title As String, func As Func(Of T), Optional job As Object = Nothing) As T
        If UnitTestsUtil.InUnitTests Then Return func()

        Dim cancelAction As Action = Nothing
        Dim cancellable = TryCast(job, Cancellable)
        If cancellable IsNot Nothing Then cancelAction = AddressOf cancellable.Cancel

        Dim work As Task(Of T) = Nothing
        Using frm As New WaitForm(title, cancelAction)
            frm.StartPosition = FormStartPosition.CenterScreen
            Dim reporter = TryCast(job, ProgressReporter)
            Dim onProgress As ProgressChangedEventHandler =
                Sub(percent, status)
                    If Not frm.IsHandleCreated Then Return
                    frm.BeginInvoke(New Action(Sub()
                                                   frm.ProgressBar1.Value = Math.Max(frm.ProgressBar1.Minimum, Math.Min(frm.ProgressBar1.Maximum, percent))
                                                   If Not String.IsNullOrEmpty(status) Then frm.LabelMessage.Text = status
                                               End Sub))
                End Sub
            If reporter IsNot Nothing Then AddHandler reporter.ProgressChanged, onProgress
            ' The job starts once the form shows, so that closing it always finds a window.
            AddHandler frm.Shown,
                Sub()
                    work = Task.Run(func)
                    work.ContinueWith(Sub(done) frm.BeginInvoke(New Action(AddressOf frm.Close)))
                End Sub
            Try
                frm.ShowDialog()
            Finally
                If reporter IsNot Nothing Then RemoveHandler reporter.ProgressChanged, onProgress
            End Try
        End Using
        Return work.GetAwaiter().GetResult()
    End Function

End Class
End Namespace
