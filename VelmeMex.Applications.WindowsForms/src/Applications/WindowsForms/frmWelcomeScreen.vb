' Builds a welcome form that offers a set of buttons chosen by license status, video availability
' and sample count. It records which button the user clicked so the caller can act on it after the
' form closes. The constructor localizes the form, picks and orders the buttons through GetButtons
' and ShowButtons, and loads the startup checkbox from the settings. While it does this,
' _ChangeByCode is set so the checkbox handler does not save anything. Hovering a button swaps the
' info label and picture for that button, and moving off restores the welcome message.
Imports VelmeMex.Imaging
Imports VelmeMex.Localization

Namespace Applications.WindowsForms
Public Class frmWelcomeScreen

    ''' <summary>
    ''' Settings object passed in by the caller; the checkbox handler writes to it and saves it.
    ''' </summary>
    Private settings As AppSettings

    Private applicationLabel As String
    ''' <summary>
    ''' Only its Count is read, to decide whether the Samples button is offered.
    ''' </summary>
    Private sampleProjects As List(Of SampleProject)
    ''' <summary>
    ''' Starts at 0, which matches no Choices member, and stays 0 if the form closes without one of
    ''' the choice buttons being clicked.
    ''' </summary>
    Private _Choice As Choices
    Private _Strings As LocalizedStrings
    Private hasVideoTutorials As Boolean

    Public Sub New(ByVal applicationLabel As String, ByVal language As String, ByVal samples As List(Of SampleProject), ByVal hasVideoTutorials As Boolean,
                   appSettings As AppSettings)
        ' Set before the checkbox is assigned at the end of the constructor, so that assignment
        ' does not fire a save; it is cleared again as the last step.
        _ChangeByCode = True

        InitializeComponent()

        settings = appSettings

        Me.applicationLabel = applicationLabel
        ' The language code is appended to the resource name, so "en" loads
        ' "Welcome\frmWelcomeScreen_en".
        _Strings = New LocalizedStrings("Welcome\frmWelcomeScreen_" & language)
        Localization.WindowsForms.Util.Localize(Me, _Strings, False)

        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)

        sampleProjects = samples

        Me.hasVideoTutorials = hasVideoTutorials

        ' Must run after sampleProjects and hasVideoTutorials are assigned, because GetButtons
        ' reads both.
        ShowButtons(GetButtons)

        PicInfo.Image = GetImage("Welcome")

        Me.Text = _Strings.LocalizedString("WelcomeTo") & " " & applicationLabel & "!"

        LabelInfo.Text = _Strings.LocalizedString("WelcomeTo") & System.Environment.NewLine & applicationLabel & "!"
        ' The welcome text uses size 14; button hovers drop it to 9 and MouseLeave restores 14.
        LabelInfo.Font = New Font(LabelInfo.Font.FontFamily, 14)

        CheckShowOnStartup.Checked = appSettings.ShowWelcomeScreenOnStartup

        _ChangeByCode = False
    End Sub

    ''' <summary>
    ''' The license status picks the leading buttons: TRIAL gives Activate, EXPIRED gives Renew, Ok
    ''' gives New and Open, and any other status gives none. Videos and Samples are then appended,
    ''' so a trial with videos and two samples yields Activate, Videos, Samples.
    ''' </summary>
    Private Function GetButtons() As List(Of Button)
        Dim Buttons As New List(Of Button)

        Select Case VelmeMex.Licensing.License.Instance.Status
            Case Licensing.Status.TRIAL
                Buttons.Add(Me.ButtonActivate)
            Case Licensing.Status.EXPIRED
                Buttons.Add(Me.ButtonRenew)
            Case Licensing.Status.Ok
                Buttons.Add(Me.ButtonNewProject)
                Buttons.Add(Me.ButtonOpenProject)
        End Select
        If hasVideoTutorials Then Buttons.Add(Me.ButtonVideos)
        If sampleProjects.Count > 0 Then Buttons.Add(Me.ButtonSamples)

        Return Buttons
    End Function

    ''' <summary>
    ''' Hides every child of the panel, then shows only the given buttons in list order. Each call
    ''' also adds 5 points to a button's font and prefixes spaces to its text, so calling it twice
    ''' on the same buttons would compound both.
    ''' </summary>
    Private Sub ShowButtons(ByVal Buttons As List(Of Button))
        For Each Control As Control In Me.FlowLayoutPanel1.Controls
            Control.Visible = False
        Next
        Dim I As Integer

        For I = 0 To Buttons.Count - 1
            Dim B As Button = Buttons(I)
            Me.FlowLayoutPanel1.Controls.SetChildIndex(B, I)
            B.Visible = True
            B.Font = New Font(B.Font.FontFamily, B.Font.Size + 5)
            B.Image = Utils.GetImage("Welcome\arrow_32.png")
            B.Text = "        " & B.Text
        Next
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the hovered button's Name to build the text key, so ButtonVideos looks up
    ''' "ButtonVideos_Info", and GetImage maps the same name to video_256.png. ButtonRenew is not in
    ''' the Handles list.
    ''' </summary>
    Private Sub Button_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewProject.MouseEnter, ButtonSamples.MouseEnter, ButtonActivate.MouseEnter, ButtonVideos.MouseEnter, ButtonOpenProject.MouseEnter
        Dim Control As Button = sender

        LabelInfo.Text = _Strings.LocalizedString(Control.Name & "_Info")
        PicInfo.Image = GetImage(Control.Name)
        Control.Image = Utils.GetImage("Welcome\arrow_dark_32.png")
        LabelInfo.Font = New Font(LabelInfo.Font.FontFamily, 9)
        Me.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Restores the same text, size and picture the constructor set, and puts back the light arrow.
    ''' </summary>
    Private Sub Button_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewProject.MouseLeave, ButtonSamples.MouseLeave, ButtonActivate.MouseLeave, ButtonVideos.MouseLeave, ButtonOpenProject.MouseLeave
        LabelInfo.Text = _Strings.LocalizedString("WelcomeTo") & System.Environment.NewLine & applicationLabel & "!"
        LabelInfo.Font = New Font(LabelInfo.Font.FontFamily, 14)
        PicInfo.Image = GetImage("Welcome")
        Dim Control As Button = sender
        Control.Image = Utils.GetImage("Welcome\arrow_32.png")
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Read by the caller after the form closes to learn which action was picked.
    ''' </summary>
    Public ReadOnly Property Choice() As Choices
        Get
            Return _Choice
        End Get
    End Property

    Private Sub ButtonActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonActivate.Click
        _Choice = Choices.ActivateLicense
        Me.Close()
    End Sub

    Private Sub ButtonVideos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVideos.Click
        _Choice = Choices.WatchVideos
        Me.Close()
    End Sub

    Private Sub ButtonSamples_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSamples.Click
        _Choice = Choices.BrowseSamples
        Me.Close()
    End Sub

    Private Sub ButtonNewProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewProject.Click
        _Choice = Choices.NewProject
        Me.Close()
    End Sub

    Private Sub ButtonOpenProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenProject.Click
        _Choice = Choices.OpenProject
        Me.Close()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the web client's base address with the shell's default handler.
        System.Diagnostics.Process.Start(VelmeMex.TSystem.Net.WebClient.BaseUrl)
    End Sub

    Private Sub PictureBox1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Hand
        PicInfo.Image = GetImage("Globe")
        LabelInfo.Text = _Strings.LocalizedString("VisitOnline")
        LabelInfo.Font = New Font(LabelInfo.Font.FontFamily, 9)
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub PictureBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Matches the name case-insensitively, so "ButtonActivate" selects key_256.png, and any
    ''' unmatched name such as "Welcome" falls back to bubble_256.png.
    ''' </summary>
    Private Function GetImage(ByVal Action As String) As Image
        Dim Filename As String = "bubble_256.png"
        Select Case Action.ToLowerInvariant
            Case "buttonactivate"
                Filename = "key_256.png"
            Case "buttonnewproject"
                Filename = "page_256.png"
            Case "buttonvideos"
                Filename = "video_256.png"
            Case "buttonsamples"
                Filename = "house_256.png"
            Case "buttonopenproject"
                Filename = "open_256.png"
            Case "globe"
                Filename = "globe_256.png"
            Case "renew"
                Filename = "renew_256.png"
        End Select
        Return Utils.GetImage("Welcome\" & Filename)
    End Function

    Private _ChangeByCode As Boolean = False
    ''' <summary>
    ''' Each user toggle is saved immediately; changes made while _ChangeByCode is set are ignored.
    ''' </summary>
    Private Sub CheckShowOnStartup_CheckedChanged(sender As Object, e As EventArgs) Handles CheckShowOnStartup.CheckedChanged
        If _ChangeByCode Then Return

        settings.ShowWelcomeScreenOnStartup = CheckShowOnStartup.Checked
        settings.Save()
    End Sub

    ''' <summary>
    ''' Numbering starts at 1, so the default value 0 of _Choice is distinct from every member.
    ''' </summary>
    Public Enum Choices
        ActivateLicense = 1
        WatchVideos = 2
        BrowseSamples = 3
        NewProject = 4
        OpenProject = 5
        NoChoice = 6
    End Enum

End Class
End Namespace
