' Shows a progress dialog that uploads a list of error reports and closes itself when the upload
' ends. The constructor builds a pnlSendErrorReports panel for the reports and subscribes to its
' StatusChanged event. The shadowing ShowDialog starts sending before entering the modal loop.
' When the panel reports a final status, UploadStatusChanged closes the form.
Imports VelmeMex.Localization

Namespace ErrorReporting
Public Class frmSendErrorReports
    Private _pnlSend As pnlSendErrorReports
    Private _Strings As LocalizedStrings

    Public Sub New(ByVal Errors As IList(Of ErrorReport))
        ' This call is required by the designer.
        InitializeComponent()

        ' The resource name follows the current application language, e.g. "en" gives
        ' "ErrorReporting\ErrorReporting_en".
        _Strings = New LocalizedStrings("ErrorReporting\" & "ErrorReporting_" & VelmeMex.Applications.Application.Current.Language)

        Me.Text = _Strings.LocalizedString("Sending")
        ' Add any initialization after the InitializeComponent() call.
        _pnlSend = New pnlSendErrorReports(Errors)
        Me.Controls.Add(_pnlSend)
        AddHandler _pnlSend.StatusChanged, AddressOf UploadStatusChanged
        Me.BringToFront()
    End Sub

    Private Sub UploadStatusChanged(ByVal Status As pnlSendErrorReports.UploadStatus)
        Select Case Status
            Case pnlSendErrorReports.UploadStatus.NoInternet, _
                pnlSendErrorReports.UploadStatus.OKFinished, _
                pnlSendErrorReports.UploadStatus.Canceled, _
                pnlSendErrorReports.UploadStatus.FinishedWithErrors
                ' All four final statuses, including failures and cancel, end with OK, so the
                ' caller cannot tell the outcome from the result.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
        End Select
    End Sub


    ''' <summary>
    ''' Declared Shadows rather than Overrides, so sending starts only when the call is made through
    ''' a frmSendErrorReports reference.
    ''' </summary>
    Public Shadows Function ShowDialog() As Windows.Forms.DialogResult
        _pnlSend.StartSending()

        Return MyBase.ShowDialog()
    End Function

End Class

End Namespace
