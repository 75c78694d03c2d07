' Abstract base for each concrete application, holding one shared current instance along with its
' identity, folders, language and settings. A subclass supplies product-specific data through the
' MustOverride members. The host calls SetInstance and then Initialize, which creates the app-data
' folder, loads AppSettings, applies the language to SimpleLocalization and finally calls
' AppSpecificInitialization. Other code reaches the instance through Current, which throws until
' SetInstance has run, and helpers resolve files, help addresses, the entry assembly and its
' version.
Imports System.Linq
Imports VelmeMex.TSystem
Imports VelmeMex.Serialization




Partial Public MustInherit Class Application

    Public MustOverride ReadOnly Property ProductUrl As String
    Public MustOverride ReadOnly Property MyDocumentsProjectsSubfolder As String
    Public MustOverride ReadOnly Property ProjectSchemaVersion As System.Version
    ''' <summary>
    ''' The template project file, to create new projects.
    ''' </summary>
    Public MustOverride ReadOnly Property ProjectTemplateFile As String
    ''' <summary>
    ''' The icon file of the application
    ''' </summary>
    Public MustOverride ReadOnly Property Icon As String
    ''' <summary>
    ''' File extensions (ex. TILcd, TIPro).
    ''' </summary>
    ''' <returns>The first extension element in the list is the main extension, the others are secondary ones.</returns>
    Public MustOverride ReadOnly Property FileExtensions As List(Of String)

    Public MustOverride Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)

    ''' <summary>
    ''' Throws ApplicationNotInitializedException instead of returning Nothing when SetInstance has
    ''' not run; AppSettings and Abbreviations reach the application only through here.
    ''' </summary>
    Public Shared ReadOnly Property Current As Application
        Get
            If _instance Is Nothing Then Throw New ApplicationNotInitializedException
            Return _instance
        End Get
    End Property
    ''' <summary>
    ''' Replaces any earlier instance without checks; passing Nothing makes Current throw again.
    ''' </summary>
    Public Shared Sub SetInstance(application As Application)
        _instance = application
    End Sub

    Private Shared _instance As Application
    Protected _id As Integer
    Protected _name As String
    Protected _label As String
    Public Property DebugMode As Boolean
    Public Property Initialized As Boolean
    ''' <summary>
    ''' Folders is built here, before Initialize, because Initialize and AppSettings.Filename both
    ''' depend on it.
    ''' </summary>
    Sub New(id As Integer, name As String, label As String)
        _id = id
        _name = name
        _label = label

        _folders = New Folders(Me)
    End Sub
    Sub Initialize()
        ' Created first so that LoadFromDisk, which may save a fresh settings file on first run,
        ' has a folder to write into.
        If System.IO.Directory.Exists(Folders.GetAppDataFolder) = False Then System.IO.Directory.CreateDirectory(Folders.GetAppDataFolder)
        _settings = AppSettings.LoadFromDisk()
        ' Stored straight into the field, so SimpleLocalization is set explicitly below instead of
        ' through the Language setter.
        _language = _settings.Language

        'In unit tests, the language is always the build language
        If VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then _language = GetBuildLanguage()
        SimpleLocalization.Language = _language
        ' Runs last, once settings and language are in place; the base version does nothing.
        AppSpecificInitialization()
    End Sub
    Overridable Sub AppSpecificInitialization()
    End Sub
    Public Shared Function GetBuildLanguage() As String
        Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Any file in the base directory whose name ends in _greek.init, e.g. setup_greek.init,
        ' selects Greek; with no such file the result is English.
        If di.GetFiles("*_greek.init").Length > 0 Then
            Return "Greek"
        Else
            Return "English"
        End If
    End Function

    ReadOnly Property Id As Integer
        Get
            Return _id
        End Get
    End Property
    ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property
    Property Label As String
        Get
            Return _label
        End Get
        Set(ByVal value As String)
            _label = value
        End Set
    End Property
    ReadOnly Property Folders As Folders
        Get
            Return _folders
        End Get
    End Property
    Property Language As String
        Get
            Return _language
        End Get
        Set(ByVal value As String)
            ' Also updates SimpleLocalization so the two stay in step; the saved settings are not
            ' changed here.
            _language = value
            SimpleLocalization.Language = value
        End Set
    End Property
    ReadOnly Property IsInGreekLanguage() As Boolean
        Get
            Return Language.ToLower(Globalization.CultureInfo.InvariantCulture) = "greek"
        End Get
    End Property
    ReadOnly Property ProductHelpBaseUrl As String
        Get
            ' Any language other than Greek maps to "en". The name electricalinst gets a fixed
            ' help path, other names are inserted as they are, and the whole string is lowercased,
            ' name included.
            Dim lang As String = "en"
            If Language.ToLowerInvariant = "greek" Then lang = "el"
            If Name.ToLowerInvariant = "electricalinst" Then
                Return String.Format("https://www.helpdesk-vendor.example/{0}/support/help/electricaldesign/", lang).ToLowerInvariant
            Else
                Return String.Format("https://www.helpdesk-vendor.example/{0}/support/help/{1}/", lang, Name).ToLowerInvariant
            End If
        End Get
    End Property
    ReadOnly Property Settings() As AppSettings
        Get
            return _settings
        End Get
    End Property

    Sub DebugLog(message As String)
    End Sub
    Protected _language As String
    Private _settings As AppSettings
    Private _folders As Folders
    ReadOnly Property FileExtension As String
        Get
            ' The first entry is the main extension; an empty list makes Item(0) throw
            ' ArgumentOutOfRangeException.
            Return FileExtensions.Item(0)
        End Get
    End Property
    Protected _myDocumentsProjectsFolder As String

    Public Sub ShowHelp(helptopic As String)
        ' Appends the topic to the help base address and lets Process.Start open it with the
        ' system's default handler.
        Process.Start(ProductHelpBaseUrl & helptopic)
    End Sub

    Public Overridable ReadOnly Property Version As System.Version
        Get
            Return EntryAssembly.GetName.Version
        End Get
    End Property
    Public Shared ReadOnly Property EntryAssembly As System.Reflection.Assembly
        Get
            ' GetEntryAssembly can be Nothing, for example under unmanaged hosts or test runners.
            ' The fallback takes the first loaded assembly that exports a type whose name contains
            ' frmprojectmain, ignoring case, and First throws if none does.
            If System.Reflection.Assembly.GetEntryAssembly IsNot Nothing Then Return System.Reflection.Assembly.GetEntryAssembly
            Return AppDomain.CurrentDomain.GetAssemblies.First(Function(a As System.Reflection.Assembly) a.ExportedTypes.Any(Function(t As Type) t.Name.ToLowerInvariant.Contains("frmprojectmain")))
        End Get
    End Property
    Public ReadOnly Property ExecutingFolder As String
        Get
            ' Falls back to this library's own folder when there is no entry assembly.
            If System.Reflection.Assembly.GetEntryAssembly IsNot Nothing Then Return System.IO.Path.GetDirectoryName( System.Reflection.Assembly.GetEntryAssembly.Location)
            Return System.IO.Path.GetDirectoryName( System.Reflection.Assembly.GetExecutingAssembly.Location)
        End Get
    End Property

    Function GetFile(subPath As String) As String
        ' Rooted paths are returned unchanged; relative ones are resolved by Folders.StartupPath.
        If System.IO.Path.IsPathRooted(subPath) Then Return subPath
        Return Folders.StartupPath(subPath)
    End Function

    ''' <summary>
    ''' The base hook returns Nothing for every action; subclasses override it to handle named
    ''' actions.
    ''' </summary>
    Public Overridable Function Action(act As String, argument As Object) As Object
        Return Nothing
    End Function
End Class
Public Class ApplicationNotInitializedException
    Inherits Exception
End Class
