' Configures the heating design application on top of the shared forms framework: its identity,
' accepted file extensions, sample projects, template and icon paths, localized strings and
' settings files. Most members hand the framework fixed values. OpenProject and GetNewProject
' build HeatingProject instances, and ImportFrom produces projects through IFCImporter. Localized
' text is loaded lazily from a resource named after the current language and cached on first use.
' The type-name replacement table is passed to XML deserialization, so saved data that uses older
' type names resolves to current types, as OpenProject's error-report branch shows.
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Localization
Imports VelmeMex.DataTypes
Imports System.IO
Imports VelmeMex.Applications.WindowsForms
Imports System.Windows.Forms
Imports System.Drawing
Imports VelmeMex.Heating
Imports VelmeMex.Projects
Imports VelmeMex.Libraries.WindowsForms

#Region "Application"
''' <summary>
''' Most members override framework properties with constants, while OpenProject, GetNewProject and
''' ImportFrom produce the project objects the framework then works on.
''' </summary>
Public Class Application
    Inherits FormsApplication


    ''' <summary>
    ''' LibrariesForm returns this form when it is set; while it is Nothing, each read of that
    ''' property creates a fresh frmRefLibraries.
    ''' </summary>
    Private _librariesForm As frmRefLibraries

    Public Sub New()
        MyBase.New(22, "HeatingDesign", "HeatingDesign")
    End Sub

    Public Overrides ReadOnly Property PackageId As Long
        Get
            Return 1301269999
        End Get
    End Property

    Public Overrides ReadOnly Property SampleProjects As List(Of SampleProject)
        Get
            ' Greek descriptions, one per sample project in the order they are added below; every
            ' other language replaces all three with English text.
            Dim strOverview As String = "Ανακαινισμένο διαμέρισμα 2 δωματίων με τοίχους μονωμένους (U=0.5 W/m2K) " & vbCrLf &
                                        "- θ.απώλειες δωματίων υπολογίζονται αυτόματα" & vbCrLf &
                                        "- 4 κυκλώματα θέρμανσης δαπέδου" & vbCrLf &
                                        "- 1 συλλέκτη και 1 επίτοιχος λέβητα αερίου"

            Dim strOverview2 As String = "Μικρό παλαιό διαμέρισμα 3 δωματίων με τοίχους αμόνωτους (U=1.9 W/m2K)" & vbCrLf &
                                         "- θ.απώλειες δωματίων υπολογίζονται αυτόματα" & vbCrLf &
                                        "- 4 θερμαντικά σώματα σε μονοδωλήνια σύνδεση" & vbCrLf &
                                        "- 1 συλλέκτη και  1 επίτοιχος λέβητα αερίου"

            Dim strOverview3 As String = "Μονοκατοικία 250 m2  σε ένα επίπεδο με 12 δωμάτια με τοίχους αμόνωτους (U=1.9 W/m2K) " & vbCrLf &
                                        "αμόνωτο δάπεδο επί εδάφους (U=2.0 W/m2K) και αμόνωτο δώμα (U=2.5 W/m2K) " & vbCrLf &
                                        "- θ.απώλειες δωματίων υπολογίζονται αυτόματα" & vbCrLf &
                                        "- 19 θερμαντικά σώματα σε μονοδωλήνια σύνδεση" & vbCrLf &
                                        "- 2 συλλέκτες και 1 επίτοιχος λέβητα αερίου"

            ' The comparison ignores case, so "Greek" or "GREEK" keeps the Greek text, and any
            ' other value, including an unexpected one, gets English.
            If Me.Language.ToLowerInvariant <> "greek" Then
                strOverview = "Renovated apartment consisting of 2 rooms + WC with insulated walls (U=0.5 W/m2K) " & vbCrLf &
                                        "- room heat losses are calculated automatically" & vbCrLf &
                                        "- 4 undefloor heated circuits" & vbCrLf &
                                        "- 1 manifold and 1 wall hung gas boiler"

                strOverview2 = "Old construction apartment consisting of 2 rooms + WC apartment with uninsulated walls (U=1.9 W/m2K) " & vbCrLf &
                                        "- room heat losses are calculated automatically" & vbCrLf &
                                        "- 4 radiators in single-pipe system" & vbCrLf &
                                        "- 1 manifold and 1 wall hung gas boiler"

                strOverview3 = "One-storey home with 12 rooms with uninsulated walls (U=1.9 W/m2K), " & vbCrLf &
                                        "uninsulated slab-on-grade (U=2.0 W/m2K), uninsulated roof (U=2.5 W/m2K)" & vbCrLf &
                                        "- room heat losses are calculated automatically" & vbCrLf &
                                        "- 19 radiators in single-pipe system" & vbCrLf &
                                        "- 2 manifolds and 1 wall hung gas boiler"
            End If


            ' Each SampleProject bundles a project file path, a short title, an overview text and
            ' a preview image path, all resolved inside the same sample_projects folder under the
            ' startup path.
            Dim lstSampleProjects As New List(Of SampleProject)()

            Dim sampleProjectsFolder As String = Me.Folders.StartupPath("sample_projects")

            If Diagnostics.Debugger.IsAttached Then
                sampleProjectsFolder = Me.Folders.StartupPath("sample_projects")
            End If

            ' The order of these three entries matches strOverview, strOverview2 and strOverview3;
            ' reordering one side without the other pairs titles with the wrong descriptions.
            lstSampleProjects.Add(New SampleProject(IO.Path.Combine(sampleProjectsFolder, "sample1 underfloor.heatingproj"),
                                                 "Underfloor", strOverview, Path.Combine(sampleProjectsFolder, "sample1_underfloor.png")))
            lstSampleProjects.Add(New SampleProject(IO.Path.Combine(sampleProjectsFolder, "sample2 radiators.heatingproj"),
                                                 "Radiators", strOverview2, Path.Combine(sampleProjectsFolder, "sample2_radiators.png")))
            lstSampleProjects.Add(New SampleProject(IO.Path.Combine(sampleProjectsFolder, "sample3 radiators single-pipe system.heatingproj"),
                                                 "Radiators single-pipe", strOverview3, Path.Combine(sampleProjectsFolder, "sample3_onepipe_system.png")))

            Return lstSampleProjects
        End Get
    End Property

    Public Overrides ReadOnly Property StartPageBackImage As String
        Get
            Return "Heating\heating_startpage_back.png"
        End Get
    End Property

    ''' <summary>
    ''' The string table is loaded on the first lookup and kept in _AppStrings, so the language read
    ''' at that moment stays fixed for later calls. For Language "english" the resource is
    ''' "Heating\base_english". params are passed along with the key to LocalizedString.
    ''' </summary>
    <CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1065: Do not raise exceptions in unexpected locations")> _
    <CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062: Validate arguments of public methods")> _
    Default Public Overrides ReadOnly Property AppStrings(ByVal key As String, ByVal ParamArray params As String()) As String
        Get
            If _AppStrings Is Nothing Then
                _AppStrings = New LocalizedStrings("Heating\base_" & Me.Language)
            End If

            Return _AppStrings.LocalizedString(key, params)
        End Get
    End Property

    Public Overrides ReadOnly Property SplashFooter As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property SplashScreenImage As Image
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property LibrariesForm As Libraries.WindowsForms.frmRefLibraries
        Get
            ' Returns the cached form when one exists; otherwise it returns a new instance without
            ' storing it.
            Return If(_librariesForm Is Nothing, New frmRefLibraries(), _librariesForm)
        End Get
    End Property

    Public Overrides ReadOnly Property AboutPage As String
        Get
            ' Built from the running application's language, e.g. "HeatingDesign_english.about"
            ' when the language is "english".
            Return $"HeatingDesign_{Application.Current.Language}.about"
        End Get
    End Property

    Public Overrides ReadOnly Property VB6DefaultProjectsFile As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property ProductUrl As String
        Get
            Return "https://www.vendor.example/products/software/electricaldesign"
        End Get
    End Property

    Public Overrides ReadOnly Property ProjectSchemaVersion As Version
        Get
            Return New Version("1.1.0.0")
        End Get
    End Property

    Public Overrides ReadOnly Property ProjectTemplateFile As String
        Get
            ' The name combines the build language with the base file extension. With build
            ' language "english" and extension ".heatingproj", this gives
            ' templates\newproject_english.heatingproj under the startup path.
            Return Folders.StartupPath("templates", String.Format("newproject_{0}{1}", Application.GetBuildLanguage, MyBase.FileExtension))
        End Get
    End Property

    Public Overrides ReadOnly Property FileExtensions As List(Of String)
        Get
            ' Each call builds a new list, and files with any of these three extensions are
            ' treated as project files.
            Return New List(Of String)(New String() {".heatingproj", ".heatproj", ".thermocad"})
        End Get
    End Property

    Public Overrides ReadOnly Property Icon As String
        Get
            Return "Heating\heatingdesign.ico"
        End Get
    End Property

    Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String
        Get
            Return "Heating Projects"
        End Get
    End Property

    Public Overrides ReadOnly Property HasVideoTutorials As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' There are two paths. An error report file carries the project inside it as compressed Base64
    ''' XML. Any other file is handed to the HeatingProject constructor, which sets retOpenResult
    ''' itself through the ByRef argument.
    ''' </summary>
    Public Overrides Function OpenProject(ByVal filename As String, ByRef retOpenResult As VelmeMex.Projects.Project.OpenProjectResult) As VelmeMex.Projects.Project
        ' This is a lowercased copy of the whole filename, used only for the extension test.
        Dim ext As String = filename.ToLowerInvariant
        If ext.EndsWith(ErrorReporting.ErrorReport.FileExtension) Then
            Dim errReport As ErrorReporting.ErrorReport = ErrorReporting.ErrorReport.Load(filename)
            If errReport IsNot Nothing Then
                ' The embedded project is decompressed and then deserialized with the table from
                ' GetAppSpecificTypeNameReplacements, so older type names in the XML resolve to
                ' current types.
                Dim str As String = Compression.DecompressFromBase64(errReport.ProjectData64)
                Dim deserializer As New Serialization.XMLDeserializer(Application.Current.GetAppSpecificTypeNameReplacements, True)
                Dim prj As HeatingProject = deserializer.Deserialize(str, Nothing)
                ' The rebuilt project takes the report's path as its file name.
                prj.FileName = filename
                retOpenResult = VelmeMex.Projects.Project.OpenProjectResult.Loaded
                Return prj
            Else
                ' When the report cannot be loaded, the result is Nothing and retOpenResult is
                ' left unchanged.
                Return Nothing
            End If
        Else
            Dim prj As New HeatingProject(filename, retOpenResult)
            Return prj
        End If
    End Function

    Protected Overrides Function GetNewMainForm() As MainForms.frmProjectMain

        Return New frmProjectMain()
    End Function

    ''' <summary>
    ''' With chooseTemplate, the user picks a template in a dialog. Closing it with anything other
    ''' than OK returns Nothing, so callers must handle the case where no project is returned.
    ''' </summary>
    Public Overrides Function GetNewProject(Optional chooseTemplate As Boolean = False) As VelmeMex.Projects.Project
        Dim retProject As HeatingProject = Nothing

        Dim templatesForm As VelmeMex.Applications.MainForms.frmProjectTemplates

        If chooseTemplate = True Then
            templatesForm = New VelmeMex.Applications.MainForms.frmProjectTemplates()
            Dim retform As DialogResult = templatesForm.ShowDialog
            If retform = DialogResult.OK Then
                Dim JTemplate As VelmeMex.Projects.ProjectTemplate = templatesForm.SelectedTemplate
                retProject = New HeatingProject(MyBase.GetNewProjectName(), JTemplate.File)
            End If
        Else
            ' Without a template, the project starts from an empty template path, and the print
            ' settings of every floor in its building are cleared before it is returned.
            retProject = New HeatingProject(MyBase.GetNewProjectName(), "")
            For Each loft2 As Architectural.Elements.Floor In retProject.Building.Floors
                loft2.PrintSettings.Clear()
            Next
        End If


        Return retProject
    End Function

    Public Overrides Function GetAllSettingsFilesAndLoadActions() As IEnumerable(Of SettingsFileLoadAction)
        ' Each entry pairs a settings folder with the action that loads it. The controlssettings
        ' action reads MainForm.FocusedPanel when it runs, so the main form must exist by then.
        ' The last two folders sit under the VelmeMex app-data root rather than this application's
        ' own folder.
        Return New List(Of SettingsFileLoadAction) From {
               New SettingsFileLoadAction(MyBase.Folders.GetAppDataFolder("recentprojects"), AddressOf VelmeMex.Projects.RecentList.Load),
               New SettingsFileLoadAction(MyBase.Folders.GetAppDataFolder("settings"), AddressOf AppSettings.LoadFromDisk),
               New SettingsFileLoadAction(MyBase.Folders.GetAppDataFolder("controlssettings"), Sub() WindowsForms.ControlsSettings.LoadSettings(MainForm.FocusedPanel)),
               New SettingsFileLoadAction(MyBase.Folders.GetAppDataFolder("elementsListSettings"), AddressOf Architectural.UI.frmElementsList.Settings.Load),
               New SettingsFileLoadAction(MyBase.Folders.GetAppDataFolder("lastcheckforupdates"), Sub() Utilities.UpdatesChecker.NeedToCheckForUpdates(MyBase.Name)),
               New SettingsFileLoadAction(MyBase.Folders.GetAppDataFolder("reportsettings"), AddressOf Reports.Settings.Load),
               New SettingsFileLoadAction(MyBase.Folders.GetAppDataFolder("unit_settings"), AddressOf UnitSettings.Load),
               New SettingsFileLoadAction(Applications.Folders.GetAppDataRootVelmeMexFolder("building_model_settings"), AddressOf Architectural.ModelSettings.LoadFromDisk),
               New SettingsFileLoadAction(Applications.Folders.GetAppDataRootVelmeMexFolder("libraries\settings"), AddressOf Libraries.Settings.LoadFromDisk)
        }

    End Function

    ''' <summary>
    ''' Maps fully qualified type names found in saved XML to the types that now hold them;
    ''' OpenProject passes this table to XMLDeserializer. A new dictionary is built on each call, so
    ''' one caller's changes do not reach another.
    ''' </summary>
    Public Overrides Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)
        Dim appSpecificTypeNameReplacements As New Dictionary(Of String, String) From {
            {"VelmeMex.Architectural.Elements.Flat", "VelmeMex.Heating.Elements.Flat"},
            {"VelmeMex.Plumbing.Elements.Flat", "VelmeMex.Heating.Elements.Flat"},
            {"VelmeMex.Heating.EN12831", "VelmeMex.Heating.EN12831Settings"},
            {"VelmeMex.Heating.DIN4701", "VelmeMex.Heating.DIN4701Settings"},
            {"VelmeMex.Heating.Calculations.PsychrometryData", "VelmeMex.Heating.Cooling.PsychrometryData"},
            {"VelmeMex.Heating.Calculations.HourlyComponent", "VelmeMex.Heating.Cooling.HourlyComponent"},
            {"VelmeMex.Heating.LocalShading", "VelmeMex.Architectural.Elements.LocalShading"},
            {"VelmeMex.FireProtection.Elements.Floor", "VelmeMex.Architectural.Elements.Floor"},
            {"VelmeMex.Heating.Products.DXSplitSystemTable", "VelmeMex.Heating.Products.DXAirConditionerSplitSystemTable"},
            {"VelmeMex.Heating.Products.DXSplitSystemModel", "VelmeMex.Heating.Products.DXAirConditionerSplitSystemModel"}
            }

        Return appSpecificTypeNameReplacements
    End Function

    Public Overrides Function ImportFrom(filename As String) As VelmeMex.Projects.Project
        ' Import is delegated entirely to a new IFCImporter created for each call.
        Dim importer = New Heating.IFCImporter()
        Return importer.ImportFrom(filename)
    End Function
End Class
#End Region
