Imports System.Drawing
Imports Microsoft.VisualBasic.ApplicationServices
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.ErrorReporting
Imports VelmeMex.Localization
Imports VelmeMex.Projects

''' <summary>
''' The programs of the family that run on the main-window framework, by their Id
''' (Application.Current.Id, a project's ApplicationID).
''' </summary>
Public Enum AppType
    ElectricalInst = 20
    ElectricalDesign = 21
    HeatingDesign = 22
End Enum

''' <summary>
''' Every program that can run the start page, by Id. The data-sheet and report programs have no
''' libraries of their own, so the start page leaves out the admin and backup tabs for them.
''' </summary>
Public Enum SupportedApplication
    ElectricalInst = 20
    ElectricalDesign = 21
    HeatingDesign = 22
    Datasheet = 40
    DatasheetEl = 41
    Report = 42
End Enum

''' <summary>
''' Base of each Windows Forms program (its Application class): what the main window, the start
''' page and the libraries ask of the program (names, files, samples, strings, settings loaders),
''' plus the project life cycle (new, open, show in the main window), the second-instance and
''' unhandled-exception handling of the VB application framework.
''' </summary>
Public MustInherit Class FormsApplication
    Inherits VelmeMex.Applications.Application

    ''' <summary>
    ''' Protected: the derived AppStrings loads it on first use.
    ''' </summary>
    Protected _AppStrings As LocalizedStrings
    Private _AppCommonStrings As LocalizedStrings
    Private _recentProjects As RecentList
    Private _newProjectsCount As Integer = 0

    Public Sub New(id As Integer, name As String, label As String)
        MyBase.New(id, name, label)
    End Sub

    ''' <summary>
    ''' The current application as a FormsApplication; Nothing when the current one is not.
    ''' Throws ApplicationNotInitializedException before SetInstance.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Current As FormsApplication
        Get
            Return TryCast(VelmeMex.Applications.Application.Current, FormsApplication)
        End Get
    End Property

    ''' <summary>
    ''' Set by the main form at the end of its first Shown, so the start-up steps run once per
    ''' process.
    ''' </summary>
    Public Shared Property MainFormShown As Boolean

#Region "What the program supplies"

    Public MustOverride ReadOnly Property PackageId As Long
    Public MustOverride ReadOnly Property SampleProjects As List(Of SampleProject)
    Public MustOverride ReadOnly Property StartPageBackImage As String
    Default Public MustOverride ReadOnly Property AppStrings(key As String, ParamArray params() As String) As String
    Public MustOverride ReadOnly Property SplashFooter As String
    Public MustOverride ReadOnly Property SplashScreenImage As Image
    Public MustOverride ReadOnly Property LibrariesForm As Libraries.WindowsForms.frmRefLibraries
    ''' <summary>
    ''' The about page's file below the startup folder, e.g. HeatingDesign_English.about.
    ''' </summary>
    Public MustOverride ReadOnly Property AboutPage As String
    ''' <summary>
    ''' The projects database of the old version; its folder is where old projects are looked for.
    ''' </summary>
    Public MustOverride ReadOnly Property VB6DefaultProjectsFile As String
    Public MustOverride ReadOnly Property HasVideoTutorials As Boolean

    Public MustOverride Function OpenProject(filename As String, ByRef retOpenResult As Project.OpenProjectResult) As Project
    Public MustOverride Function GetNewProject(Optional chooseTemplate As Boolean = False) As Project
    Protected MustOverride Function GetNewMainForm() As frmProjectMain
    ''' <summary>
    ''' Each settings file of the program with the action that loads it; a load must survive a
    ''' corrupt file.
    ''' </summary>
    Public MustOverride Function GetAllSettingsFilesAndLoadActions() As IEnumerable(Of SettingsFileLoadAction)

    ''' <summary>
    ''' The description of the project files in the open and save dialogs, e.g. "HeatingDesign
    ''' projects".
    ''' </summary>
    Public Overridable ReadOnly Property ProjectFileDescription As String
        Get
            Return SimpleLocalization.L($"{Label} projects", $"Έργα {Label}")
        End Get
    End Property

    ''' <summary>
    ''' A project built from a file of another program (IFC for HeatingDesign). Programs that
    ''' import nothing say so and return Nothing.
    ''' </summary>
    Public Overridable Function ImportFrom(filename As String) As Project
        MsgBox(SimpleLocalization.L($"{Label} cannot import {IO.Path.GetExtension(filename)} files.", $"Το {Label} δεν εισάγει αρχεία {IO.Path.GetExtension(filename)}."), MsgBoxStyle.Exclamation)
        Return Nothing
    End Function

    ''' <summary>
    ''' Whether the program models rooms (spaces) in the building.
    ''' </summary>
    Public Overridable ReadOnly Property CaresAboutRooms As Boolean
        Get
            Return Id = AppType.HeatingDesign
        End Get
    End Property

#End Region

#Region "Strings"

    ''' <summary>
    ''' Strings shared by all the programs (Common\AppCommon_&lt;Language&gt;), loaded on first use.
    ''' A missing key gives "&lt;key&gt; not found".
    ''' </summary>
    Public ReadOnly Property AppCommonStrings(key As String) As String
        Get
            If _AppCommonStrings Is Nothing Then _AppCommonStrings = New LocalizedStrings($"Common\AppCommon_{Language}")
            Return _AppCommonStrings.LocalizedString(key)
        End Get
    End Property

    ''' <summary>
    ''' The program's own strings, as AppStrings.
    ''' </summary>
    Public ReadOnly Property Strings(key As String) As String
        Get
            Return AppStrings(key)
        End Get
    End Property

