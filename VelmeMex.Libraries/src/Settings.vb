' Keeps the backup-reminder, thumbnail-size and edit settings as one shared object stored as XML
' in SettingsFile. Instance loads it lazily through LoadFromDisk, and Reload forces a fresh read.
' Each property passes through to the Value of its typed backing field, and Save serializes the
' whole object back.
Imports VelmeMex.Applications

Public Class Settings
    Implements DataTypes.ISerializable
    Public Sub New()

    End Sub

#Region "Global Var"
    Public Shared ReadOnly Property SettingsFile As String
        Get
            ' This is the path of the settings file itself, which LoadFromDisk checks and Save
            ' writes.
            Dim dir As String = Folders.GetAppDataRootVelmeMexFolder("libraries", "settings")
            Return dir
        End Get
    End Property

    Public Function ShowBackupReminder() As Boolean
        If RemindBackup Then
            Dim DaysSinceLastBackup = Math.Abs(DateDiff(DateInterval.Day, LastBackupDate, Now))
            Dim DaysSinceLastReminder = Math.Abs(DateDiff(DateInterval.Day, LastReminderDate, Now))
            ' Math.Abs counts days in either direction, and both gaps must exceed the interval
            ' strictly: with 15, a backup 20 days ago and a reminder 16 days ago give True, but a
            ' reminder 15 days ago gives False; nothing here updates LastReminderDate.
            If DaysSinceLastBackup > RemindBackupDaysInterval AndAlso DaysSinceLastReminder > RemindBackupDaysInterval Then
                Return True
            End If
        End If

        Return False
    End Function

    Public Shared ReadOnly Property LastModifyDate As Date
        Get
            Dim files As New List(Of IO.FileInfo)
            Dim di As New IO.DirectoryInfo(Folders.GetAppDataRootVelmeMexFolder("libraries"))
            For Each file As IO.FileInfo In di.GetFiles("*.lib")
                files.Add(New IO.FileInfo(file.FullName))
            Next

            files.Sort(New FileSystem.FileInfoDateComparerDesc)
            ' Only top-level *.lib files count, and when there are none, files(0) throws.
            Return files(0).LastWriteTime
        End Get
    End Property

#End Region

#Region "Static"

    Private Shared Property _instance As Settings


    Public Shared ReadOnly Property Instance As Settings
        Get
            ' The loaded object stays cached until Reload clears it.
            If _instance Is Nothing Then
                _instance = LoadFromDisk()
            End If

            Return _instance
        End Get
    End Property

    Public Shared Function LoadFromDisk() As Settings
        Dim retVal As New Settings()

        ' With no file yet, the defaults from New are saved so later loads find one; otherwise the
        ' deserialized object replaces the fresh one.
        If System.IO.File.Exists(SettingsFile) Then
            retVal = Serialization.XMLDeserializer.LoadSettingsFile(Of Settings)(SettingsFile, "Application")
        Else
            retVal.Save()
        End If

        Return retVal
    End Function

    Public Shared Sub Reload()
        _instance = Nothing
        ' Reading Instance reloads now, but code still holding the old object keeps it.
        Dim i = Instance
    End Sub
#End Region

#Region "ISerializable"

    Public Property guid As Guid = Guid.NewGuid Implements DataTypes.ISerializable.guid

#End Region

#Region "Settings Properties and vars"


    ''' <summary>
    ''' Defaults for a new file are both dates set to now, reminders on at 15 days and editing off,
    ''' so the first reminder needs more than 15 days to pass.
    ''' </summary>
    Private _LastBackupFolder As New DataTypes.TString("",)
    Private _LastBackupDate As New DataTypes.TDate(Now, True)
    Private _LastReminderDate As New DataTypes.TDate(Now, True)
    Private _RemindBackup As New DataTypes.TBoolean(True, True, Format:="YesNo")
    Private _RemindBackupDaysInternal As New DataTypes.TInteger(15)
    Private _SymbolThumbSize As New DataTypes.TInteger(100)
    Private _AllowEdit As New DataTypes.TBoolean(False, True, Format:="YesNo")


    Public Property SymbolThumbSize As Integer
        Get
            Return _SymbolThumbSize.Value
        End Get
        Set
            _SymbolThumbSize.Value = Value
        End Set
    End Property

    Public Property LastBackupFolder As String
        Get
            Return _LastBackupFolder.Value
        End Get
        Set
            _LastBackupFolder.Value = Value
        End Set
    End Property

    Public Property LastBackupDate As Date
        Get
            Return _LastBackupDate.Value
        End Get
        Set
            _LastBackupDate.Value = Value
        End Set
    End Property

    Public Property LastReminderDate As Date
        Get
            Return _LastReminderDate.Value
        End Get
        Set
            _LastReminderDate.Value = Value
        End Set
    End Property

    Public Property RemindBackup As Boolean
        Get
            Return _RemindBackup.Value
        End Get
        Set
            _RemindBackup.Value = Value
        End Set
    End Property

    Public Property AllowEdit As Boolean
        Get
            Return _AllowEdit.Value
        End Get
        Set
            _AllowEdit.Value = Value
        End Set
    End Property

    Public Property RemindBackupDaysInterval As Integer
        Get
            Return _RemindBackupDaysInternal.Value
        End Get
        Set
            _RemindBackupDaysInternal.Value = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Every serialized property is written, so changes persist only after this is called.
    ''' </summary>
    Public Sub Save()
        Serialization.XMLSerializer.SerializeToXml(SettingsFile, Me)
    End Sub

End Class
