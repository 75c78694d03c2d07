' Shows a progress dialog with a title, a message, an icon picked from WaitImages and two progress
' bars; with ShowVDraw a VectorDraw control takes the icon's place to preview a drawing. Callers
' build the form, then call UpdateMessage and UpdatePartialGauge as their work advances. Each
' update repaints and pumps the message loop, so the dialog stays current while that work runs on
' the UI thread. Cancel does not close the form; it raises CancelButtonClick for the caller to act
' on.
Imports VelmeMex.Imaging
Namespace Applications.WindowsForms
Public Class WaitFormAdvanced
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
    End Enum
    Public Event CancelButtonClick(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Next frame number for Timer1_Tick, kept within 1 to 12.
    ''' </summary>
    Private _WaitNo As Integer = 1
    Dim _VD As VectorDraw.Professional.Control.VectorDrawBaseControl
    ''' <summary>
    ''' Only Books, Gear, Keys, Wait, Mail and GlobeCable choose an image file; the other choices
    ''' leave file unchanged. Only Wait enables Timer1.
    ''' </summary>
    Sub New(ByVal sInitialTitle As String, ByVal sInitialMessage As String, Icon As WaitImages, Optional ByVal GaugeMax As Integer = 0, Optional ShowVDraw As Boolean = False)
        InitializeComponent()
        Dim file As String = ""
        Select Case Icon
            Case WaitFormAdvanced.WaitImages.Books
                file = "Common\books50x50.png"
            Case WaitFormAdvanced.WaitImages.ComputerTalks
            Case WaitFormAdvanced.WaitImages.Config
            Case WaitFormAdvanced.WaitImages.Display
            Case WaitFormAdvanced.WaitImages.Folder
            Case WaitFormAdvanced.WaitImages.Fonts
            Case WaitFormAdvanced.WaitImages.Gear
                file = "Common\gear48x48.png"
            Case WaitFormAdvanced.WaitImages.Hasp
            Case WaitFormAdvanced.WaitImages.Image
            Case WaitFormAdvanced.WaitImages.Keys
                file = "Common\keys2.png"
            Case WaitFormAdvanced.WaitImages.Money
            Case WaitFormAdvanced.WaitImages.Network
            Case WaitFormAdvanced.WaitImages.Pie1
            Case WaitFormAdvanced.WaitImages.Pie2
            Case WaitFormAdvanced.WaitImages.Suitcase
            Case WaitFormAdvanced.WaitImages.TrafficLight
            Case WaitFormAdvanced.WaitImages.Wait
                file = "Common\wait1.png"
                Timer1.Enabled = True
            Case WaitFormAdvanced.WaitImages.Mail
                file = "Common\Mail_32x32.png"
            Case WaitFormAdvanced.WaitImages.Sxediastirio
            Case WaitFormAdvanced.WaitImages.Database
            Case WaitFormAdvanced.WaitImages.GlobeCable
                file = "Common\globe_cable_256.png"
        End Select
        Me.Text = sInitialTitle
        _Label1.Text = sInitialMessage
        pic.Image = Utils.GetImage(file)
        ' The VectorDraw control is created only here, so _VD stays Nothing unless ShowVDraw is
        ' True.
        If ShowVDraw = True Then
            _VD = New VectorDraw.Professional.Control.VectorDrawBaseControl
            _VD.Location = New Point(24, 21)
            _VD.Height = 48
            _VD.Width = 85
            _VD.BringToFront()
            Me.GroupBox1.Controls.Add(_VD)
            Me.pic.Visible = False
        End If
        VdInit.SetGlobalProperties(_VD)
        Me.Cursor = Cursors.WaitCursor
    End Sub

    ''' <summary>
    ''' An empty title or message and a negative percent mean "leave unchanged", so this method
    ''' cannot clear the text to blank. A percent outside the bar's Minimum..Maximum makes the
    ''' ProgressBar throw.
    ''' </summary>
    Public Sub UpdateMessage(Optional ByVal sTitle As String = "",
                             Optional ByVal sMessage As String = "",
                             Optional ByVal nGaugePercent As Integer = -1)
        If sTitle <> "" Then Me.Text = sTitle
        If sMessage <> "" Then _Label1.Text = sMessage
        If nGaugePercent > -1 Then
            _prg.Visible = True
            _prg.Value = nGaugePercent
            _prg.Visible = True
        End If
        ' Refresh followed by DoEvents makes the new values paint even while the caller keeps the
        ' UI thread busy.
        Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Pass VDDoc only on a form built with ShowVDraw True, since only then does _VD exist. The
    ''' document is made active, zoomed to its extents and redrawn before the partial bar moves.
    ''' </summary>
    Public Sub UpdatePartialGauge(ByVal nPartialGaugePercent As Integer, Optional ByVal VDDoc As VectorDraw.Professional.vdObjects.vdDocument = Nothing)
        If VDDoc IsNot Nothing Then
            _VD.SetActiveDocument(VDDoc)
            VDDoc.ZoomExtents()
            VDDoc.Redraw(True)
        End If
        _prgPartial.Visible = True
        _prgPartial.Value = nPartialGaugePercent
        _prgPartial.Visible = True
        Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Loads frames wait1 to wait12 in turn. After frame 12 is shown, _WaitNo becomes 13 and resets
    ''' to 1, so the next tick shows wait1 again.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim file As String
        file = "Common\wait" & _WaitNo & ".png"
        pic.Image = Utils.GetImage(file)
        pic.Refresh()
        System.Windows.Forms.Application.DoEvents()
        _WaitNo += 1
        If _WaitNo = 13 Then _WaitNo = 1
    End Sub
    Private Sub WaitForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Show()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The form itself is passed as sender, so handlers can reach the dialog.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent CancelButtonClick(Me, e)
    End Sub
End Class
End Namespace
