' Provides an abstract Windows Forms start page for a forms application. It shows recent projects,
' sample projects, video tutorials, the EULA, an about page, license text, settings tabs and a
' language picker, and UpdateMyToolset decides which of these is visible when a ribbon tool is
' chosen. The constructor localizes the controls through an XControlList, binds the recent and
' sample grids to the application's lists, and inserts the settings tabs that a derived class
' supplies through ExtraSettingsTabs and GetPanel. Each grid's InitializeLayout handler styles its
' columns through StyleGrid, and the InitializeRow handlers fill per-row values such as icons,
' extra project info and news text with tags stripped. Videos are fetched lazily as JSON over
' HTTP, and their thumbnails are downloaded on background threads and written into the grid
' through Invoke on the UI thread.
Imports System.Globalization
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications.WindowsForms.Utilities
Imports VelmeMex.Licensing
Imports VelmeMex.Localization
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports System.Net.Http
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.Net
Imports System.Reflection
Imports System.Drawing.Imaging
Imports Newtonsoft.Json
Imports Infragistics.Win.UltraWinGrid
Imports WinGrid = Infragistics.Win.UltraWinGrid

''' <summary>
''' A derived class supplies the keys, panels and captions of the extra settings tabs; everything
''' else on the start page is handled here.
''' </summary>
Public MustInherit Class pnlStartPage

    Implements IHasHelp
    Implements IReceivesActions
    Implements IRaisesGenericEvent
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements IHasToolSet

    ''' <summary>
    ''' Raised with the command "RefreshRecentProjects" and a Nothing argument after recent-project
    ''' entries are removed, so a listener can rebind the list.
    ''' </summary>
    Public Event GenericEvent(sender As Object, cmd As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent
    ''' <summary>
    ''' Raised after the visible panel or tool state changes; every raise in this class passes False
    ''' for reload.
    ''' </summary>
    Private Event UpdateVisualizedToolset(sender As Object, reload As Boolean) Implements IHasToolSet.UpdateVisualisedToolset
    Public Event GetTool(cmd As String, ByRef t As Tool) Implements IHasToolSet.GetTool
    Public Event FocusRibbonTab(k As String) Implements IHasToolSet.FocusRibbonTab
    ''' <summary>
    ''' Raised when the new-project link is clicked; the panel creates nothing itself.
    ''' </summary>
    Public Event NewProject()
    Private Event DeleteRibbonGroup As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    Private checkPrint As Integer

    ''' <summary>
    ''' ShowSampleProjects, ShowVideos and UpdateMyToolset dereference this with no null check, so
    ''' it has to be assigned before any of them runs.
    ''' </summary>
    Protected _Toolset As Toolset

    ''' <summary>
    ''' Starts True, so change events fired while the constructor sets up controls are ignored; it
    ''' is cleared at the end of the constructor and raised again while the language radios are
    ''' built. Only optLang_CheckedChanged reads it.
    ''' </summary>
    Private _ChangeByCode As Boolean = True
    Private _LinkColor As Color = Color.FromArgb(80, 123, 189)
    Private _GridTitleColor As Color = Color.White
    ''' <summary>
    ''' Used by StyleGrid as the header background of every styled grid.
    ''' </summary>
    Private _GridHeaderColor As Color = Color.FromArgb(250, 250, 250)
    ''' <summary>
    ''' Localization source for this panel. It is created in the constructor, and the default
    ''' Strings property falls back to a "not found" text when it is Nothing.
    ''' </summary>
    Private _Controls As XControlList
    ''' <summary>
    ''' One-shot switch for WebBrowser_DocumentCompleted: the release-history rewrite runs only
    ''' while it is True and clears it at once, so later navigations in the browser are left alone.
    ''' </summary>
    Private _ReplaceHTMLCode As Boolean = False

    ''' <summary>
    ''' Dictionary-key: original column's key
    ''' Dictionary-value: newly created column's key
    ''' </summary>
    Private _ExtraColumns As Dictionary(Of String, String)

    Public Event RecentListChanged(sender As Object)
    ''' <summary>
    ''' DirectCast throws InvalidCastException if the current application is not a FormsApplication,
    ''' so this panel works only inside a forms application.
    ''' </summary>
    Private ReadOnly Property Application As FormsApplication
        Get
            Return DirectCast(VelmeMex.Applications.Application.Current, FormsApplication)
        End Get
    End Property

    ''' <summary>
    ''' The order of steps matters: controls must exist before they are localized and bound, and
    ''' _ChangeByCode is cleared only after all the setup below is done.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Resource strings are looked up under a folder built from the control's Name, read after
        ' InitializeComponent; a panel named pnlX reads from StartPage\pnlX.
        Dim folderName As String = $"StartPage\{Name}"
        _Controls = New XControlList(Me, folderName, False)
        _Controls.Localize(Application.Language)
        Fonts.SetFont(Me, False)

        ' Limits the recent grid to its top band, so the RecentProject objects are shown without
        ' child bands.
        GridRecent.DisplayLayout.MaxBandDepth = 1
        GridRecent.DataSource = Application.RecentProjects.FullList
        GridSamples.DataSource = Application.SampleProjects
        ' The browser handler is attached in code rather than with Handles; it fires for every
        ' document the browser loads, and _ReplaceHTMLCode gates the work it does.
        AddHandler wb.DocumentCompleted, AddressOf WebBrowser_DocumentCompleted
        ' Me("Title") goes through the default Strings property, so a missing resource shows
        ' "Title not found" rather than throwing.
        Text = Me("Title")

        ' Adds the backup and error-log panels to their settings tabs at run time and docks each
        ' one to fill its tab.
        Dim backupLibDia As New Libraries.WindowsForms.pnlBackup
        TabLibrariesBackup.Controls.Add(backupLibDia)
        TabLibrariesBackup.Text = _Controls.GetString("TabLibrariesBackup")
        backupLibDia.Dock = DockStyle.Fill
        Dim errorLog As New ErrorReporting.pnlErrorLog(Application.Language, Application.Name)
        TabErrorLog.Controls.Add(errorLog)
        TabErrorLog.Text = _Controls.GetString("TabErrorLog")
        TabSettingsFile.Text = _Controls.GetString("TabSettingsFile")
        errorLog.Dock = DockStyle.Fill

        ' The label both displays the settings path and stores it: ButtonOpenSettings and
        ' ButtonOpenSettingsFolder read this text back.
        LabelSettingsFile.Text = Application.Folders.GetAppDataFolder("settings")
        picWarning.Image = Imaging.Utils.GetImage("common\exclamation_32.png")

        ' Reading Handle forces the tab control's window to be created before any pages are
        ' inserted below.
        Dim ttab = TabSettingsGroups.Handle '<-- Resolves some wierd tabcontrol selectedtab property bug

        'Add extra tabs
        For Each ExtraTabKey As String In ExtraSettingsTabs
            Dim ExtraPanel = GetPanel(ExtraTabKey)
            If ExtraPanel IsNot Nothing Then
                TabSettingsGroups.TabPages.Insert(0, ExtraTabKey)
                TabSettingsGroups.TabPages(0).Controls.Add(ExtraPanel)
                TabSettingsGroups.TabPages(0).Text = GetString(ExtraTabKey)
                ExtraPanel.Dock = DockStyle.Fill
            End If
        Next
        ' Under Mono a tab inserted in front leaves the page selected before it shown: selecting
        ' again shows the first tab's own page.
        If TabSettingsGroups.TabCount > 1 Then TabSettingsGroups.SelectedIndex = 1 : TabSettingsGroups.SelectedIndex = 0

        ' For the Datasheet, DatasheetEl and Report applications the admin and library-backup tabs
        ' are removed; other applications keep them.
        Select Case Application.Id
            Case SupportedApplication.Datasheet, SupportedApplication.DatasheetEl, SupportedApplication.Report
                TabSettingsGroups.TabPages.Remove(TabAdmin)
                TabSettingsGroups.TabPages.Remove(TabLibrariesBackup)
        End Select

        ' The label shows the current AllowEdit value and the button text shows the value a click
        ' would switch to. Both are set only here, so they stay as they are after a toggle.
        Label1.Text = $"AllowEdit = {If(VelmeMex.Libraries.Settings.Instance.AllowEdit, "True", "False")}"
        Button1.Text = $"Να αλλάξει σε AllowEdit = {If(VelmeMex.Libraries.Settings.Instance.AllowEdit, "False", "True")}"

        _ChangeByCode = False

    End Sub

    ''' <summary>
    ''' Runs each time the language panel is shown. It hides all messages and disables Save every
    ''' time, but the radio list is built only on the first call.
    ''' </summary>
    Private Sub InitializeTabLanguage()
        picLanguageMessage.Visible = False
        picLanguageMessage.Image = Imaging.Utils.GetImage("common\exclamation_32.png")

        picAllowEditMessage.Visible = False
        picAllowEditMessage.Image = Imaging.Utils.GetImage("common\exclamation_32.png")

        labelChangedLanguageMessage.Visible = False
        labelChangedAllowEditMessage.Visible = False
        picTranslationWarning.Visible = False
        picTranslationWarning.Image = Imaging.Utils.GetImage("common\exclamation_32.png")
        labelSymbolTranslationWarning.Visible = False
        buttonSaveLanguage.Enabled = False

        ' A Static local in an instance method persists per panel instance, so each start page
        ' builds its own language list once.
        Static LanguagePanelInitialized As Boolean = False

        If Not LanguagePanelInitialized Then

            ' Guards the CheckedChanged handler, so checking the current language's radio below
            ' does not enable Save or show the translation warning.
            _ChangeByCode = True
            flowLanguages.Controls.Clear()

            Dim availableLanguages = Base.LanguagesLocalized
            ' A language is offered only if this panel has resource files for it and
            ' Base.LanguagesLocalized holds a display name for it. "greek" is also skipped unless
            ' a debugger is attached.
            For Each language In ResourceFiles.GetAvailableLanguages($"StartPage\{Name}")
                If availableLanguages.ContainsKey(language) Then
                    If language.ToLowerInvariant = "greek" And Not System.Diagnostics.Debugger.IsAttached Then Continue For
                    Dim langRadio As RadioButton = addLanguageOption(language, availableLanguages(language), Base.LanguageIcon(language))
                    ' The match ignores case, so an application language of "English" checks the
                    ' radio built for "english".
                    If language.ToLowerInvariant = Application.Language.ToLowerInvariant Then langRadio.Checked = True
                End If
            Next

            _ChangeByCode = False
            LanguagePanelInitialized = True
        End If

    End Sub
    ''' <summary>
    ''' Builds a button-style radio showing the language key and its localized name on two lines.
    ''' Tag holds the key that selectedLanguage returns. Radios placed in the same flowLanguages
    ''' container are mutually exclusive in WinForms.
    ''' </summary>
    Private Function addLanguageOption(language As String, langLocalized As String, langImage As String) As RadioButton
        Dim langRadio As New RadioButton
        langRadio.Name = $"optLang_{language}"
        langRadio.Text = $"{language}{vbCrLf}{langLocalized}"
        langRadio.Image = Imaging.Utils.GetImage(langImage)
        langRadio.Tag = language
        langRadio.Appearance = Appearance.Button
        langRadio.CheckAlign = ContentAlignment.MiddleCenter
        langRadio.FlatStyle = FlatStyle.Flat
        langRadio.ImageAlign = ContentAlignment.MiddleLeft
        langRadio.TextImageRelation = TextImageRelation.ImageBeforeText
        langRadio.FlatAppearance.CheckedBackColor = Color.FromArgb(192, 255, 192)
        langRadio.FlatAppearance.MouseDownBackColor = Color.FromArgb(130, 255, 130)
        langRadio.FlatAppearance.MouseOverBackColor = Color.FromArgb(240, 255, 240)
        langRadio.TextAlign = ContentAlignment.MiddleLeft
        langRadio.AutoSize = False
        langRadio.Size = New Size(150, 40)
        AddHandler langRadio.CheckedChanged, AddressOf optLang_CheckedChanged
        flowLanguages.Controls.Add(langRadio)
        Return langRadio
    End Function
    ''' <summary>
    ''' Returns the Tag of the first checked radio, or "" when none is checked. The cast assumes
    ''' flowLanguages holds only RadioButtons, which holds because InitializeTabLanguage clears the
    ''' panel before adding them.
    ''' </summary>
    Private Function selectedLanguage() As String
        For Each langRadio As RadioButton In flowLanguages.Controls
            If langRadio.Checked Then
                Return langRadio.Tag.ToString
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' CheckedChanged fires both for the radio being unchecked and for the one being checked, but
    ''' each call reads the currently checked radio, so the end state is the same either way.
    ''' </summary>
    Private Sub optLang_CheckedChanged(sender As Object, e As EventArgs)
        If _ChangeByCode Then Exit Sub
        buttonSaveLanguage.Enabled = True
        Dim lang = selectedLanguage()
        ' The translation warning shows for any language other than greek or english, compared
        ' without case: "German" shows it and "English" hides it.
        picTranslationWarning.Visible = lang.ToLowerInvariant <> "greek" And lang.ToLowerInvariant <> "english"
        labelSymbolTranslationWarning.Visible = lang.ToLowerInvariant <> "greek" And lang.ToLowerInvariant <> "english"

    End Sub

    ''' <summary>
    ''' Saves the choice straight away and shows the change message. Save stays disabled until
    ''' another radio change enables it again.
    ''' </summary>
    Private Sub buttonSaveLanguage_Click(sender As Object, e As EventArgs) Handles buttonSaveLanguage.Click
        buttonSaveLanguage.Enabled = False
        Application.Settings.Language = selectedLanguage()
        Application.Settings.Save()
        picLanguageMessage.Visible = True
        labelChangedLanguageMessage.Visible = True

    End Sub

    ''' <summary>
    ''' Toggles the libraries' AllowEdit flag and saves it. The button stays disabled afterwards, so
    ''' each panel instance allows one toggle.
    ''' </summary>
    Private Sub ButtonSaveLibrariesSettings_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Button1.Enabled = False
        Libraries.Settings.Instance.AllowEdit = Not Libraries.Settings.Instance.AllowEdit
        Libraries.Settings.Instance.Save()
        picAllowEditMessage.Visible = True
        labelChangedAllowEditMessage.Visible = True

    End Sub


    ''' <summary>
    ''' Returns the fixed topic "welcome"; nothing in this class changes _HelpTopic.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Private _HelpTopic As String = "welcome"

    ''' <summary>
    ''' The default property lets Me("key", args...) fetch a localized string with its parameters
    ''' merged in by GetMergedString. It returns "&lt;key&gt; not found" when _Controls is Nothing,
    ''' and GridRecent_InitializeLayout tests captions for that text.
    ''' </summary>
    Default Protected ReadOnly Property Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            End If
            Return $"{p1} not found"
        End Get
    End Property
    ''' <summary>
    ''' Returns the panel with the specified key. If the key corresponds to an ExtraTab, the corresponding panel must be created and returned.
    ''' </summary>
    ''' <param name="key">Tab's key. It should be in the List returned by ExtraSettingsTabs</param>
    ''' <returns>Returns the panel associated with the specified key. It should be Nothing for unidentified keys.</returns>
    ''' <remarks>'If ExtraPanel = Nothing then the specified Key is not hardcoded in the pnlStartPage.GetPanel function.
    ''' Hardcode the key in the MainForms.pnlStartPage.Getpanel sub to display the tab correctly!</remarks>
    Protected MustOverride Function GetPanel(key As String) As Control
    ''' <summary>
    ''' Supplies the tab caption for an extra settings tab key; the constructor calls it once per
    ''' key for which GetPanel returned a panel.
    ''' </summary>
    Protected MustOverride Function GetString(key As String) As String
    ''' <summary>
    ''' Returns a list of the Keys of the ExtraTabs
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride ReadOnly Property ExtraSettingsTabs() As List(Of String)


    ''' <summary>
    ''' Formats the last write time of lastnews.xml as the long date plus a 24-hour time, or returns
    ''' "" when the file is absent.
    ''' </summary>
    Private ReadOnly Property LastNewsUpdateDate As String
        Get
            If System.IO.File.Exists(LastNewsXML) Then
                Dim info = New System.IO.FileInfo(LastNewsXML)
                Return info.LastWriteTime.ToLongDateString & " " & info.LastWriteTime.ToString("HH:mm:ss")
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' True when lastnews.xml is missing or cannot be read, or when its age in whole days is beyond
    ''' the interval. DateDiff with Day truncates, so with an interval of 1 a file written 36 hours
    ''' ago gives 1 (no update) and one written 50 hours ago gives 2 (update). Math.Abs makes a
    ''' future timestamp count the same way.
    ''' </summary>
    Private ReadOnly Property NewsListNeedsUpdate As Boolean
        Get
            If Not System.IO.File.Exists(LastNewsXML) Then
                Return True
            Else
                Try
                    Dim info = New System.IO.FileInfo(LastNewsXML)
                    Dim LastDate = info.LastWriteTime
                    Dim Days = DateDiff(DateInterval.Day, LastDate, Now)
                    If Math.Abs(Days) > NewsUpdateIntervalDays Then
                        Return True
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    Return True
                End Try
            End If
        End Get
    End Property

    Private ReadOnly Property NewsUpdateIntervalDays As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' The cached news file lives in the application's app-data folder.
    ''' </summary>
    Private ReadOnly Property LastNewsXML As String
        Get
            Return Application.Folders.GetAppDataFolder("lastnews.xml")
        End Get
    End Property
    ''' <summary>
    ''' The license check runs first and can stop the open. Sample projects are opened from a copy
    ''' in the app-data folder rather than from their shipped location.
    ''' </summary>
    Private Sub OpenProject(filename As String, isSample As Boolean)

        If Not License.CanOpenProject(True) Then Exit Sub
        If isSample Then filename = CopyProjectToAppDataFolder(filename)
        Application.OpenProject(filename)
    End Sub

    ''' <summary>
    ''' The copy is made only when the target does not exist yet, so opening the same sample twice
    ''' reopens the first copy with any edits made to it. Two samples with the same file name in
    ''' different folders share one target.
    ''' </summary>
    Private Function CopyProjectToAppDataFolder(filename As String) As String
        Dim purefile = System.IO.Path.GetFileName(filename)
        Dim appFolder = Application.Folders.GetAppDataFolder("sample_projects")
        If Not System.IO.Directory.Exists(appFolder) Then System.IO.Directory.CreateDirectory(appFolder)
        Dim targetFile = System.IO.Path.Combine(appFolder, purefile)

        If Not System.IO.File.Exists(targetFile) Then System.IO.File.Copy(filename, targetFile)
        Return targetFile
    End Function

    ''' <summary>
    ''' If the project file is gone, the user is asked whether to remove the entry and nothing is
    ''' opened; otherwise the path is read from the row's filename cell.
    ''' </summary>
    Private Sub GridRecent_DoubleClickRow(sender As Object, e As WinGrid.DoubleClickRowEventArgs) Handles GridRecent.DoubleClickRow
        If GridRecent.ActiveRow Is Nothing Then Exit Sub
        Dim project = DirectCast(GridRecent.ActiveRow.ListObject, RecentProject)
        If Not System.IO.File.Exists(project.Filename) Then
            Dim warningMsg = Me("FileNotFound_Remove", project.Filename)
            Dim warningCaption = Me("FileNotFound")
            If MessageBox.Show(warningMsg, warningCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                Application.RecentProjects.Remove(project)
            End If
        Else
            OpenProject(GridRecent.ActiveRow.Cells("filename").Value.ToString, False)
        End If
    End Sub

    ''' <summary>
    ''' Makes a grid read-only with whole-row selection, no caption, padded cells and a flat header.
    ''' Each InitializeLayout handler calls it before setting its own columns.
    ''' </summary>
    Private Sub StyleGrid(g As WinGrid.UltraGrid)
        Dim Layout = g.DisplayLayout
        Layout.MaxBandDepth = 1
        Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Layout.Override.AllowAddNew = WinGrid.AllowAddNew.No
        Layout.Override.CellClickAction = WinGrid.CellClickAction.RowSelect
        Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Layout.Override.CellAppearance.BorderAlpha = Infragistics.Win.Alpha.Transparent
        Layout.Override.RowAppearance.BorderColor = Color.White  'No border
        Layout.Override.CellPadding = 5
        Layout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Layout.Override.HeaderAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Layout.Override.HeaderAppearance.BackColor = _GridHeaderColor
        Layout = Nothing
    End Sub
    ''' <summary>
    ''' Instance of recently used projects (for start page screen)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridRecent_InitializeLayout(sender As Object, e As WinGrid.InitializeLayoutEventArgs) Handles GridRecent.InitializeLayout
        ' The Icon column and ten hidden string columns are created here, before any rows load, so
        ' InitializeRow can reveal them for project ExtraInfo keys. This caps the shown extra keys
        ' at ten: an eleventh key maps to UNBOUND_COL_11, which does not exist, and is skipped.
        StyleGrid(GridRecent)
        Dim layout = e.Layout
        Dim band = layout.Bands(0)

        ' The Exists checks keep a repeated layout initialization from adding the columns twice.
        If Not band.Columns.Exists("Icon") Then band.Columns.Add("Icon").DataType = GetType(Image)

        For i = 1 To 10
            If Not band.Columns.Exists($"UNBOUND_COL_{i}") Then
                Dim newCol = band.Columns.Add($"UNBOUND_COL_{i}")
                newCol.DataType = GetType(String)
                newCol.Hidden = True
            End If

        Next

        ' The guid and Filename columns stay bound but hidden; open and location commands still
        ' read filename from the row.
        band.Columns("guid").Hidden = True
        band.Columns("Filename").Hidden = True
        band.Columns("Icon").Header.VisiblePosition = 0
        band.Columns("Icon").Header.Caption = ""
        band.Columns("Icon").Width = 35
        band.Columns("Icon").CellActivation = WinGrid.Activation.NoEdit
        band.Columns("Name").Header.VisiblePosition = 1         'Alphabetic Content
        band.Columns("Name").Width = 200
        band.Columns("Name").Header.Caption = Me("RecentProject_Filename")
        band.Columns("Name").CellActivation = WinGrid.Activation.NoEdit
        band.Columns("Folder").Header.VisiblePosition = 2      'Alphabetic Content
        band.Columns("Folder").Width = 350
        band.Columns("Folder").Header.Caption = Me("RecentProject_Folder")
        band.Columns("Folder").CellActivation = WinGrid.Activation.NoEdit

        band.Columns("OpenDate").Header.VisiblePosition = 3          'Alphabetic Content

        band.Columns("OpenDate").Width = 150
        band.Columns("OpenDate").Format = "dd MMM yyyy HH:mm:ss"
        band.Columns("OpenDate").Header.Caption = Me("RecentProject_ModifyDate")
        band.Columns("OpenDate").CellActivation = WinGrid.Activation.NoEdit

        band.Columns("Code").Header.VisiblePosition = 4
        band.Columns("Code").Width = 100
        band.Columns("Code").Header.Caption = Me("RecentProject_ProjectCode")
        band.Columns("Code").CellActivation = WinGrid.Activation.NoEdit

        band.Columns("ExtraData").Header.VisiblePosition = 5
        band.Columns("ExtraData").Width = 150

        ' The ExtraData header changes only when an application-specific key,
        ' RecentProject_ProjectExtraData_ followed by the application Id, has a non-empty string.
        ' Otherwise the column keeps its default caption.
        Dim HeaderName = "RecentProject_ProjectExtraData"
        If _Controls IsNot Nothing AndAlso _Controls.GetString("RecentProject_ProjectExtraData_" & Application.Id.ToString) <> "" Then
            HeaderName = "RecentProject_ProjectExtraData_" & Application.Id.ToString
            Dim HeaderCaption = Me(HeaderName)
            ' A lookup that comes back as a "not found" text leaves the header blank instead of
            ' showing that text.
            If HeaderCaption.Contains("not found") Then HeaderCaption = String.Empty
            band.Columns("ExtraData").Header.Caption = HeaderCaption
        End If
        band.Columns("ExtraData").CellActivation = WinGrid.Activation.NoEdit

        band.Columns("Customer").Header.VisiblePosition = 6
        band.Columns("Customer").Header.Caption = Me("RecentProject_ProjectCustomer")
        band.Columns("Customer").Width = 200
        band.Columns("Customer").CellActivation = WinGrid.Activation.NoEdit

        band.Columns("FileSize").Header.Caption = Me("FileSize")
        band.Columns("FileSize").CellActivation = WinGrid.Activation.NoEdit
        ' For the application named "curves" (compared without case), the Customer and Code
        ' columns are hidden.
        If Application.Name.ToLowerInvariant = "curves" Then
            band.Columns("Customer").Hidden = True
            band.Columns("Code").Hidden = True
        End If

        band = Nothing
        layout = Nothing
    End Sub
    Private Sub cmnuOpenRecent_Click(sender As Object, e As EventArgs) Handles cmnuOpenRecent.Click
        If GridRecent.ActiveRow Is Nothing Then Exit Sub
        Dim filename = GridRecent.ActiveRow.Cells("filename").Value.ToString
        OpenProject(filename, False)
    End Sub
    ''' <summary>
    ''' Uses the clicked row from the event arguments, so no ActiveRow check is needed here.
    ''' </summary>
    Private Sub GridVideos_DoubleClickRow(sender As Object, e As WinGrid.DoubleClickRowEventArgs) Handles GridVideos.DoubleClickRow
        Dim video = DirectCast(e.Row.ListObject, VideoTutorial)
        video.Play()
    End Sub

    ''' <summary>
    ''' Whatever the array's name, every column listed in it is hidden. The Index and Image columns
    ''' are unbound and are filled later by the thumbnail threads in LoadVideos.
    ''' </summary>
    Private Sub GridVideos_InitializeLayout(sender As Object, e As WinGrid.InitializeLayoutEventArgs) Handles GridVideos.InitializeLayout
        StyleGrid(GridVideos)
        Dim layout = e.Layout
        Dim band = layout.Bands(0)
        Dim ShownColumns As String() = {
            "Id",
            "Filename",
            "Language",
            "Product",
            "PublishDate",
            "ThumbnailUrl",
            "YoutubeID"
            }
        ShownColumns.ToList.
            ForEach(Sub(hc) band.Columns(hc).Hidden = True)
        ' Image holds the downloaded thumbnail and Index holds the 1-based row number, both
        ' written from LoadVideos.
        If Not band.Columns.Exists("Image") Then band.Columns.Add("Image").DataType = GetType(Image)
        If Not band.Columns.Exists("Index") Then band.Columns.Add("Index")

        band.Columns("Index").Header.VisiblePosition = 0
        band.Columns("Image").Header.VisiblePosition = 1
        band.Columns("Title").Header.VisiblePosition = 2
        band.Columns("Duration").Header.VisiblePosition = 3
        band.Columns("Description").Header.VisiblePosition = 4

        band.Columns("Index").Header.Caption = ""
        band.Columns("Index").Width = 40

        band.Columns("Image").Header.Caption = ""
        band.Columns("Image").Width = 210

        band.Columns("Title").Header.Caption = Me("GridVideos_Title")
        band.Columns("Title").Width = 200
        band.Columns("Title").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        band.Columns("Description").Header.Caption = Me("GridVideos_Description")
        band.Columns("Description").Width = 300
        band.Columns("Description").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        band.Columns("Duration").Header.Caption = Me("GridVideos_Duration")
        band.Columns("Duration").Width = 100

        layout = Nothing
        ' Extending the last column makes Description take up the remaining width of the grid.
        e.Layout.AutoFitStyle = WinGrid.AutoFitStyle.ExtendLastColumn

    End Sub

    ''' <summary>
    ''' Maps each ExtraInfo key of a project to an unbound column and writes the value into it. Row
    ''' A with keys Area and Floor gets UNBOUND_COL_1 and UNBOUND_COL_2. Row B with keys Floor and
    ''' Zone reuses COL_2 for Floor and gets COL_3 for Zone. Each newly revealed column takes its
    ''' header from Application.Strings for the key.
    ''' </summary>
    Private Sub GridRecent_InitializeRow(sender As Object, e As WinGrid.InitializeRowEventArgs) Handles GridRecent.InitializeRow
        If TypeOf e.Row.ListObject Is RecentProject Then

            If e.Row.Band.Columns.Exists("icon") Then
                e.Row.Cells("icon").Value = Imaging.Utils.GetImage(Application.Icon)
            End If
            If _ExtraColumns Is Nothing Then _ExtraColumns = New Dictionary(Of String, String)

            Dim project = DirectCast(e.Row.ListObject, RecentProject)
            For Each extraData In project.ExtraInfo
                'Add new columns

                If Not _ExtraColumns.ContainsKey(extraData.Key) Then
                    'This is a new column to be added or displayed
                    Dim newkey = $"UNBOUND_COL_{_ExtraColumns.Count + 1}"
                    _ExtraColumns(extraData.Key) = newkey

                    'Obtain column's index
                    Dim index = e.Row.Band.Columns.IndexOf(newkey)
                    ' IndexOf returns -1 once all ten pre-made columns are used; the mapping is
                    ' still recorded, but no column is shown.
                    If index >= 0 Then
                        e.Row.Band.Columns(index).Hidden = False
                        e.Row.Band.Columns(index).Header.Caption = Application.Strings(extraData.Key)
                    End If

                End If

                ' The Exists check skips values whose mapped column was never created, for example
                ' the eleventh key.
                If e.Row.Band.Columns.Exists(_ExtraColumns(extraData.Key)) Then
                    'Display the column in the row - this is an existing column that must be displayed
                    e.Row.Cells(_ExtraColumns(extraData.Key)).Value = extraData.Value
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Instance of news (for start page screen)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridHistory_DoubleClickRow(sender As Object, e As WinGrid.DoubleClickRowEventArgs) Handles GridHistory.DoubleClickRow
        If GridHistory.ActiveRow Is Nothing Then Exit Sub
        Dim url = GridHistory.ActiveRow.Cells("URL").Value.ToString
        Process.Start(url)
    End Sub

    ''' <summary>
    ''' Layout can run before a data source with an ID column is bound, so it returns early then.
    ''' Once data is present, ID, URL and Title are hidden and only the date and description are
    ''' shown.
    ''' </summary>
    Private Sub GridHistory_InitializeLayout(sender As Object, e As WinGrid.InitializeLayoutEventArgs) Handles GridHistory.InitializeLayout
        StyleGrid(GridHistory)
        Dim band = e.Layout.Bands(0)
        If Not band.Columns.Exists("ID") Then Exit Sub      'This grid is not initialized yet - wait
        band.Columns("ID").Hidden = True
        band.Columns("URL").Hidden = True


        band.Columns("PublishDate").Header.VisiblePosition = 0
        band.Columns("PublishDate").Width = 150
        band.Columns("PublishDate").CellActivation = WinGrid.Activation.NoEdit
        band.Columns("PublishDate").Header.Caption = Me("GridNews_PublishDate")

        band.Columns("Title").Hidden = True

        band.Columns("Description").Header.VisiblePosition = 2
        band.Columns("Description").Width = 400

        band.Columns("Description").CellActivation = WinGrid.Activation.NoEdit
        band.Columns("Description").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        band.Columns("Description").Header.Caption = Me("GridNews_Description")

        band = Nothing
    End Sub

    ''' <summary>
    ''' Samples open with isSample True, so OpenProject copies them to app data first.
    ''' </summary>
    Private Sub GridSamples_DoubleClickRow(sender As Object, e As WinGrid.DoubleClickRowEventArgs) Handles GridSamples.DoubleClickRow
        If GridSamples.ActiveRow Is Nothing Then Exit Sub
        Dim project = DirectCast(GridSamples.ActiveRow.ListObject, SampleProject)
        Dim filename = project.Filename

        OpenProject(filename.ToString, True)
    End Sub
    ''' <summary>
    ''' Instance of sample projects (for start page screen)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridSamples_InitializeLayout(sender As Object, e As WinGrid.InitializeLayoutEventArgs) Handles GridSamples.InitializeLayout
        StyleGrid(GridSamples)
        Dim band = e.Layout.Bands(0)
        If Not band.Columns.Exists("Icon") Then band.Columns.Add("Icon")

        band.Columns("Icon").Header.VisiblePosition = 0
        band.Columns("Description").Header.VisiblePosition = 1
        band.Columns("Comments").Header.VisiblePosition = 2
        band.Columns("Image").Hidden = True

        band.Columns("Icon").Header.Caption = ""
        band.Columns("Description").Header.Caption = Me("GridSamples_Description")
        band.Columns("Comments").Header.Caption = Me("GridSamples_Comments")
        band.Columns("Icon").Width = 210
        band.Columns("Description").Width = 200
        band.Columns("Comments").Width = 200

        band.Columns("Description").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        band.Columns("Comments").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        band = Nothing
        e.Layout.AutoFitStyle = WinGrid.AutoFitStyle.ExtendLastColumn
    End Sub

    ' ReSharper disable once InconsistentNaming
    Private Sub cmnuRemoveRecent_Click(sender As Object, e As EventArgs) Handles cmnuRemoveRecent.Click
        Dim rowsToRemove As New List(Of Infragistics.Win.UltraWinGrid.UltraGridRow)
        If GridRecent.Selected.Rows.Count > 0 Then
            For Each item As WinGrid.UltraGridRow In GridRecent.Selected.Rows
                rowsToRemove.Add(item)
            Next
        Else
            If GridRecent.ActiveRow IsNot Nothing Then rowsToRemove.Add(GridRecent.ActiveRow)
        End If
        If rowsToRemove.Count > 0 Then
            For Each row In rowsToRemove
                Dim project = DirectCast(row.ListObject, RecentProject)
                Application.RecentProjects.Remove(project)
            Next
            ' Raised only when something was removed, so listeners can rebind the recent list.
            RaiseEvent GenericEvent(Me, "RefreshRecentProjects", Nothing)
        End If
    End Sub
    ''' <summary>
    ''' News context menu (for start page screen)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmnuNewsVisitOnline_Click(sender As Object, e As EventArgs) Handles cmnuNewsVisitOnline.Click
        If GridHistory.ActiveRow Is Nothing Then Exit Sub
        Dim url = GridHistory.ActiveRow.Cells("URL").Value.ToString
        Process.Start(url)
    End Sub

    ''' <summary>
    ''' Gives every news row a height of 50 and replaces its description HTML with plain text.
    ''' </summary>
    Private Sub GridHistory_InitializeRow(sender As Object, e As WinGrid.InitializeRowEventArgs) Handles GridHistory.InitializeRow
        e.Row.Height = 50
        If Not e.Row.Cells.Exists("Description") Then Exit Sub
        e.Row.Cells("Description").Value = RemoveTags(e.Row.Cells("Description").Value.ToString)
    End Sub

    ''' <summary>
    ''' The lazy pattern removes each tag on its own: "&lt;b&gt;New&lt;/b&gt; build" becomes "New
    ''' build". Text between tags is kept.
    ''' </summary>
    Private Function RemoveTags(html As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(html, "<.*?>", "")
    End Function

    ''' <summary>
    ''' Opens the folder of the active recent project with its file selected.
    ''' </summary>
    Private Sub cmnuRecentOpenLocation_Click(sender As Object, e As EventArgs) Handles cmnuRecentOpenLocation.Click
        If GridRecent.ActiveRow Is Nothing Then Exit Sub
        FileSystem.OpenFolderFocusFile(GridRecent.ActiveRow.Cells("filename").Value.ToString)
    End Sub
    ' ReSharper disable once InconsistentNaming
    Private Sub cmnuClearAllRecent_Click(sender As Object, e As EventArgs) Handles cmnuClearAllRecent.Click
        Application.RecentProjects.RemoveAll()
        RaiseEvent GenericEvent(Me, "RefreshRecentProjects", Nothing)
    End Sub

    ' ReSharper disable once InconsistentNaming
    Private Sub cmnuVideosPlay_Click(sender As Object, e As EventArgs) Handles cmnuVideosPlay.Click
        If GridVideos.ActiveRow Is Nothing Then Exit Sub
        Dim video = DirectCast(GridVideos.ActiveRow.ListObject, VideoTutorial)
        video.Play()
    End Sub

    ''' <summary>
    ''' Loads the sample's image into the Icon cell; a height of 110 leaves room for the 210-wide
    ''' picture.
    ''' </summary>
    Private Sub GridSamples_InitializeRow(sender As Object, e As WinGrid.InitializeRowEventArgs) Handles GridSamples.InitializeRow
        Dim project = DirectCast(e.Row.ListObject, SampleProject)
        e.Row.Cells("Icon").Appearance.Image = Imaging.Utils.GetImage(project.Image)
        e.Row.Height = 110
    End Sub

    ''' <summary>
    ''' Reads the path from the row's Filename cell and opens it as a sample, so it is copied first.
    ''' </summary>
    Private Sub cmnuSamplesOpen_Click(sender As Object, e As EventArgs) Handles cmnuSamplesOpen.Click
        If GridSamples.ActiveRow Is Nothing Then Exit Sub
        OpenProject(GridSamples.ActiveRow.Cells("Filename").Value.ToString, True)
    End Sub

    ''' <summary>
    ''' Dispatches ribbon commands without regard to case. Most of them open a web page or a folder,
    ''' unknown commands do nothing, and True is returned in every case.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "electricaldesign"
                Process.Start($"{WebClient.BaseUrl}/products/software/electricaldesign")
            Case "webprofile"
                Process.Start(License.Instance.WebLink)
            Case "produceexception"
                ' The "produceexception" command runs a forced update check and ignores its
                ' result.
                Dim checker As New UpdatesChecker
                checker.CheckForUpdates(True)

            Case "viewerrorfiles"
                Dim AppFolder = Application.Folders.GetAppDataFolder
                ' The app-data folder path is quoted so that a path with spaces reaches explorer
                ' as one argument.
                Process.Start("explorer.exe", $"""{AppFolder}""")
            Case "purchase"
                Process.Start($"{WebClient.BaseUrl}/products/purchase")
            Case "seminars"
                Process.Start($"{WebClient.BaseUrlEl}/presentation/live")
            Case "supportcenter"
                Process.Start($"{WebClient.BaseUrl}/support/contact")
            Case "remotesupport"
                Process.Start($"{WebClient.BaseUrl}/remote-support")
            ' Runs a forced update check and stores any revoked licenses the response carries in
            ' the local revoked list.
            Case "checkforupdatestool"
                Dim checker As New UpdatesChecker
                Dim resp = checker.CheckForUpdates(True)
                If resp IsNot Nothing AndAlso resp.RevokedLicenses IsNot Nothing Then
                    License.AddToLocalRevokedLicensesAndSave(resp.RevokedLicenses.ToList)
                End If

            Case "homepage"
                Process.Start(Application.ProductUrl)
            Case "helpcontents"
                Application.ShowHelp("")
            Case "knowledgebase"
                Process.Start($"{WebClient.BaseUrl}/support/help")
            Case "faq"
                Process.Start($"{WebClient.BaseUrl}/support/faq")
            Case "printeula"
                ' Opens the print dialog for whatever document the browser is showing at the time.
                wb.ShowPrintDialog()
            Case Else
        End Select
        Return True
    End Function

    'In case the forms language changes or the language interface button is pressed to localize the forms
    Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        ' Re-localizes only the controls that _Controls tracks; captions set in code, such as grid
        ' headers, are not refreshed here.
        _Controls.Localize(Language)
    End Sub
    ''' <summary>
    ''' When the user presses Ctrl+Shift+Alt+M the app becomes ready for translation of all applications's forms.
    ''' </summary>
    ''' <param name="lAlt"></param>
    ''' <param name="lCtrl"></param>
    ''' <param name="lShift"></param>
    ''' <param name="KeyCode"></param>
    ''' <remarks></remarks>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        ' On failure, an error box is shown and the success message is skipped.
        If lAlt AndAlso lCtrl AndAlso lShift AndAlso KeyCode = Keys.M Then
            Try
                ResourceFiles.AllowEditOnCopy(True)

            Catch exc As Exception
                MsgBox($"An error has occured. Please contact VelmeMex for instructions!")
                Exit Sub
            End Try
            MsgBox($"You are now able to edit the application's resources by right clicking to the desired text while pressing the ""Shift"" key.")
        End If
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' The resx files are found by the control's Name, the same key the constructor uses
            ' for the resource folder.
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    ''' <summary>
    ''' Each license command has a tool keyed "L" plus the command name, and it is visible only when
    ''' that command is available. Commands with no matching tool are skipped.
    ''' </summary>
    Public Sub RefreshLicenseButtons(t As Toolset)
        For Each cmd In License.CommandSet
            Dim tool = ToolSet.GetTool("L" & cmd)
            If tool IsNot Nothing Then
                tool.Visible = License.CommandIsAvailable(cmd)
            End If
        Next

        'Refresh license description (if it is not shown)
        If License.Instance.Status = Licensing.Status.NotFound Then
            TextLicense.Text = Me("LicenseNotFound")
        Else
            TextLicense.Text = $"{License.Instance.Description}{vbCrLf}{vbCrLf}{License.Instance.Restrictions.Description()}"
        End If
        TextLicense.ReadOnly = True
        RaiseEvent UpdateVisualizedToolset(_Toolset, False)
    End Sub

    ''' <summary>
    ''' Brings the samples grid forward and checks its option tool, then raises the toolset event
    ''' with that tool as the sender.
    ''' </summary>
    Public Sub ShowSampleProjects()
        GridSamples.Visible = True
        GridSamples.BringToFront()
        Dim SamplesOption As OptionButton = DirectCast(_Toolset.GetTool("SampleProjects"), OptionButton)
        SamplesOption.Checked = True 'Also updates UI - no need for second update
        RaiseEvent UpdateVisualizedToolset(SamplesOption, False)

    End Sub
    Public Sub ShowVideos()
        ' Loads the videos before the grid is shown; LoadVideos returns straight away once a list
        ' has been bound.
        LoadVideos()
        GridVideos.Visible = True
        GridVideos.BringToFront()
        Dim VideosOption As OptionButton = DirectCast(_Toolset.GetTool("Videos"), OptionButton)
        VideosOption.Checked = True 'Also updates UI - no need for second update
        RaiseEvent UpdateVisualizedToolset(VideosOption, False)
    End Sub

    ''' <summary>
    ''' The "webprofile", "purchase" and "showhelp" keys only open a target and return, with the
    ''' visible panel unchanged. Any other key first hides every content panel and the license, help
    ''' and EULA groups, then shows the one panel for that key. "errorlog" and unknown keys leave
    ''' them all hidden.
    ''' </summary>
    Public Sub UpdateMyToolset(toolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        'Some commands may be handled here
        Select Case toolKey.ToLowerInvariant
            Case "webprofile"
                Process.Start(License.Instance.WebLink)
                Exit Sub
            Case "purchase"
                Process.Start($"{WebClient.BaseUrlEl}/products/purchase")
                Exit Sub
            Case "showhelp"
                Application.ShowHelp("")
                Exit Sub
            Case Else
        End Select

        GridRecent.Visible = False
        GridVideos.Visible = False
        GridSamples.Visible = False
        wb.Visible = False
        TextLicense.Visible = False
        PanelSettings.Visible = False
        pnlLanguage.Visible = False
        LabelHelpInfo.Visible = False

        ' The groups are hidden with a null check here, but the cases below call GetGroup without
        ' one, so those groups must exist when their keys are chosen.
        For Each groupkey As String In New List(Of String) From {"GroupLicense", "GroupHelp", "GroupEULA"}
            Dim g = _Toolset.GetGroup(groupkey)
            If g IsNot Nothing Then g.Visible = False
        Next

        Select Case toolKey.ToLowerInvariant
            Case "help"
                _Toolset.GetGroup("GroupHelp").Visible = True
                LabelHelpInfo.Visible = True

            Case "orecentprojects"
                GridRecent.Visible = True
                GridRecent.BringToFront()
            Case "videos"
                LoadVideos()
                GridVideos.Visible = True
                GridVideos.BringToFront()
            Case "sampleprojects"
                GridSamples.Visible = True
                GridSamples.BringToFront()

            Case "releasehistory"
                DownloadReleaseHistory()
            ' The eula folder under the startup path must hold at least one .htm file, or
            ' eulaFile(0) throws. The page shown is license_<Language>.htm from that folder.
            Case "eula"
                wb.Visible = True
                wb.BringToFront()
                Dim eulaFolder As New System.IO.DirectoryInfo(Application.Folders.StartupPath("eula"))
                Dim eulaFile = eulaFolder.GetFiles("*.htm")
                Dim eulaPath = eulaFile(0).FullName
                wb.Navigate(Application.Folders.StartupPath("eula", $"license_{Application.Language}.htm"))
                _Toolset.GetGroup("GroupEULA").Visible = True

            Case "license"
                ButtonDeleteLicense.Visible = True
                ButtonDeleteLicense.BringToFront()
                TextLicense.Visible = True
                TextLicense.BringToFront()
                _Toolset.GetGroup("GroupLicense").Visible = True

            ' LoadInfo writes about.html from the template and returns its path for the browser.
            Case "abouttool"
                wb.Visible = True
                wb.BringToFront()
                wb.Navigate(LoadInfo())

            Case "lsettings"
                PanelSettings.Visible = True
                PanelSettings.BringToFront()

            Case "language"
                pnlLanguage.Visible = True
                pnlLanguage.BringToFront()
                ' Shows the language panel and resets or builds its contents.
                InitializeTabLanguage()

            Case "errorlog"
            Case Else
        End Select
        ' Updates the tool's own state before the toolset event is raised, so listeners see the
        ' new state.
        _Toolset.UpdateToolState(toolKey, e)
        RaiseEvent UpdateVisualizedToolset(ToolSet, False)
    End Sub

    ''' <summary>
    ''' Shows the settings panel and raises the toolset event, with no other panel hidden first.
    ''' </summary>
    Public Sub ShowSettings()
        PanelSettings.Visible = True
        PanelSettings.BringToFront()
        RaiseEvent UpdateVisualizedToolset(ToolSet, False)

    End Sub
    Private Function LoadInfo() As String

        Dim FileContentPath = Application.Folders.StartupPath(Application.AboutPage)
        Dim content = System.IO.File.ReadAllText(FileContentPath)
        content = content.Replace("@version@", Application.Version.ToString(4))
        content = content.Replace("@exe@", System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim info = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        content = content.Replace("@exedate@", info.LastWriteTime.ToLongDateString)
        Dim DefaultLogo = Imaging.Utils.LocateImageFile("common\DefaultCoverLogo.png")
        Dim TempTargetLogo As String = Application.Folders.GetAppDataFolder("logo.png")

        ' A logo resized to 200 is saved to app data only the first time; later calls reuse the
        ' existing file.
        If Not System.IO.File.Exists(TempTargetLogo) Then
            Using bLogo = System.Drawing.Image.FromFile(DefaultLogo)
                Using resizedLogo = Imaging.Utils.ResizeImage(bLogo, 200)
                    resizedLogo.Save(TempTargetLogo, ImageFormat.Png)
                End Using
            End Using
        End If
        content = content.Replace("@logopath@", Application.Folders.StartupPath("pictures", "common", "DefaultCoverLogo.png"))
        Dim TargetInfo = Application.Folders.GetAppDataFolder("about.html")
        System.IO.File.WriteAllText(TargetInfo, content)
        Return TargetInfo
    End Function

    ''' <summary>
    ''' Only raises NewProject; whoever listens creates the project.
    ''' </summary>
    Private Sub LinkNewProject_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        RaiseEvent NewProject()

    End Sub

    ''' <summary>
    ''' The path is quoted so that a settings path with spaces opens as one file in notepad.
    ''' </summary>
    Private Sub ButtonOpenSettings_Click(sender As Object, e As EventArgs) Handles ButtonOpenSettings.Click
        Process.Start("notepad.exe", $"""{LabelSettingsFile.Text}""")
    End Sub

    Private Sub ButtonOpenSettingsFolder_Click(sender As Object, e As EventArgs) Handles ButtonOpenSettingsFolder.Click
        Process.Start("explorer.exe", $"""{System.IO.Path.GetDirectoryName(LabelSettingsFile.Text)}""")
    End Sub

    ''' <summary>
    ''' License deactivation needs two separate Yes answers; a No at either prompt leaves the
    ''' license untouched.
    ''' </summary>
    Private Sub ButtonDeleteLicense_Click(sender As Object, e As EventArgs) Handles ButtonDeleteLicense.Click
        If MsgBox(Me("DeleteLicenseConfirm1"), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, MsgBoxStyle)) = MsgBoxResult.Yes Then
            If MsgBox(Me("DeleteLicenseConfirm2"), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, MsgBoxStyle)) = MsgBoxResult.Yes Then
                VelmeMex.Licensing.License.ForceDeactivate()
                MsgBox(Me("LicenseDeleted"), vbInformation)
            End If
        End If

    End Sub

    Private Sub TextLicense_Click(sender As Object, e As EventArgs) Handles TextLicense.Click

    End Sub

    ''' <summary>
    ''' Opens the release-history page for this application's name in the system browser rather than
    ''' in the embedded browser.
    ''' </summary>
    Private Sub DownloadReleaseHistory()
        Dim url = $"{WebClient.BaseUrl}/releasehistory/{Application.Name}"
        Process.Start(url)
    End Sub

    ''' <summary>
    ''' Extracts each table whose HTML mentions productversions (case ignored) into a standalone
    ''' releasehistory.html with its own styles, then shows that file. Each matching table rewrites
    ''' the file, so the last match is what appears. When nothing matches, the browser still
    ''' navigates to the target path.
    ''' </summary>
    Private Sub WebBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)
        If Not _ReplaceHTMLCode Then Exit Sub
        _ReplaceHTMLCode = False

        Dim elemColl As HtmlElementCollection = wb.Document.GetElementsByTagName("table")
        Dim targetPath = Application.Folders.GetAppDataFolder("releasehistory.html")

        For Each Element As HtmlElement In elemColl
            Dim elemOuterHTML As String = Element.OuterHtml
            Dim elemHTML As String = Element.InnerHtml

            If elemOuterHTML.ToLowerInvariant.Contains("productversions") Then

                ' CompareMethod.Text makes the replacements ignore case. Root-relative links
                ' become absolute links that open in a new window. The longer width forms are
                ' removed first, because removing "width=630" first would turn "width=630px" into
                ' a stray "px".
                elemOuterHTML = Replace(elemOuterHTML, "href=""/", "target=""_blank"" href=""https://www.vendor.example/", Compare:=CompareMethod.Text)
                elemOuterHTML = Replace(elemOuterHTML, "width=""630px""", "", Compare:=CompareMethod.Text)
                elemOuterHTML = Replace(elemOuterHTML, "width=630px", "", Compare:=CompareMethod.Text)
                elemOuterHTML = Replace(elemOuterHTML, "width=630", "", Compare:=CompareMethod.Text)

                ' The writer is closed explicitly after the body is written, which flushes the
                ' file before the browser navigates to it.
                Dim objWriter As New System.IO.StreamWriter(targetPath)
                objWriter.WriteLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">")
                objWriter.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"" lang=""el"">")
                objWriter.WriteLine("<head>")
                objWriter.WriteLine("<style>")

                objWriter.WriteLine("@font-face { font-family: Segoe; src: url('https://www.vendor.example/views/en/css/fonts/segoeui.ttf'); }")

                objWriter.WriteLine("body {font-family: Segoe, Tahoma;}")
                objWriter.WriteLine("table.productVersions{ font-family: Segoe; background: white; padding:15px; font-size: 0.92em; border-collapse: collapse; border-spacing: 0px;}")

                objWriter.WriteLine("table.productVersions th{ font-weight: bold; border-bottom: 0px solid #a4a7aC; border-top:none; padding:10px 8px; text-align:left;}")
                objWriter.WriteLine("table.productVersions td{ border-top: 1px dotted #c4c7cC;  padding:10px 8px; }")
                objWriter.WriteLine("table.productVersions td:first-child{ border-top:none; border-right: 0px solid #a4a7aC;    }")
                objWriter.WriteLine("table.productVersions tr.year-top-border td{ border-top: 1px solid #a4a7aC; }")
                objWriter.WriteLine("table.productVersions tr:nth-child(2) td{ border-top:none; }")
                objWriter.WriteLine("</style>")
                objWriter.WriteLine("<meta name=""MyTitle"" content=""Release history"" />")
                objWriter.WriteLine("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />")
                objWriter.WriteLine("</head>")
                objWriter.WriteLine("<body>")

                objWriter.Write(elemOuterHTML)
                objWriter.WriteLine("</body>")
                objWriter.Close()
            End If
        Next

        LabelLoadingReleaseHistory.Visible = False
        wb.BringToFront()
        wb.Visible = True
        wb.Navigate(targetPath)
    End Sub
    ''' <summary>
    ''' Asks for "el" videos only when the current language is greek and for "en" otherwise, with
    ''' the application name in the request path. Network or JSON failures are thrown to the caller;
    ''' LoadVideos catches them.
    ''' </summary>
    Private Async Function GetVideos() As Task(Of List(Of VideoTutorial))
        Dim client As New HttpClient
        Dim lang = "el"
        If Application.Current.Language.ToLower(CultureInfo.InvariantCulture) <> "greek" Then
            lang = "en"
        End If
        ' One application name is replaced with a display name before it goes into the request
        ' path.
        Dim applicationName = Application.Current.Name.Replace("ElectricalInst", "PanelCAD για εγκαταστάτες")
        Dim url = $"https://www.vendor.example/api/videos/{applicationName}/{lang}"
        Dim jsonRaw = Await (Await client.GetAsync(url)).Content.ReadAsStringAsync()
        Dim lst = JsonConvert.DeserializeObject(Of List(Of VideoTutorial))(jsonRaw)

        '*************************************************************************
        '*********************** TRUE DIRTY CODE *********************************
        '*********** THIS IS A NOTICE TO HAVE THAT IN MIND ***********************
        '*************************************************************************
        If applicationName = "HeatingDesign" AndAlso lang = "el" Then
            ' Appended only for HeatingDesign in Greek; the English list already contains
            ' them.
            lst.AddRange(Await GetExtraEnglishVideosForGreekHeating(client))
        End If

        ' The list can include English entries appended for one application when the language is
        ' Greek.
        Return lst

    End Function

    'The Greek heating program has two videos in English that must be displayed
    Private Async Function GetExtraEnglishVideosForGreekHeating(client As HttpClient) As Task(Of IEnumerable(Of VideoTutorial))
        ' Fetches the English list and keeps only the two videos whose YoutubeID equals one of the
        ' two fixed ids. The filter is lazy and runs when the caller's AddRange enumerates it.
        Dim url = $"https://www.vendor.example/api/videos/HeatingDesign/en"
        Dim jsonRaw = Await (Await client.GetAsync(url)).Content.ReadAsStringAsync()
        Dim lst = JsonConvert.DeserializeObject(Of List(Of VideoTutorial))(jsonRaw)
        'Keep just two videos...
        Return lst.Where(Function(v) v.YoutubeID = "gqVSiqeV-K8" OrElse v.YoutubeID = "S8Fc9yjwmsw")

    End Function
    ''' <summary>
    ''' A row height of 110 fits the thumbnails that LoadVideos puts in the Image column.
    ''' </summary>
    Private Async Sub GridVideos_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridVideos.InitializeRow
        e.Row.Height = 110
    End Sub


    ''' <summary>
    ''' Does nothing once a list is bound, so the videos are fetched once per panel. A failed fetch
    ''' leaves DataSource as Nothing, so the next call retries, and its exception is swallowed.
    ''' </summary>
    Private Async Sub LoadVideos()
        If GridVideos.DataSource IsNot Nothing Then Exit Sub

        Dim lst As List(Of VideoTutorial) = Nothing
        Try
            lst = Await GetVideos()
        Catch exc As Exception

        End Try
        If lst Is Nothing Then Exit Sub
        GridVideos.DataSource = lst

        ' Starts one thread per video to download its thumbnail, so twelve videos start twelve
        ' threads. A failed download only leaves that row without an image.
        For Each v In lst
            Dim t As New Threading.Thread(
                Async Sub()
                    Try
                        Dim client As New HttpClient
                        Dim streamIcon = Await client.GetStreamAsync(v.ThumbnailUrl)

                        Dim thumbnail = Image.FromStream(streamIcon)
                        ' Invoke runs the update on the UI thread, which WinForms controls
                        ' require. The row is found by YoutubeID and gets its 1-based number: the
                        ' third row shows 3.
                        Invoke(New MethodInvoker(
                            Sub()
                                Dim row = GridVideos.Rows.First(Function(r) CType(r.ListObject, VideoTutorial).YoutubeID = v.YoutubeID)
                                row.Cells("Image").Value = thumbnail
                                row.Cells("Index").Value = row.Index + 1
                            End Sub))

                    Catch exc As Exception
                        'Serious error messages are being displayed from the ErrorHandling
                    End Try
                End Sub)
            t.Start()

        Next

    End Sub
End Class
