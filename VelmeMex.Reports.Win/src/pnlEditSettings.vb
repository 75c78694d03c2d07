' A user control that edits the report options of a Settings object, either as application-wide
' defaults or as per-project settings. The constructor binds the child controls to the settings
' under the "ReportSettings" key while _ChangeByCode is set, so loading the initial values does
' not count as a user edit. In application mode, each edit routed through Changed restarts Timer1,
' and its tick saves the settings. In project mode, edits from bound controls are passed to the
' owner through DataChanged along with their undo Command. Logo edits build their own undoable
' Commands, execute them at once, then refresh the bound controls.
Imports VelmeMex.Applications
Imports VelmeMex.Imaging
Imports VelmeMex.Licensing
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms

Public Class pnlEditSettings
    Inherits UserControl
    Implements IDataChanger
    Public Enum Modes
        ApplicationSettings
        ProjectSettings
    End Enum
    ''' <summary>
    ''' Raised with the Command and the control or panel that produced it, so the owner can record
    ''' the edit for undo.
    ''' </summary>
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    ''' <summary>
    ''' Set once in InitForm; it decides whether edits are saved by the timer or reported through
    ''' DataChanged.
    ''' </summary>
    Private _Mode As Modes
    ''' <summary>
    ''' True while the constructor runs, so handlers fired by InitializeComponent and data binding
    ''' return early instead of treating the loaded values as edits.
    ''' </summary>
    Private _ChangeByCode As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so that _Controls_ControlChangedData receives its ControlChangedData
    ''' events.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    Private _Settings As Settings
    ''' <summary>
    ''' _Settings must be assigned before InitForm, because binding and the logo button state both
    ''' read it; UpdateControls also runs before the flag is cleared.
    ''' </summary>
    Public Sub New(Settings As Settings, Mode As Modes, Optional SimpleSettings As Boolean = False)
        MyBase.New()
        _ChangeByCode = True
        Me.InitializeComponent()
        _Settings = Settings
        InitForm(Mode)
        If SimpleSettings Then
            HideExtras()
        End If
        LabelWarningFolderNotExists.Text = SimpleLocalization.L("This folder does not exists !!! Please correct it", "Δεν υπάρχει ο φάκελος αυτός !!!.  Παρακαλώ διορθώστε το")
        UpdateControls()
        _ChangeByCode = False
    End Sub
    Private Sub InitForm(mode As Modes)
        _Mode = mode
        ' The cover group and the "save as default" link only make sense for project settings.
        GroupCover.Visible = mode = Modes.ProjectSettings
        LinkSaveApplicationSettings.Visible = mode = Modes.ProjectSettings

        _Controls = New XControlList(Me, "Reports\pnlEditSettings", VelmeMex.Applications.Application.Current.Language, False)
        _Controls.Localize()
        _Controls.SetDatasource(_Settings, "ReportSettings")

        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
        SetIcons()
        ' The folder is changed only through the folder picker, which writes this text box from
        ' code.
        textExportFolder.ReadOnly = True
        VelmeMex.Applications.WindowsForms.Controls.AddToolTip(ButtonPasteLogoFromClipboard, _Controls.GetString("PasteFromClipboard"), 5000, 1000, 500, True, True)
        VelmeMex.Applications.WindowsForms.Controls.AddToolTip(ButtonClearLogo, _Controls.GetString("Remove"), 5000, 1000, 500, True, True)
        VelmeMex.Applications.WindowsForms.Controls.AddToolTip(ButtonSaveLogoAs, _Controls.GetString("SaveImage"), 5000, 1000, 500, True, True)
        ButtonSaveLogoAs.Enabled = _Settings.Logo IsNot Nothing
    End Sub
    Public Sub UpdateControls()
        ' Reloads every bound control from _Settings; needed after code changes the settings
        ' directly rather than through a control.
        _Controls.Update("")
        ButtonSaveLogoAs.Enabled = _Settings.Logo IsNot Nothing
        UpdateUnboundControls()
    End Sub
    Public Sub UpdateUnboundControls()
        ' The warning also shows when ExportFolder is Nothing, because Directory.Exists returns
        ' False for it.
        LabelWarningFolderNotExists.Visible = Not System.IO.Directory.Exists(_Settings.ExportFolder)
    End Sub
    Private Sub Changed()
        ' Ignores events caused by code-driven updates.
        If _ChangeByCode Then Exit Sub
        ButtonSaveLogoAs.Enabled = _Settings.Logo IsNot Nothing

        ' Switching the timer off and on restarts its interval, so three edits made within one
        ' interval lead to a single save after the last one.
        If _Mode = Modes.ApplicationSettings Then
            Timer1.Enabled = False
            Timer1.Enabled = True
        End If
    End Sub
    Private Sub SetIcons()
        ButtonClearLogo.Image = VelmeMex.Imaging.Utils.GetImage("Common\black_x_16.png")
        ButtonPasteLogoFromClipboard.Image = VelmeMex.Imaging.Utils.GetImage("Common\paste.png")
        ButtonSaveLogoAs.Image = VelmeMex.Imaging.Utils.GetImage("Common\export_16.png")
        ButtonExportFolderGoto.Image = VelmeMex.Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling first makes each restart give exactly one save attempt; a failure is reported
        ' but not retried.
        Timer1.Enabled = False
        If _Mode = Modes.ApplicationSettings Then
            Try
                _Settings.Save()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Save failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        ' Bound-control edits are forwarded only in project mode.
        If _Mode = Modes.ProjectSettings Then
            RaiseEvent DataChanged(cmd, sender)
        End If
    End Sub
    Private Sub optReportsDateType1_CheckedChanged(sender As Object, e As EventArgs) Handles optReportsDateType1.CheckedChanged
        ' The date picker is only shown for the date type that needs an explicit date.
        dtpReportsDate.Visible = optReportsDateType1.Checked
        Changed()
    End Sub
    Private Sub buttonSelectReportsFolder_Click(sender As Object, e As EventArgs) Handles buttonSelectReportsFolder.Click
        Dim tmp As String = VelmeMex.Applications.WindowsForms.Dialogs.SelectFolder(_Controls.GetString("Message_SelectFolderForReports"), _Settings.ExportFolder)
        ' A non-empty result is applied; writing the text box also fires TextChanged, and the
        ' folder warning is then recomputed for the new path.
        If tmp <> "" Then
            textExportFolder.Text = tmp
            Changed()
            UpdateUnboundControls()
        End If
    End Sub
    Private Sub buttonSelectCoverLogo_Click(sender As Object, e As EventArgs) Handles buttonSelectCoverLogo.Click
        Dim tmp As String = VelmeMex.Applications.WindowsForms.Dialogs.SelectFile(_Controls.GetString("CaptionSelectCoverLogo"), VelmeMex.Applications.Application.Current.Folders.MyDocumentsFolder, "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg", "")
        ' A cancelled dialog yields no existing file, so nothing changes.
        If System.IO.File.Exists(tmp) Then
            Dim img As Image = Image.FromFile(tmp)
            ' The image is scaled within a 600 by 600 limit before it is stored in the settings.
            img = Imaging.Utils.Resize(img, 600, 600, True)
            Dim cmd As Command
            ' Logo and LogoFileName are grouped into one Command so they are applied, and can be
            ' undone, together.
            Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)
            changes.Add(New VelmeMex.Undo.UndoableChange(_Settings, "Logo", img, _Settings.Logo, Nothing, ""))
            changes.Add(New VelmeMex.Undo.UndoableChange(_Settings, "LogoFileName", tmp, _Settings.LogoFileName, Nothing, ""))
            cmd = New Command(changes, "PrintSettings", Nothing, Nothing)
            ' The change is applied straight to _Settings, so the bound controls must be reloaded
            ' afterwards.
            cmd.Execute(False)
            _Controls.Update("")

            Changed()
            ' Logo edits are reported in both modes, unlike edits from bound controls.
            RaiseEvent DataChanged(cmd, Me)
        End If
    End Sub
    Private Sub ButtonPasteLogoFromClipboard_Click(sender As Object, e As EventArgs) Handles ButtonPasteLogoFromClipboard.Click
        Dim img As Image = VelmeMex.WindowsForms.Util.ClipboardGetImage()
        If img IsNot Nothing Then
            img = Imaging.Utils.Resize(img, 600, 600, True)
            Dim cmd As Command
            ' A pasted image replaces only Logo; LogoFileName keeps its previous value.
            cmd = New Command(New VelmeMex.Undo.UndoableChange(_Settings, "Logo", img, _Settings.Logo, Nothing, ""), "", Nothing, Nothing)
            cmd.Execute(False)
            _Controls.Update("")
            Changed()
            RaiseEvent DataChanged(cmd, Me)
        Else
            MessageBox.Show(_Controls.GetString("MessageNoImageInClipboard"), _Controls.GetString("CaptionCopyImageFromClipboard"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
    Private Sub ButtonClearLogo_Click(sender As Object, e As EventArgs) Handles ButtonClearLogo.Click
        Dim cmd As Command
        ' The old logo is kept in the change so the removal can be undone; Changed then disables
        ' the save-as button.
        cmd = New Command(New VelmeMex.Undo.UndoableChange(_Settings, "Logo", Nothing, _Settings.Logo, Nothing, ""), "", Nothing, Nothing)
        cmd.Execute(False)
        _Controls.Update("")
        Changed()

        RaiseEvent DataChanged(cmd, Me)
    End Sub
    Private Sub CheckBothSidesPrinting_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBothSidesPrinting.CheckedChanged
        ' Visibility is updated before the guard, so it also follows the value loaded during
        ' construction.
        CheckAlternatingHeaderFooter.Visible = CType(sender, CheckBox).Checked
        If _ChangeByCode Then Exit Sub
        Changed()
    End Sub
    Private Sub ButtonExportFolderGoto_Click(sender As Object, e As EventArgs) Handles ButtonExportFolderGoto.Click
        ' The folder path is wrapped in quotes so paths with spaces reach explorer as one
        ' argument.
        System.Diagnostics.Process.Start("explorer.exe", """" & _Settings.ExportFolder & """")
    End Sub
    Private Sub optReportsDateType2_CheckedChanged(sender As Object, e As EventArgs) Handles optReportsDateType2.CheckedChanged
        If _ChangeByCode Then Exit Sub
        Changed()
    End Sub

    Private Sub optReportsDateType0_CheckedChanged(sender As Object, e As EventArgs) Handles optReportsDateType0.CheckedChanged
        If _ChangeByCode Then Exit Sub
        Changed()
    End Sub

    Private Sub dtpReportsDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpReportsDate.ValueChanged
        If _ChangeByCode Then Exit Sub
        Changed()
    End Sub

    Private Sub checkEndSectionOnEvenPage_CheckedChanged(sender As Object, e As EventArgs)
        If _ChangeByCode Then Exit Sub
        Changed()
    End Sub

    Private Sub CheckAlternatingHeaderFooter_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAlternatingHeaderFooter.CheckedChanged
        If _ChangeByCode Then Exit Sub
        Changed()
    End Sub

    Private Sub textExportFolder_TextChanged(sender As Object, e As EventArgs) Handles textExportFolder.TextChanged
        If _ChangeByCode Then Exit Sub
        Changed()
    End Sub
    Private Sub LinkSaveApplicationSettings_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkSaveApplicationSettings.LinkClicked
        Try
            Dim msg As String = _Controls.GetString("MessageSetAsDefault")
            Dim cap As String = _Controls.GetString("DefaultValues")
            ' Settings are saved only when the user answers Yes.
            If MessageBox.Show(msg, cap, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                _Settings.Save()
            End If
        Catch ex As Exception
            Dim msg As String = ""
            ' The exception message is included only for these two license ids; all other users
            ' see the generic text.
            If License.Instance.Id = "62716091" OrElse License.Instance.Id = "62716042" Then
                msg = vbCrLf & ex.Message
            End If
            If _Settings Is Nothing Then
                msg = "_settings=Nothing "
            End If
            If _Settings Is Nothing Then
                msg &= "_settings=Nothing"
            End If
            MessageBox.Show("Unknown error: " & msg, "Unknown error.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub ButtonSaveLogoAs_Click(sender As Object, e As EventArgs) Handles ButtonSaveLogoAs.Click
        Using wtr As SaveFileDialog = New SaveFileDialog()
        Dim img As Image = Nothing
        Dim opt As Boolean = True
        ' The logo is picked up only when the click came from ButtonSaveLogoAs.
        If opt = (sender Is ButtonSaveLogoAs) Then
            wtr.FileName = "Logo"
            img = _Settings.Logo
        End If
        wtr.Filter = "JPEG Files|*.jpg"

        If wtr.ShowDialog() = DialogResult.OK Then
            ' If there is no logo, confirming the dialog writes nothing.
            If img IsNot Nothing Then
                Try
                    ' The image is always written as JPEG, whatever file name the user typed.
                    img.Save(wtr.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                Catch ex As Exception
                    MessageBox.Show("Unknown error.", "Save failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End If
        End Using
    End Sub
    ''' <summary>
    ''' Simple mode shrinks the cover group to 72 pixels and hides the extra subtitles and the
    ''' export options.
    ''' </summary>
    Private Sub HideExtras()
        GroupCover.Height = 72
        textSubtitle2.Visible = False
        LabelSubtitle2.Visible = False
        textSubtitle3.Visible = False
        LabelSubtitle3.Visible = False
        GroupExport.Visible = False
    End Sub
End Class
