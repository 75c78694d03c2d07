' Hosts library-editing panels on the left side of a splitter, one visible at a time, and connects
' them to a ribbon toolset, an undo controller and a shared dirty flag. Subclasses supply the
' ribbon tabs and build panels by key. Selecting a tab yields a panel key, and SetPanel then
' creates that panel if needed, hooks up its events, shows it and makes it the focused panel.
' Keystrokes, ribbon clicks and panel generic events all go through Action, which handles save,
' undo, redo and help itself and forwards every other command to the focused panel. Panels report
' edits through DataChanged, which marks the form dirty and records commands for undo, and leaving
' a tab or closing the form while dirty prompts to save.
Imports VelmeMex.WindowsForms
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets.Toolset
Imports System.IO
Imports VelmeMex.Applications
Imports VelmeMex.StringFunctions

''' <summary>
''' Provides functions used for editing and other work with libraries
''' </summary>
''' <remarks></remarks>
Public MustInherit Class frmRefLibraries

    Implements IReceivesActions, ILocalizable, IControlsHistory

    ''' <summary>
    ''' Strings for this form in the current application language, loaded in the constructor;
    ''' InitializeMenu deliberately uses its own local set from the ribbon resource instead.
    ''' </summary>
    Protected _Strings As Localization.LocalizedStrings
    ''' <summary>
    ''' Help path last set by ShowHelpTopic; it is prefixed with "libraries/" unless the topic
    ''' starts with "project".
    ''' </summary>
    Private helpTopic As String
    ''' <summary>
    ''' Command passed to the ShowDialog overload; read once in the Shown handler, where "backup"
    ''' and "backupsettings" open the backup panel.
    ''' </summary>
    Private _Action As String 'Action from command line
    Dim _ShiftDown As Boolean 'Is SHIFT key down
    ''' <summary>
    ''' Checked by FormClosing: when True the save prompt is skipped, though panels still end their
    ''' drawing actions first.
    ''' </summary>
    Dim _lForceClose As Boolean = False
    ''' <summary>
    ''' Set for the duration of LoadRibbonTabs so that the ribbon's state-change, tab-changing and
    ''' tab-selected events it triggers are ignored instead of creating panels or prompting to save.
    ''' </summary>
    Dim _lChangeByCode As Boolean = False 'Cancel events - if code initiated change
    ''' <summary>
    ''' Backing field for Dirty; the tab-change and closing prompts read it directly.
    ''' </summary>
    Dim _libraryDirty As Boolean 'Marks if any change was made

    'Ribbon
    Dim WithEvents _ToolWrapper As ToolsetWrapper
    ''' <summary>
    ''' Base ribbon definition shared by all panels; GetTool lookups for "Save", "SaveSmall", "Undo"
    ''' and "Redo" rely on the tools added to it in InitializeMenu.
    ''' </summary>
    Dim WithEvents _Basetoolset As Toolset
    'Undo/Redo controls
    Dim WithEvents _undoController As UndoController
    Private _FocusedPanel As System.Windows.Forms.Control = Nothing

    ''' <summary>
    ''' Returns resource files that should be shown as the current library edited resx files
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' A localizable focused panel wins when it lists at least one resx file; otherwise,
            ' including before any panel has been shown, the form's own files are looked up by its
            ' Name.
            If TypeOf FocusedPanel Is ILocalizable Then
                Dim myIPanel As ILocalizable = FocusedPanel
                If myIPanel.ResxFiles.Count > 0 Then Return myIPanel.ResxFiles
            End If
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' Setting the flag also enables or disables both save tools and keeps a single " *" suffix on
    ''' the title: setting True twice still leaves "Title *", and setting False removes every " *"
    ''' from the caption.
    ''' </summary>
    Property Dirty() As Boolean 'Marks if any change was made
        Get
            Return _libraryDirty
        End Get
        Set(ByVal value As Boolean)
            _libraryDirty = value
            EnableSave(value)
            If value = True Then
                If Not Text.EndsWith(" *") Then
                    Text = Text & " *"
                End If
            Else
                Text = Text.Replace(" *", "")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the focused panel
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property FocusedPanel As System.Windows.Forms.Control Implements IControlsHistory.FocusedPanel
        Get
            ' Set only by SetPanel, so it is Nothing until the first panel has been shown.
            Return _FocusedPanel
        End Get
    End Property

    ''' <summary>
    ''' Whether history check points are suspended (not added to changes)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property SuspentHistoryCheckPoints As Boolean Implements IControlsHistory.SuspentHistoryCheckPoints

    ''' <summary>
    ''' Sectors are ribbon tabs: the focused sector is the key of the ribbon's focused tab, and
    ''' FocusSector writes the same value.
    ''' </summary>
    ReadOnly Property FocusedSector As String Implements IControlsHistory.FocusedSector
        Get
            Return _Basetoolset.Ribbon.FocusedTab
        End Get
    End Property

    Private _WaitForm As VelmeMex.WindowsForms.WaitForm 'Show long progress