#End Region

#Region "Main form and recent projects"

    ''' <summary>
    ''' The main window, set by its constructor.
    ''' </summary>
    Public Property MainForm As frmProjectMain

    Public Property RecentProjects As RecentList
        Get
            If _recentProjects Is Nothing Then _recentProjects = RecentList.Load()
            Return _recentProjects
        End Get
        Set(value As RecentList)
            _recentProjects = value
        End Set
    End Property

    ''' <summary>
    ''' Help for the control: its help topic when it has one, otherwise the help start page.
    ''' </summary>
    Public Overloads Sub ShowHelp(control As Control)
        Dim topic As String = ""
        If TypeOf control Is VelmeMex.WindowsForms.IHasHelp Then topic = CType(control, VelmeMex.WindowsForms.IHasHelp).HelpTopic
        ShowHelp(topic)
    End Sub

#End Region

#Region "Projects"

    ''' <summary>
    ''' "Project 1", "Project 2"... for the projects made during this run.
    ''' </summary>
    Public Function GetNewProjectName() As String
        _newProjectsCount += 1
        Return SimpleLocalization.L("Project", "Έργο") & " " & _newProjectsCount.ToString()
    End Function

    ''' <summary>
    ''' A new project (from a chosen template when asked), shown in the main window. Nothing
    ''' happens when the user cancels.
    ''' </summary>
    Public Sub NewProject(Optional chooseTemplate As Boolean = False)
        Dim p As Project = GetNewProject(chooseTemplate)
        If p Is Nothing Then Return
        ShowProject(p)
    End Sub

    ''' <summary>
    ''' Opens the projects named in filenames, separated by commas; with none, the user picks them.
    ''' Each opened project is shown and goes to the top of the recent projects; a file that cannot
    ''' be opened is reported with the reason.
    ''' </summary>
    Public Sub OpenProject(Optional filenames As String = Nothing)
        Dim files As String()
        If String.IsNullOrWhiteSpace(filenames) Then
            Dim folder As String = Settings.LastOpenFolder
            If folder = "" OrElse Not IO.Directory.Exists(folder) Then folder = Folders.MyDocumentsFolder()
            Dim selectedFolder As String = ""
            files = Dialogs.SelectProjectFile(folder, ProjectFileDescription, New List(Of String)(FileExtensions), selectedFolder)
            If files.Length = 0 Then Return
            Settings.LastOpenFolder = selectedFolder
            Settings.Save()
        Else
            files = filenames.Split(","c).Select(Function(f) f.Trim()).Where(Function(f) f <> "").ToArray()
        End If

        For Each filename In files
            If Not IO.File.Exists(filename) Then
                MsgBox(SimpleLocalization.L($"The file {filename} was not found.", $"Το αρχείο {filename} δε βρέθηκε."), MsgBoxStyle.Exclamation, Label)
                RecentProjects.Remove(filename)
                Continue For
            End If
            Dim result As Project.OpenProjectResult = Project.OpenProjectResult.Undefined
            Dim p As Project = Nothing
            Try
                p = OpenProject(filename, result)
            Catch ex As Exception
                result = Project.OpenProjectResult.UnknownError
                DebugLog(ex.ToString())
            End Try
            If p Is Nothing OrElse result <> Project.OpenProjectResult.OK Then
                MsgBox(SimpleLocalization.L($"The project {filename} could not be opened ({result}).", $"Το έργο {filename} δεν άνοιξε ({result})."), MsgBoxStyle.Exclamation, Label)
                Continue For
            End If
            ShowProject(p)
        Next
    End Sub

    ''' <summary>
    ''' Shows the project in the main window when that has none (or under unit tests), otherwise
    ''' in a new main window; a saved project goes to the top of the recent projects.
    ''' </summary>
    Public Sub ShowProject(p As Project)
        Dim frm As frmProjectMain = MainForm
        If frm Is Nothing OrElse (frm.Project IsNot Nothing AndAlso Not TSystem.UnitTestsUtil.InUnitTests) Then
            Dim current = VelmeMex.Applications.Application.Current
            frm = GetNewMainForm()
            ' The new window's constructor may register an application of its own: this one stays.
            VelmeMex.Applications.Application.SetInstance(current)
            frm.Show()
        End If
        frm.SetProject(p)
        If p.FileName <> "" Then
            RecentProjects.Update(p.FileName, p.Code, p.Description, p.Customer.ToString(), p.ExtraData, p.ExtraInfo)
            frm.RefreshRecentProjects()
        End If
        frm.Activate()
    End Sub

