' Abstract main window of a project-editing application: it sets up shared application state,
' builds a ribbon toolset, creates the project's panels on demand and switches between them, and
' routes ribbon clicks, key strokes, panel events and undo/redo among them. Initialize must run
' before the form is used, because it builds _Basetoolset, then the ToolsetWrapper that draws it
' on UltraToolbarsManager1, then the start page, then the undo controller. Panels come from the
' derived class's CreatePanel and report back through events that SetPanel wires once per panel.
' The ribbon shows the base toolset merged with the focused panel's own toolset when that panel
' has one. Saving, exporting, creating and opening projects first ask License, and a block of
' automation members lets unit tests drive the ribbon directly.
Imports System.IO
Imports VelmeMex.Serialization.LoadSettingsResult
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications.WindowsForms.Utilities
Imports VelmeMex.StringFunctions
Imports VelmeMex.FileSystem
Imports VelmeMex.Projects.Project
Imports VelmeMex.Compression
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Fonts
Imports VelmeMex.Debugging
Imports VelmeMex.Projects
Imports VelmeMex.Licensing
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms
Imports VelmeMex.Libraries.WindowsForms
Imports Infragistics.Win.UltraWinToolbars
Imports VelmeMex.Applications


Partial Public MustInherit Class frmProjectMain
    Implements IMessageFilter

    ''' <summary>
    ''' Strings for this form, loaded in Initialize from the resource named after the current
    ''' language; the default Strings property and the direct lookups below both read from it.
    ''' </summary>
    Private _Strings As LocalizedStrings
    ''' <summary>
    ''' When True, FormClosing skips the prompt to save a dirty project and goes straight to
    ''' unlocking it.
    ''' </summary>
    Private _lForceClose As Boolean = False
    Private _UsageLog As New List(Of String)

    ''' <summary>
    ''' Shadows the WinForms Application class inside this form, so members that need the framework
    ''' class spell out Windows.Forms.Application. CType throws InvalidCastException if the current
    ''' application is not a FormsApplication.
    ''' </summary>
    Private ReadOnly Property Application As FormsApplication
        Get
            Return CType(VelmeMex.Applications.Application.Current, FormsApplication)
        End Get
    End Property

#Region "Construction / Destruction / Initialization"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the form in a fixed order: message filter, one-time application setup, exit hook,
    ''' strings and icon, toolset, ribbon wrapper, start page, undo controller, theme. Pass
    ''' addFullRibbonControls False to get only the title-bar Save/Undo/Redo tools, with no menu, no
    ''' start tab and no recent-projects list.
    ''' </summary>
    Protected Sub Initialize(Optional addFullRibbonControls As Boolean = True)
        Application.DebugLog("Application.AddMessageFilter")
        ' Registers PreFilterMessage so the form sees messages before they are dispatched;
        ' FormClosed removes it again.
        Windows.Forms.Application.AddMessageFilter(Me)

        ' Application.Initialized is shared, and it is set to True further down, so this block
        ' runs for the first main form only; later forms skip settings, folders, recent projects
        ' and font setup.
        If Not Application.Initialized Then
            Application.DebugLog("Load settings")
            Application.Settings.Save() ' to include new settings in current xml file
            ' Maps a free-text language setting to one of two names by substring, ignoring case.
            ' For example, "English (UK)" gives "English". A value containing both words ends as
            ' English because that test runs second, and a value containing neither leaves the
            ' language unchanged.
            If Application.Settings.Language.ToLowerInvariant.Contains("greek") Then Application.Current.Language = "Greek"
            If Application.Settings.Language.ToLowerInvariant.Contains("english") Then Application.Current.Language = "English"

            Dim ShowWarningBoxForNewVersion As Boolean = False
            If ShowWarningBoxForNewVersion Then
                Dim testDate = Date.Now
                testDate = testDate.AddDays(-50)
                Application.Settings.LastCheckForUpdates = testDate
            End If

            Dim activateBackupReminderForDebugging As Boolean = False
            If activateBackupReminderForDebugging Then
                Libraries.Settings.Instance.LastBackupDate = Now.AddDays(-365)
                Libraries.Settings.Instance.LastReminderDate = Now.AddDays(-365)
                Libraries.Settings.Instance.Save()
            End If

            SplashProgress("Loading localized strings...")

            SplashProgress(Application.AppCommonStrings("InitializeFolders"))
            Application.DebugLog("Initialize folders")
            Application.Folders.Initialize()

            SplashProgress(Application.AppCommonStrings("InitializeRecent"))

            Application.DebugLog("Load recent projects")
            Application.RecentProjects = RecentList.Load()

            SplashProgress(Application.AppCommonStrings("InitializeLicense"))

            Application.DebugLog("Set font")
            SetFont(Me, True)

            SplashProgress(Application.AppCommonStrings("InitializeStrings"))
        End If

        ' License.OnApplicationExit is hooked to the process-wide ApplicationExit event, so it
        ' runs when the message loop ends and not when this form closes.
        AddHandler Windows.Forms.Application.ApplicationExit, AddressOf OnApplicationExit

        Application.DebugLog("Load frmProjectMain strings")
        ' Builds the resource name from the language setting. For example, "English" loads
        ' "Common\frmProjectMain_English".
        _Strings = New LocalizedStrings(String.Format("Common\frmProjectMain_{0}", Application.Settings.Language))
        Application.DebugLog("Load icons")
        Me.Icon = Imaging.Utils.GetIcon(Application.Icon, 32)

        SplashProgress(Application.AppCommonStrings("InitializeToolset"))

        Application.DebugLog("Initialize toolset")
        ' InitializeToolset must come first, because it creates the _Basetoolset instance that the
        ' wrapper on the next line is bound to.
        InitializeToolset(addFullRibbonControls)
        ' The recent-projects caption is passed only for a full ribbon; otherwise an empty caption
        ' is passed and the list is never filled.
        _ToolWrapper = New ToolsetWrapper(UltraToolbarsManager1, Application.Icon, _Basetoolset, If(addFullRibbonControls, _Strings("RecentProjects"), ""))
        If addFullRibbonControls Then _ToolWrapper.UpdateRecentProjects(Application.RecentProjects.FileNamesList)

        SplashProgress(Application.AppCommonStrings("InitializePanels"))

        Application.DebugLog("Load initial panels")
        ' Runs before the undo controller exists, which is why SetPanel checks _undoController for
        ' Nothing when it refreshes the Undo/Redo tools.
        LoadInitialPanels()

        Application.DebugLog("Load undo controller")
        ' The two strings give the controller the wording it uses to describe field edits and
        ' simple edits in undo descriptions.
        _undoController = New UndoController(_Strings("UndoDesc_FieldName"), _Strings("UndoDesc_Simple"))
        ' Set only after every step above has finished, so a failure part-way leaves the one-time
        ' setup to run again on the next form.
        Application.Initialized = True
        Application.DebugLog("frmProject Main Initialized")

        VelmeMex.WindowsForms.Infragistics.Theming.SetTheme("Office2013 - White")
        ' Ribbon customisation runs after the theme is applied, using the language chosen above.
        VelmeMex.WindowsForms.Infragistics.Ribbon.Customize(UltraToolbarsManager1, Application.Current.Language)
    End Sub

    ''' <summary>
    ''' True when the running version is newer than the one recorded on the last run. Both sides go
    ''' through GetVersion3Parts, so only the first three version parts count here, although
    ''' SetLastRunVersion stores four.
    ''' </summary>
    Private Function MustShowWhatsNew() As Boolean
        Dim currentVersion As Version = TSystem.Version.GetVersion3Parts(Application.Current.Version)
        Dim lastVersion As Version = TSystem.Version.GetVersion3Parts(Application.Settings.LastVersion)
        Return currentVersion > lastVersion
    End Function

    ''' <summary>
    ''' Mirror of MustShowWhatsNew: True only when the running version is strictly lower than the
    ''' recorded one. Equal versions trigger neither check.
    ''' </summary>
    Private Function MustWarnForInstallationOfEarlierVersion() As Boolean
        Dim currentVersion As Version = TSystem.Version.GetVersion3Parts(Application.Current.Version)
        Dim lastVersion As Version = TSystem.Version.GetVersion3Parts(Application.Settings.LastVersion)
        Return currentVersion < lastVersion
    End Function

    Private Sub ShowWhatNewForm()
        Dim whatsNewFrm As New frmWhatsNew(frmWhatsNew.WhatsNewType.WhatNewProjectApplication)
        whatsNewFrm.ShowDialog()
    End Sub

    Private Sub WarnForInstallationOfEarlierVersion()
        Dim currentVersion As String = TSystem.Version.GetVersion3Parts(Application.Current.Version).ToString()
        Dim lastVersion As String = TSystem.Version.GetVersion3Parts(Application.Settings.LastVersion).ToString()

        Dim text As String = SimpleLocalization.L(String.Format("The current version ({0}) is earlier than the version previously installed ({1})", currentVersion, Application.Settings.LastVersion), String.Format("Η τρέχουσα έκδοση ({0}) είναι μικρότερη από την προηγουμένως εγκατεστημένη ({1})", currentVersion, Application.Settings.LastVersion))
        MessageBox.Show(text, SimpleLocalization.L("Version downgrade", "Υποβάθμιση έκδοσης"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' Overwrites the recorded version with the entry assembly's four-part version and saves. Any
    ''' version comparison has to run before this call, because afterwards the previous value is
    ''' gone.
    ''' </summary>
    Private Sub SetLastRunVersion()
        Application.Settings.LastVersion = Application.EntryAssembly.GetName().Version.ToString(4)
        Application.Settings.Save()
    End Sub

    ''' <summary>
    ''' Forwards the process exit to the licensing layer.
    ''' </summary>
    Private Sub OnApplicationExit(sender As Object, e As EventArgs)
        Licensing.License.OnApplicationExit()
    End Sub

    ''' <summary>
    ''' Callback given to License.Initialize, which may call it from a worker thread. Off the UI
    ''' thread it calls itself again through Invoke and unboxes the result via CInt into a
    ''' DialogResult; on the UI thread it simply shows the box.
    ''' </summary>
    Private Function UserPrompt(message As String, caption As String, icon As MessageBoxIcon, buttons As MessageBoxButtons) As DialogResult
        If Me.InvokeRequired Then
            Dim result = Me.Invoke(New UserPromptDelegate(AddressOf UserPrompt), {message, caption, icon, buttons})
            Return CType(CInt(result), DialogResult)
        Else
            Return MessageBox.Show(message, caption, buttons, icon)
        End If
    End Function

    ''' <summary>
    ''' Second license callback: after marshalling to the UI thread, it rebuilds the title (which
    ''' contains the license text) and re-applies which license-dependent tools are visible.
    ''' </summary>
    Private Sub UpdateLicenseInfo(license As License)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of License)(AddressOf UpdateLicenseInfo), {license})
            Return
        End If
        Me.Text = TitleText
        RefreshLicenseControls()
    End Sub

    Private Sub SplashProgress(s As String)
        'This check added to deal with slow loading of Windows XP
        If Application.Initialized Then
        End If
    End Sub

    ''' <summary>
    ''' Opens a window on an existing project. It runs the parameterless constructor, registers the
    ''' message filter and binds the project, then gives TabStart a SortNr equal to the current tab
    ''' count (for example 5 with five tabs) and pushes that tab to the wrapper again.
    ''' </summary>
    Public Sub New(Project As Projects.Project)
        MyClass.New()
        Windows.Forms.Application.AddMessageFilter(Me)
        SetProject(Project)
        Me.Text = TitleText
        _Basetoolset.Ribbon.Tab("TabStart").SortNr = (_Basetoolset.Ribbon.Tabs.Count)
        _ToolWrapper.Update(_Basetoolset.Ribbon.Tab("TabStart"), False)
    End Sub

    ''' <summary>
    ''' Returns only command-line arguments that name existing files. For example,
    ''' ["C:\app\app.exe", "C:\p\a.prj", "/x"] gives ["C:\p\a.prj"] when that project file exists.
    ''' In unit tests the list is always empty.
    ''' </summary>
    Private Function GetFilesToOpenFromCommandLineArguments() As List(Of String)
        If VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then
            Return New List(Of String)
        End If

        Dim args As List(Of String) = Environment.GetCommandLineArgs().ToList()
        Dim entryAssemblyFileName As String = System.Reflection.Assembly.GetEntryAssembly().Location
        ' Removes the first argument that matches the executable path exactly; every other
        ' argument still has to pass the File.Exists filter below.
        args.Remove(entryAssemblyFileName)

        Return args.Where(Function(a) System.IO.File.Exists(a)).ToList()
    End Function

    Private Sub frmProjectMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Undoes the AddMessageFilter registration so the closed form stops receiving pre-filtered
        ' messages.
        Windows.Forms.Application.RemoveMessageFilter(Me)
    End Sub

    ''' <summary>
    ''' Lists, in one box, every settings file that failed to load and was reset, one "- name" per
    ''' line, and then clears the shared results so the same files are not reported twice.
    ''' </summary>
    Private Sub NotifyForCorruptSettingsFiles()
        ' Now notify for corrupted files
        Dim settingsfiles As IEnumerable(Of VelmeMex.Serialization.LoadSettingsResult) = GetFailedSettingsFiles()
        If Not settingsfiles.Any() Then Return
        Dim caption As String = SimpleLocalization.L("Settings files reinitialized", "Αρχεία ρυθμίσεων αρχικοποιήθηκαν")
        Dim text As String = SimpleLocalization.L("The following settings files were found to be corrupted and were reinitialized:", "Τα παρακάτω αρχεία ρυθμίσεων βρέθηκαν να είναι κατεστραμμένα και αρχικοποιήθηκαν:")
        Dim files As String = String.Join(Environment.NewLine, settingsfiles.Select(Function(f) String.Format("- {0}", f.Filename)))
        MessageBox.Show(text & vbCrLf & files, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        VelmeMex.Serialization.LoadSettingsResult.results.Clear()

    End Sub

    ''' <summary>
    ''' Start-up sequence, run once per process: corrupt-settings notice, offer to import old
    ''' projects, library backup reminder, license start, then either open command-line files or
    ''' check for updates and show the welcome screen, and finally the version checks.
    ''' </summary>
    Private Sub frmProjectMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' MainFormShown is shared, so any later main window skips the whole start-up sequence.
        If FormsApplication.MainFormShown Then Return

        NotifyForCorruptSettingsFiles()


        ' Read before the license starts, but acted on only after License.Initialize and
        ' RefreshLicenseControls have run.
        Dim projectToOpen As List(Of String) = GetFilesToOpenFromCommandLineArguments()

        ' The flag is saved before the question is asked, so the import offer appears at most
        ' once, whatever the user answers.
        If File.Exists(Application.VB6DefaultProjectsFile) AndAlso Not Application.Settings.NotifiedToImportOldProjects Then
            Application.Settings.NotifiedToImportOldProjects = True
            Application.Settings.Save()
            If MsgBox(_Strings("Message_AddOldProjects"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Me.ConvertProjects(Application.VB6DefaultProjectsFile)
            Else
                MsgBox(_Strings("ConvertProjectsDoNotAskAgain"), MsgBoxStyle.Information)
            End If
        End If

        ' Runs the reminder dialog and opens the libraries window maximised on the backup page or
        ' the backup-settings page, depending on the choice; NoAction and any other choice do
        ' nothing.
        Select Case LibrariesBackupReminder()
            Case Libraries.WindowsForms.frmBackupReminder.Actions.OpenLibrariesAndProposeBackup
                Application.LibrariesForm.WindowState = FormWindowState.Maximized
                Application.LibrariesForm.ShowDialog("backup")
            Case Libraries.WindowsForms.frmBackupReminder.Actions.OpenLibrariesAndProposeBackupSettings
                Application.LibrariesForm.WindowState = FormWindowState.Maximized
                Application.LibrariesForm.ShowDialog("backupsettings")

        End Select

        Application.DebugLog("Intialize license")
        ' Starts licensing with the two UI callbacks above; the three Nothing arguments and 5000
        ' are passed straight through to License.Initialize.
        License.Initialize(Application.Language, Application.Name, Application.PackageId, AddressOf UserPrompt, AddressOf UpdateLicenseInfo, Nothing, Nothing, Nothing, 5000)

        Application.DebugLog("Refresh license controls")
        RefreshLicenseControls()

        ' Update checks and the welcome screen happen only when no file was given on the command
        ' line.
        If projectToOpen.Any() Then
            ' All matched files go in one comma-separated argument. For example, two files give
            ' "C:\a.prj,C:\b.prj".
            Application.OpenProject(String.Join(",", projectToOpen))
            ' After opening, switches to the panel of the last tab in ProjectRibbonTabs.
            SetPanel(ProjectRibbonTabs().Last().PanelKey)
        Else
            ' Startup check (UserFired False); the user can force one through the
            ' "checkforupdates" tool.
            If UpdatesChecker.NeedToCheckForUpdates(Application.Name) Then
                CheckForUpdates(False)
            End If
            If Application.Settings.ShowWelcomeScreenOnStartup Then
                ShowWelcomeScreen()
            End If

        End If

        ' Set before the what's-new and version checks, so the remaining dialogs still run on this
        ' pass but never again in the process.
        FormsApplication.MainFormShown = True

        ' What's new screen after anything else so that the user is not anoyed from other messages
        If MustShowWhatsNew() Then
            ' Both version checks read Settings.LastVersion before SetLastRunVersion overwrites
            ' it, so their order relative to that call must be kept.
            ShowWhatNewForm()
        End If


        'check if we install to lower version 
        If MustWarnForInstallationOfEarlierVersion() Then
            WarnForInstallationOfEarlierVersion()
        End If

        'save last run version 
        SetLastRunVersion()

        AfterMainFormShown()
    End Sub

    ''' <summary>
    ''' Hook for derived forms, called at the very end of the first Shown, after the version has
    ''' been saved.
    ''' </summary>
    Protected Overridable Sub AfterMainFormShown()

    End Sub

#End Region
    ''' <summary>
    ''' Swaps in a project without the usual UI flow. Every existing panel is removed first, so
    ''' panels are recreated against the new project, and the call throws outside unit tests.
    ''' </summary>
    Public Sub SetProjectForUnitTests(project As Project)
        If Not VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then Throw New Exception("Calling of this method not allowed when NOT unit testing")
        RemoveAllUIPanels()
        SetProject(project)
    End Sub

    ''' <summary>
    ''' Drops every panel from the container; GetPanel then returns Nothing, and SetPanel recreates
    ''' panels on demand.
    ''' </summary>
    Public Sub RemoveAllUIPanels()
        Me.PanelContainer.Controls.Clear()
    End Sub

#Region "Project"

    ''' <summary>
    ''' The project being edited, or Nothing before one is loaded; Dirty, TitleText and the save
    ''' paths all read it.
    ''' </summary>
    Protected WithEvents _Project As Project

    ''' <summary>
    ''' Binds a project to the form. It enables the save-as and export tools and adds any project
    ''' tab whose key is not already present, so calling it again never duplicates tabs. It then
    ''' redraws the merged ribbon and returns to the last ribbon tab and its panel.
    ''' </summary>
    Protected Friend Sub SetProject(P As Project)
        _Project = P
        _Basetoolset.GetTool("SaveProjectAs").Enabled = True
        _Basetoolset.GetTool("SaveProjectAsTemplate").Enabled = True
        If _Basetoolset.GetTool("Export") IsNot Nothing Then
            _Basetoolset.GetTool("Export").Enabled = True
        End If
        For Each rootTab As VelmeMex.WindowsForms.Toolsets.RibbonTab In ProjectRibbonTabs()
            If Not _Basetoolset.Ribbon.Tabs.Any(Function(t) t.Key = rootTab.Key) Then
                _Basetoolset.Ribbon.Tabs.Add(New VelmeMex.WindowsForms.Toolsets.RibbonTab(rootTab.Key, rootTab.Caption, rootTab.PanelKey, True))
            End If
        Next

        ' Passing Nothing rebuilds the whole merged toolset, so the tabs just added become
        ' visible.
        UpdateVisualizedToolsetHandler(Nothing, False)
        If _Basetoolset.LastRibbonTab IsNot Nothing Then
            _Basetoolset.Ribbon.FocusedTab = _Basetoolset.LastRibbonTab.Key
            ' Tabs without a panel key only change the focused ribbon tab; no panel is switched.
            If _Basetoolset.LastRibbonTab.PanelKey <> "" Then
                SetPanel(_Basetoolset.LastRibbonTab.PanelKey)
            End If
        End If
        Me.Text = TitleText
    End Sub

    ''' <summary>
    ''' Opens the start page only when the ribbon has at least one tab, which with a full ribbon is
    ''' TabStart.
    ''' </summary>
    Private Sub LoadInitialPanels()
        If _Basetoolset.Ribbon.Tabs.Any() Then
            SetPanel("pnlStartPage")
        End If
    End Sub

    Public ReadOnly Property NumberOfUndoableActions As Integer
        Get
            Return _undoController.Commands.Count
        End Get
    End Property

    ''' <summary>
    ''' Counts commands whose Executed flag is False.
    ''' </summary>
    Public ReadOnly Property NumberOfRedoableActions As Integer
        Get
            Return _undoController.Commands.Where(Function(c) Not c.Executed).Count
        End Get
    End Property
#End Region

#Region "Strings"

    ''' <summary>
    ''' Default indexer for localized strings. A missing key yields a readable marker instead of
    ''' throwing; for example, Strings("Foo") returns "Foo not found".
    ''' </summary>
    Default Public ReadOnly Property Strings(p1 As String) As String
        Get
            If _Strings.ContainsKey(p1) Then
                Return _Strings.LocalizedString(p1)
            Else
                Return p1 & " not found"
            End If
        End Get

    End Property

#End Region

#Region "Panels"


    Protected WithEvents _ToolWrapper As ToolsetWrapper
    Protected WithEvents _Basetoolset As Toolset ' MUST BE A REFERENCE

    Public ReadOnly Property Project As Project
        Get
            Return _Project
        End Get
    End Property

    ''' <summary>
    ''' Without a project, reads return False and writes are ignored.
    ''' </summary>
    Public Property Dirty As Boolean
        Get
            If _Project Is Nothing Then
                Return False
            Else
                Return _Project.Dirty
            End If
        End Get
        Set(value As Boolean)
            If _Project IsNot Nothing Then
                _Project.Dirty = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the currently existing panel of the specified type, or Nothing
    ''' </summary>
    Public Function GetPanel(Of T)() As T
        ' SingleOrDefault throws if two panels of type T are present, and returns Nothing (default
        ' of T) when there is none.
        Return PanelContainer.Controls.OfType(Of T).SingleOrDefault
    End Function


    ''' <summary>
    ''' Returns the panel by the specified key, return null if not existing
    ''' </summary>
    ''' <param name="key">Name of panel</param>
    Public Function GetPanel(key As String) As Windows.Forms.Control
        ' Matches the control Name ignoring case, so "PNLSTARTPAGE" finds "pnlStartPage", and
        ' returns the first match.
        For Each c As Control In PanelContainer.Controls
            If c.Name.ToLowerInvariant = key.ToLowerInvariant Then
                Return c
            End If
        Next
        Return Nothing
    End Function

    Public ReadOnly Property FocusedPanel As Windows.Forms.Control
        Get
            Return _FocusedPanel
        End Get
    End Property
    Private _FocusedPanel As Control = Nothing
    Private _ChangingPanel As Boolean = False ' indicates that we are moving between panels because of actions in the ribbon

    Public Sub SelectFirstRibbonTab()
        ' Throws if the ribbon has no tabs.
        UltraToolbarsManager1.Ribbon.SelectedTab = UltraToolbarsManager1.Ribbon.Tabs(0)
    End Sub

    ''' <summary>
    ''' Updates the recent projects list
    ''' </summary>
    Public Sub RefreshRecentProjects()
        ' MustUpdateRecentProjectsList is an auto-implemented property, so it stays False unless a
        ' derived form overrides it, and in that case this method does nothing.
        If Not MustUpdateRecentProjectsList Then Return
        _Basetoolset.Menu.RecentProjects = Application.RecentProjects.FileNamesList
        _ToolWrapper.UpdateRecentProjects(Application.RecentProjects.FileNamesList)
    End Sub

    Protected Overridable ReadOnly Property MustUpdateRecentProjectsList As Boolean

#End Region

#Region "Menus"

    Private WithEvents _undoController As UndoController

    ''' <summary>
    ''' Save the project
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SaveProject() As SaveProjectResult
        ' The license gate comes first, so with no save right nothing else runs, not even the
        ' PreSave action.
        If Not License.CanSave(True) Then
            Return Project.SaveProjectResult.CannotOverWorkLicense
        End If
        ' Copies the currently revoked licenses into the project before any save path runs.
        _Project.RevokedLicenses = License.RevokedLicenses

        ' A project never saved has no file name, so it goes through the Save As dialog instead.
        If _Project.FileName = "" Then
            Return SaveProjectAs()
        Else
            ' The focused panel gets "PreSave" before the write, so whatever it does on that
            ' action goes into the saved file.
            If TypeOf FocusedPanel Is IReceivesActions Then CType(FocusedPanel, IReceivesActions).Action("PreSave", Nothing)
            Dim result As Projects.Project.SaveProjectResult = _Project.Save(_Project.FileName)
            ' Only Success clears the dirty state and updates the recent list; FileLocked and
            ' UnknownError show the file name, and any other result is just returned.
            Select Case result

                Case SaveProjectResult.Success

                    Me.Text = TitleText
                    Dirty = False
                    EnableSave(False)
                    Application.RecentProjects.Update(_Project.FileName, _Project.Code, _Project.Description, _Project.Customer.ToString(), _Project.ExtraData, _Project.ExtraInfo)
                    RefreshRecentProjects()

                Case SaveProjectResult.FileLocked
                    MsgBox(Merge(_Strings("Message_SaveFailedFileLocked"), _Project.FileName), MsgBoxStyle.Critical)
                Case SaveProjectResult.UnknownError
                    MsgBox(Merge(_Strings("Message_SaveFailedUnknownError"), _Project.FileName), MsgBoxStyle.Critical)
            End Select
            ' Control layout settings are saved whatever the save result was.
            VelmeMex.Applications.WindowsForms.ControlsSettings.SaveSettings(Me)
            Return result
        End If
    End Function

    ''' <summary>
    ''' Save the project as
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SaveProjectAs() As Projects.Project.SaveProjectResult
        If Not License.CanSave(True) Then
            Return Project.SaveProjectResult.CannotOverWorkLicense
        End If

        _Project.RevokedLicenses = License.RevokedLicenses

        ' A second gate, on the evaluation restriction, shows its own message, and it comes after
        ' the revoked licenses are already copied.
        If Not License.Instance.Restrictions.CanSave Then
            MsgBox(_Strings("Message_EvaluationCannotSave"))
            Return Project.SaveProjectResult.CannotOverWorkLicense
        End If

        ' Take(1) keeps only the first file type, the native project format; Export uses the
        ' remaining ones.
        Dim filetypes As IEnumerable(Of TSystem.IO.FileType) = GetSaveAsFileTypes().Take(1)
        Dim dlg As New SaveFileDialog With {.Filter = TSystem.IO.FileType.GetSaveFileDialogFilter(filetypes), .FileName = GetFilename(), .InitialDirectory = GetInitialDirectory()}

        ' Cancelling the dialog returns Cancelled without touching the project.
        If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return Project.SaveProjectResult.Cancelled
        Dim result As Projects.Project.SaveProjectResult = _Project.Save(dlg.FileName)

        Select Case result
            Case SaveProjectResult.Success

                Me.Text = TitleText
                Dirty = False
                EnableSave(False)

                Application.RecentProjects.Update(_Project.FileName, _Project.Code, _Project.Description, _Project.Customer.ToString(), _Project.ExtraData, _Project.ExtraInfo)
                RefreshRecentProjects()


            Case SaveProjectResult.FileLocked
                MsgBox(Merge(_Strings("Message_SaveFailedFileLocked"), dlg.FileName), MsgBoxStyle.Critical)
            Case SaveProjectResult.UnknownError
                MsgBox(Merge(_Strings("Message_SaveFailedUnknownError"), dlg.FileName), MsgBoxStyle.Critical)

        End Select

        ' Layout settings are saved on every path that got past the dialog.
        ControlsSettings.SaveSettings(Me)
        Return result
    End Function

    ''' <summary>
    ''' Lets the user pick one file through the IFC filter, converts it with ImportFrom and binds
    ''' the result as the current project. Cancelling leaves the current project unchanged.
    ''' </summary>
    Public Sub Import()
        Dim ofd As OpenFileDialog = New OpenFileDialog()
        ofd.Multiselect = False
        ofd.Filter = TSystem.IO.FileType.OpenIFCFilesFilter()
        Dim openResult As DialogResult = ofd.ShowDialog()
        If Not openResult = Windows.Forms.DialogResult.OK Then
            Return
        End If
        Dim P As Project = CType(Application.Current, FormsApplication).ImportFrom(ofd.FileName)
        SetProject(P)
    End Sub

    Public Function Export() As Boolean


        If Not License.CanSave(True) Then
            Return False
        End If

        _Project.RevokedLicenses = License.RevokedLicenses

        If Not License.Instance.Restrictions.CanSave Then
            MsgBox(_Strings("Message_EvaluationCannotSave"))
            Return False
        End If

        ' Skip(1) drops the native project format, so the dialog lists only export formats. With
        ' the base GetSaveAsFileTypes, which returns one type, that list is empty unless a derived
        ' form overrides it.
        Dim filetypes As IEnumerable(Of TSystem.IO.FileType) = GetSaveAsFileTypes().Skip(1)
        Dim dlg As New SaveFileDialog With {.Filter = TSystem.IO.FileType.GetSaveFileDialogFilter(filetypes), .FileName = GetFilename(), .InitialDirectory = GetInitialDirectory()}

        If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
        ' FilterIndex is one-based
        Return _Project.Export(dlg.FileName, filetypes(dlg.FilterIndex - 1))

    End Function

    Private Function GetSaveAsFilesFilter() As String
        Dim filetypes As IEnumerable(Of TSystem.IO.FileType) = GetSaveAsFileTypes()
        Return TSystem.IO.FileType.GetSaveFileDialogFilter(filetypes)
    End Function

    ''' <summary>
    ''' Starts the dialog in the folder of the saved project file, or in My Documents for a project
    ''' never saved.
    ''' </summary>
    Private Function GetInitialDirectory() As String
        Dim doc As String = Application.Folders.MyDocumentsFolder
        Dim f As String = RemoveBadCharactersFromFileName(_Project.Name)
        If _Project.FileName <> "" Then
            Return Path.GetDirectoryName(_Project.FileName)
        Else
            Return Application.Folders.MyDocumentsFolder
        End If
    End Function

    ''' <summary>
    ''' For "C:\p\House.prj" it returns "House"; an unsaved project uses its Name with characters
    ''' removed by RemoveBadCharactersFromFileName.
    ''' </summary>
    Private Function GetFilename() As String
        If _Project.FileName <> "" Then
            Return Path.GetFileNameWithoutExtension(_Project.FileName)
        Else
            Return RemoveBadCharactersFromFileName(_Project.Name)
        End If

    End Function

    ''' <summary>
    ''' The first entry must be the native project format, because SaveProjectAs takes only the
    ''' first entry and Export skips it. Overrides add export formats after it.
    ''' </summary>
    Protected Overridable Function GetSaveAsFileTypes() As IEnumerable(Of TSystem.IO.FileType)
        Return New TSystem.IO.FileType() {New TSystem.IO.FileType(Application.ProjectFileDescription, Application.FileExtensions(0), TSystem.IO.FileType.FileTypeEnum.ProjectFile)}
    End Function


    Public Sub SaveProjectAsTemplate()
        If Not License.CanSave(True) Then
            Return
        End If

        Dim Result As Projects.Project.SaveProjectResult = Projects.Project.SaveProjectResult.Success

        ' After the license check, the template form does the actual work on the current project.
        Dim frm As New frmProjectTemplates(_Project)
        frm.ShowDialog()
    End Sub

#End Region

#Region "Toolset"


    Private Sub DeleteRibbonGroupTools_Handler(key As String)
        _ToolWrapper.DeleteRibbonGroupTools(key)
    End Sub

    ''' <summary>
    ''' Dispatches named commands raised by panels, ignoring case. For queries, the ByRef arg
    ''' carries the answer back (units, active tool, edit state, project name, can-undo and
    ''' can-redo), while "setcursor" reads arg as input. Unmatched commands go to
    ''' AppSpecificGenericEventHandler.
    ''' </summary>
    Private Sub GenericEventHandler(sender As Object, cmd As String, ByRef arg As Object)

        ' Commands are lowered with the invariant culture, so "CanUndo" and "canundo" reach the
        ' same branch.
        Dim lowerCmd As String = cmd.ToLower(Globalization.CultureInfo.InvariantCulture)

        If lowerCmd = "openlibraries" Then
            Application.LibrariesForm.WindowState = FormWindowState.Maximized
            Application.LibrariesForm.ShowDialog()

        ElseIf lowerCmd = "getprojectunits" OrElse lowerCmd = "getunits" Then
            ' arg is left untouched when there is no project or the project has no units.
            If _Project IsNot Nothing AndAlso TypeOf _Project Is IProjectWithUnits Then
                arg = CType(_Project, IProjectWithUnits).Units
            End If

        ElseIf lowerCmd = "refreshrecentprojects" Then
            RefreshRecentProjects()

        ElseIf lowerCmd = "getribbonactivetool" OrElse lowerCmd = "ribbonactivetool" Then
            arg = _ToolWrapper.ActiveTool

        ElseIf lowerCmd = "ribboninedit" Then
            arg = _ToolWrapper.InEdit

        ElseIf lowerCmd = "setuplanguage" Then
            ' Typically no action is required - cmd is sent from app to panels, not vice versa
            Return

        ElseIf lowerCmd = "getprojectname" Then
            ' For an unsaved project the file name is empty, and the result is an empty string.
            arg = Path.GetFileNameWithoutExtension(_Project.FileName)

        ElseIf lowerCmd = "canundo" Then
            arg = _undoController.GetCommandToUndo() IsNot Nothing
        ElseIf lowerCmd = "canredo" Then
            arg = _undoController.GetCommandToRedo() IsNot Nothing
        ElseIf lowerCmd = "undo" Then
            Dim cmdToUndo As Command = _undoController.UndoLast()
        ElseIf lowerCmd = "redo" Then
            Dim cmdToRedo As Command = _undoController.RedoLast()
        ElseIf lowerCmd = "waitcursor" Then
            Me.UseWaitCursor = True
            ' DoEvents lets the cursor change paint before the caller's long work starts on the UI
            ' thread.
            Windows.Forms.Application.DoEvents()
        ElseIf lowerCmd = "setcursor" Then
            Me.Cursor = DirectCast(arg, Cursor)
            Windows.Forms.Application.DoEvents()
        ElseIf lowerCmd = "defaultcursor" Then
            Me.UseWaitCursor = False

        ElseIf lowerCmd = "updateflats" Then
            ' Broadcasts "updateflats" to every panel that accepts actions, not just the focused
            ' one.
            Dim l = PanelContainer.Controls.Cast(Of Control).OfType(Of IReceivesActions)().ToList()
            l.ForEach(Sub(c) c.Action("updateflats", Nothing))

        ElseIf lowerCmd = "ModelTablesChanged".ToLowerInvariant Then
            ' Forwards the original, not lowercased, cmd to the one panel whose name contains
            ' pnlBuildingModel; SingleOrDefault throws if two panels match.
            Dim pnlModel As IReceivesActions = PanelContainer.Controls.Cast(Of Control).Where(Function(c) c.Name.Contains("pnlBuildingModel")).OfType(Of IReceivesActions)().SingleOrDefault
            If pnlModel Is Nothing Then
            Else
                pnlModel.Action(cmd, arg)
            End If

        ElseIf lowerCmd = "ReloadConstructionTypesTree".ToLowerInvariant Then
            Dim pnlEnvelope As IReceivesActions = PanelContainer.Controls.Cast(Of Control).Where(Function(c) c.Name.Contains("pnlBuildingEnvelope")).OfType(Of IReceivesActions)().SingleOrDefault
            If pnlEnvelope Is Nothing Then
            Else
                pnlEnvelope.Action(cmd, arg)
            End If

        Else
            ' Anything not handled above is left to the derived application.
            AppSpecificGenericEventHandler(sender, cmd, arg)
        End If
    End Sub

    ''' <summary>
    ''' Lets a panel look up a base toolset tool by key; when the key is unknown, the caller's value
    ''' of tool is left as it was.
    ''' </summary>
    Private Sub HandleGetRibbonTool(key As String, ByRef tool As Tool)
        Dim t As Tool = _Basetoolset.GetTool(key)
        If t IsNot Nothing Then
            tool = t
        End If
    End Sub

    ''' <summary>
    ''' Imports projects from an older database file; the Shown handler passes the default file, and
    ''' the ribbon tool passes nothing.
    ''' </summary>
    Protected MustOverride Sub ConvertProjects(Optional mdbfile As String = "")

    Public Sub UpdateRibbon()
        Dim t As Toolset = GetMergedToolset()
        _ToolWrapper.Update(t, False)
    End Sub

    ''' <summary>
    ''' Nothing means rebuild the whole merged toolset; any other element updates just that tool or
    ''' group in the wrapper.
    ''' </summary>
    Protected Sub UpdateVisualizedToolsetHandler(ToolElement As Object, DeleteExisting As Boolean)
        If ToolElement Is Nothing Then
            Dim t = GetMergedToolset()
            _ToolWrapper.Update(t, DeleteExisting)
        Else
            _ToolWrapper.Update(ToolElement, DeleteExisting)
        End If
    End Sub

    ''' <summary>
    ''' Receives every data change from panels. It marks the project dirty, records the command for
    ''' undo and refreshes the title, Save and Undo/Redo. A Nothing command still marks the project
    ''' dirty and enables Save.
    ''' </summary>
    Public Sub DataChangedHandler(cmd As Command, sender As Object)

        Dirty = True

        If cmd IsNot Nothing Then
            ' Remembering the ribbon tab lets BeforeUndo and BeforeRedo bring the user back to
            ' where the change was made.
            cmd.ActiveTab = _ToolWrapper.SelectedTab
            If cmd.Description = "" Then
                cmd.Description = cmd.GetCommandDescription(_Strings("UndoDescr_AddRow"), _Strings("UndoDescr_DeleteRow"), _Strings("UndoDescr_ChangeField"), _Strings("UndoDescr_InTable"))
            End If
            ' Commands the panel already applied are only recorded; others go through AddExecute.
            If cmd.Executed Then
                _undoController.Add(cmd)
            Else
                _undoController.AddExecute(cmd)
            End If
        End If

        Me.Text = TitleText
        EnableSave(True)

        ' Only the Undo and Redo tools are redrawn, not the whole ribbon.
        UpdateVisualizedToolsetHandler(_Basetoolset.GetTool("Undo"), False)
        UpdateVisualizedToolsetHandler(_Basetoolset.GetTool("Redo"), False)
    End Sub

    ''' <summary>
    ''' Turns logging on and tiles the form with a log viewer on the primary screen. For example,
    ''' with a 1920-pixel working area the main form is 1280 wide at x=0, and the log sits at x=1280
    ''' with width 640.
    ''' </summary>
    Protected Overridable Sub EnableDebugLogsShowFormInParallel()
        Debugging.Logger.LoggingEnabled = True
        Me.WindowState = FormWindowState.Normal
        Me.Width = CInt(Screen.PrimaryScreen.WorkingArea.Width * 2 / 3)
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Me.Left = 0
        Me.Top = 0
        Dim frm As New frmShowLog
        frm.Show()
        frm.WindowState = FormWindowState.Normal
        ' Left, Width and Height are set after Show and after WindowState is set to Normal.
        frm.Left = Me.Width
        frm.Width = CInt(Me.Width / 2)
        frm.Top = 0
        frm.Height = Me.Height
    End Sub

    ''' <summary>
    ''' The first call turns logging on; the next turns it off and shows the collected log in a
    ''' modal window.
    ''' </summary>
    Protected Overridable Sub ToggleDebugLogs()
        If Not Debugging.Logger.LoggingEnabled Then
            Debugging.Logger.LoggingEnabled = True
            MessageBox.Show("Debug logs enabled")
        Else
            Debugging.Logger.LoggingEnabled = False
            Debugging.Logger.ShowLogModal()
        End If
    End Sub

    ''' <summary>
    ''' Central keyboard dispatcher, fed from KeyUp, so shortcuts fire on key release. Built-in
    ''' combinations are handled here, and anything else goes to the focused panel.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys)

        ' While a ribbon control is being edited, Delete stops here, so it never reaches the
        ' shortcuts or the focused panel.
        If _ToolWrapper.InEdit Then
            If KeyCode = Keys.Delete Then
                Return
            End If
        End If


        ' The pressed keys are wrapped in a KeyCombination and compared with the predefined
        ' combinations.
        Select Case New KeyCombination(KeyCode, lAlt, lCtrl, lShift)
            Case KeyCombination.ChangeTheme
                VelmeMex.WindowsForms.Infragistics.Theming.NextTheme()
            Case KeyCombination.EnableDebugLogsViewFormInParallel
                EnableDebugLogsShowFormInParallel()
            Case KeyCombination.ToggleDebugLogs
                ToggleDebugLogs()
            Case KeyCombination.Help
                Application.ShowHelp(FocusedPanel)
            Case KeyCombination.New_
                NewProject(False)
            Case KeyCombination.Save
                SaveProject()
            Case KeyCombination.Undo
                ' A panel that implements its own undo/redo takes precedence over the shared undo
                ' controller; the ribbon Undo/Redo tools follow the same rule.
                If TypeOf FocusedPanel Is VelmeMex.WindowsForms.IOverridesUndoRedo Then
                    CType(FocusedPanel, VelmeMex.WindowsForms.IOverridesUndoRedo).Undo()
                Else
                    _undoController.UndoLast()
                End If
            Case KeyCombination.Redo
                If TypeOf FocusedPanel Is VelmeMex.WindowsForms.IOverridesUndoRedo Then
                    CType(FocusedPanel, VelmeMex.WindowsForms.IOverridesUndoRedo).Redo()
                Else
                    _undoController.RedoLast()
                End If
            Case KeyCombination.ProduceUnhandledExceptionDeliberately
                If MsgBox("Produce unhandled exception?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    Dim frm As frmProjectMain
                    Dim text As String = frm.Text 'this will create null reference exception
                End If
            Case KeyCombination.ToggleEditingOfSwitchgearLibraries

                ' The mode is stored only as the presence of a marker file in the app data folder:
                ' each press creates or deletes it, and the message reports the state that
                ' results.
                Dim registryFilePath As String = Application.Current.Folders.GetAppDataFolder("switchgearLibraryEditMode")
                If System.IO.File.Exists(registryFilePath) Then
                    System.IO.File.Delete(registryFilePath)

                Else
                    System.IO.File.WriteAllText(registryFilePath, String.Empty)
                End If

                If System.IO.File.Exists(registryFilePath) Then
                    System.Windows.Forms.MessageBox.Show("ENABLED" & vbCrLf & vbCrLf & "Please restart the application WITH ADMINISTRATOR PERMISSIONS for the changes to be applied", "Editing of switchgear libraries", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                Else
                    System.Windows.Forms.MessageBox.Show("DISABLED" & vbCrLf & vbCrLf & "Please restart the application for the changes to be applied", "Editing of switchgear libraries", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                End If

            Case Else
                ' Unmatched keys reach the focused panel only if it accepts actions; otherwise
                ' they are dropped.
                If TypeOf FocusedPanel Is IReceivesActions Then
                    CType(FocusedPanel, IReceivesActions).ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Returns a new Toolset combining the base toolset with the focused panel's toolset, or the
    ''' base toolset itself when the panel has none.
    ''' </summary>
    Public Function GetMergedToolset() As Toolset

        If TypeOf FocusedPanel Is IHasToolSet Then
            Dim Vtoolset As Toolset = CType(FocusedPanel, IHasToolSet).ToolSet
            Dim ts2 As New Toolset(New Toolset() {_Basetoolset, Vtoolset})
            Return ts2
        Else
            Return _Basetoolset
        End If
    End Function

    ''' <summary>
    ''' Shows or hides each license-controlled tool by asking License. Without a start page it stops
    ''' after the visibility pass, so the start page buttons, the license menu redraw and the title
    ''' refresh happen only when the start page exists.
    ''' </summary>
    Public Sub RefreshLicenseControls()
        If _Basetoolset Is Nothing Then Return
        For Each cmd As String In License.CommandSet
            Dim tool As Tool = _Basetoolset.GetTool(cmd)
            If tool IsNot Nothing Then
                tool.Visible = License.CommandIsAvailable(cmd)
            End If
        Next
        Dim pnlStart As pnlStartPage = CType(GetPanel("pnlStartPage"), pnlStartPage)
        If pnlStart Is Nothing Then Return
        pnlStart.RefreshLicenseButtons(_Basetoolset)
        UpdateVisualizedToolsetHandler(_Basetoolset.GetTool("LicenseMenu"), False)
        Me.Text = TitleText

    End Sub

    ''' <summary>
    ''' Builds the window title. For example, an unsaved, dirty project with code "P1" gives "P1 * -
    ''' " + label + " " + three-part version + "  " + the license title-bar text; without a project
    ''' only the label and license parts remain.
    ''' </summary>
    Public ReadOnly Property TitleText As String
        Get
            Dim Text As String = ""
            If _Project IsNot Nothing Then
                If _Project.FileName <> "" Then
                    Text = FileSystem.GetFileName(_Project.FileName, True)
                Else
                    Text = _Project.Code
                End If
                If _Project.Dirty Then Text = Text & " *"
                Text = Text & " - "
            End If
            ' The format leaves a trailing space, and another is added before the license text, so
            ' two spaces separate them.
            Text = Text & String.Format("{0} {1} ", Application.Label, Application.Version.ToString(3))
            Text += " " & Licensing.License.Instance.TitleBarText
            Return Text
        End Get
    End Property

    ''' <summary>
    ''' "Save" always exists because InitializeToolset adds it to the title bar; "SaveProject"
    ''' exists only with a full ribbon, hence the Nothing checks.
    ''' </summary>
    Private Sub EnableSave(lEnable As Boolean)
        _Basetoolset.GetTool("Save").Enabled = lEnable

        Dim saveProjectTool As Tool = _Basetoolset.GetTool("SaveProject")
        If saveProjectTool IsNot Nothing Then
            saveProjectTool.Enabled = lEnable
        End If

        ' When disabled, the tooltip gets the "no changes to save" text appended, so the reason
        ' shows on hover.
        If lEnable Then
            _Basetoolset.GetTool("Save").Tooltip = _Strings("Save")
        Else
            _Basetoolset.GetTool("Save").Tooltip = _Strings("Save") & _Strings("NoChangesToSave")
        End If
        UpdateVisualizedToolsetHandler(_Basetoolset.GetTool("Save"), False)
        If saveProjectTool IsNot Nothing Then
            UpdateVisualizedToolsetHandler(_Basetoolset.GetTool("SaveProject"), False)
        End If
    End Sub

    Private Sub _undoController_AfterUndo(c As Command) Handles _undoController.AfterUndo
        If TypeOf FocusedPanel Is IReceivesActions Then CType(FocusedPanel, IReceivesActions).Action("AfterUndo", c)
    End Sub

    Private Sub _undoController_AfterRedo(c As Command) Handles _undoController.AfterRedo
        If TypeOf FocusedPanel Is IReceivesActions Then CType(FocusedPanel, IReceivesActions).Action("AfterRedo", c)
    End Sub

    Private Sub _undoController_BeforeRedo(c As Command) Handles _undoController.BeforeRedo
        ' Before replaying a command, the ribbon tab recorded in DataChangedHandler is focused
        ' again, so the focused panel is the one that made the change.
        If _ToolWrapper.SelectedTab <> c.ActiveTab Then _ToolWrapper.FocusRibbonTab(c.ActiveTab)
        If TypeOf FocusedPanel Is IReceivesActions Then CType(FocusedPanel, IReceivesActions).Action("BeforeRedo", c)
    End Sub

    Private Sub _undoController_BeforeUndo(c As Command) Handles _undoController.BeforeUndo
        If _ToolWrapper.SelectedTab <> c.ActiveTab Then _ToolWrapper.FocusRibbonTab(c.ActiveTab)
        If TypeOf FocusedPanel Is IReceivesActions Then CType(FocusedPanel, IReceivesActions).Action("BeforeUndo", c)

    End Sub

    ''' <summary>
    ''' Mirrors the undo controller's state onto the title-bar tools; SetPanel also calls this
    ''' directly when switching to a panel that uses the shared controller.
    ''' </summary>
    Private Sub _undoController_StateChanged(CanUndo As Boolean, CanRedo As Boolean) Handles _undoController.StateChanged
        ' Every state change enables Save, including ones caused by undo or redo.
        EnableSave(True)
        _Basetoolset.GetTool("Undo").Enabled = CanUndo
        _Basetoolset.GetTool("Redo").Enabled = CanRedo
        ' Tooltips name the next command, for example "Undo (Change field)"; with nothing to undo,
        ' the CantUndo text is shown instead.
        If _undoController.GetCommandToUndo() IsNot Nothing Then
            _Basetoolset.GetTool("Undo").Tooltip = _Strings("Undo") & " (" & _undoController.GetCommandToUndo().Description & ")"
        Else
            _Basetoolset.GetTool("Undo").Tooltip = _Strings("CantUndo")
        End If
        If _undoController.GetCommandToRedo() IsNot Nothing Then
            _Basetoolset.GetTool("Redo").Tooltip = _Strings("Redo") & " (" & _undoController.GetCommandToRedo().Description & ")"
        Else
            _Basetoolset.GetTool("Redo").Tooltip = _Strings("CantRedo")
        End If
        UpdateVisualizedToolsetHandler(_Basetoolset.GetTool("Undo"), False)
        UpdateVisualizedToolsetHandler(_Basetoolset.GetTool("Redo"), False)
    End Sub

    ''' <summary>
    ''' Handles toggles, combos and galleries. The ribbon show/hide button is handled here, and
    ''' every state change is then forwarded to the base toolset and to the focused panel's toolset.
    ''' </summary>
    Private Sub _ToolWrapper_ToolStateChanged(key As String, arg As ToolStateChangedEventArgs) Handles _ToolWrapper.ToolStateChanged

        Select Case key.ToLowerInvariant
            Case "showhideribbon"
                UltraToolbarsManager1.Ribbon.IsMinimized = Not UltraToolbarsManager1.Ribbon.IsMinimized

                Dim t As ToolBase = UltraToolbarsManager1.Tools("ShowHideRibbon")
                If UltraToolbarsManager1.Ribbon.IsMinimized Then
                    t.SharedProps.Caption = _Strings("ExpandRibbon")
                    t.SharedProps.ToolTipText = _Strings("ExpandRibbon")
                    t.SharedProps.AppearancesSmall.Appearance.Image = Imaging.Utils.GetImage("Common\expand_down_16.png")
                Else
                    t.SharedProps.Caption = _Strings("CollapseRibbon")
                    t.SharedProps.ToolTipText = _Strings("CollapseRibbon")
                    t.SharedProps.AppearancesSmall.Appearance.Image = Imaging.Utils.GetImage("Common\collapse_up_16.png")
                End If

        End Select

        ' Neither forward redraws the ribbon; a redraw needs UpdateVisualizedToolsetHandler.
        _Basetoolset.UpdateToolState(key, arg) 'This does not refresh the ribbon
        If TypeOf FocusedPanel Is IHasToolSet Then
            CType(FocusedPanel, IHasToolSet).UpdateMyToolset(key, arg)
        End If
    End Sub

    ''' <summary>
    ''' Three ribbon keys carry an extra leading "L"; this strips it so they match their license
    ''' commands. For example, "LWebProfile" becomes "WebProfile", while "ActivateLicense" is
    ''' returned unchanged.
    ''' </summary>
    Private Function DeDuplicateLicenseToolName(key As String) As String
        Dim duplicateToolNames As List(Of String) = New List(Of String)

        duplicateToolNames.Add("LActivateLicense")
        duplicateToolNames.Add("LDeactivateLicense")
        duplicateToolNames.Add("LWebProfile")

        If duplicateToolNames.Contains(key) Then
            Return key.Substring(1)
        Else
            Return key
        End If
    End Function

    ''' <summary>
    ''' License gate before asking the application for a new project; chooseTemplate True opens the
    ''' template choice.
    ''' </summary>
    Protected Sub NewProject(Optional chooseTemplate As Boolean = False)
        If Not License.CanCreateNewProject(True) Then
            Return
        End If
        Application.NewProject(chooseTemplate)
    End Sub

    Private Sub OpenProject(Optional arguments As String = Nothing)
        If Not License.CanOpenProject(True) Then
            Return
        End If
        Application.OpenProject(arguments)
    End Sub

    ''' <summary>
    ''' Central ribbon-click dispatcher. License commands are tried first, then fixed application
    ''' commands; any unknown key goes to the focused panel if it accepts actions.
    ''' </summary>
    Private Sub _ToolWrapper_ToolClick(key As String, arg As Object) Handles _ToolWrapper.ToolClick

        ' A key that License reports as available belongs to licensing and never reaches the
        ' Select below.
        If License.CommandIsAvailable(DeDuplicateLicenseToolName(key)) Then
            License.Action(DeDuplicateLicenseToolName(key))
            Return
        End If


        ' Opens the shop page by handing its address to the shell.
        If key.ToLowerInvariant = "purchase" Then
            System.Diagnostics.Process.Start("https://www.vendor.example/shop/basket")
            Return
        End If

        ' Keys are compared in lower case, so the Case labels must stay lower case.
        Select Case key.ToLowerInvariant
            Case "testnewpdf"

            Case "remotesupport"
                System.Diagnostics.Process.Start("https://www.vendor.example/remote-support")
                Return
            Case "helpmini", "helpright"
                Application.ShowHelp(FocusedPanel)
                Return

            Case "videomini"
                Application.ShowHelp(FocusedPanel)
                Return

            Case "recentprojects"
                OpenProject(arg.ToString())

            Case "helpcontents"
                System.Diagnostics.Process.Start("https://www.vendor.example/el/support/help/electrical")
                Return

            Case "exit"
                Me.Close()

            Case "libraries", "openlibraries"
                Application.LibrariesForm.WindowState = FormWindowState.Maximized
                Application.LibrariesForm.ShowDialog()
                Return

            Case "newproject", "newprojecttool"
                NewProject()
                Return

            Case "newprojectfromtemplate", "newprojectfromtemplatetool"
                NewProject(True)

            Case "openproject", "openprojecttool"
                OpenProject()
                Return

            ' The wait cursor is set only around the save; the result of the save is not inspected
            ' here.
            Case "save", "saveproject", "smallsave"
                Me.UseWaitCursor = True
                SaveProject()
                Me.UseWaitCursor = False
                Return

            Case "saveas", "saveprojectas"
                Me.UseWaitCursor = True
                SaveProjectAs()
                Me.UseWaitCursor = False

                Return

            Case "import"
                Import()
                Return

            Case "export"
                Export()
                Return

            Case "saveprojectastemplate"
                Me.UseWaitCursor = True
                SaveProjectAsTemplate()
                Me.UseWaitCursor = False
                Return

            Case "convertprojects"
                ConvertProjects()
                Return

            Case "undo"
                ' Same precedence as the keyboard shortcut: a panel's own undo wins over the
                ' shared controller.
                If TypeOf FocusedPanel Is VelmeMex.WindowsForms.IOverridesUndoRedo Then
                    CType(FocusedPanel, VelmeMex.WindowsForms.IOverridesUndoRedo).Undo()
                Else
                    Dim ExecutedCmd As Command = _undoController.UndoLast()
                End If

            Case "redo"
                If TypeOf FocusedPanel Is VelmeMex.WindowsForms.IOverridesUndoRedo Then
                    CType(FocusedPanel, VelmeMex.WindowsForms.IOverridesUndoRedo).Redo()
                Else
                    Dim ExecutedCmd As Command = _undoController.RedoLast()
                End If
            Case "backupsettings"
                ' Switches to the start page and opens its settings view.
                Dim pnlStart As pnlStartPage = CType(GetPanel("pnlStartPage"), pnlStartPage)
                SetPanel("pnlStartPage")
                pnlStart.ShowSettings()
                Return

            Case "instrumentation"
                Return

            Case "debugtoolset"
                GetMergedToolset().ShowDebugTree()

            Case "debugdataset"
                If TypeOf FocusedPanel Is IReceivesActions Then
                    CType(FocusedPanel, IReceivesActions).Action("debugdataset", Nothing)
                End If

            Case "debugshowlog"
                Return

            Case "abouttool"
                ' Moved to project to enforce license check (gdi +)
                Dim AboutSplash As New VelmeMex.Applications.WindowsForms.frmSplash()
                AboutSplash.ShowDialog()
                Return

            Case "projecttree"
                If _Project IsNot Nothing Then
                    _Project.ShowProjectTree()
                End If
                Return

            Case "welcomescreen"
                ShowWelcomeScreen()

            Case "checkforupdates"
                CheckForUpdates(True)

            Case "appspecificdebugaction"
                If TypeOf _FocusedPanel Is IReceivesActions Then
                    CType(_FocusedPanel, IReceivesActions).Action(key, arg)
                End If
                AppSpecificGenericEventHandler(Me, key, Nothing)
                Return

            Case Else

                ' Panels own every key not listed above; keys that reach this point while the
                ' focused panel does not accept actions are ignored.
                If TypeOf _FocusedPanel Is IReceivesActions Then
                    CType(_FocusedPanel, IReceivesActions).Action(key, arg)
                    Return
                End If


        End Select
    End Sub

    ''' <summary>
    ''' Returns the text of the tab corresponding to the specified key in the current ribbon as displayed to the user
    ''' </summary>
    ''' <param name="tabKey">UI key corresponding to tab</param>
    ''' <returns>Text of tab as displayed to user</returns>
    Public Function GetRibbonTabTextualRepresentation(tabKey As String) As String
        ' Asks the wrapper for the tab with this key and returns the wrapper's text rendering of
        ' it.
        Dim t As Infragistics.Win.UltraWinToolbars.RibbonTab = _ToolWrapper.GetTab(tabKey)
        Return _ToolWrapper.GetRibbonTabTextualRepresentation(t)
    End Function

    ''' <summary>
    ''' Returns the contents of the current ribbon as text
    ''' </summary>
    ''' <returns></returns>
    Public Function GetRibbonTextualRepresentation() As String
        Return _ToolWrapper.GetRibbonTextualRepresentation()
    End Function

    ''' <summary>
    ''' Returns the debug contents of the ribbon toolset wrapper class
    ''' </summary>
    Public ReadOnly Property ToolsetWrapperDebugContents As String
        Get
            Return _ToolWrapper.DebugContents
        End Get
    End Property

#Region "Automation"

    Public ReadOnly Property Toolset As Toolset
        Get
            Return GetMergedToolset() ' It's GetMergedToolset() for the UltraToolbarsManager to function, don't mess with it
        End Get
    End Property

    Public Sub ClickBuildingModelRibbonTab()
        ClickRibbonTab("TabModel")
    End Sub
    ''' <summary>
    ''' Simulates a tab click by calling the selection handler directly, with the tab's Tag string
    ''' as the panel key.
    ''' </summary>
    Public Sub ClickRibbonTab(tabKey As String)
        Dim t As Infragistics.Win.UltraWinToolbars.RibbonTab = _ToolWrapper.GetTab(tabKey)
        _ToolWrapper_RibbonTabSelected(t.Key, t.Tag.ToString())
    End Sub

    Public Sub ClickRibbonTool(toolkey As String)
        ' Ribbon buttons built for tools carry a "Tool" suffix; for example, "OpenProject" clicks
        ' "OpenProjectTool".
        ClickRibbonButton(toolkey & "Tool")
    End Sub

    Public Sub ClickRibbonButtonLike(buttonKey As String)
        ' Clicks the first tool whose key the wrapper's GetToolLike matches.
        Dim t As ToolBase = _ToolWrapper.GetToolLike(buttonKey)
        ClickRibbonButton(t.Key)
    End Sub

    ''' <summary>
    ''' Unit-test-only click. A state button in an option set raises the state-changed handler with
    ''' its current Checked value and the keys of its set; a lone state button flips Checked; a
    ''' plain button goes through the normal click handler; other tool types are ignored.
    ''' </summary>
    Public Sub ClickRibbonButton(buttonKey As String)
        TSystem.UnitTestsUtil.EnsureInUnitTests()
        Dim tc As ToolBase = _ToolWrapper.GetTool(buttonKey)
        If TypeOf tc Is StateButtonTool Then
            Dim sbtc As StateButtonTool = CType(tc, StateButtonTool)
            ' An option set is used only when OptionSetKey is non-blank and the set object exists;
            ' otherwise the button is treated as a lone toggle.
            If sbtc.OptionSetKey.Trim <> "" AndAlso sbtc.OptionSet IsNot Nothing Then
                Dim optionSetTools As New List(Of String)
                For Each tc In sbtc.OptionSet.Tools
                    optionSetTools.Add(tc.Key)
                Next
                _ToolWrapper_ToolStateChanged(buttonKey, New OptionButtonChangedEventArgs(Me, sbtc.Checked, optionSetTools))
            Else
                sbtc.Checked = Not sbtc.Checked
            End If
        ElseIf TypeOf tc Is ButtonTool Then
            _ToolWrapper_ToolClick(buttonKey, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Selects a tree node in the focused panel by case-insensitive substring match on node name,
    ''' and optionally on tree name. Single throws unless exactly one tree and exactly one node
    ''' match.
    ''' </summary>
    Public Sub ClickFocusedPanelTreeNode(nodeKeyLike As String, Optional treeViewNameLike As String = "")
        Dim controls As List(Of Control) = VelmeMex.WindowsForms.Util.GetAllChildControlsFlattened(FocusedPanel)
        Dim treeView As System.Windows.Forms.TreeView = Nothing
        If Not String.IsNullOrWhiteSpace(treeViewNameLike) Then
            treeView = CType(controls.Single(Function(c) c.Name.ToLowerInvariant().Contains(treeViewNameLike.ToLowerInvariant())), System.Windows.Forms.TreeView)
        Else
            treeView = controls.OfType(Of System.Windows.Forms.TreeView)().Single()
        End If
        If treeView Is Nothing Then Throw New Exception(String.Format("No treeview control found in {0}", FocusedPanel.Name))
        Dim node As TreeNode = VelmeMex.WindowsForms.Treeview.GetAllNodesFlattened(treeView).Single(Function(n) n.Name.ToLowerInvariant().Contains(nodeKeyLike.ToLowerInvariant()))
        If node Is Nothing Then Throw New Exception(String.Format("No node found with name {0}", nodeKeyLike))
        treeView.SelectedNode = node
    End Sub

    ''' <summary>
    ''' Any failure while looking up the tool returns Nothing instead of propagating.
    ''' </summary>
    Public Function GetRibbonTool(toolName As String) As ToolBase
        Try
            Return _ToolWrapper.GetTool(toolName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetRibbonStateButtonCheckedValue(stateButtonName As String) As Boolean
        Dim btn As StateButtonTool = CType(_ToolWrapper.GetTool(stateButtonName), StateButtonTool)
        Return btn.Checked
    End Function

    Public Function GetRibbonComboValue(comboName As String) As String
        Dim c As ComboBoxTool = CType(_ToolWrapper.GetTool(comboName), ComboBoxTool)
        Return c.Text
    End Function

    Public Function GetRibbonComboItems(toolName As String) As IEnumerable(Of Object)
        Dim s = _ToolWrapper.DebugContents
        Dim c As ComboBoxTool = CType(_ToolWrapper.GetTool(toolName), ComboBoxTool)
        Return c.ValueList.ValueListItems.Cast(Of Infragistics.Win.ValueListItem)().Select(Function(vli) vli.DataValue).ToList()
    End Function

    Public Function GetRibbonGalleryItems(toolName As String) As IEnumerable(Of Object)
        Dim s = _ToolWrapper.DebugContents
        Dim c As PopupGalleryTool = CType(_ToolWrapper.GetTool(toolName), PopupGalleryTool)
        Return c.Items.Cast(Of GalleryToolItem)().Select(Function(i) i.Tag)
    End Function

    Public Function GetRibbonGalleryValue(toolName As String) As Object
        Dim s = _ToolWrapper.DebugContents
        Dim c As PopupGalleryTool = CType(_ToolWrapper.GetTool(toolName), PopupGalleryTool)
        Return c.SelectedItem.Tag
    End Function


    Public Sub SetRibbonPopupMenuValue(popupMenuKey As String, value As String)
        TSystem.UnitTestsUtil.EnsureInUnitTests()
        Dim p As PopupMenuTool = CType(_ToolWrapper.GetTool(popupMenuKey), PopupMenuTool)
        ' Checks the one state button in the popup menu whose key equals value exactly; the cast
        ' expects every item in the menu to be a state button.
        Dim b As StateButtonTool = p.Tools.Cast(Of StateButtonTool)().Single(Function(s) s.Key = value)
        b.Checked = True
    End Sub

    ''' <summary>
    ''' Matches on the displayed text; the Object overload below matches on the stored data value,
    ''' and a String argument always binds here.
    ''' </summary>
    Public Sub SetRibbonComboValue(comboName As String, value As String)
        TSystem.UnitTestsUtil.EnsureInUnitTests()
        Dim c As Infragistics.Win.UltraWinToolbars.ComboBoxTool = CType(_ToolWrapper.GetTool(comboName), ComboBoxTool)
        Dim dataVal As Object = c.ValueList.ValueListItems.Cast(Of Infragistics.Win.ValueListItem)().Single(Function(vli) vli.DisplayText = value).DataValue
        c.Value = dataVal
    End Sub

    ''' <summary>
    ''' Matches with Equals on each item's DataValue, so a boxed 3 matches an item whose value is
    ''' the Integer 3.
    ''' </summary>
    Public Sub SetRibbonComboValue(comboName As String, value As Object)
        TSystem.UnitTestsUtil.EnsureInUnitTests()
        Dim c As Infragistics.Win.UltraWinToolbars.ComboBoxTool = CType(_ToolWrapper.GetTool(comboName), ComboBoxTool)
        Dim dataVal As Object = c.ValueList.ValueListItems.Cast(Of Infragistics.Win.ValueListItem)().Single(Function(vli) vli.DataValue.Equals(value)).DataValue
        c.Value = dataVal
    End Sub

    Public Sub SetRibbonGalleryValue(comboName As String, value As Object)
        TSystem.UnitTestsUtil.EnsureInUnitTests()
        Dim g As Infragistics.Win.UltraWinToolbars.PopupGalleryTool = CType(_ToolWrapper.GetTool(comboName), PopupGalleryTool)
        ' Matches by reference (Is), so the caller must pass the same object instance used as the
        ' item's Tag.
        Dim i As Infragistics.Win.UltraWinToolbars.GalleryToolItem = g.Items.Cast(Of Infragistics.Win.UltraWinToolbars.GalleryToolItem)().Single(Function(x) x.Tag Is value)
        g.SelectedItem = i
        ' Setting SelectedItem directly is followed by a simulated value-changed notification
        ' through the wrapper.
        _ToolWrapper.SimulateGalleryValueChanged(g)
    End Sub

    Public Sub SetRibbonNumericUpDownValue(numericUpDownName As String, value As Decimal)
        TSystem.UnitTestsUtil.EnsureInUnitTests()
        Dim cc As ControlContainerTool = CType(_ToolWrapper.GetTool(numericUpDownName), ControlContainerTool)
        Dim numeric As NumericTool = CType(cc.Control, NumericTool)
        ' Setting value + 0.1 first makes the final assignment always differ from the control's
        ' previous value; for example, 5 goes to 5.1 and then back to 5.
        numeric.Value = CDec(value + 0.1) 'This is a hack.
        numeric.Value = value
    End Sub

    Public Function GetRibbonNumericUpDownValue(numericUpDownName As String) As Decimal
        Dim cc As ControlContainerTool = CType(_ToolWrapper.GetTool(numericUpDownName), ControlContainerTool)
        Dim numeric As NumericTool = CType(cc.Control, NumericTool)
        Return numeric.Value
    End Function

    Public Sub ClickSelectRibbonComboItem(comboName As String, value As Object)
        TSystem.UnitTestsUtil.EnsureInUnitTests()
        Dim c As ComboBoxTool = CType(_ToolWrapper.GetTool(comboName), ComboBoxTool)
        c.Value = value
    End Sub

    Public Sub SelectGalleryItem(galleryName As String, item As Object)
        TSystem.UnitTestsUtil.EnsureInUnitTests()
        ' Feeds the selection straight into the state-changed handler without changing the gallery
        ' control itself.
        _ToolWrapper_ToolStateChanged(galleryName, New GaleryToolChangedEventArgs(galleryName, item))

    End Sub


    ''' <summary>
    ''' Returns a copy of the gallery's items, or Nothing when the key names another tool type.
    ''' </summary>
    Public Function GetGalleryItems(galleryKey As String) As IEnumerable(Of GalleryToolItem)
        TSystem.UnitTestsUtil.EnsureInUnitTests()
        Dim gtl As ToolBase = _ToolWrapper.GetTool(galleryKey)
        Dim result As New List(Of GalleryToolItem)
        If TypeOf gtl Is PopupGalleryTool Then
            Dim gt As PopupGalleryTool = CType(gtl, PopupGalleryTool)
            For Each item As GalleryToolItem In gt.Items
                result.Add(item)
            Next
            Return result
        Else
            Return Nothing
        End If
    End Function

#End Region


    ''' <summary>
    ''' While RibbonTabSelected is switching panels, any other tab change is cancelled.
    ''' </summary>
    Private Sub _ToolWrapper_RibbonTabChanging(TabKey As String, ByRef cancel As Boolean) Handles _ToolWrapper.RibbonTabChanging
        If _ChangingPanel Then
            cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Opens every dropped file in turn; an empty drop does nothing.
    ''' </summary>
    Private Sub frmMain_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Dim fileNames As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If fileNames.Length = 0 Then Return
        ' Check that there is no existing project
        If Not License.CanOpenProject(True) Then Exit Sub
        ' The license is checked once for the whole drop here and again for each file inside
        ' OpenProject.
        For Each filename As String In fileNames
            OpenProject(filename)
        Next
    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect; any other data keeps the default effect, so it cannot
    ''' be dropped.
    ''' </summary>
    Private Sub frmMain_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Saves the control layout, prompts for unsaved changes unless a forced close was requested,
    ''' and unlocks the project file when the close goes ahead.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Save the screen
        ControlsSettings.SaveSettings(Me)
        ' do not ask for dirty project save if new license is not installed
        If Not _lForceClose Then
            ' The prompt appears only for a dirty project; a clean one closes without questions.
            If _Project IsNot Nothing AndAlso _Project.Dirty Then
                If License.Instance.Restrictions.CanSave Then

                    Dim savemessage As String = Merge(_Strings("Message_SaveChanges"), New String() {FileSystem.GetFileName(_Project.FileName, True)})
                    ' An unsaved project has no file name to show, so the message names the
                    ' project instead.
                    If _Project.FileName.Trim() = "" Then savemessage = Merge(_Strings("Message_SaveChangesTo"), New String() {_Project.Name})
                    Dim saveresult As DialogResult = MessageBox.Show(savemessage, Application.Current.Label, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Select Case saveresult
                        Case Windows.Forms.DialogResult.Yes
                            SaveProject()
                        Case Windows.Forms.DialogResult.No
                        Case Windows.Forms.DialogResult.Cancel
                            e.Cancel = True
                    End Select
                Else
                    Dim msg As String = _Strings("DirtyProjectClosing_NoLicense")
                    ' Without the right to save, the user can only confirm losing the changes
                    ' (Yes) or cancel the close (No).
                    If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.Critical + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        e.Cancel = True
                    End If
                End If
            End If
        End If
        ' Unlocking depends on e.Cancel as left by this handler.
        If Not e.Cancel AndAlso _Project IsNot Nothing Then
            _Project.Unlock()
        End If
    End Sub

    Private Sub frmMain_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Return
    End Sub

    ''' <summary>
    ''' Key shortcuts are handled on release; KeyDown does nothing.
    ''' </summary>
    Private Sub frmProjectMain_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ProcessKeyStroke(e.Alt, e.Control, e.Shift, e.KeyCode)
    End Sub

#End Region


    ''' <summary>
    ''' Builds the base toolset. Save, Undo and Redo always go on the title bar; the application
    ''' menu, TabStart, the right-side help tools and debugger-only tools are added only for a full
    ''' ribbon.
    ''' </summary>
    Private Sub InitializeToolset(Optional addFullRibbonControls As Boolean = True)

        ' Ribbon captions come from a separate per-language resource, for example
        ' "common\Ribbon_new_English".
        Dim _s As New LocalizedStrings("common\Ribbon_new_" & Application.Language)
        _Basetoolset = New Toolset("VelmeMex")

        _Basetoolset.TitleBar.AddTool("Save", _s("Save"), _s("Save") & _s("NoChangesToSave"), "Common\save_16.png", "Common\save_16.png", True, False)
        _Basetoolset.TitleBar.AddTool("Undo", _s("Undo"), _s("Undo") & _s("Unavailable"), "Common\undo.png", "Common\undo.png", True, False)
        _Basetoolset.TitleBar.AddTool("Redo", _s("Redo"), _s("Redo") & _s("Unavailable"), "Common\redo.png", "Common\redo.png", True, False)

        ' Everything below is skipped for a minimal ribbon, which is why EnableSave and SetProject
        ' test some tools for Nothing.
        If Not addFullRibbonControls Then Return

        _Basetoolset.Menu.Tools.Add(New Button("NewProject", _s("NewProject"), _s("NewProject_tooltip"), "common\page_32.png", "common\page_32.png", Tool.ToolSize.Large, "", True, True))
        _Basetoolset.Menu.Tools.Add(New Button("NewProjectFromTemplate", _s("NewProjectFromTemplate"), _s("NewProjectFromTemplate_tooltip"), "common\new_from_template_32.png", "common\new_from_template_32.png", Tool.ToolSize.Large, "", True, True))
        _Basetoolset.Menu.Tools.Add(New Button("OpenProject", _s("OpenProject"), _s("OpenProject_tooltip"), "common\open_file_32.png", "common\open_file_32.png", Tool.ToolSize.Large, "", True, True))
        _Basetoolset.Menu.Tools.Add(New Button("SaveProject", _s("SaveProject"), _s("SaveProject_tooltip"), "common\Save_16x16.png", "common\Save_32x32.png", Tool.ToolSize.Large, "", False, True))
        _Basetoolset.Menu.Tools.Add(New Button("SaveProjectAs", _s("SaveProjectAs"), _s("SaveProjectAs_tooltip"), "common\SaveAs_16x16.png", "common\SaveAs_32x32.png", Tool.ToolSize.Large, "", False, True))
        _Basetoolset.Menu.Tools.Add(New Button("SaveProjectAsTemplate", _s("SaveProjectAsTemplate"), _s("SaveProjectAsTemplate_tooltip"), "common\save_as_template_32.png", "common\save_as_template_32.png", Tool.ToolSize.Large, "", False, True))
        ' The IFC export button is added only for the application whose Id is 22;
        ' Debugger.IsAttached is passed as its last constructor argument.
        If Application.Current.Id = 22 Then
            _Basetoolset.Menu.Tools.Add(New Button("Export", SimpleLocalization.L("Export to IFC", "Εξαγωγή σε IFC"), SimpleLocalization.L("Exports the project to IFC format", "Εξάγει το έργο σε φορμάτ IFC"), "common\ifc.png", "common\ifc.png", Tool.ToolSize.Large, "", False, Debugger.IsAttached))
        End If
        _Basetoolset.Menu.Tools.Add(New Button("Libraries", _s("Libraries"), _s("Libraries_tooltip"), "common\libraries_32.png", "common\libraries_32.png", Tool.ToolSize.Large, "", True, True))
        Dim pmTools As New PopupMenu("Tools", _s("Tools"), _s("Tools"), "common\Tools_16x16.png", "common\Tools_32x32.png", Tool.ToolSize.Large)
        pmTools.IsFirstInGroup = True
        pmTools.Tools.Add(New Button("CheckForUpdates", _s("CheckForUpdates"), _s("CheckForUpdates_tooltip"), "common\update.png", "common\update_50x50.png", Tool.ToolSize.Large, "", True, True))
        pmTools.Tools.Add(New Button("ConvertProjects", _s("ConvertProjects"), _s("ConvertProjects_tooltip"), "common\import_projects_32.png", "common\import_projects_32.png", Tool.ToolSize.Large, "", True, True))
        _Basetoolset.Menu.Tools.Add(pmTools)
        Dim pmHelp As New PopupMenu("HelpMenu", _s("HelpMenu"), _s("HelpMenu"), "common\Help_Circle_Blue_16x16.png", "common\Help_Circle_Blue_32x32.png", Tool.ToolSize.Large)
        pmHelp.Tools.Add(New Button("HelpContents", _s("HelpContents"), _s("HelpContents"), "common\Help_Circle_Blue_16x16.png", "common\Help_Circle_Blue_32x32.png", Tool.ToolSize.Large, "", True, True))
        _Basetoolset.Menu.Tools.Add(pmHelp)

        Dim pmLicense As New PopupMenu("LicenseMenu", _s("LicenseMenu"), _s("LicenseMenu"), "common\key_32.png", "common\key_32.png", Tool.ToolSize.Large)
        pmLicense.Tools.Add(New Button("ActivateLicense", _s("ActivateFile"), _s("ActivateFile_tooltip"), "common\key_page_32.png", "common\key_page_32.png", Tool.ToolSize.Large, "", True, True))
        pmLicense.Tools.Add(New Button("DeactivateLicense", _s("DeactivateFileLicense"), _s("DeactivateFileLicense_tooltip"), "common\key_page_delete_32.png", "common\key_page_delete_32.png", Tool.ToolSize.Large, "", True, True))
        pmLicense.Tools.Add(New Button("RenewLicense", _s("RenewFileLicense"), _s("RenewFileLicense"), "common\key_page_refresh_32.png", "common\key_page_refresh_32.png", Tool.ToolSize.Large, "", True, True))
        pmLicense.Tools.Add(New Button("WebProfile", _s("LicenseDetails"), _s("LicenseDetails_tooltip"), "common\key_page_information_32.png", "common\key_page_information_32.png", Tool.ToolSize.Large, "", True, True))
        _Basetoolset.Menu.Tools.Add(pmLicense)
        _Basetoolset.Menu.FooterTools.Add(New Button("Exit", _s("Exit"), _s("Exit"), "common\Close_Box_Red_16x16.png", "common\Close_Box_Red_32x32.png", Tool.ToolSize.Large, "", True, True))
        ' TabStart is bound to the pnlStartPage panel, which LoadInitialPanels opens first.
        Dim tStart As New VelmeMex.WindowsForms.Toolsets.RibbonTab("TabStart", _s("StartPageHelp"), "pnlStartPage", True)
        _Basetoolset.Ribbon.Tabs.Add(tStart)

        _Basetoolset.Ribbon.ToolsRight.Add(New Button("HelpMini", _s("Help"), _s("Help"), "common\Help_Circle_Blue_16x16.png", "common\Help_Circle_Blue_16x16.png", Tool.ToolSize.Large, "", True, True))
        _Basetoolset.Ribbon.ToolsRight.Add(New Button("RemoteSupport", _s("TechnicalSupport"), _s("TechnicalSupport_Tooltip"), "Common\support_16.png", "Common\support_16.png", Tool.ToolSize.Large, "", True, True))

        ' These diagnostic buttons are added only when a debugger is attached; their clicks are
        ' handled by "projecttree", "debugtoolset" and "instrumentation".
        If Debugger.IsAttached Then
            _Basetoolset.TitleBar.Tools.Add(New Button("ProjectTree", "ProjectTree", "", "Common\treeview_16.png", "Common\treeview_16.png", Tool.ToolSize.Large, "", True, True))
            _Basetoolset.TitleBar.Tools.Add(New Button("DebugToolset", "DebugToolset", "", "Common\wrench_16.png", "Common\wrench_16.png", Tool.ToolSize.Large, "", True, True))
            _Basetoolset.TitleBar.Tools.Add(New Button("Instrumentation", "Instrumentation", "", "Common\clock_16x16.png", "Common\clock_16x16.png", Tool.ToolSize.Large, "", True, True))
        End If

        _Basetoolset.Ribbon.FocusedTab = "TabStart"

    End Sub

#Region "IMessageFilter"
    ''' <summary>
    ''' Message filter for the application. It acts only while this form is active, watches
    ''' mouse-wheel messages to lock the ribbon tabs, and swallows any message whose WParam equals
    ''' 18; returning True stops that message from being dispatched.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' With several main forms open, only the active one filters; the others let every message
        ' through.
        If Form.ActiveForm IsNot Me Then Return False
        DisableChangingOfRibbonTabsWithMouseWheel(m)
        ' The test is on WParam only, whatever the message type.
        If CLng(m.WParam) = 18 Then
            Return True
        End If
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Exceptions from base loading whose stack trace mentions HideSplashScreen are swallowed, with
    ''' a notice only under a debugger; all others are rethrown.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        Try
            MyBase.OnLoad(e)
        Catch ex As Exception
            If ex.StackTrace.Contains("HideSplashScreen") Then
                If Debugger.IsAttached Then MsgBox("Να το πάλι το Exception κατά το φόρτωμα!", MsgBoxStyle.Exclamation, "Να το πάλι!")
            Else
                Throw ex
            End If
        End Try
    End Sub

#Region "Update check"

    ''' <summary>
    ''' Skipped entirely for the OEM label. Revoked licenses returned by the update service are
    ''' added to the local list and saved.
    ''' </summary>
    Private Sub CheckForUpdates(UserFired As Boolean)
        If IsOEM Then
            Return
        End If
        Dim checker As New UpdatesChecker()
        Dim response As CheckForNewVersionResponse = checker.CheckForUpdates(UserFired)
        ' A missing response, or one without revoked licenses, changes nothing.
        If response IsNot Nothing AndAlso response.RevokedLicenses IsNot Nothing Then
            License.AddToLocalRevokedLicensesAndSave(response.RevokedLicenses.ToList())
        End If
    End Sub

    ''' <summary>
    ''' Decided by a case-insensitive substring test on the application label.
    ''' </summary>
    Private ReadOnly Property IsOEM As Boolean
        Get
            Return Application.Current.Label.ToLowerInvariant().Contains("alvara")
        End Get
    End Property
#End Region

#Region "Welcome Screen with Videos and Sample Projects"

    ''' <summary>
    ''' Shows the welcome dialog modally and then carries out its choice. The samples and videos
    ''' choices expect the start page to exist already.
    ''' </summary>
    Private Sub ShowWelcomeScreen()
        Dim dlg As New frmWelcomeScreen(Application.Label, Application.Language, Application.SampleProjects, Application.HasVideoTutorials, Application.Settings)
        dlg.ShowDialog()
        Select Case dlg.Choice
            Case frmWelcomeScreen.Choices.ActivateLicense
                License.Action("activate")
            Case frmWelcomeScreen.Choices.BrowseSamples
                Dim pnl As Control = GetPanel("pnlStartPage")
                CType(pnl, pnlStartPage).ShowSampleProjects()
            Case frmWelcomeScreen.Choices.WatchVideos
                Dim pnl As Control = GetPanel("pnlStartPage")
                CType(pnl, pnlStartPage).ShowVideos()
            Case frmWelcomeScreen.Choices.NewProject
                NewProject()
            Case frmWelcomeScreen.Choices.OpenProject
                OpenProject()
        End Select

    End Sub

#End Region


#Region "Backup Reminder"

    ''' <summary>
    ''' Shows the backup reminder only when library settings say it is due, and records the reminder
    ''' date first so the next start does not repeat it. It returns the user's choice, or NoAction
    ''' when no reminder was due.
    ''' </summary>
    Private Function LibrariesBackupReminder() As Libraries.WindowsForms.frmBackupReminder.Actions
        If Libraries.Settings.Instance.ShowBackupReminder() Then
            Libraries.Settings.Instance.LastReminderDate = Now
            Libraries.Settings.Instance.Save()
            Dim frm As New Libraries.WindowsForms.frmBackupReminder
            frm.ShowDialog()
            Return frm.Action
        End If
        Return Libraries.WindowsForms.frmBackupReminder.Actions.NoAction
    End Function

#End Region

    Private Sub frmProjectMain_Closed(sender As Object, e As EventArgs) Handles Me.Closed
    End Sub

    Public Function GetRibbonContents() As String
        Return _ToolWrapper.GetRibbonContents()
    End Function

    Public Function GetRibbonGroup(groupKey As String) As Infragistics.Win.UltraWinToolbars.RibbonGroup
        Return _ToolWrapper.GetRibbonGroup(groupKey)
    End Function

    Public ReadOnly Property ActiveRibbonTabKey As String
        Get
            Return UltraToolbarsManager1.Ribbon.SelectedTab.Key
        End Get
    End Property

    ''' <summary>
    ''' Clears the undo history, resets every panel that runs consistency checks, and ends any
    ''' pending drawing action in panels with drawings.
    ''' </summary>
    Public Sub Reset()
        _undoController.Commands.Clear()
        Dim panels As List(Of IHasChecksForInconsistencies) = PanelContainer.Controls.OfType(Of IHasChecksForInconsistencies)().ToList()
        panels.ForEach(Sub(p) p.Reset())
        Dim l = PanelContainer.Controls.OfType(Of IPanelWithVdraw)().ToList()
        l.ForEach(Sub(p) p.EndVDAction())
    End Sub

#Region "Ribbon selecting locking"

    ''' <summary>
    ''' A wheel message (522) while the mouse is over the ribbon arms a one-shot flag; the next
    ''' BeforeRibbonTabSelected is cancelled, so scrolling never flips tabs.
    ''' </summary>
    Private Sub DisableChangingOfRibbonTabsWithMouseWheel(m As Message)
        Dim mouseWheelMessage As Integer = 522
        If m.Msg = mouseWheelMessage AndAlso mouseInsideRibbon Then
            suppressChangeOfRibbonTab = True
        End If
    End Sub

    ''' <summary>
    ''' One-shot: set by the wheel check and cleared by the first tab change it cancels.
    ''' </summary>
    Public suppressChangeOfRibbonTab As Boolean = False
    Private mouseInsideRibbon As Boolean = False

    Private Sub UltraToolbarsManager1_BeforeRibbonTabSelected(sender As Object, e As BeforeRibbonTabSelectedEventArgs) Handles UltraToolbarsManager1.BeforeRibbonTabSelected
        If suppressChangeOfRibbonTab Then
            e.Cancel = True
            suppressChangeOfRibbonTab = False
        End If
    End Sub

    ''' <summary>
    ''' MouseEnterElement and MouseLeaveElement on the toolbars manager track whether the pointer is
    ''' over the ribbon, for the wheel lock.
    ''' </summary>
    Private Sub UltraToolbarsManager1_MouseEnterElement(sender As Object, e As Infragistics.Win.UIElementEventArgs) Handles UltraToolbarsManager1.MouseEnterElement
        mouseInsideRibbon = True
    End Sub

    Private Sub UltraToolbarsManager1_MouseLeaveElement(sender As Object, e As Infragistics.Win.UIElementEventArgs) Handles UltraToolbarsManager1.MouseLeaveElement
        mouseInsideRibbon = False

    End Sub


#End Region

    ''' <summary>
    ''' Finds the main form hosting a control by walking up its parents. Only the first ten
    ''' ancestors are examined; a form deeper than that, or no form at all, gives Nothing.
    ''' </summary>
    Public Shared Function FromChild(child As Control) As frmProjectMain
        Dim parent As Control = child.Parent
        Dim cnt As Integer = 1
        While parent IsNot Nothing AndAlso TypeOf parent IsNot frmProjectMain
            parent = parent.Parent
            cnt += 1
            ' cnt counts the ancestor just reached, so the eleventh ancestor makes the search stop
            ' with Nothing.
            If cnt > 10 Then Return Nothing
        End While

        Return TryCast(parent, frmProjectMain)
    End Function


#Region "Tests"

    Public Sub FocusRibbonTab(key As String)
        _ToolWrapper.FocusRibbonTab(key)
    End Sub

    ''' <summary>
    ''' Returns the panel for a key, creating it on first use and making it the visible, focused
    ''' panel. Everything before TabActivatedAsync runs synchronously, so callers that don't await
    ''' still get the panel created and switched before the call returns.
    ''' </summary>
    Public Async Function SetPanel(key As String) As Task(Of Control)
        Dim panel As Control = GetPanel(key)

        ' A panel is created once per key and then reused, so its event handlers are attached only
        ' once.
        If panel Is Nothing Then
            ' Panel is not initialized
            UseWaitCursor = True
            panel = CreatePanel(key, _Project, PanelContainer)
            If TypeOf panel Is IHasToolSet Then
                AddHandler CType(panel, IHasToolSet).UpdateVisualisedToolset, AddressOf UpdateVisualizedToolsetHandler
                AddHandler CType(panel, IHasToolSet).GetTool, AddressOf HandleGetRibbonTool
                AddHandler CType(panel, IHasToolSet).DeleteRibbonGroupTools, AddressOf DeleteRibbonGroupTools_Handler
            End If
            ' Panels that change data report through DataChangedHandler, which drives Dirty, undo
            ' and Save.
            If TypeOf panel Is IDataChanger Then AddHandler CType(panel, IDataChanger).DataChanged, AddressOf DataChangedHandler
            If TypeOf panel Is IRaisesGenericEvent Then
                AddHandler CType(panel, IRaisesGenericEvent).GenericEvent, AddressOf GenericEventHandler
            End If

            ' The panel is added to the container before Initialize, so initialisation already
            ' runs with the panel in its container.
            PanelContainer.Controls.Add(panel)


            If TypeOf panel Is IRequiresInitialization Then
                CType(panel, IRequiresInitialization).Initialize()
            End If

            panel.Dock = DockStyle.Fill

            If TypeOf panel Is ISavesItsSize Then
                CType(panel, ISavesItsSize).PlacedIntoContainer = True
            End If
            UseWaitCursor = False
            ' Unit tests get a simulated Load for panels that ask for it.
            If TSystem.UnitTestsUtil.InUnitTests AndAlso TypeOf panel Is ISimulateLoadEventWhenUnitTesting Then
                CType(panel, ISimulateLoadEventWhenUnitTesting).SimulateLoad()
            End If
        End If
        ' The switch work (undo tools, ribbon rebuild, visibility) runs only when the focused
        ' panel actually changes; a repeated call for the same panel skips to settings and tab
        ' activation.
        If FocusedPanel Is Nothing OrElse FocusedPanel.Name <> panel.Name Then
            _FocusedPanel = panel

            ' Panels with their own undo keep Undo and Redo always enabled; otherwise the shared
            ' controller's state is mirrored, once the controller exists.
            If TypeOf FocusedPanel Is VelmeMex.WindowsForms.IOverridesUndoRedo Then
                _Basetoolset.GetTool("Undo").Enabled = True
                _Basetoolset.GetTool("Undo").Tooltip = _Strings("Undo")
                _Basetoolset.GetTool("Redo").Enabled = True
                _Basetoolset.GetTool("Redo").Tooltip = _Strings("Redo")
            ElseIf _undoController IsNot Nothing Then
                _undoController_StateChanged(_undoController.CanUndo(), _undoController.CanRedo())
            End If

            UpdateVisualizedToolsetHandler(Nothing, False)
            ' Every other panel is hidden, so exactly one panel is visible in the container.
            For Each C As Control In PanelContainer.Controls
                C.Visible = False
            Next
            panel.Visible = True
            panel.BringToFront()
        End If
        ' Saved control settings are loaded on every call where the panel is visible, including
        ' repeat calls.
        If panel.Visible Then
            ControlsSettings.LoadSettings(panel)
        End If
        ' Tab-activation notifications fire on every call, whether or not the panel changed; the
        ' async one is awaited last.
        If TypeOf panel Is INotifyOnTabActivate Then
            CType(panel, INotifyOnTabActivate).TabActivated()
        End If
        If TypeOf panel Is INotifyOnTabActivateAsync Then
            Await CType(panel, INotifyOnTabActivateAsync).TabActivatedAsync()
        End If
        Return panel
    End Function

    ''' <summary>
    ''' Handles a ribbon tab click. It resolves the panel key from ProjectRibbonTabs when the tab
    ''' has none, records the focused tab, switches panels under the _ChangingPanel guard, and
    ''' re-syncs Save with Dirty.
    ''' </summary>
    Private Async Sub _ToolWrapper_RibbonTabSelected(TabKey As String, PanelKey As String) Handles _ToolWrapper.RibbonTabSelected
        Dim t As VelmeMex.WindowsForms.Toolsets.RibbonTab
        Cursor = Cursors.WaitCursor
        ' Single throws if the clicked tab is not among the project's tabs.
        If String.IsNullOrWhiteSpace(PanelKey) Then
            t = ProjectRibbonTabs().Single(Function(g) g.Key = TabKey)
            PanelKey = t.PanelKey
        End If
        _Basetoolset.Ribbon.FocusedTab = TabKey
        ' Raising the guard before the switch makes RibbonTabChanging cancel any tab change
        ' triggered while the panel loads.
        _ChangingPanel = True
        If PanelKey.Trim <> "" Then Await SetPanel(PanelKey)
        _ChangingPanel = False
        ' Brings the Save tool back in line with the project's dirty state after the panel switch.
        EnableSave(Dirty)
        Cursor = Cursors.Default
    End Sub

#End Region

    ''' <summary>
    ''' The derived application's ribbon tabs; SetProject adds any that are missing, and tab clicks
    ''' without a panel key look their panel up here.
    ''' </summary>
    Public MustOverride Function ProjectRibbonTabs() As List(Of VelmeMex.WindowsForms.Toolsets.RibbonTab)
    ''' <summary>
    ''' Creates the panel for a key; SetPanel calls it only when no panel with that name is in the
    ''' container.
    ''' </summary>
    Protected MustOverride Function CreatePanel(key As String, Project As Project, ContainerPanel As Panel) As Control
    ''' <summary>
    ''' Receives every generic command that GenericEventHandler does not recognise, plus
    ''' "appspecificdebugaction" from the ribbon.
    ''' </summary>
    Protected MustOverride Sub AppSpecificGenericEventHandler(sender As Object, cmd As String, ByRef arg As Object)

End Class