#Region "Constructor and destructor"

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize

    End Sub

    ''' <summary>
    ''' Constructor of the class
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' The resource name is a fixed prefix plus the current language code, so each language has
        ' its own string file.
        _Strings = New Localization.LocalizedStrings("common\frmRefLibraries_" & Application.Current.Language)
        Me.Icon = Imaging.Utils.GetIcon("common\libraries_32.ico", 32)

        'toolbar menu
        InitializeMenu()

        'set first tab
        If _Basetoolset.LastRibbonTab IsNot Nothing Then
            ' _Basetoolset only exists after InitializeMenu, so this check must follow it; the
            ' Shown handler applies the last tab again together with its panel.
            _Basetoolset.Ribbon.FocusedTab = _Basetoolset.LastRibbonTab.Key
        End If

        'toolset
        _ToolWrapper = New ToolsetWrapper(Me.UltraToolbarsManager1, Application.Current.Icon, _Basetoolset, _Strings.LocalizedString("RecentProjects"))
        'undo
        _undoController = New UndoController(_Strings.LocalizedString("UndoDesc_FieldName"), _Strings.LocalizedString("UndoDesc_Simple"))

        ' Must run after the ToolsetWrapper is created, because it pushes the rebuilt tabs through
        ' _ToolWrapper.Update.
        LoadRibbonTabs()

        'title
        Me.Text = _Strings.LocalizedString("Title")

        ' Default help path until a panel that has help replaces it through ShowHelpTopic.
        helpTopic = "libraries"

        VelmeMex.WindowsForms.Infragistics.Ribbon.Customize(Me.UltraToolbarsManager1, Application.Current.Language)
    End Sub

    ''' <summary>
    ''' Stores the command-line action for the Shown handler and then shows the form modally;
    ''' passing Nothing behaves like the plain ShowDialog.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal Action As String) As DialogResult
        _Action = Action

        Return MyBase.ShowDialog()
    End Function

#End Region

#Region "Ribbon"

    Private Sub InitializeMenu(Optional ByVal ShowTranslatorTools As Boolean = False)

        ' This local shadows the form's _Strings field, so the tool captions here come from the
        ' ribbon resource for the current language, not from the form's own strings.
        Dim _Strings As New Localization.LocalizedStrings("common\Ribbon_new_" & VelmeMex.Applications.Application.Current.Language)

        _Basetoolset = New Toolsets.Toolset("VelmeMex")

        'main menu items
        _Basetoolset.Menu.Tools.Add(New VelmeMex.WindowsForms.Toolsets.Button("Save", _Strings.LocalizedString("Save"), _Strings.LocalizedString("Save"), "common\Save_16x16.png", "common\Save_32x32.png", , "", True, True))
        _Basetoolset.Menu.Tools.Add(New VelmeMex.WindowsForms.Toolsets.Button("ImportLibraries", _Strings.LocalizedString("toolImportLibraries"), _Strings.LocalizedString("toolImportLibraries_Tooltip"), "common\import_projects_16.png", "common\import_projects_32.png", , "", False, True))
        _Basetoolset.Menu.Tools.Add(New VelmeMex.WindowsForms.Toolsets.Button("ExportLibraries", _Strings.LocalizedString("toolExportLibraries"), _Strings.LocalizedString("toolExportLibraries_Tooltip"), "common\export_xml_16.png", "common\export_xml_32.png", , "", False, True))
        _Basetoolset.Menu.Tools.Add(New VelmeMex.WindowsForms.Toolsets.Button("ConvertLibraries", _Strings.LocalizedString("toolConvertLibraries"), _Strings.LocalizedString("toolConvertLibraries_Tooltip"), "common\import_lib_16x16.png", "common\import_lib_32x32.png", , "", False, True))
        _Basetoolset.Ribbon.ToolsRight.Add(New VelmeMex.WindowsForms.Toolsets.Button("HelpMini", _Strings.LocalizedString("Help"), _Strings.LocalizedString("Help"), "common\Help_Circle_Blue_16x16.png", "common\Help_Circle_Blue_16x16.png", , "", True, True))

        ' The debug tool goes on the title bar only while a debugger is attached.
        If Debugger.IsAttached Then
            _Basetoolset.TitleBar.Tools.Add(New VelmeMex.WindowsForms.Toolsets.Button("DebugToolset", "DebugToolset", "", "Common\wrench_16.png", "Common\wrench_16.png", , "", True, True))
        End If

        ' Tooltips start in their disabled form, the label plus a "no changes" or "unavailable"
        ' text; EnableSave and the undo StateChanged handler rewrite them as the state changes.
        _Basetoolset.TitleBar.AddTool("SaveSmall", _Strings.LocalizedString("Save"), _Strings.LocalizedString("Save") & _Strings.LocalizedString("NoChangesToSave"), "Common\save_16.png", "Common\save_16.png", True, False)
        _Basetoolset.TitleBar.AddTool("Undo", _Strings.LocalizedString("Undo"), _Strings.LocalizedString("Undo") & _Strings.LocalizedString("Unavailable"), "Common\undo.png", "Common\undo.png", True, False)
        _Basetoolset.TitleBar.AddTool("Redo", _Strings.LocalizedString("Redo"), _Strings.LocalizedString("Redo") & _Strings.LocalizedString("Unavailable"), "Common\redo.png", "Common\redo.png", True, False)

    End Sub

#End Region

#Region "Ribbon tabs and toolset"

    ''' <summary>
    ''' Rebuilds the ribbon tabs from the subclass's list, copying key, caption and panel key into
    ''' new RibbonTab objects, then refreshes the wrapper with DeleteExisting True; the flag set
    ''' around it keeps the tab events from acting on the intermediate states.
    ''' </summary>
    Private Sub LoadRibbonTabs()
        _lChangeByCode = True
        _Basetoolset.Ribbon.Tabs.Clear()

        For Each c As RibbonTab In RibbonTabs()
            _Basetoolset.Ribbon.Tabs.Add(New RibbonTab(c.Key, c.Caption, c.PanelKey, True))
        Next

        _ToolWrapper.Update(_Basetoolset.Ribbon, True)
        _lChangeByCode = False
    End Sub

    ''' <summary>
    ''' On first show, the last tab and its panel are restored only if that tab names a panel;
    ''' without a command-line action the wrapper then selects its first tab.
    ''' </summary>
    Private Sub frmRefLibraries_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If _Basetoolset.LastRibbonTab IsNot Nothing AndAlso _Basetoolset.LastRibbonTab.PanelKey <> "" Then
            _Basetoolset.Ribbon.FocusedTab = _Basetoolset.LastRibbonTab.Key
            SetPanel(_Basetoolset.LastRibbonTab.PanelKey)
        End If

        If _Action Is Nothing Then
            _ToolWrapper.SelectFirstTab()
        Else
            'Action (command) run from the command line
            Select Case _Action.ToLowerInvariant
                ' For "backup" the panel is shown first, then the folder prompt and the copy run
                ' at once.
                Case "backup"
                    SetPanel("pnlBackup")
                    BackupLibraries()
                Case "backupsettings"
                    SetPanel("pnlBackup")
            End Select
            ' Runs for every action that is not Nothing, so an unrecognised action still lands on
            ' the backup tab.
            _ToolWrapper.SetTab("pnlBackup")
        End If
    End Sub

