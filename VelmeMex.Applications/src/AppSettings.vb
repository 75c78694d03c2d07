' Holds the user's application settings as wrapped values (TString, TDate, TBoolean), read and
' written through plain-typed properties, and stores them as XML at the path given by
' Folders.GetAppDataFolder("settings"). LoadFromDisk is the entry point: on first run it writes a
' default file, then it always reads the object back from disk and normalizes the language. Save
' writes the current state back to the same path. Both use Application.Current, so an application
' instance must be set before either is called.
Imports VelmeMex.Serialization
Imports VelmeMex.DataTypes

Public Class AppSettings
    Implements ISerializable

    ''' <summary>
    ''' Each instance gets a fresh identifier, exposed through ISerializable.guid, whose setter can
    ''' replace it.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' A new object carries these initial values; LoadFromDisk saves such an object on first run,
    ''' so they become the file's defaults, except Language and LastVersion, which it sets first.
    ''' </summary>
    Protected _Language As New TString(Application.GetBuildLanguage)
    Protected _LastCheckForUpdates As New TDate(Date.Now)
    Protected _LastVersion As New TString("14.0.0.0")
    Protected _LastOpenFolder As New TString("")
    Protected _LastSaveFolder As New TString("")
    Protected _ReportErrors As New TBoolean(False)
    Protected _NotifiedToImportOldProjects As New TBoolean(False)
    Protected _ShowWelcomeScreenOnStartup As New TBoolean(True)
    Protected _ShowFormNoLicense As New TBoolean(True)
    Protected _DisableWebMap As New TBoolean(False)
    Protected _OpenAndSaveFileDialogsWorkaround As New TBoolean(False)

    Public MessageSettings As New Messages
    ''' <summary>
    ''' Resolved on every access through Application.Current, so it throws
    ''' ApplicationNotInitializedException until SetInstance has run.
    ''' </summary>
    Public Shared ReadOnly Property Filename As String
        Get
            Return Application.Current.Folders.GetAppDataFolder("settings")
        End Get
    End Property
    ''' <summary>
    ''' Groups the flags that decide whether several messages are shown; each starts as True and is
    ''' read and written as a Boolean over its TBoolean wrapper.
    ''' </summary>
    Public class Messages
        Implements ISerializable
        Private _guid As Guid = Guid.NewGuid
        Private _Show2DPanMessage As New TBoolean(True)
        Private _Show3DPanMessage As New TBoolean(True)
        Private _Show3DRotateMessage As New TBoolean(True)
        Private _Show_RTFDoesNotSupportGraphicsMessage As New TBoolean(True)
        Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property
        Public Property Show_RTFDoesNotSupportGraphicsMessage As Boolean
            Get
                Return _Show_RTFDoesNotSupportGraphicsMessage.Value
            End Get
            Set(value As Boolean)
                _Show_RTFDoesNotSupportGraphicsMessage.Value = value
            End Set
        End Property
        Property Show2DPanMessage As Boolean
            Get
                Return _Show2DPanMessage.Value
            End Get
            Set(value As Boolean)
                _Show2DPanMessage.Value = value
            End Set
        End Property
        Property Show3DPanMessage As Boolean
            Get
                Return _Show3DPanMessage.Value
            End Get
            Set(value As Boolean)
                _Show3DPanMessage.Value = value
            End Set
        End Property
        Property Show3DRotateMessage As Boolean
            Get
                Return _Show3DRotateMessage.Value
            End Get
            Set(value As Boolean)
                _Show3DRotateMessage.Value = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Always returns the object read back from disk, not the one built here; the one built here
    ''' only seeds the file when it does not exist yet.
    ''' </summary>
    Public Shared Function LoadFromDisk() As AppSettings
        Dim setts As  AppSettings = New AppSettings

        If IO.File.Exists(Filename) = False Then
            setts.Language = Application.GetBuildLanguage
            setts.LastVersion = Application.Current.Version.ToString(3)
            setts.Save()
        End If

        ' Replaces setts entirely, so the first-run values set above reach the caller only through
        ' the file just saved.
        setts = XMLDeserializer.LoadSettingsFile(Of AppSettings)(Filename, "Application")
        Call setts.CheckLanguage

        Return setts
    End Function
    ''' <summary>
    ''' The check ignores case: any other value, e.g. "French" or an empty string, becomes
    ''' "English". An accepted value keeps its casing, so "GREEK" stays "GREEK".
    ''' </summary>
    Private Sub CheckLanguage()
        If Language.ToLowerInvariant <> "greek" And Language.ToLowerInvariant <> "english" Then Language = "English"
    End Sub


    Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property

    Property Language As String
        Get
            Return _Language.Value
        End Get
        Set(ByVal value As String)
            _Language.Value = value
        End Set
    End Property
    Property LastCheckForUpdates As Date
        Get
            Return _LastCheckForUpdates.value
        End Get
        Set(ByVal value As Date)
            _LastCheckForUpdates.value = value
        End Set
    End Property
    Property LastVersion As String
        Get
            Return _LastVersion.ToString
        End Get
        Set(ByVal value As String)
            _LastVersion.value = value
        End Set
    End Property

    Property LastOpenFolder As String
        Get
            Return _LastOpenFolder.ToString
        End Get
        Set(ByVal value As String)
            _LastOpenFolder.value = value
        End Set
    End Property
    Property LastSaveFolder As String
        Get
            Return _LastSaveFolder.ToString
        End Get
        Set(ByVal value As String)
            _LastSaveFolder.value = value
        End Set
    End Property
    ''' <summary>
    ''' Writes this object to Filename through XMLSerializer; no property change is written to disk
    ''' until this is called.
    ''' </summary>
    Sub Save()
        XMLSerializer.SerializeToXml(Me, AppSettings.Filename)
    End Sub
    Public Property ReportErrors As Boolean
        Get
            Return _ReportErrors.Value
        End Get
        Set(value As Boolean)
            _ReportErrors.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Read from the settings file's creation time on every access, not from a stored field.
    ''' </summary>
    ReadOnly Property DateOfCreation As Date
        Get
            Dim f As System.IO.FileInfo = New System.IO.FileInfo(AppSettings.Filename)
            Return f.CreationTime
        End Get
    End Property
    Property ShowWelcomeScreenOnStartup As Boolean
        Get
            Return _ShowWelcomeScreenOnStartup.Value
        End Get
        Set(value As Boolean)
            _ShowWelcomeScreenOnStartup.Value = value
        End Set
    End Property
    Property NotifiedToImportOldProjects As Boolean
        Get
            Return _NotifiedToImportOldProjects.Value
        End Get
        Set(value As Boolean)
            _NotifiedToImportOldProjects.Value = value
        End Set
    End Property
    Property DisableWebMap As Boolean
        Get
            Return _DisableWebMap.Value
        End Get
        Set(value As Boolean)
            _DisableWebMap.Value = value
        End Set
    End Property
    Property OpenAndSaveFileDialogsWorkaround As Boolean
        Get
            Return _OpenAndSaveFileDialogsWorkaround.Value
        End Get
        Set(value As Boolean)
            _OpenAndSaveFileDialogsWorkaround.Value = value
        End Set
    End Property
End Class
