' Shows and edits a project's pipe settings for the 3D view. Most controls are bound to the
' settings object through an XControlList, which turns user edits into commands that this panel
' passes on through DataChanged. The fluid-colour buttons are handled separately: each click opens
' a colour dialog, builds an undoable change for the matching property, executes it as a command
' and raises DataChanged. UpdateControls re-reads every value into the controls and shows or hides
' the groups depending on the running application's Id.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.Projects
Imports VelmeMex.Reports
Imports VelmeMex.Serialization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControlList

Namespace UI
Public Class pnlRigidPipingSettings
    Implements IDataChanger, IHasHelp, ILocalizable, IRaisesGenericEvent

    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property
    Public ReadOnly Property HelpTopic As String = "project/parameters/piping-system-object/view-3d-settings" Implements IHasHelp.HelpTopic
    Private WithEvents _xControls As XControlList
    ''' <summary>
    ''' Returns an empty string when the control list has not been created yet or gives back
    ''' Nothing.
    ''' </summary>
    Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            Return If(_xControls?.GetMergedString(p1, param), "")
        End Get
    End Property
    Private _Project As IProjectWithPiping
    Private _PipeSettings As PipeSettings

    Sub New(project As IProjectWithPiping)
        ' This call is required by the designer.
        InitializeComponent()

        Fonts.SetFont(Me, True)

        ' Add any initialization after the InitializeComponent() call.
        _Project = project
        ' The settings object must be stored before SetDatasource and UpdateControls below, since
        ' both work on it.
        _PipeSettings = project.PipeSettings

        _xControls = New XControlList(Me, Name, VelmeMex.Applications.Application.Current.Language, False)
        _xControls.SetDatasource(_PipeSettings, "PipeSettings")
        UpdateControls()
    End Sub
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _xControls.Localize(Language)
    End Sub
    Public Sub UpdateControls(Optional arg As Object = Nothing)
        _xControls.Update("")
        btnHeatingWaterSupplyFluidColor.BackColor = _PipeSettings.HeatingWaterSupplyFluidColor
        btnHeatingWaterReturnFluidColor.BackColor = _PipeSettings.HeatingWaterReturnFluidColor
        btnDomesticColdWaterFluidColor.BackColor = _PipeSettings.DomesticColdWaterFluidColor
        btnDomesticHotWaterFluidColor.BackColor = _PipeSettings.DomesticHotWaterFluidColor
        btnWasteWaterFluidColor.BackColor = _PipeSettings.WasteWaterFluidColor
        btnRainWaterFluidColor.BackColor = _PipeSettings.RainWaterFluidColor
        ' Groups depend on the application Id: with Id 22 only heating shows; with 31 domestic
        ' water and drainage show; any other Id hides all three.
        GroupHeating.Visible = VelmeMex.Applications.Application.Current.Id = 22
        GroupDomesticWater.Visible = VelmeMex.Applications.Application.Current.Id = 31
        GroupDrainage.Visible = VelmeMex.Applications.Application.Current.Id = 31

    End Sub


    Private Sub _xControls_ControlChangedData(sender As XControl, cmd As Command) Handles _xControls.ControlChangedData
        ' Forwards edits made through bound controls, with the XControl as sender; colour edits
        ' below send Me instead.
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles _
        btnDomesticColdWaterFluidColor.Click, btnDomesticHotWaterFluidColor.Click, btnHeatingWaterSupplyFluidColor.Click, btnHeatingWaterReturnFluidColor.Click,
        btnWasteWaterFluidColor.Click, btnRainWaterFluidColor.Click


        ' The dialog opens on the button's current colour, which UpdateControls keeps equal to the
        ' stored setting.
        Dim dialog = New ColorDialog() With {.Color = CType(sender, Button).BackColor}


        ' Cancelling leaves both the button and the settings untouched.
        If dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        CType(sender, Button).BackColor = dialog.Color

        ' Only these six buttons are wired to this handler, so exactly one branch matches and the
        ' list holds a single change.
        Dim changes As New List(Of UndoableChange)
        Select Case True
            Case sender Is btnDomesticColdWaterFluidColor
                ' The old value is read here, before the command runs, so the change records the
                ' previous colour for undo; the new and old values would be identical if this were
                ' built after Execute.
                changes.Add(New UndoableChange(_PipeSettings, NameOf(_PipeSettings.DomesticColdWaterFluidColor), dialog.Color, _PipeSettings.DomesticColdWaterFluidColor, Nothing, ""))
            Case sender Is btnDomesticHotWaterFluidColor
                changes.Add(New UndoableChange(_PipeSettings, NameOf(_PipeSettings.DomesticHotWaterFluidColor), dialog.Color, _PipeSettings.DomesticHotWaterFluidColor, Nothing, ""))
            Case sender Is btnHeatingWaterSupplyFluidColor
                changes.Add(New UndoableChange(_PipeSettings, NameOf(_PipeSettings.HeatingWaterSupplyFluidColor), dialog.Color, _PipeSettings.HeatingWaterSupplyFluidColor, Nothing, ""))
            Case sender Is btnHeatingWaterReturnFluidColor
                changes.Add(New UndoableChange(_PipeSettings, NameOf(_PipeSettings.HeatingWaterReturnFluidColor), dialog.Color, _PipeSettings.HeatingWaterReturnFluidColor, Nothing, ""))
            Case sender Is btnWasteWaterFluidColor
                changes.Add(New UndoableChange(_PipeSettings, NameOf(_PipeSettings.WasteWaterFluidColor), dialog.Color, _PipeSettings.WasteWaterFluidColor, Nothing, ""))
            Case sender Is btnRainWaterFluidColor
                changes.Add(New UndoableChange(_PipeSettings, NameOf(_PipeSettings.RainWaterFluidColor), dialog.Color, _PipeSettings.RainWaterFluidColor, Nothing, ""))
        End Select


        ' UpdateControls is handed to the command as its callback, so the panel has a refresh
        ' routine tied to this colour change.
        Dim cmd As New Command(changes, "Msg_SelectedColor", AddressOf UpdateControls, Nothing)
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)
    End Sub

End Class
End Namespace
