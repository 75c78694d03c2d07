' Configures the electrical design application on top of the shared forms application base by
' supplying its labels, icons, sample projects, templates and file extensions, and by deciding how
' projects are created and opened. OpenProject either unpacks a project embedded in an error
' report or loads a project file, then blocks standards the licence does not cover and warns about
' hidden symbols. GetNewProject first asks for a standard through SelectStandard, which also
' stores the choice in the electrical settings, and then builds the project from a template or
' from scratch. Localized string tables are loaded on first use and kept in fields.
' GetAllSettingsFilesAndLoadActions pairs each settings location with the loader that reads it.
Imports VelmeMex
Imports VelmeMex.Applications

Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Applications.WindowsForms.Utilities
Imports VelmeMex.Projects
Imports VelmeMex.Localization
Imports VelmeMex.Products

Public Class ElectricalDesignApplication
    Inherits FormsApplication

    ''' <summary>
    ''' Backing field for LibrariesForm; while it is Nothing the property hands out a new form on
    ''' every call instead of this field.
    ''' </summary>
    Dim _librariesForm As Libraries.WindowsForms.frmRefLibraries

    ''' <summary>
    ''' Dysepilyta strings tis efarmogis
    ''' </summary>
    ''' <remarks></remarks>
    Private strings As LocalizedStrings

    ''' <summary>
    ''' The label is read once here, so a change to the applabel file takes effect only when a new
    ''' instance is constructed.
    ''' </summary>
    Public Sub New()
        MyBase.New(AppType.ElectricalDesign, "ElectricalDesign", "ElectricalDesign")
        Label = GetAppLabel()
    End Sub

    ''' <summary>
    ''' Get the label of the application by looking for a .txt file that starts with 'applabel' inside the startup folder. The
    ''' label is the content of the file.
    ''' </summary>
    ''' <returns></returns>
    Private Function GetAppLabel() As String
        Dim APPLABEL_FILE_PATTERN = "applabel*.txt"
        Dim di = New IO.DirectoryInfo(Folders.StartupPath)
        ' If several files match, FirstOrDefault takes whichever GetFiles lists first, and
        ' GetFiles does not guarantee an order.
        Dim fi = di.GetFiles(APPLABEL_FILE_PATTERN).FirstOrDefault()
        ' With no matching file the label falls back to the default application name.
        If fi Is Nothing Then Return "ElectricalDesign"
        ' Trim drops surrounding whitespace and line breaks, so a file holding "Site X" followed
        ' by a newline yields the label "Site X".
        Return IO.File.ReadAllText(fi.FullName).Trim()
    End Function

    Public Overrides ReadOnly Property ProjectFileDescription As String
        Get
            ' Loads the table under the ElectricalDesign subfolder for the current Language on
            ' first access and caches it; nothing shown resets the field, so a later language
            ' change keeps the old table.
            If (strings Is Nothing) Then strings = New LocalizedStrings(String.Format("ElectricalDesign\base_{0}", Language))
            Return strings.LocalizedString("ProjectFileDescription")
        End Get
    End Property

    Public Overrides ReadOnly Property PackageId As Long
        Get
            Return 130126999
        End Get
    End Property

    Public Overrides ReadOnly Property SampleProjects As List(Of SampleProject)
        Get
            'Δειγματικό έργο
            Dim samples = New List(Of SampleProject)

            ' The list is rebuilt on every access, and each entry pairs a project file, a title, a
            ' description and a preview image, all resolved under the sample_projects folder
            ' beside the executable.
            Dim base_path = Folders.StartupPath("sample_projects")
            If Debugger.IsAttached Then
                base_path = Folders.StartupPath("sample_projects")
            End If

            samples.Add(New SampleProject(IO.Path.Combine(base_path, "RitePrice Supermarket.elecproj"),
                                          "RitePrice Supermarket Store",
                                          "Electrical installation of a supermarket with cooling room and diesel generator.", IO.Path.Combine(base_path, "rite_price.png")))
            samples.Add(New SampleProject(IO.Path.Combine(base_path, "Shooting Academy.elecproj"),
                                          "Shooting range with indoor and outdoor spaces",
                                          "Electrical installation of a shooting range.", IO.Path.Combine(base_path, "shooting_academy.jpg")))
            samples.Add(New SampleProject(IO.Path.Combine(base_path, "Music school.elecproj"),
                                          "Music school with concert hall and ensemble room",
                                          "Electrical installation of a music school. The floor plans were embeded into this project and the electrical plans were designed on top of them. ", IO.Path.Combine(base_path, "music_school.png")))
            samples.Add(New SampleProject(IO.Path.Combine(base_path, "Apartment block.elecproj"),
                                          "Apartment block",
                                          "Apartment block with 6 apartments. Floors are identical and were copy-pasted.", IO.Path.Combine(base_path, "apartment_block.jpg")))
            samples.Add(New SampleProject(IO.Path.Combine(base_path, "Office building.elecproj"),
                                          "Office building",
                                          "3-storey building with restaurant in the ground floor and offices in the 1st and 2nd floor.", IO.Path.Combine(base_path, "office_building.jpg")))
            samples.Add(New SampleProject(IO.Path.Combine(base_path, "Solar park 100kw.elecproj"),
                                        "Solar park 100 kw",
                                        "Solar park example 100 kw.",
                                              IO.Path.Combine(base_path, "solar park 100kw.jpg")))

            samples.Add(New SampleProject(IO.Path.Combine(base_path, "Solar park 500kw.elecproj"),
                                      "Solar park 500 kw",
                                      "Solar park example 500 kw.",
                                            IO.Path.Combine(base_path, "solar park 500kw.jpg")))

            samples.Add(New SampleProject(IO.Path.Combine(base_path, "Net metering storage.elecproj"),
                                  "Battery net metering",
                                  "Home with net metering and battery for storage.",
                                        IO.Path.Combine(base_path, "net_metering_storage.jpg")))

            Return samples
        End Get
    End Property

    Public Overrides ReadOnly Property StartPageBackImage As String
        Get
            Return "electrical\panel_white.png"
        End Get
    End Property

    ''' <summary>
    ''' Unlike ProjectFileDescription, this table is base_{Language} without the ElectricalDesign
    ''' subfolder, cached in _AppStrings on first use.
    ''' </summary>
    Default Public Overrides ReadOnly Property AppStrings(key As String, ParamArray params() As String) As String
        Get
            If _AppStrings Is Nothing Then _AppStrings = New LocalizedStrings(String.Format("base_{0}", Language))
            If _AppStrings.ContainsKey(key) Then
                ' Placeholders in the stored text are filled from params by StringFunctions.Merge.
                Return VelmeMex.StringFunctions.Merge(_AppStrings.LocalizedString(key), params)
            Else
                ' A missing key returns a visible marker instead of throwing, so key "Foo" shows
                ' as "Foo not found in AppStrings!!!".
                Return String.Format("{0} not found in AppStrings!!!", key)
            End If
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
            ' Because the new form is not stored in _librariesForm, each call while the field is
            ' Nothing returns a different instance.
            If _librariesForm Is Nothing Then
                Return New frmRefLibraries()
            End If
            Return _librariesForm
        End Get
    End Property

    Public Overrides ReadOnly Property AboutPage As String
        Get
            ' The file name depends on the current language, so Language "en" gives
            ' "ElectricalDesign_en.about".
            Return String.Format("ElectricalDesign_{0}.about", Current.Language)
        End Get
    End Property

    Public Overrides ReadOnly Property VB6DefaultProjectsFile As String
        Get
            ' frmProjectMain.ConvertProjects uses the folder of this path as the starting folder
            ' of its database selection dialog.
            Return "C:\VelmeMex\PanelCAD\Database\PanelProjects.MDB"
        End Get
    End Property

    Public Overrides ReadOnly Property ProductUrl As String 'please remove the trailing slash
        Get
            Return "https://www.vendor.example/products/software/electricaldesign"
        End Get
    End Property

    Public Overrides ReadOnly Property ProjectSchemaVersion As Version
        Get
            Return New Version("1.0.1.5")
        End Get
    End Property

    Public Overrides ReadOnly Property ProjectTemplateFile As String
        Get
            ' The Alphasmart flag, set by the presence of alphasmart.init, overrides the
            ' language-specific template.
            If Alphasmart Then
                Return Folders.StartupPath("templates", "newproject_asmart.elecproj")
            End If
            ' With Language "en" and FileExtension ".elecproj" this resolves to
            ' templates\newproject_en.elecproj under the startup folder.
            Return Folders.StartupPath("templates", String.Format("newproject_{0}{1}", Current.Language, FileExtension))
        End Get
    End Property

    Public Overrides ReadOnly Property FileExtensions As List(Of String)
        Get
            ' Both extensions are accepted as project files.
            Return New List(Of String) From {".elecproj", ".panelcad"}
        End Get
    End Property

    Public Overrides Function OpenProject(filename As String, ByRef retOpenResult As Project.OpenProjectResult) As Project
        ' ToLowerInvariant makes the extension test case-insensitive; this branch skips the
        ' licence check and the hidden-symbol scan below.
        If filename.ToLowerInvariant().EndsWith(VelmeMex.ErrorReporting.ErrorReport.FileExtension) Then

            Dim ds = New Serialization.XMLDeserializer(Nothing, True)
            Dim er = DirectCast(ds.DeserializeFromXml(filename), ErrorReporting.ErrorReport)
            ' A failed deserialization returns Nothing without touching retOpenResult.
            If er Is Nothing Then Return Nothing
            ' The report carries the project XML compressed and Base64-encoded, so it is decoded
            ' and then deserialized with the same deserializer.
            Dim projectxml = Compression.DecompressFromBase64(er.ProjectData64)
            Dim proj = DirectCast(ds.Deserialize(projectxml), Electrical.ElectricalProject)
            ' FileName is set to the report's path.
            proj.FileName = filename
            retOpenResult = VelmeMex.Projects.Project.OpenProjectResult.Success
            Return proj
        End If

        ' The constructor reports its outcome through retOpenResult by reference.
        Dim Project As New Electrical.ElectricalProject(filename, retOpenResult)

        ' Trial editions open projects under any standard. Licensed copies without the
        ' international standards module cannot open IEC60364 or BS7671 projects, and the
        ' result is reported as UserCanceled.
        If Not Electrical.LicensingUtils.InTrialEdition Then
            Select Case Project.ElectricalSettings.Standard
                Case Electrical.ElectricalStandard.IEC60364, Electrical.ElectricalStandard.BS7671
                    If Not Electrical.LicensingUtils.HasInternationalStandardsModule Then
                        retOpenResult = Project.OpenProjectResult.UserCanceled
                        Return Nothing
                    End If
            End Select
        End If

        ' Only eSymbol, Inverter_Symbol and PVArray_Symbol elements that are hidden in 2D are
        ' counted; the project is still returned, and the warning shows the count merged into the
        ' localized text, titled with the project name.
        Dim invisible_objects_found_count As Long = 0
        For Each element In Project.Building.Elements
            If TypeOf element Is Electrical.Elements.eSymbol Or
                TypeOf element Is Electrical.Elements.Inverter_Symbol Or
                TypeOf element Is Electrical.Elements.PVArray_Symbol Then
                If Not element.Visible2D Then invisible_objects_found_count += 1
            End If
        Next
        If invisible_objects_found_count > 0 Then
            MsgBox(StringFunctions.Merge(AppCommonStrings("InvisibleObjectsWereFound"), invisible_objects_found_count.ToString()), vbCritical, Project.Name)
        End If
        Return Project
    End Function

    ''' <summary>
    ''' Supplies the electrical main window whenever the base class needs a new one.
    ''' </summary>
    Protected Overrides Function GetNewMainForm() As MainForms.frmProjectMain
        Return New WindowsForms.ElectricalDesign.frmProjectMain()
    End Function

    Public Overrides Function GetNewProject(Optional chooseTemplate As Boolean = False) As Project

        ' The standard is chosen before the template question, and a cancelled choice returns
        ' Nothing before any template dialog appears.
        Dim standard As Electrical.ElectricalStandard = SelectStandard()
        If standard = Electrical.ElectricalStandard.None Then Return Nothing
        Dim r As Electrical.ElectricalProject = Nothing

        ' In the template branch the chosen standard is not passed on, because the project is
        ' built from the template file; cancelling the template dialog leaves r as Nothing, which
        ' is returned.
        If chooseTemplate Then
            Dim tmps = New frmProjectTemplates()
            If tmps.ShowDialog() = DialogResult.OK Then
                Dim t = tmps.SelectedTemplate
                r = New Electrical.ElectricalProject(GetNewProjectName(), t.File)
            End If
        Else
            r = New Electrical.ElectricalProject(GetNewProjectName(), standard, "")
            'διαγραφή κλίμακας από τα κτηριοφύλλαδα
            For Each f As Architectural.Elements.Floor In r.Building.Floors
                f.PrintSettings.Clear()
            Next
        End If
        Return r
    End Function

    Private Function SelectStandard() As Electrical.ElectricalStandard
        ' Under unit tests no dialog is shown and BS7671 is returned, so tests never wait on the
        ' UI.
        If TSystem.UnitTestsUtil.InUnitTests Then Return Electrical.ElectricalStandard.BS7671
        Dim frm As New Electrical.UI.frmSelectProjectStandard
        ' Any dialog result other than OK maps to None, which GetNewProject treats as
        ' cancellation.
        If frm.ShowDialog <> DialogResult.OK Then Return Electrical.ElectricalStandard.None
        Dim standard = frm.SelectedStandard
        SaveSelectedStandardToSettings(standard)
        Return standard
    End Function

    Private Sub SaveSelectedStandardToSettings(standard As Electrical.ElectricalStandard)
        Dim settings = Electrical.ElectricalAppSettings.Load()
        ' Skips writing when the stored standard already matches.
        If standard = settings.ProjectStandard Then Return
        settings.ProjectStandard = standard
        ' A failure to save is swallowed, so the selected standard is still returned and used for
        ' the new project.
        Try
            settings.Save()
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)
        ' Nothing means this application adds no type name replacements.
        Return Nothing
    End Function

    Public Overrides ReadOnly Property Icon As String
        Get
            Return "electrical\lightning.ico"
        End Get
    End Property

    Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String
        Get
            Return "Electrical Projects"
        End Get
    End Property

    Public Overrides ReadOnly Property HasVideoTutorials As Boolean
        Get
            Return True
        End Get
    End Property

    ReadOnly Property AlphasmartInitFilename As String
        Get
            Return Folders.StartupPath("alphasmart.init")
        End Get
    End Property

    ''' <summary>
    ''' Ευέλικτη έκδοση για το alphasmart
    ''' </summary>
    ''' <returns></returns>
    ReadOnly Property Alphasmart As Boolean
        Get
            ' The file system is checked on every access, so adding or removing alphasmart.init
            ' changes the result without a restart.
            Return IO.File.Exists(AlphasmartInitFilename)
        End Get
    End Property

    Public Overrides Function GetAllSettingsFilesAndLoadActions() As IEnumerable(Of SettingsFileLoadAction)
        Dim actions = New List(Of SettingsFileLoadAction)
        ' Each action pairs an app-data location with the loader for it; the lambdas read MainForm
        ' and Name only when invoked, so MainForm must already be set, as frmProjectMain's
        ' constructor does before Initialize.
        actions.Add(New SettingsFileLoadAction(Folders.GetAppDataFolder("recentprojects"), AddressOf VelmeMex.Projects.RecentList.Load))
        actions.Add(New SettingsFileLoadAction(Folders.GetAppDataFolder("settings"), AddressOf AppSettings.LoadFromDisk))
        actions.Add(New SettingsFileLoadAction(Folders.GetAppDataFolder("electricalappsettings"), AddressOf Electrical.ElectricalAppSettings.Load))
        actions.Add(New SettingsFileLoadAction(Folders.GetAppDataFolder("controlssettings"), Sub() WindowsForms.ControlsSettings.LoadSettings(MainForm.FocusedPanel)))
        actions.Add(New SettingsFileLoadAction(Folders.GetAppDataFolder("elementsListSettings"), AddressOf Architectural.UI.frmElementsList.Settings.Load))
        actions.Add(New SettingsFileLoadAction(Folders.GetAppDataFolder("lastcheckforupdates"), Sub() UpdatesChecker.NeedToCheckForUpdates(Name)))
        actions.Add(New SettingsFileLoadAction(Folders.GetAppDataFolder("reportsettings"), AddressOf VelmeMex.Reports.Settings.Load))
        actions.Add(New SettingsFileLoadAction(Folders.GetAppDataFolder("unit_settings"), AddressOf VelmeMex.UnitSettings.Load))
        ' These two entries use GetAppDataRootVelmeMexFolder, not GetAppDataFolder like the
        ' others.
        actions.Add(New SettingsFileLoadAction(Applications.Folders.GetAppDataRootVelmeMexFolder("building_model_settings"), AddressOf Architectural.ModelSettings.LoadFromDisk))
        actions.Add(New SettingsFileLoadAction(Applications.Folders.GetAppDataRootVelmeMexFolder("libraries\settings"), AddressOf Libraries.Settings.LoadFromDisk))
        Return actions
    End Function

End Class