#End Region

#Region "Application framework events"

    ''' <summary>
    ''' A second launch of the program: its command line names the projects to open here, and the
    ''' running main window comes to the front.
    ''' </summary>
    Public Sub StartupNextInstance(sender As Object, e As StartupNextInstanceEventArgs, mainForm As Form)
        If mainForm IsNot Nothing Then
            If mainForm.WindowState = FormWindowState.Minimized Then mainForm.WindowState = FormWindowState.Normal
            mainForm.Activate()
        End If
        e.BringToForeground = True
        Dim files = e.CommandLine.Where(Function(a) IO.File.Exists(a)).ToList()
        If files.Any() AndAlso Licensing.License.CanOpenProject(True) Then OpenProject(String.Join(",", files))
    End Sub

    ''' <summary>
    ''' An exception nothing caught: it is kept as an error report (with the open project) in the
    ''' program's data folder and shown to the user, who may send it; the program goes on running.
    ''' </summary>
    Public Sub UnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
        e.ExitApplication = False
        Dim report = CreateErrorReport(e.Exception)
        Try
            report.Save()
        Catch ex As Exception
            DebugLog(ex.ToString())
        End Try
        If TSystem.UnitTestsUtil.InUnitTests Then Return
        Dim frm As New frmUnhandledException(report, Language)
        If frm.ShowDialog() = DialogResult.Yes Then
            Dim send As New frmSendErrorReports(New List(Of ErrorReport) From {report})
            send.ShowDialog()
            send.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The report of the exception, carrying the main window's project as compressed XML.
    ''' </summary>
    Public Function CreateErrorReport(ex As Exception) As ErrorReport
        Dim projectData64 As String = ""
        Try
            If MainForm IsNot Nothing AndAlso TypeOf MainForm.Project Is DataTypes.ISerializable Then
                projectData64 = Compression.CompressToBase64(Serialization.XMLSerializer.Serialize(MainForm.Project))
            End If
        Catch exc As Exception
            ' A project that cannot be written does not stop the report.
        End Try
        Return New ErrorReport(ex, projectData64)
    End Function

#End Region

End Class
