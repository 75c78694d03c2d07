' Shows and edits the backup fields of Libraries.Settings.Instance. The reminder switch and day
' count are saved as soon as the user changes them. The folder box is stored only when a backup
' succeeds. btnBackup gets a folder, asking for one if the box is empty, and calls BackupTo.
' BackupTo copies the top-level library files, records the date and folder, saves the settings and
' refreshes the last-backup label. _ChangeByCode keeps the constructor's initial assignments from
' being saved back.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms

''' <summary>
''' Backup of the user's libraries: the reminder settings (on/off, every how many days), the last
''' backup, and a button that copies the library files into a chosen folder. Shown in the
''' libraries form and on the start page.
''' </summary>
Public Class pnlBackup
    Inherits UserControl

    Private WithEvents chkRemind As New CheckBox
    Private WithEvents numDays As New NumericUpDown
    Private ReadOnly lblDays As New Label
    Private ReadOnly lblLastBackup As New Label
    Private ReadOnly txtFolder As New TextBox
    Private WithEvents btnBrowse As New Button
    Private WithEvents btnBackup As New Button
    ''' <summary>
    ''' True while New assigns the initial values, so their change events do not call Save; New
    ''' clears it at its end.
    ''' </summary>
    Private _ChangeByCode As Boolean = True

    Public Sub New()
        Name = "pnlBackup"
        BackColor = Color.White
        Dim s = Libraries.Settings.Instance

        chkRemind.SetBounds(16, 16, 420, 24)
        chkRemind.Text = SimpleLocalization.L("Remind me to back up the libraries", "Υπενθύμιση για αντίγραφο ασφαλείας των βιβλιοθηκών")
        chkRemind.Checked = s.RemindBackup

        lblDays.SetBounds(36, 48, 200, 20)
        lblDays.Text = SimpleLocalization.L("Every (days):", "Κάθε (ημέρες):")
        numDays.SetBounds(240, 46, 80, 20)
        numDays.Minimum = 1
        numDays.Maximum = 365
        ' Clamped because NumericUpDown throws on an out-of-range value; a stored interval of 0
        ' shows as 1 but is not saved until the user changes it.
        numDays.Value = System.Math.Max(1, System.Math.Min(365, s.RemindBackupDaysInterval))
        numDays.Enabled = s.RemindBackup

        lblLastBackup.SetBounds(16, 84, 500, 20)

        txtFolder.SetBounds(16, 116, 420, 22)
        txtFolder.Text = s.LastBackupFolder
        btnBrowse.SetBounds(442, 114, 32, 24)
        btnBrowse.Text = "..."

        btnBackup.SetBounds(16, 150, 200, 30)
        btnBackup.Text = SimpleLocalization.L("Back up now", "Λήψη αντιγράφου τώρα")

        Controls.AddRange(New Control() {chkRemind, lblDays, numDays, lblLastBackup, txtFolder, btnBrowse, btnBackup})
        ShowLastBackup()
        _ChangeByCode = False
    End Sub

    Private Sub ShowLastBackup()
        Dim s = Libraries.Settings.Instance
        ' "-" stands for no recorded folder.
        Dim folder = If(s.LastBackupFolder = "", "-", s.LastBackupFolder)
        lblLastBackup.Text = SimpleLocalization.L("Last backup: ", "Τελευταίο αντίγραφο: ") & s.LastBackupDate.ToString("g") & "  (" & folder & ")"
    End Sub

    Private Sub chkRemind_CheckedChanged(sender As Object, e As EventArgs) Handles chkRemind.CheckedChanged
        ' Placed before the guard so the day box follows the checkbox even during construction.
        numDays.Enabled = chkRemind.Checked
        If _ChangeByCode Then Return
        Libraries.Settings.Instance.RemindBackup = chkRemind.Checked
        Libraries.Settings.Instance.Save()
    End Sub

    Private Sub numDays_ValueChanged(sender As Object, e As EventArgs) Handles numDays.ValueChanged
        If _ChangeByCode Then Return
        Libraries.Settings.Instance.RemindBackupDaysInterval = CInt(numDays.Value)
        Libraries.Settings.Instance.Save()
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim folder = Dialogs.SelectFolder(SimpleLocalization.L("Select the folder for the backup", "Επιλέξτε φάκελο για το αντίγραφο ασφαλείας"), txtFolder.Text)
        If folder <> "" Then txtFolder.Text = folder
    End Sub

    Private Sub btnBackup_Click(sender As Object, e As EventArgs) Handles btnBackup.Click
        ' An empty box opens the folder picker; if it is still empty, as after a cancelled picker,
        ' nothing happens.
        If txtFolder.Text.Trim = "" Then btnBrowse_Click(sender, e)
        If txtFolder.Text.Trim = "" Then Return
        Dim copied = BackupTo(txtFolder.Text.Trim)
        ' 0 also counts as success: no files were copied, for instance when the libraries folder
        ' does not exist yet.
        If copied >= 0 Then
            MsgBox(SimpleLocalization.L($"{copied} library files were copied to {txtFolder.Text}", $"Αντιγράφηκαν {copied} αρχεία βιβλιοθηκών στο {txtFolder.Text}"), MsgBoxStyle.Information)
        Else
            MsgBox(SimpleLocalization.L("The backup failed.", "Η λήψη αντιγράφου απέτυχε."), MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Copies the files of the user's libraries folder (not its subfolders) into folder, replacing
    ''' older copies there, and records the date and folder of the backup. Returns how many files
    ''' were copied, or -1 when the folder is the libraries folder itself or copying failed.
    ''' </summary>
    Public Function BackupTo(folder As String) As Integer
        Dim source = Application.Current.Folders.UserLibrariesFolder()
        ' Both paths are made full and lose any trailing separator, so "C:\Lib\" and "C:\Lib"
        ' match; this stops the files being copied onto themselves.
        If IO.Path.GetFullPath(folder).TrimEnd(IO.Path.DirectorySeparatorChar) = IO.Path.GetFullPath(source).TrimEnd(IO.Path.DirectorySeparatorChar) Then Return -1
        Try
            If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
            Dim count As Integer = 0
            If IO.Directory.Exists(source) Then
                For Each f In IO.Directory.GetFiles(source)
                    ' True overwrites copies of the same name left by an earlier backup.
                    IO.File.Copy(f, IO.Path.Combine(folder, IO.Path.GetFileName(f)), True)
                    count += 1
                Next
            End If
            ' Reached only after every copy succeeded; a failure midway keeps the files already
            ' copied but records no backup.
            Dim s = Libraries.Settings.Instance
            s.LastBackupDate = Now
            s.LastBackupFolder = folder
            s.Save()
            ShowLastBackup()
            Return count
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class
