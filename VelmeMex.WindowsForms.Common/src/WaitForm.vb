Imports VelmeMex.TSystem
Imports VelmeMex.Imaging

Public Class WaitForm
    ''' <summary>
    ''' Animation frame counter, cycling through 1 to 12.
    ''' </summary>
    Dim _WaitNo As Integer = 1
    Sub New(ByVal sInitialTitle As String, ByVal sInitialMessage As String, ByVal Icon As WaitImages, Optional ByVal GaugeMax As Integer = 0)

        ' This call is required by the designer.
        InitializeComponent()

        ' A GaugeMax of 0 or less keeps the ProgressBar default Maximum of 100.
        If GaugeMax > 0 Then progressBar.Maximum = GaugeMax

        Dim sImageFilename As String = ""

        ' Only Wait enables the timer animation; several icons map to no file name.
        Select Case Icon
            Case WaitImages.Books
                sImageFilename = "Common\books50x50.png"
            Case WaitImages.ComputerTalks

            Case WaitImages.Config

            Case WaitImages.Display

            Case WaitImages.Folder

            Case WaitImages.Fonts

            Case WaitImages.Gear
                sImageFilename = "Common\gear48x48.png"
            Case WaitImages.Hasp

            Case WaitImages.Image

            Case WaitImages.Keys
                sImageFilename = "Common\keys2.png"
            Case WaitImages.Money

            Case WaitImages.Network

            Case WaitImages.Pie1

            Case WaitImages.Pie2

            Case WaitImages.Suitcase

            Case WaitImages.TrafficLight

            Case WaitImages.Wait
                sImageFilename = "Common\wait1.png"
                Timer1.Enabled = True
            Case WaitImages.Mail
                sImageFilename = "Common\Mail_32x32.png"
            Case WaitImages.Sxediastirio
                sImageFilename = "Common\drawing_pencil_64.png"
            Case WaitImages.Database

            Case WaitImages.GlobeCable
                sImageFilename = "Common\globe_cable_256.png"
        End Select
        Text = sInitialTitle
        LabelMessage.Text = sInitialMessage

        pic.Image = VelmeMex.Imaging.Utils.GetImage(sImageFilename)

        Me.UseWaitCursor = True

    End Sub

    Enum WaitImages
        Wait
        Keys
        Gear
        Display
        Folder
        Image
        Hasp
        Network
        Suitcase
        Config
        Money
        TrafficLight
        Fonts
        Pie1
        Pie2
        ComputerTalks
        Books
        Mail
        Sxediastirio
        Database
        GlobeCable
        ''' <summary>Adding an item to a list (shown with the settings image).</summary>
        AddParameterToList = Config
        ''' <summary>Loading libraries (shown with the books image).</summary>
        Libraries = Books
        ''' <summary>The plain wait image, at 32 x 32 pixels.</summary>
        _32x32 = Wait
        ''' <summary>The wait image under other names: an arrow with the wait image, a progress wait.</summary>
        ArrowWait = Wait
        progress = Wait
        ''' <summary>Deleting; no picture of its own, as Money or Network.</summary>
        Delete = GlobeCable + 1
    End Enum

    ''' <summary>
    ''' Empty strings and -1 mean leave unchanged; 0 is a valid gauge value and maximum.
    ''' </summary>
    Public Sub UpdateMessage(Optional ByVal sTitle As String = "", Optional ByVal sMessage As String = "", Optional ByVal nGaugePercent As Integer = -1, Optional ByVal nGaugeMax As Integer = -1)

        If sTitle <> "" Then Me.Text = sTitle

        If sMessage <> "" Then LabelMessage.Text = sMessage

        If nGaugeMax > -1 Then progressBar.Maximum = nGaugeMax

        ' Despite its name, nGaugePercent is a raw value checked against Maximum and not scaled. A
        ' value outside Minimum to Maximum makes ProgressBar throw, so pass nGaugeMax in the same
        ' call when raising it.
        If nGaugePercent > -1 Then
            progressBar.Visible = True
            progressBar.Value = nGaugePercent
            progressBar.Visible = True
        End If

        Refresh()
        ' DoEvents lets the repaint appear while the caller keeps the UI thread busy.
        Application.DoEvents()

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim sImageFilename As String
        ' Frames load as wait1.png to wait12.png, from the Common folder the constructor uses.
        sImageFilename = "Common\wait" & _WaitNo & ".png"
        pic.Image = VelmeMex.Imaging.Utils.GetImage(sImageFilename)
        pic.Refresh()
        _WaitNo += 1
        If _WaitNo = 13 Then _WaitNo = 1
    End Sub

    Private Sub WaitForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Goes through the Show overload below, which does nothing under unit tests.
        Me.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Overloads hides Form.Show only for calls made through a WaitForm reference. Calls through
    ''' Form or Control skip the unit-test guard.
    ''' </summary>
    Public Overloads Sub Show()

        'this form must not be displayed when unit tests are running
        If UnitTestsUtil.InUnitTests Then
            Return
        End If

        MyBase.Show()
    End Sub

End Class
