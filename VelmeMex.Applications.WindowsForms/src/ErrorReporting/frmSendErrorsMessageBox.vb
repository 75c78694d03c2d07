' Asks the user whether to send error reports, with localized text and a link to the privacy page.
' The caller passes the language, which picks the string resource, and the application label,
' which goes into the title. The Yes and No buttons set the matching DialogResult and close the
' form. The caller reads that result to decide whether to send.
Imports VelmeMex.Localization
Imports System.Windows.Forms

Namespace ErrorReporting
Public Class frmSendErrorsMessageBox
    Private _Strings As LocalizedStrings
    Public Sub New(ByVal language As String, ByVal applicationLabel As String)

        ' This call is required by the designer.
        InitializeComponent()

        _Strings = New LocalizedStrings("ErrorReporting\" & "ErrorReporting_" & language)

        ButtonYes.Text = _Strings.LocalizedString("ButtonYes")
        ButtonNo.Text = _Strings.LocalizedString("ButtonNo")
        LabelHelpUsSendReports.Text = _Strings.LocalizedString("LabelHelpUsSendReports")
        LinkPrivacy.Text = _Strings.LocalizedString("Privacy")
        Me.PictureBox1.Image = VelmeMex.Imaging.Utils.GetImage("common\bubble_128.png")

        ' The localized title holds "@" as a placeholder; every occurrence is replaced with the
        ' application label.
        Me.Text = _Strings.LocalizedString("TitleHelpUs").Replace("@", applicationLabel)

        ' Add any initialization after the InitializeComponent() call.
        Me.BringToFront()
    End Sub

#Region "Controls"
    Private Sub ButtonYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonYes.Click
        ' Yes is the only result that means consent; closing the window any other way gives a
        ' non-Yes result.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub ButtonNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNo.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub LinkPrivacy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkPrivacy.LinkClicked
        ' Process.Start on a URL opens it with the system's default handler, normally the browser.
        Process.Start(VelmeMex.TSystem.Net.WebClient.BaseUrlEl & "/company/contact/privacy")
    End Sub
#End Region
End Class
End Namespace