#End Region

#Region "Classes"

    ''' <summary>
    ''' Panels are matched by runtime type name, so a key must equal the panel's class name exactly,
    ''' case included; the first control of that type is returned.
    ''' </summary>
    Private Function GetPanel(ByVal key As String) As Control
        For Each c As Control In Splitter.Panel1.Controls
            If c.GetType().Name = key Then
                Return c
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Sets panel by its key (=type of panel) - class name
    ''' </summary>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Public Sub SetPanel(ByVal key As String)
        'load panel if its not in controls yet
        Dim myChildPanel As Control = GetPanel(key)
        ' Creating a panel can take time, so the wait cursor is turned on and DoEvents lets it
        ' appear before construction starts.
        If myChildPanel Is Nothing Then

            Me.UseWaitCursor = True
            System.Windows.Forms.Application.DoEvents()

            ' The backup panel is built here for any casing of "pnlBackup"; every other key is
            ' left to the subclass's CreatePanel.
            If key.ToLowerInvariant() = "pnlbackup" Then
                myChildPanel = New pnlBackup()
            Else
                myChildPanel = CreatePanel(key, Nothing)
            End If

            ' Handlers are attached only when a panel is created; a panel found by GetPanel
            ' already has them, so showing it again adds no duplicate subscriptions.
            AddChildPanelHandlers(myChildPanel)

            Splitter.Panel1.Controls.Add(myChildPanel)
            myChildPanel.Dock = DockStyle.Fill

            Me.UseWaitCursor = False
        End If

        'show only this panel
        For Each c As Control In Splitter.Panel1.Controls
            ' Every panel is hidden before the chosen one is shown, so only one panel is visible
            ' afterwards.
            c.Visible = False
        Next

        myChildPanel.Visible = True
        myChildPanel.BringToFront()
        ' Must be set before UpdateToolset, because GetMergedToolset reads FocusedPanel to merge
        ' the panel's own toolset with the base one.
        _FocusedPanel = myChildPanel

        UpdateToolset(Nothing, False)

        If TypeOf myChildPanel Is IHasHelp Then
            ShowHelpTopic(CType(myChildPanel, IHasHelp).HelpTopic)
        End If

        ' Runs each time the panel is shown, not only when it is created.
        ControlsSettings.LoadSettings(myChildPanel)
    End Sub

    ''' <summary>
    ''' Subclasses build the panel for a tab's panel key; SetPanel passes Nothing for the container.
    ''' The returned control's type name should equal the key, otherwise GetPanel never finds it and
    ''' a new panel is created on every selection.
    ''' </summary>
    Protected MustOverride Function CreatePanel(ByVal key As String, ContainerPanel As Panel) As Control

    ''' <summary>
    ''' Subscribes the form only to the events a panel's interfaces expose: tool lookups and toolset
    ''' refreshes, generic requests answered by HandleGenericEvent, and data changes that feed undo
    ''' and the dirty flag.
    ''' </summary>
    Private Sub AddChildPanelHandlers(ByVal child As System.Windows.Forms.Control)
        If TypeOf child Is IHasToolSet Then
            AddHandler CType(child, IHasToolSet).GetTool, AddressOf HandleGetRibbonTool
            AddHandler CType(child, IHasToolSet).UpdateVisualisedToolset, AddressOf UpdateToolset
        End If

        If TypeOf child Is IRaisesGenericEvent Then
            AddHandler CType(child, IRaisesGenericEvent).GenericEvent, AddressOf HandleGenericEvent
        End If

        If TypeOf child Is IDataChanger Then
            AddHandler CType(child, IDataChanger).DataChanged, AddressOf PanelChangedData
        End If
    End Sub

#End Region

#Region "Save"

    Public Sub SaveLibrary()
        ' Saving is delegated to the focused panel's "Save" action, which requires that panel to
        ' implement IReceivesActions.
        CType(Me.FocusedPanel, IReceivesActions).Action("Save", Nothing)

        ' After the save, the dirty flag is cleared and undo history is dropped, so a save cannot
        ' be undone. The form's control settings are then stored.
        Dirty = False

        'Save control settings
        ClearUndoRedo()
        ControlsSettings.SaveSettings(Me)
    End Sub


#End Region

#Region "Undo/Redo"

    ''' <summary>
    ''' Empties the undo stack and disables both tools in the toolset, then pushes just those two
    ''' tools to the ribbon wrapper so the visible buttons match.
    ''' </summary>
    Private Sub ClearUndoRedo()
        _undoController.Commands.Clear()
        _Basetoolset.GetTool("Undo").Enabled = False
        _Basetoolset.GetTool("Redo").Enabled = False
        UpdateToolset(_Basetoolset.GetTool("Undo"), False)
        UpdateToolset(_Basetoolset.GetTool("Redo"), False)
    End Sub

#End Region

#Region "Backup"

    ''' <summary>
    ''' Copies each top-level file of the user libraries folder into a chosen folder. For example,
    ''' with a.lib and b.lib in the libraries folder and b.lib already in the target, the message
    ''' lists "b.lib"; Yes deletes the target's b.lib and then copies both files, while No shows the
    ''' cancelled message and returns False.
    ''' </summary>
    Private Function BackupLibraries() As Boolean
        Dim Folder As String = Dialogs.SelectFolder(_Strings.LocalizedString("SelectFolderToBackup"), "")
        ' An empty selection or a folder that does not exist returns False without any message.
        If Folder = "" Then
            Return False
        ElseIf Not Directory.Exists(Folder) Then
            Return False
        Else
            Dim lRetVal As Boolean = True
            ' Backing up into the libraries folder itself is refused and reported as a failed
            ' backup.
            If Folder = VelmeMex.Applications.Application.Current.Folders.UserLibrariesFolder Then
                lRetVal = False
            Else
                Dim dirInfo = New DirectoryInfo(Application.Current.Folders.UserLibrariesFolder)
                Try
                    Dim myFiles As List(Of String) = New List(Of String)()
                    ' Only files directly in the libraries folder are considered; subfolders are
                    ' not copied.
                    For Each f As FileInfo In dirInfo.GetFiles()
                        Dim newFile As String = Path.Combine(Folder, f.Name)
                        If (File.Exists(newFile)) Then
                            myFiles.Add(newFile)
                        End If
                    Next
                    If (myFiles.Count > 0) Then

                        Dim myFilesNames As List(Of String) = New List(Of String)()
                        For Each myFile As String In myFiles
                            myFilesNames.Add(Path.GetFileName(myFile))
                        Next

                        If (MsgBox(Merge(_Strings.LocalizedString("FilesExist_Overwrite"), Concat(myFilesNames, ", "), Folder), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                            For Each existingFile As String In myFiles
                                File.Delete(existingFile)
                            Next
                        Else
                            MsgBox(_Strings.LocalizedString("BackupCancelled"), MsgBoxStyle.Exclamation)
                            Return False
                        End If
                    End If


                    For Each f As FileInfo In dirInfo.GetFiles()
                        Dim newFile As String = Path.Combine(Folder, f.Name)
                        ' File.Copy without overwrite throws if the target exists, which the
                        ' deletion above prevents; any exception here, including one partway
                        ' through the copy, is caught and reported as a failed backup.
                        File.Copy(f.FullName, newFile)
                    Next
                Catch ex As Exception
                    lRetVal = False
                End Try
            End If

            If lRetVal Then
                ' On success the target folder opens in Explorer before the confirmation message
                ' appears.
                Diagnostics.Process.Start("explorer.exe", Folder)
                MsgBox(_Strings.LocalizedString("BackupOK"), MsgBoxStyle.Information)
            Else
                MsgBox(_Strings.LocalizedString("BackupFailed"), MsgBoxStyle.Critical)
            End If
            Return True
        End If
    End Function

#End Region

#Region "Help"

    Private Sub ShowHelpTopic(ByVal Topic As String)
        ' An empty or Nothing topic leaves the current topic unchanged. Topics starting with
        ' "project" in any case are kept as given, and others go under "libraries/", so
        ' "materials" becomes "libraries/materials".
        If Topic Is Nothing OrElse Topic = "" Then Exit Sub

        Dim NewTopic As String = "libraries/" & Topic
        If Topic.ToLowerInvariant().StartsWith("project") Then NewTopic = Topic

        helpTopic = NewTopic

    End Sub

#End Region

#Region "Toolset + undo"

    Private Sub UpdateToolset(ByVal ToolElement As Object, ByVal DeleteExisting As Boolean)
        ' With Nothing, the whole merged toolset (base plus the focused panel's) is sent to the
        ' wrapper; with a single tool, only that element is refreshed.
        If ToolElement Is Nothing Then
            'merge base toolset w/ visible child toolset
            _ToolWrapper.Update(GetMergedToolset(), DeleteExisting)
        Else
            _ToolWrapper.Update(ToolElement, DeleteExisting)
        End If
    End Sub


    'data changed in cellwindow
    Public Sub PanelChangedData(ByVal cmd As Command, ByVal sender As Object)
        ' Every change report marks the form dirty, even one without a command. A command with no
        ' description gets one built from the localized add-row, delete-row, change-field and
        ' in-table texts.
        Dirty = True

        If cmd IsNot Nothing Then
            If cmd.Description = "" Then
                cmd.Description = cmd.GetCommandDescription(_Strings.LocalizedString("UndoDescr_AddRow"), _Strings.LocalizedString("UndoDescr_DeleteRow"), _Strings.LocalizedString("UndoDescr_ChangeField"), _Strings.LocalizedString("UndoDescr_InTable"))
            End If

            ' Executed tells whether the panel already applied the change: Add only records it,
            ' while AddExecute also runs it. A panel must therefore not apply a change itself and
            ' then report it as unexecuted.
            If cmd.Executed Then
                _undoController.Add(cmd)
            Else
                _undoController.AddExecute(cmd)
            End If
        End If

        'record this!
        UpdateToolset(_Basetoolset.GetTool("Undo"), False)
        ' Both undo and redo tools are pushed to the ribbon, since a new command can change either
        ' of them.
        UpdateToolset(_Basetoolset.GetTool("Redo"), False)
    End Sub

#End Region

#Region "Keyboard handling"

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

        ' Global shortcuts for help, new, save, undo and redo go to this form's Action, and every
        ' other combination goes to the focused panel if it takes actions. Action has no case for
        ' "new", so that command is forwarded to the panel too.
        Dim k As New KeyCombination(KeyCode, lAlt, lCtrl, lShift)

        Select Case k
            Case KeyCombination.Help
                Action("help")
            Case KeyCombination.New_
                Action("new")
            Case KeyCombination.Save
                Action("save")
            Case KeyCombination.Undo
                Action("undo")
            Case KeyCombination.Redo
                Action("redo")
            Case Else
                If TypeOf Me.FocusedPanel Is IReceivesActions Then
                    CType(Me.FocusedPanel, IReceivesActions).ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
                End If
        End Select
    End Sub

    Private Function GetMergedToolset() As Toolset
        ' Builds a new combined Toolset on each call; when no panel with a toolset is focused, the
        ' base toolset itself is returned.
        If TypeOf Me.FocusedPanel Is IHasToolSet Then
            Dim myToolset As Toolset = CType(Me.FocusedPanel, IHasToolSet).ToolSet
            Dim mySet As Toolset = New Toolset(_Basetoolset, myToolset)
            Return mySet
        Else
            Return _Basetoolset
        End If
    End Function

#End Region

#Region "Actions (handler for IRecievesActions interface)"

    Public Overloads Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' Commands are matched case-insensitively. For undo and redo, the controller steps first,
        ' and then the command name and the affected Command go to the focused panel so it can
        ' refresh. Every unmatched command goes to the focused panel with its argument. The result
        ' is True except for the resx commands.
        Select Case cmd.ToLowerInvariant()
            Case "help"
                If TypeOf FocusedPanel Is IHasHelp Then
                    ' The focused panel's help topic is used when it has one, otherwise an empty
                    ' topic.
                    Application.Current.ShowHelp(CType(FocusedPanel, IHasHelp).HelpTopic)
                Else
                    Application.Current.ShowHelp("")
                End If
            Case "save", "smallsave", "savesmall"
                ' All three save names run SaveLibrary with the wait cursor shown.
                Me.UseWaitCursor = True
                SaveLibrary()
                Me.UseWaitCursor = False
            Case "undo"
                Dim myCmd As Command = _undoController.UndoLast()
                If (Not FocusedPanel is nothing) AndAlso  TypeOf (FocusedPanel) Is IReceivesActions Then CType(FocusedPanel, IReceivesActions).Action(cmd, myCmd)
            Case "redo"
                Dim myCmd As Command = _undoController.RedoLast()
                If (Not FocusedPanel is nothing) AndAlso  TypeOf Me.FocusedPanel Is IReceivesActions Then CType(Me.FocusedPanel, IReceivesActions).Action(cmd, myCmd)
            Case "showhideribbon"
                Dim lMinimized As Boolean = False
                If arg IsNot Nothing AndAlso TypeOf arg Is Boolean Then
                    lMinimized = CBool(arg)
                Else
                    lMinimized = UltraToolbarsManager1.Ribbon.IsMinimized
                End If
            Case "editfocuseditemresources", "openresxfiles"
                Return OpenResxFiles()
            ' Matched here so that it is not forwarded to the panel.
            Case "editresources"
            Case Else
                If TypeOf Me.FocusedPanel Is IReceivesActions Then CType(Me.FocusedPanel, IReceivesActions).Action(cmd, arg)
        End Select
        Return True
    End Function

    '''<summary>
    '''Focuses sector, evoking change event
    '''</summary>
    '''<param name="key">Sector key</param>
    '''<remarks></remarks>
    Public Sub FocusSector(ByVal key As String) Implements IControlsHistory.FocusSector
        _Basetoolset.Ribbon.FocusedTab = key
    End Sub

    ''' <summary>
    ''' Handles all events thrown by VelmeMex.WindowsForms.IRaisesGenericEvent
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <param name="arg"></param>
    ''' <remarks></remarks>
    Private Sub HandleGenericEvent(ByVal sender As Object, ByVal cmd As String, ByRef arg As Object)
        ' Panel requests are answered through the ByRef arg: "caneditlibraries" and "getunits"
        ' write into it, and "setunits" reads from it. Several requests return without touching
        ' arg, "ensurehelpvisible" expands the help side of the splitter, and everything else is
        ' run as an action.
        Select Case cmd.ToLowerInvariant
            Case "getrestrictions"
                Return
            Case "getlicense"
                Return
            Case "caneditlibraries"
                arg = CanEditLibraries
                Return
            Case "getunits"
                arg = Units
                Return
            Case "setunits"
                Units = arg
                Return
            Case "setuplanguage"
                Return
            Case "ensurehelpvisible"
                Me.Splitter.Panel2Collapsed = False
            Case Else
                Action(cmd, arg)
        End Select
    End Sub

    Protected Property Units As Units
        Get
            ' Units are read and written through UnitSettings.Load() on every access, so nothing
            ' is cached on the form.
            Return UnitSettings.Load().Units
        End Get
        Set(ByVal value As Units)
            Call UnitSettings.Load().SetUnits(value)
        End Set
    End Property

    Private ReadOnly Property CanEditLibraries As Boolean
        Get
            ' Editing is allowed only when a debugger is attached and the settings allow it; both
            ' must be true.
            Return Debugger.IsAttached AndAlso Settings.Instance.AllowEdit
        End Get
    End Property

    Private Sub HandleGetRibbonTool(ByVal key As String, ByRef tool As Tool)
        ' Lets a panel reuse a base-toolset tool by key; for an unknown key the caller's tool
        ' reference is left unchanged.
        Dim ribbontool As Tool = _Basetoolset.GetTool(key)
        If ribbontool IsNot Nothing Then tool = ribbontool
    End Sub

    Private Sub EnableSave(ByVal lEnable As Boolean)
        ' Both save tools follow the dirty flag, but only the big Save button's tooltip changes,
        ' gaining the "no changes" text when it is disabled. Each tool is then refreshed
        ' individually in the ribbon.
        _Basetoolset.GetTool("Save").Enabled = lEnable
        _Basetoolset.GetTool("SaveSmall").Enabled = lEnable

        If lEnable Then
            _Basetoolset.GetTool("Save").Tooltip = _Strings.LocalizedString("Save")
        Else
            _Basetoolset.GetTool("Save").Tooltip = _Strings.LocalizedString("Save") & _Strings.LocalizedString("NoChangesToSave")
        End If
        UpdateToolset(_Basetoolset.GetTool("Save"), False)
        UpdateToolset(_Basetoolset.GetTool("SaveSmall"), False)
    End Sub

#End Region

#Region "Undo/Redo"

    'Undo/Redo done
    Private Sub _undoController_StateChanged(ByVal CanUndo As Boolean, ByVal CanRedo As Boolean) Handles _undoController.StateChanged
        ' Every controller state change, whether from undo, redo or a new command, sets Dirty. The
        ' tools' enabled states then follow CanUndo and CanRedo, and the tooltips name the next
        ' command, such as "Undo (Change field)", or show the "can't" text when nothing is
        ' pending.
        Dirty = True

        _Basetoolset.GetTool("Undo").Enabled = CanUndo
        _Basetoolset.GetTool("Redo").Enabled = CanRedo

        If _undoController.GetCommandToUndo() IsNot Nothing Then
            _Basetoolset.GetTool("Undo").Tooltip = _Strings.LocalizedString("Undo") & " (" & _undoController.GetCommandToUndo().Description & ")"
        Else
            _Basetoolset.GetTool("Undo").Tooltip = _Strings.LocalizedString("CantUndo")
        End If

        If _undoController.GetCommandToRedo() IsNot Nothing Then
            _Basetoolset.GetTool("Redo").Tooltip = _Strings.LocalizedString("Redo") & " (" & _undoController.GetCommandToRedo().Description & ")"
        Else
            _Basetoolset.GetTool("Redo").Tooltip = _Strings.LocalizedString("CantRedo")
        End If

        UpdateToolset(_Basetoolset.GetTool("Undo"), False)
        UpdateToolset(_Basetoolset.GetTool("Redo"), False)
    End Sub
#End Region

#Region "Ribbon (Infrgistics toolbars)"

    Private Sub _ToolWrapper_ToolStateChanged(key As String, arg As Toolsets.ToolStateChangedEventArgs) Handles _ToolWrapper.ToolStateChanged
        ' Ignored during code-driven rebuilds. Otherwise the new state is recorded in the base
        ' toolset and, if the focused panel has a toolset, in the panel's as well, so later merges
        ' keep it.
        If _lChangeByCode Then Exit Sub

        'update base toolset
        _Basetoolset.UpdateToolState(key, arg)
        'update child toolset
        If TypeOf Me.FocusedPanel Is IHasToolSet Then
            CType(Me.FocusedPanel, IHasToolSet).UpdateMyToolset(key, arg)
        End If
    End Sub

    Private Sub _ToolWrapper_ToolClick(key As String, arg As Object) Handles _ToolWrapper.ToolClick
        'run the action
        Action(key, arg)

        'Handle custom actions
        Select Case key.ToLowerInvariant()
            Case "helpmini", "helpright"
                Help.Show(Application.Current.ProductHelpBaseUrl, FocusedPanel)
        End Select
    End Sub

    Private Sub _ToolWrapper_RibbonTabChanging(TabKey As String, ByRef cancel As Boolean) Handles _ToolWrapper.RibbonTabChanging
        If _lChangeByCode Then Exit Sub

        ' Leaving a tab with unsaved changes asks about the current tab's library: Yes saves, No
        ' rolls back every recorded command and clears the flag, and Cancel sets cancel so the tab
        ' stays.
        If _libraryDirty Then
            Dim message As String = Merge(_Strings.LocalizedString("Message_SaveChangesToLibrary"), _Basetoolset.Ribbon.Tab(_Basetoolset.Ribbon.FocusedTab).Caption)
            Select Case MsgBox(message, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                    SaveLibrary()
                Case MsgBoxResult.No
                    _undoController.UndoAll()
                    ' Cleared after UndoAll so the flag ends False whatever the undo handlers set
                    ' while rolling back.
                    Dirty = False
                Case MsgBoxResult.Cancel
                    cancel = True
            End Select
        End If
    End Sub

    Private Sub _ToolWrapper_RibbonTabSelected(TabKey As String, PanelKey As String) Handles _ToolWrapper.RibbonTabSelected
        ' Records the new tab as focused and shows its panel; a tab with a blank panel key only
        ' changes the focused tab.
        If _lChangeByCode Then Exit Sub

        _Basetoolset.Ribbon.FocusedTab = TabKey

        'create new Panel if necessary
        If PanelKey.Trim() <> "" Then
            SetPanel(PanelKey)
        End If
    End Sub

#End Region

#Region "DragDrop + closing form"



    'do something with files dragged onto the form
    Private Sub frmMain_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        Dim files() As String

        'transfer the filenames to a String array
        files = CType(e.Data.GetData(DataFormats.FileDrop), String())
    End Sub

    'allow only files to be dropped
    Private Sub frmMain_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        'only allow files to be dragged onto the form
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            ' The copy effect is offered only for file-list drops; any other data keeps the
            ' default effect, so it cannot be dropped.
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    ''' <summary>
    ''' Each drawing panel, visible or hidden, ends its action before the save prompt, so this
    ''' happens even if the user then cancels closing.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'panels: end vertex selection modes
        For Each o As Object In Splitter.Panel1.Controls
            If TypeOf o Is IPanelWithVdraw Then
                CType(o, IPanelWithVdraw).EndVDAction()
            End If
        Next

        If _lForceClose Then Exit Sub

        If _libraryDirty Then
            Dim message As String = Merge(_Strings.LocalizedString("Message_SaveChangesToLibrary"), _Basetoolset.Ribbon.Tab(_Basetoolset.Ribbon.FocusedTab).Caption)
            ' Yes saves before closing, and Cancel keeps the form open.
            Select Case MsgBox(message, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                    SaveLibrary()
                Case MsgBoxResult.No
                    Me.Dirty = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only the Shift key itself sets the flag; KeyUp clears it on any key release.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            _ShiftDown = True
        End If
    End Sub

    Private Sub frmMain_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        _ShiftDown = False

        ' The whole key combination is dispatched on release, so shortcuts fire when the key comes
        ' up, not when it goes down.
        ProcessKeyStroke(e.Alt, e.Control, e.Shift, e.KeyCode)
    End Sub

    Private Sub frmMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        Dim DelayDemo As Int32 = 1 'breakpoint (lots of pixels from MouseDown)
    End Sub

#End Region

#Region "Resx files"

    Private Function OpenResxFiles() As Boolean

        Return False

    End Function

#End Region

    Private Function FixVersion(ByVal v As String) As Version
        Dim a() As String = Split(v, ".")
        If a.Length = 1 Then
            Return New Version(v & ".0.0.0")
        ElseIf a.Length = 2 Then
            Return New Version(v & ".0.0")
        ElseIf a.Length = 3 Then
            Return New Version(v & ".0")
        Else
            Return New Version(v)
        End If
    End Function

    Public MustOverride Function RibbonTabs() As List(Of RibbonTab)
    Public ReadOnly Property RibbonTabCaptions As IEnumerable(Of String)
        Get
            ' Captions are trimmed and returned in the reverse of RibbonTabs order: tabs captioned
            ' "A " and "B" give "B", "A", and the comma-separated form reads "B, A".
            Dim a = (From t In RibbonTabs() Select t.Caption.Trim).ToList
            a.Reverse()
            Return a
        End Get
    End Property

    Public ReadOnly Property RibbonTabCaptionsCommaSeparated As String
        Get
            Return String.Join(", ", RibbonTabCaptions)
        End Get
    End Property

    Public Sub ClickRibbonTab(ByVal tabKey As String)
        ' Test helper that refuses to run outside unit tests. It simulates selecting a tab by
        ' calling the selection handler with the tab's key and its Tag as the panel key, and an
        ' unknown key throws an exception listing the available tab keys.
        TSystem.UnitTestsUtil.EnsureInUnitTests()

        Dim tab = _ToolWrapper.GetTab(tabKey)
        If tab Is Nothing Then
            Throw New Exception(String.Format("Tab {0} not found. Tabs: {1}", tabKey, _ToolWrapper.RibbonTabKeys().Aggregate(Function(a, b) a & ", " & b)))
        End If

        _ToolWrapper_RibbonTabSelected(tab.Key, tab.Tag.ToString())
    End Sub

    Public Sub ClickRibbonButton(ByVal buttonKey As String)
        ' Test-only helper. State buttons are checked first and simulated as a change to the True
        ' state, and plain buttons are simulated as a click with no argument; any other tool type
        ' or an unknown key does nothing.
        TSystem.UnitTestsUtil.EnsureInUnitTests()

        Dim tool As Infragistics.Win.UltraWinToolbars.ToolBase = _ToolWrapper.GetTool(buttonKey)
        If TypeOf tool Is Infragistics.Win.UltraWinToolbars.StateButtonTool Then
            _ToolWrapper_ToolStateChanged(buttonKey, New StateButtonChangedEventArgs(Me, True))
        ElseIf TypeOf tool Is Infragistics.Win.UltraWinToolbars.ButtonTool Then
            _ToolWrapper_ToolClick(buttonKey, Nothing)
        End If
    End Sub
End Class
