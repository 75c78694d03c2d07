' Asks, at start-up, what to do about the libraries backup, showing the last backup date from
' Libraries.Settings. Each button handler stores its choice in _Action, sets DialogResult and
' closes. The caller reads Action after the dialog returns. Enter presses Back up now and Esc
' presses Later.
Imports VelmeMex.Applications

''' <summary>
''' Reminds the user, at start-up, to back up the libraries. Action tells the main form what the
''' user chose: open the libraries and back up now, open the backup settings, or nothing.
''' </summary>
Public Class frmBackupReminder
    Inherits Form

    Public Enum Actions
        NoAction
        OpenLibrariesAndProposeBackup
        OpenLibrariesAndProposeBackupSettings
    End Enum

    ''' <summary>
    ''' Starts as NoAction, so closing with the title-bar close box reports nothing to do.
    ''' </summary>
    Private _Action As Actions = Actions.NoAction
    Private WithEvents btnBackup As New Button
    Private WithEvents btnSettings As New Button
    Private WithEvents btnLater As New Button
    Private ReadOnly lblMessage As New Label

    Public Sub New()
        Name = "frmBackupReminder"
        Text = SimpleLocalization.L("Libraries backup", "Αντίγραφο ασφαλείας βιβλιοθηκών")
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(480, 150)

        Dim s = Libraries.Settings.Instance
        lblMessage.SetBounds(16, 16, 448, 60)
        ' The :d format gives the short date of the current culture.
        lblMessage.Text = SimpleLocalization.L($"The libraries were last backed up on {s.LastBackupDate:d}. Do you want to back them up now?",
                                               $"Το τελευταίο αντίγραφο ασφαλείας των βιβλιοθηκών έγινε στις {s.LastBackupDate:d}. Θέλετε να πάρετε αντίγραφο τώρα;")
        btnBackup.SetBounds(16, 100, 140, 30)
        btnBackup.Text = SimpleLocalization.L("Back up now", "Αντίγραφο τώρα")
        btnSettings.SetBounds(166, 100, 140, 30)
        btnSettings.Text = SimpleLocalization.L("Backup settings", "Ρυθμίσεις αντιγράφων")
        btnLater.SetBounds(324, 100, 140, 30)
        btnLater.Text = SimpleLocalization.L("Later", "Αργότερα")
        Controls.AddRange(New Control() {lblMessage, btnBackup, btnSettings, btnLater})
        AcceptButton = btnBackup
        CancelButton = btnLater
    End Sub

    Public ReadOnly Property Action As Actions
        Get
            Return _Action
        End Get
    End Property

    Private Sub btnBackup_Click(sender As Object, e As EventArgs) Handles btnBackup.Click
        _Action = Actions.OpenLibrariesAndProposeBackup
        ' Back up and Settings both return OK; only Action tells them apart.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        _Action = Actions.OpenLibrariesAndProposeBackupSettings
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnLater_Click(sender As Object, e As EventArgs) Handles btnLater.Click
        _Action = Actions.NoAction
        ' Later returns Cancel, the same result as the close box.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
