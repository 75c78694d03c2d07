' Shows one ErrorReport in a dialog, with its labels taken from a string file chosen by language.
' The constructor fills every field at once from the report. It decompresses any attached project
' data into text, and turns any screen data into an image through a temporary file. The report is
' kept in a field so the copy link can use its text later.
Imports VelmeMex.Imaging
Imports System.IO
Imports System.Net
Imports VelmeMex.Localization

Namespace ErrorReporting
Public Class frmErrorInfo
    Private _Exception As ErrorReport

    Private _Strings As LocalizedStrings

    Public Sub New(e As ErrorReport, Language As String)
        InitializeComponent()
        _Exception = e
        ' The language code is appended to the path, so "en" loads
        ' "ErrorReporting\ErrorReporting_en".
        _Strings = New LocalizedStrings("ErrorReporting\ErrorReporting_" & Language)

        Me.Text = _Strings.LocalizedString("Title")
        LabelMessage.Text = e.Message
        LabelTimestamp.Text = e.Timestamp.ToString()
        LabelFile.Text = e.File
        lblFile.Text = _Strings.LocalizedString("File")
        LabelOccured.Text = _Strings.LocalizedString("DateTime")
        LabelTitle.Text = _Strings.LocalizedString("Message")
        lblStatus.Text = _Strings.LocalizedString("Status")

        TextInfo.Text = e.FullText
        TextInfo2.Text = e.FullTextPlusUserInfo
        LabelStatus.Text = e.Status

        PictureBox1.Image = Utils.GetImage("common\magnify_folders_64.png")

        LinkCopy.Text = _Strings.LocalizedString("CopyToClipboard")
        ButtonClose.Text = _Strings.LocalizedString("Close")
        TabDetails.Text = _Strings.LocalizedString("Details")
        ' An empty string means no project data was attached, so TextProject is left as it is.
        If e.ProjectData64 <> "" Then
            Dim s = Compression.DecompressFromBase64(e.ProjectData64)
            TextProject.Text = s
        End If
        If e.ScreenData64 <> "" Then
            Dim s = Convert.FromBase64String(e.ScreenData64)
            ' The screen bytes are written to a temporary .jpg file, loaded as an image and then
            ' deleted.
            Dim Filepath = Applications.Application.Current.Folders.GetTempFilepath(".jpg", "", True)
            File.WriteAllBytes(Filepath, s)
            picScreen.Image = Utils.GetImageF(Filepath)
            File.Delete(Filepath)
        End If

        ' With a debugger attached, the tabbed details are shown instead of TextInfo2, which holds
        ' the text with user info.
        TabControl1.Visible = Debugger.IsAttached
        TextInfo2.Visible = Not Debugger.IsAttached
    End Sub

    ''' <summary>
    ''' Returns True only when a request to the base URL gets a response; any exception, such as a
    ''' network failure, gives False.
    ''' </summary>
    Private Shared Function ConnectionToInternetAvailable() As Boolean
        Dim BaseUrl As New Uri(TSystem.Net.WebClient.BaseUrl)

        'First, we need a WebRequest to the website
        Dim Request As WebRequest = WebRequest.Create(BaseUrl)

        'Will hold the response if the request is successful
        Dim Response As WebResponse = Nothing

        Try
            'Creates the Response from the content of the request.
            Response = Request.GetResponse()
            'The response was successful, close the response
            Response.Close()
            Request = Nothing

            Return True
        Catch ex As Exception
            'The attempt to contact the website was not successful
            Return False
        End Try

    End Function

    Private Sub LinkPrivacy_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Process.Start(TSystem.Net.WebClient.BaseUrlEl & "/company/contact/privacy")
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub LinkCopy_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkCopy.LinkClicked
        ' Copies FullText, not the version with user info that TextInfo2 shows.
        WindowsForms.Util.ClipboardSetText(_Exception.FullText)
    End Sub
End Class
End Namespace
