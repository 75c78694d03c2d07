' Shows and edits the shared ModelSettings instance: design-time controls are bound through an
' XControlList, the three colour pickers write straight to the settings, and tabs supplied by the
' editing tools go before the debug tab. Edits from the bound list and from IDataChanger tabs are
' recorded in one UndoController, while the colour values are snapshotted at construction. Cancel
' undoes the recorded commands and restores the snapshots. OK saves the settings and tells the
' tools whether any command was recorded.
Imports VelmeMex.Applications
Imports VelmeMex.Debugging
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms

Namespace UI
Public Class frmModelSettings
    Public Sub New(tools As Tools.IEditingTools)
        InitializeComponent()

        tools.Action("ModelSettingsOpening", Nothing)

        ' The pickers are filled before AddColorPickerHandlers runs, so these first assignments do
        ' not write back into the settings.
        UpdateForm()
        ' Colour edits bypass the undo controller, so their starting values are kept here for
        ' Cancel to restore.
        Dim originalEditor2dBack = ModelSettings.Instance.Editor2dBackColor
        Dim originalEditor2dGrid = ModelSettings.Instance.Editor2dGridColor
        Dim originalViewer3dBack = ModelSettings.Instance.Viewer3dBackColor
        AddColorPickerHandlers()
        Dim list = New XControlList(Me, $"Architectural\{Name}", False)
        list.Localize(Application.Current.Language)
        list.SetDatasource(ModelSettings.Instance, "Settings")

        Dim cancellationHandler = New UndoController("Model settings", "Undo model settings")
        AddAppSpecificTabs(tools, cancellationHandler)

        ' Each bound-control change arrives as a command and is queued so Cancel can reverse it.
        AddHandler list.ControlChangedData, Sub(sender, cmd) cancellationHandler.Add(cmd)
        AddHandler buttonCancel.Click, Sub(sender, args)
                                           DialogResult = DialogResult.Cancel
                                           Close()
                                           cancellationHandler.UndoAll()
                                           ModelSettings.Instance.Editor2dBackColor = originalEditor2dBack
                                           ModelSettings.Instance.Editor2dGridColor = originalEditor2dGrid
                                           ModelSettings.Instance.Viewer3dBackColor = originalViewer3dBack
                                       End Sub

        AddHandler buttonOk.Click, Sub(sender, args)
                                       ModelSettings.Instance.Save()
                                       DialogResult = DialogResult.OK
                                       Close()
                                       ' True only when at least one command was recorded; colour
                                       ' changes alone do not count.
                                       tools.Action("ModelSettingsClosed", cancellationHandler.Commands.Any)
                                   End Sub
        CheckDebugLoggingEnabled.Checked = Logger.LoggingEnabled
    End Sub

    Private Sub AddAppSpecificTabs(tools As Tools.IEditingTools, cancellationHandler As UndoController)
        Dim tabs = tools.GetSettingsTabPages().ToList()
        ' Reversed, so tabs returned as A, B appear as B then A.
        tabs.Reverse()

        Dim cancellableTabs = tabs.OfType(Of IDataChanger)().ToList()
        cancellableTabs.ForEach(Sub(t) AddHandler t.DataChanged, Sub(cmd, sender) cancellationHandler.Add(cmd))

        ' Index 1 is taken as the debug tab and is moved after the app tabs so it stays last, e.g.
        ' General, Debug plus A, B becomes General, B, A, Debug.
        Dim debugtabtitle = SettingsTabs.TabPages(1)
        SettingsTabs.TabPages.Remove(debugtabtitle)

        For Each settingsTab In tabs
            SettingsTabs.TabPages.Add(settingsTab.Title)
            ' The new page is always the last one, so the settings control goes inside the page
            ' just titled for it.
            SettingsTabs.TabPages(SettingsTabs.TabPages.Count - 1).Controls.Add(settingsTab)
        Next

        SettingsTabs.TabPages.Add(debugtabtitle)

        For Each page As TabPage In SettingsTabs.TabPages
            page.BackColor = Color.White
        Next

    End Sub

    Private Sub checkEmptyCustomRenderTypeName_CheckedChanged(sender As Object, e As EventArgs) Handles checkEmptyCustomRenderTypeName.CheckedChanged

    End Sub

    Private Sub ButtonViewLogs_Click(sender As Object, e As EventArgs) Handles ButtonViewLogs.Click
        Logger.ShowLogModal()
    End Sub

    Private Sub CheckDebugLoggingEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles CheckDebugLoggingEnabled.CheckedChanged
        ' Keeps Logger in step with the checkbox, which the constructor first set from
        ' Logger.LoggingEnabled.
        Logger.LoggingEnabled = CheckDebugLoggingEnabled.Checked
    End Sub

    Private Sub ButtonClearLog_Click(sender As Object, e As EventArgs) Handles ButtonClearLog.Click
        Logger.ClearLogs()
        MessageBox.Show("Debug logs cleared")
    End Sub

    Private Sub UpdateForm()
        colorEditor2dBack.Color = ModelSettings.Instance.Editor2dBackColor
        colorEditor2dGrid.Color = ModelSettings.Instance.Editor2dGridColor
        colorViewer3dBack.Color = ModelSettings.Instance.Viewer3dBackColor
    End Sub

    Private Sub AddColorPickerHandlers()
        AddHandler colorEditor2dBack.ColorChanged, Sub(s As Object, e As EventArgs)
                                                       ModelSettings.Instance.Editor2dBackColor = colorEditor2dBack.Color
                                                   End Sub
        AddHandler colorEditor2dGrid.ColorChanged, Sub(s As Object, e As EventArgs)
                                                       ModelSettings.Instance.Editor2dGridColor = colorEditor2dGrid.Color
                                                   End Sub
        AddHandler colorViewer3dBack.ColorChanged, Sub(s As Object, e As EventArgs)
                                                       ModelSettings.Instance.Viewer3dBackColor = colorViewer3dBack.Color
                                                   End Sub
    End Sub
End Class
End Namespace
