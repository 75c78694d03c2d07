' Tells the user an unhandled error happened and asks whether to send its report. The form keeps
' the ErrorReport so the details link can show it in frmErrorInfo, in the same language. The Send
' and Do Not Send buttons only set DialogResult. On a modal form that ends ShowDialog, so the
' caller gets Yes or No.
Imports System.Windows.Forms
Imports VelmeMex.Localization
Imports VelmeMex.Localization.WindowsForms

Namespace ErrorReporting
Public Class frmUnhandledException
    Private _Strings As LocalizedStrings
    Private _tex As ErrorReport
    Private _Language As String
    Private _CloseApp As Boolean


    Public Sub New(ByVal tex As ErrorReport, ByVal language As String)

        ' This call is required by the designer.
        InitializeComponent()

        _Language = language

        _Strings = New LocalizedStrings("ErrorReporting\" & "ErrorReporting_" & language)

        _tex = tex

        Localization.WindowsForms.Util.Localize(Me, _Strings, False)

        ' Set after the general localization pass, so this text wins over whatever that pass
        ' assigned to the label.
        Me.LabelUnkownError.Text = _Strings.LocalizedString("LabelUnkownError")

        ' The report's Source is appended directly to the localized title, with no separator added
        ' here.
        Me.Text = _Strings.LocalizedString("UnhandledExceptionTitle") & tex.Source

        ' Starts at None; only the two buttons below set a definite answer.
        Me.DialogResult = Windows.Forms.DialogResult.None
    End Sub


    Private Sub LinkPrivacy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Process.Start(VelmeMex.TSystem.Net.WebClient.BaseUrlEl & "/company/contact/privacy")
    End Sub

    Private Sub UploadStatusChanged(ByVal p As pnlSendErrorReports.UploadStatus)

        Select Case p
            Case pnlSendErrorReports.UploadStatus.NoInternet, _
                  pnlSendErrorReports.UploadStatus.OKFinished, _
                  pnlSendErrorReports.UploadStatus.Canceled, _
                  pnlSendErrorReports.UploadStatus.FinishedWithErrors
                If Me._CloseApp Then
                    Me.DialogResult = windows.Forms.DialogResult.Yes
                Else
                    Me.DialogResult = windows.Forms.DialogResult.No
                End If
                Me.Close()
        End Select

    End Sub

    Private Sub ButtonSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSend.Click
        ' No Close call is needed: giving a modal form a DialogResult other than None ends
        ' ShowDialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub ButtonDoNotSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDoNotSend.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
    End Sub

    Private Sub LinkLabelDetails_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelDetails.LinkClicked
        ' Using disposes the details form afterwards, because a form shown with ShowDialog is not
        ' disposed when it closes.
        Using frm As New frmErrorInfo(_tex, _Language)

            frm.ShowDialog()
        End Using

    End Sub
End Class
End Namespace
