Imports VelmeMex.DataTypes

Namespace ErrorReporting
''' <summary>
''' One logged error: what happened, when, where, and optionally the open project and a screenshot,
''' both as Base64 text. Each report is one *.error_report file in the application's AppData
''' folder, written by the XMLSerializer, so the update check can count the reported ones by their
''' &lt;Reported&gt; line.
''' </summary>
Public Class ErrorReport
    Implements ISerializable

    ''' <summary>
    ''' The extension of error report files, in lower case, as compared by the programs' OpenProject.
    ''' </summary>
    Public Const FileExtension As String = ".error_report"

    Private _guid As Guid = Guid.NewGuid
    Private _Message As New TString
    Private _Source As New TString
    Private _Timestamp As New TDate
    Private _FullText As New TString
    Private _UserInfo As New TString
    Private _ProjectData64 As New TString
    Private _ScreenData64 As New TString
    Private _Reported As New TBoolean

    ''' <summary>
    ''' The file the report was loaded from or saved to. Not serialized.
    ''' </summary>
    Private mFile As String = ""

    ''' <summary>
    ''' For the deserializer.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' A report of the exception, stamped now. The full text holds the exception with its inner
    ''' exceptions and stack traces; the user info adds the application, version, language,
    ''' operating system and runtime.
    ''' </summary>
    Public Sub New(ex As Exception, Optional projectData64 As String = "", Optional screenData64 As String = "")
        Timestamp = Now
        If ex IsNot Nothing Then
            Message = ex.Message
            Source = If(ex.Source, "")
            FullText = ex.ToString()
        End If
        Me.ProjectData64 = If(projectData64, "")
        Me.ScreenData64 = If(screenData64, "")
        _UserInfo.Value = GetUserInfo()
    End Sub

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    Public Property Message As String
        Get
            Return _Message.Value
        End Get
        Set(value As String)
            _Message.Value = value
        End Set
    End Property

    Public Property Source As String
        Get
            Return _Source.Value
        End Get
        Set(value As String)
            _Source.Value = value
        End Set
    End Property

    Public Property Timestamp As Date
        Get
            Return _Timestamp.Value
        End Get
        Set(value As Date)
            _Timestamp.Value = value
        End Set
    End Property

    Public Property FullText As String
        Get
            Return _FullText.Value
        End Get
        Set(value As String)
            _FullText.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The full text followed by the user info block.
    ''' </summary>
    Public ReadOnly Property FullTextPlusUserInfo As String
        Get
            If _UserInfo.Value = "" Then Return FullText
            Return FullText & vbCrLf & vbCrLf & _UserInfo.Value
        End Get
    End Property

    Public Property ProjectData64 As String
        Get
            Return _ProjectData64.Value
        End Get
        Set(value As String)
            _ProjectData64.Value = value
        End Set
    End Property

    Public Property ScreenData64 As String
        Get
            Return _ScreenData64.Value
        End Get
        Set(value As String)
            _ScreenData64.Value = value
        End Set
    End Property

    Public Property Reported As Boolean
        Get
            Return _Reported.Value
        End Get
        Set(value As Boolean)
            _Reported.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The localized state shown in the details form: reported or not yet reported.
    ''' </summary>
    Public ReadOnly Property Status As String
        Get
            If Reported Then Return Applications.SimpleLocalization.L("Reported", "Αναφέρθηκε")
            Return Applications.SimpleLocalization.L("Not reported", "Δεν έχει αναφερθεί")
        End Get
    End Property

    Public Property File As String
        Get
            Return mFile
        End Get
        Set(value As String)
            mFile = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the report to its file; a report without a file gets a new one in the folder of
    ''' error reports, named after its timestamp and guid.
    ''' </summary>
    Public Sub Save()
        If mFile = "" Then
            Dim folder As String = ErrorReportsFolder()
            If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
            mFile = IO.Path.Combine(folder, Timestamp.ToString("yyyyMMdd_HHmmss") & "_" & guid.ToString("N").Substring(0, 8) & FileExtension)
        End If
        Serialization.XMLSerializer.SerializeToXml(Me, mFile)
    End Sub

    ''' <summary>
    ''' The AppData folder of the current application, where the reports are kept.
    ''' </summary>
    Public Shared Function ErrorReportsFolder() As String
        Return Applications.Application.Current.Folders.GetAppDataFolder()
    End Function

    ''' <summary>
    ''' Reads one report file; Nothing when the file cannot be read as a report.
    ''' </summary>
    Public Shared Function Load(filename As String) As ErrorReport
        Try
            Dim ds As New Serialization.XMLDeserializer(Nothing, False)
            Dim report = TryCast(ds.DeserializeFromXml(filename), ErrorReport)
            If report IsNot Nothing Then report.File = filename
            Return report
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The reports in the folder of error reports, oldest first; with onlyUnreported those not yet
    ''' reported. Files that cannot be read are skipped.
    ''' </summary>
    Public Shared Function LoadErrorReports(onlyUnreported As Boolean) As System.ComponentModel.BindingList(Of ErrorReport)
        Dim reports As New System.ComponentModel.BindingList(Of ErrorReport)
        Dim folder As String = ErrorReportsFolder()
        If Not IO.Directory.Exists(folder) Then Return reports
        Dim loaded As New List(Of ErrorReport)
        For Each f In IO.Directory.GetFiles(folder, "*" & FileExtension)
            Dim report = Load(f)
            If report Is Nothing Then Continue For
            If onlyUnreported AndAlso report.Reported Then Continue For
            loaded.Add(report)
        Next
        For Each report In loaded.OrderBy(Function(r) r.Timestamp)
            reports.Add(report)
        Next
        Return reports
    End Function

    Private Shared Function GetUserInfo() As String
        Dim sb As New Text.StringBuilder
        Try
            Dim app = Applications.Application.Current
            sb.AppendLine($"Application: {app.Name} ({app.Label}) {app.Version}")
            sb.AppendLine($"Language: {app.Language}")
        Catch ex As Applications.ApplicationNotInitializedException
        End Try
        sb.AppendLine($"OS: {Environment.OSVersion}")
        sb.AppendLine($"Runtime: {Environment.Version}{If(Type.GetType("Mono.Runtime") IsNot Nothing, " (Mono)", "")}")
        sb.AppendLine($"64-bit process: {Environment.Is64BitProcess}")
        Return sb.ToString()
    End Function

End Class
End Namespace
