Imports VelmeMex.TSystem.Net

Namespace ErrorReporting
''' <summary>
''' Sends error reports to the company's error-report service, one by one, on a background thread,
''' showing a progress bar and a Cancel button. Each report the service accepts is marked Reported
''' and saved again. StatusChanged tells the hosting form how it goes; the final states are
''' NoInternet, OKFinished, Canceled and FinishedWithErrors.
''' </summary>
Public Class pnlSendErrorReports
    Inherits UserControl

    Public Enum UploadStatus
        NotStarted
        Sending
        NoInternet
        OKFinished
        Canceled
        FinishedWithErrors
    End Enum

    Public Event StatusChanged(ByVal Status As UploadStatus)

    Private ReadOnly _Errors As List(Of ErrorReport)
    Private WithEvents _Worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    Private WithEvents ButtonCancel As New Button
    Private ReadOnly LabelStatus As New Label
    Private ReadOnly Progress As New ProgressBar
    Private _Status As UploadStatus = UploadStatus.NotStarted

    Public Sub New(ByVal Errors As IList(Of ErrorReport))
        _Errors = If(Errors Is Nothing, New List(Of ErrorReport), Errors.ToList())

        Me.Size = New Size(521, 48)
        Me.Dock = DockStyle.Fill
        LabelStatus.SetBounds(8, 4, 420, 16)
        LabelStatus.Text = Applications.SimpleLocalization.L("Sending error reports...", "Αποστολή αναφορών σφαλμάτων...")
        Progress.SetBounds(8, 22, 420, 18)
        Progress.Maximum = Math.Max(1, _Errors.Count)
        ButtonCancel.SetBounds(436, 12, 78, 26)
        ButtonCancel.Text = Applications.SimpleLocalization.L("Cancel", "Άκυρο")
        Controls.AddRange(New Control() {LabelStatus, Progress, ButtonCancel})
    End Sub

    Public ReadOnly Property Status As UploadStatus
        Get
            Return _Status
        End Get
    End Property

    ''' <summary>
    ''' Starts sending on a background thread; the final status arrives through StatusChanged on
    ''' the UI thread.
    ''' </summary>
    Public Sub StartSending()
        If _Worker.IsBusy Then Return
        SetStatus(UploadStatus.Sending)
        _Worker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Sends the reports on the calling thread and returns the final status: NoInternet when the
    ''' service cannot be reached (nothing is marked reported then), OKFinished when every report
    ''' was accepted, FinishedWithErrors when some were refused, Canceled when cancelled.
    ''' </summary>
    Public Function Send(Optional cancelled As Func(Of Boolean) = Nothing, Optional progress As Action(Of Integer) = Nothing) As UploadStatus
        Dim failed As Integer = 0
        For i = 0 To _Errors.Count - 1
            If cancelled IsNot Nothing AndAlso cancelled() Then Return UploadStatus.Canceled
            Dim report = _Errors(i)
            If report.Reported Then Continue For
            Dim data As New Dictionary(Of String, String) From {
                {"guid", report.guid.ToString()},
                {"timestamp", report.Timestamp.ToString("o")},
                {"message", report.Message},
                {"source", report.Source},
                {"fulltext", report.FullTextPlusUserInfo},
                {"projectdata64", report.ProjectData64},
                {"screendata64", report.ScreenData64}}
            Dim response As New Dictionary(Of String, String)
            Select Case WebClient.GetResponse(WebClient.Services.SendErrorReport, data, response)
                Case WebClient.RequestServiceResult.RemoteServerSuccess
                    report.Reported = True
                    If report.File <> "" Then report.Save()
                Case WebClient.RequestServiceResult.RemoteServerNotFound
                    Return UploadStatus.NoInternet
                Case Else
                    failed += 1
            End Select
            If progress IsNot Nothing Then progress(i + 1)
        Next
        Return If(failed = 0, UploadStatus.OKFinished, UploadStatus.FinishedWithErrors)
    End Function

    Private Sub _Worker_DoWork(sender As Object, e As DoWorkEventArgs) Handles _Worker.DoWork
        e.Result = Send(Function() _Worker.CancellationPending, Sub(n) _Worker.ReportProgress(n))
    End Sub

    Private Sub _Worker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles _Worker.ProgressChanged
        Progress.Value = Math.Min(Progress.Maximum, e.ProgressPercentage)
    End Sub

    Private Sub _Worker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles _Worker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            SetStatus(UploadStatus.FinishedWithErrors)
        Else
            SetStatus(CType(e.Result, UploadStatus))
        End If
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        If _Worker.IsBusy Then
            _Worker.CancelAsync()
        Else
            SetStatus(UploadStatus.Canceled)
        End If
    End Sub

    Private Sub SetStatus(value As UploadStatus)
        _Status = value
        RaiseEvent StatusChanged(value)
    End Sub

End Class
End Namespace
