' A settings panel for fan coil units that binds its controls to the project's heating settings
' and pipe settings through one XControlList, and adds seven colour buttons for plenum box, spigot
' and diffuser parts. Edits made in bound controls are passed on as DataChanged commands. Colour
' picks are wrapped in an undoable Command that is executed first and then passed on the same way.
' After any change, undo or redo, UpdateControls refreshes the bound controls, the ducted-units
' group and the button colours from PipeSettings. Localization reapplies the project's units each
' time the panel becomes visible.
Imports VelmeMex.Applications
Imports VelmeMex.Licensing
Imports VelmeMex.Piping
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Localization
Imports VelmeMex.Applications.WindowsForms

Namespace UI
Public Class pnlFCUSettings
    Implements IReceivesActions, IDataChanger, IHasHelp, ILocalizable, IRaisesGenericEvent, IHasToolSet

    ''' <summary>
    ''' Key under which the heating settings are bound; the pipe settings are bound under "Settings"
    ''' instead.
    ''' </summary>
    Private Const ResourceBaseKey = "Heating"
    Private ReadOnly ActiveProject As HeatingProject
    Private ReadOnly _PipeSettings As PipeSettings

    Public Sub New(project As HeatingProject)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Fonts.SetFont(Me, True)
        ' XControls must exist before Localize and SetDatasource run, since both use it directly.
        XControls = New XControlList(Me, $"Heating\{Name}", False)


        ActiveProject = project
        ' Kept so that the colour buttons and their undoable changes all target the PipeSettings
        ' object the project held at construction.
        _PipeSettings = project.PipeSettings

        ' Language and units are applied before the data sources are bound, and the closing
        ' UpdateControls fills the colour buttons, which are not bound.
        Localize(VelmeMex.Applications.Application.Current.Language)

        XControls.SetDatasource(project.HeatingSettings, ResourceBaseKey)
        XControls.SetDatasource(_PipeSettings, "Settings")

        UpdateControls()
    End Sub

    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

    Public ReadOnly Property HelpTopic As String = "project/parameters/fcu-settings" Implements IHasHelp.HelpTopic

    ''' <summary>
    ''' Gives an empty string instead of failing while XControls is still Nothing; otherwise it
    ''' merges p1 with param through XControls.
    ''' </summary>
    Private ReadOnly Property MyStrings(p1 As String, ParamArray param() As String) As String
        Get
            Dim result As String = ""
            If XControls IsNot Nothing Then result = XControls.GetMergedString(p1, param)
            Return result
        End Get
    End Property

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        XControls.Localize(Language)
        ' Unit descriptions and labels are switched before Update, so the values are redisplayed
        ' in the current project units.
        XControls.CurrentUnits = ActiveProject.Units.GetUnitDescriptions(False)
        UnitsFunctions.ChangeUnitLabelsToProjectUnits(ActiveProject.Units, Me)
        XControls.Update()
    End Sub

    ''' <summary>
    ''' The project's settings keep this panel while the project is open, so it takes the project's
    ''' units again each time it is shown: they may have changed meanwhile.
    ''' </summary>
    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Visible Then Localize(VelmeMex.Applications.Application.Current.Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    ''' <summary>
    ''' Matching ignores case; only afterundo and afterredo trigger a refresh, and every command,
    ''' known or not, returns True.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "afterundo", "afterredo"
                UpdateControls()
            Case Else
        End Select
        Return True
    End Function

    Private Sub UpdateUnBoundControls()
    End Sub

    Public Sub UpdateControls(Optional arg As Object = Nothing)
        XControls.Update()
        ' The ducted units group is shown only when the ducted fan coil units module is available.
        groupDuctedUnits.Visible = Utils.HasDuctedFanCoilUnitsModule

        ' The colour buttons are not bound through XControls, so their colours are copied from
        ' PipeSettings here on every refresh.
        btnPlenumBoxInletColor.BackColor = _PipeSettings.PlenumBoxInletColor
        btnPlenumBoxOutletColor.BackColor = _PipeSettings.PlenumBoxOutletColor
        btnSpigotInletColor.BackColor = _PipeSettings.SpigotInletColor
        btnSpigotOutletColor.BackColor = _PipeSettings.SpigotOutletColor

        btnDiffuserBladeColor.BackColor = _PipeSettings.DiffuserBladeColor
        btnDiffuserFrameColor.BackColor = _PipeSettings.DiffuserFrameColor
        btnDiffuserDumperBoxColor.BackColor = _PipeSettings.DiffuserDumperBoxColor


        UpdateUnBoundControls()
    End Sub

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

    Private WithEvents XControls As XControlList
    Private WithEvents MyToolset As Toolset

    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' The toolset is created on first access and the same instance is returned afterwards.
            If MyToolset Is Nothing Then MyToolset = Toolset.GetToolset("TabGeneral", MyStrings("TabGeneral"), "")
            Return MyToolset
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Relies on ToolSet having been read first, because MyToolset is only created there.
        MyToolset.UpdateToolState(ToolKey, e)
    End Sub

    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Private Event DeleteRibbonGroup As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

    ''' <summary>
    ''' A change from a bound control is forwarded to listeners, and then the whole panel is
    ''' refreshed so that the unbound parts follow it.
    ''' </summary>
    Private Sub XControls_ControlChangedData(sender As XControl, cmd As Command) Handles XControls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        UpdateControls()
    End Sub

    Private Sub BtnColor_Click(sender As Object, e As EventArgs) Handles btnPlenumBoxInletColor.Click, btnPlenumBoxOutletColor.Click,
                                                                         btnSpigotInletColor.Click, btnSpigotOutletColor.Click,
                                                                         btnDiffuserBladeColor.Click, btnDiffuserFrameColor.Click, btnDiffuserDumperBoxColor.Click
        ' The dialog opens on the clicked button's current colour; cancelling it leaves both the
        ' button and the settings untouched.
        Dim Cd As ColorDialog = New ColorDialog With {
            .Color = CType(sender, Button).BackColor
        }
        If Cd.ShowDialog = DialogResult.OK Then
            CType(sender, Button).BackColor = Cd.Color
            ' Each change records the property name, the new colour and the old value, which
            ' PipeSettings still holds because the command has not run yet.
            Dim Bbsh As New List(Of UndoableChange)
            Select Case True
                Case sender Is btnPlenumBoxInletColor
                    Bbsh.Add(New UndoableChange(_PipeSettings, "PlenumBoxInletColor", Cd.Color, _PipeSettings.PlenumBoxInletColor, Nothing, ""))
                Case sender Is btnPlenumBoxOutletColor
                    Bbsh.Add(New UndoableChange(_PipeSettings, "PlenumBoxOutletColor", Cd.Color, _PipeSettings.PlenumBoxOutletColor, Nothing, ""))
                Case sender Is btnSpigotInletColor
                    Bbsh.Add(New UndoableChange(_PipeSettings, "SpigotInletColor", Cd.Color, _PipeSettings.SpigotInletColor, Nothing, ""))
                Case sender Is btnSpigotOutletColor
                    Bbsh.Add(New UndoableChange(_PipeSettings, "SpigotOutletColor", Cd.Color, _PipeSettings.SpigotOutletColor, Nothing, ""))

                Case sender Is btnDiffuserBladeColor
                    Bbsh.Add(New UndoableChange(_PipeSettings, "DiffuserBladeColor", Cd.Color, _PipeSettings.DiffuserBladeColor, Nothing, ""))
                Case sender Is btnDiffuserFrameColor
                    Bbsh.Add(New UndoableChange(_PipeSettings, "DiffuserFrameColor", Cd.Color, _PipeSettings.DiffuserFrameColor, Nothing, ""))
                Case sender Is btnDiffuserDumperBoxColor
                    Bbsh.Add(New UndoableChange(_PipeSettings, "DiffuserDumperBoxColor", Cd.Color, _PipeSettings.DiffuserDumperBoxColor, Nothing, ""))
            End Select
            ' The command carries UpdateControls as its refresh callback and is executed here
            ' before listeners are told, with the panel as the sender.
            Dim ColorCmd = New Command(Bbsh, "Msg_SelectedColor", AddressOf UpdateControls, Nothing)
            ColorCmd.Execute(False)
            RaiseEvent DataChanged(ColorCmd, Me)
            UpdateControls()
        End If
    End Sub
End Class
End Namespace
