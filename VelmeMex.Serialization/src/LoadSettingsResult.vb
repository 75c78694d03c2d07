''' <summary>
''' The outcome of loading one settings file. Every load adds one to <see cref="results"/>, so the
''' program can tell the user, once it shows, which files were found corrupted and reset.
''' </summary>
Public Class LoadSettingsResult

    Public Enum Statuses
        ''' <summary>The file was read.</summary>
        Ok
        ''' <summary>There was no file; defaults are used.</summary>
        NotFound
        ''' <summary>The file could not be read; it was copied to a backup and deleted, and defaults are used.</summary>
        FailedDeleted
    End Enum

    ''' <summary>
    ''' The results of all loads since the program started, or since the last Clear.
    ''' </summary>
    Public Shared ReadOnly results As New List(Of LoadSettingsResult)

    Public Sub New(status As Statuses, filename As String, Optional backupFilename As String = "", Optional contentsDescription As String = "")
        Me.Status = status
        Me.Filename = filename
        Me.BackupFilename = backupFilename
        Me.ContentsDescription = contentsDescription
    End Sub

    Public ReadOnly Property Status As Statuses
    Public ReadOnly Property Filename As String
    ''' <summary>
    ''' Where the unreadable file was copied; empty unless the status is FailedDeleted.
    ''' </summary>
    Public ReadOnly Property BackupFilename As String
    ''' <summary>
    ''' What the file holds, in words for the user (e.g. "unit settings").
    ''' </summary>
    Public ReadOnly Property ContentsDescription As String

    Public Shared Function Ok(filename As String) As LoadSettingsResult
        Return New LoadSettingsResult(Statuses.Ok, filename)
    End Function

    Public Shared Function NotFound(filename As String) As LoadSettingsResult
        Return New LoadSettingsResult(Statuses.NotFound, filename)
    End Function

    Public Shared Function FailedDeleted(filename As String, backupFilename As String, contentsDescription As String) As LoadSettingsResult
        Return New LoadSettingsResult(Statuses.FailedDeleted, filename, backupFilename, contentsDescription)
    End Function

    ''' <summary>
    ''' The files that could not be read and were reset, in the order they were loaded.
    ''' </summary>
    Public Shared Function GetFailedSettingsFiles() As IEnumerable(Of LoadSettingsResult)
        Return results.Where(Function(r) r.Status = Statuses.FailedDeleted).ToList()
    End Function

    Public Overrides Function ToString() As String
        Return $"{Status}: {Filename}"
    End Function
End Class
