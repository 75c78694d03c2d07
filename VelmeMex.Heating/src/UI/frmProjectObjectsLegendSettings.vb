' Dialog for the legend text drawn beside project objects. An XControlList binds most of its
' controls to the project's HeatingSettings, while the text colour button and the four preview
' labels are handled by hand. The constructor must create and bind XControls before Localize and
' UpdateControls run, since both call into it. Each bound edit raises DataChanged with its undo
' command and then refreshes every control, so group visibility and the previews follow the new
' settings. OK hands control to the caller's afterCalculate action, and Cancel closes the form.
Imports VelmeMex.Undo

Namespace UI
Public Class frmProjectObjectsLegendSettings
    Implements IDataChanger, WindowsForms.ILocalizable


    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged

    ''' <summary>
    ''' Binds the form's controls to HeatingSettings and supplies localized strings; WithEvents lets
    ''' the ControlChangedData handler below receive each edit.
    ''' </summary>
    Dim WithEvents XControls As WindowsForms.XControlList
    Private ReadOnly _Project As HeatingProject
    Private ReadOnly afterCalculate As Action

    ''' <summary>
    ''' Default property, so Me("Title") looks up a merged localized string. It returns an empty
    ''' string rather than Nothing when XControls is not yet created or yields nothing.
    ''' </summary>
    Default Friend ReadOnly Property Strings(p1 As String, ParamArray param As String()) As String
        Get
            Return If(XControls?.GetMergedString(p1, param), "")
        End Get
    End Property

    Public Sub New(project As HeatingProject, afterCalculate As Action)
        InitializeComponent()
        WindowsForms.Fonts.SetFont(Me, True)

        _Project = project
        Me.afterCalculate = afterCalculate


        SetIcons()

        ' The resource key is built from the form's Name, giving
        ' Heating\frmProjectObjectsLegendSettings.
        XControls = New WindowsForms.XControlList(Me, $"Heating\{Name}", False)
        XControls.SetDatasource(project.HeatingSettings, "Heating")
        ' Localize and UpdateControls both use XControls, so they must stay after it is created
        ' and bound.
        Localize(Applications.Application.Current.Language)
        UpdateControls()

    End Sub
    Private Sub SetIcons()

        Help_Button.Image = Imaging.Utils.GetImage("common\Help_Circle_Blue_16x16.png")
        Icon = Imaging.Utils.GetIcon("common\checklist_16.png", -1)

    End Sub
    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
        XControls.Localize(Language)
        Text = Me("Title")

    End Sub
    ''' <summary>
    ''' Resource files are looked up by the form's Name, the same name used for the XControls key.
    ''' </summary>
    ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property
    ''' <summary>
    ''' Refreshes the controls that XControls does not bind. Every legend group is shown only when
    ''' ObjectLegendEnum is ToAllObjects, and the diffuser group also needs the ducted fan coil
    ''' licensing check. Each preview label starts with a fixed tag and adds one fixed sample line
    ''' per enabled flag, in a set order, joined by new lines. For example, with only the model name
    ''' and water flow flags on, the radiator preview has three lines: RAD01, the model, then the
    ''' flow.
    ''' </summary>
    Private Sub UpdateUnBoundControls()

        Button_TextColor.BackColor = _Project.HeatingSettings.LegendTextColor
        groupFCULegendContents.Visible = _Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects
        groupRADLegendContents.Visible = _Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects
        groupUFHLegendContents.Visible = _Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects
        groupDiffuserLegendContents.Visible = _Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects AndAlso Licensing.Utils.HasDuctedFanCoilUnitsModule
        GroupLegendProperties.Visible = _Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects
        Dim lst As New List(Of String) From {"FCU01"}
        If _Project.HeatingSettings.FCULegendAddModelName Then lst.Add("i-LIFE2 SLIIM DLMV 080")
        If _Project.HeatingSettings.FCULegendAddModelDimensions Then lst.Add("737x579x131 mm")
        If _Project.HeatingSettings.FCULegendAddFanVelocity Then lst.Add("Ταχ.ανεμιστήρα : MEDIUM")
        If _Project.HeatingSettings.FCULegendAddFanAirFlow Then lst.Add("Παραχή αέρα : 385 m3/h")
        If _Project.HeatingSettings.FCULegendAddSpigotsInlet Then lst.Add("Plennum εισόδου : 5xØ150")
        If _Project.HeatingSettings.FCULegendAddSpigotsOutlet Then lst.Add("Plennum εξόδου : 4xØ180")
        If _Project.HeatingSettings.FCULegendAddSoundPressure Then lst.Add("Ηχητική πίεση = 35 db(A)")
        If _Project.HeatingSettings.FCULegendAddRatedHeatingCapacity Then lst.Add("(45/40°C)PnH=780 W")
        If _Project.HeatingSettings.FCULegendAddRatedCoolingTotalCapacity Then lst.Add("(7/12°C)PnCT=690 W")
        If _Project.HeatingSettings.FCULegendAddRatedCoolingSensibleCapacity Then lst.Add("(7/12°C)PnCS=540 W")
        If _Project.HeatingSettings.FCULegendAddWaterFlowRate Then lst.Add("G = 144,0 lit/h")
        If _Project.HeatingSettings.FCULegendAddWaterPressureDrop Then lst.Add("Δp,fcu=0,61 mWS")
        LabelFCUSample.Text = String.Join(vbNewLine, lst)

        lst = New List(Of String) From {"RAD01"}
        If _Project.HeatingSettings.RadiatorLegendAddModelName Then lst.Add("III 905/20")
        If _Project.HeatingSettings.RadiatorLegendAddModelDimensions Then lst.Add("760x955x200 mm")
        If _Project.HeatingSettings.RadiatorLegendAddRatedHeatingCapacity Then lst.Add("(90/70/20°C)n=3.024 W")
        If _Project.HeatingSettings.RadiatorLegendAddCalculatedHeatingCapacity Then lst.Add("(60/50/20°C)c=1.477 W")
        If _Project.HeatingSettings.RadiatorLegendAddWaterFlowRate Then lst.Add("G = 163,7 lit/h")
        LabelRadiatorSample.Text = String.Join(vbNewLine, lst)

        lst = New List(Of String) From {"UFH1"}
        If _Project.HeatingSettings.UFHLegendAddArea Then lst.Add("Af = 12,36 m2")
        If _Project.HeatingSettings.UFHLegendAddPipeSpacing Then lst.Add("VA = 0,100 m")
        If _Project.HeatingSettings.UFHLegendAddWaterFlowRate Then lst.Add("G = 186,5 lit/h")
        If _Project.HeatingSettings.UFHLegendAddPipeLength Then lst.Add("L = 124,0 m")
        If _Project.HeatingSettings.UFHLegendAddMeanFloorTemperature Then lst.Add("θF,m = 26,6°C")
        If _Project.HeatingSettings.UFHLegendAddHeatOutput Then lst.Add("Qot = 872,0 W")
        If _Project.HeatingSettings.UFHLegendAddHeatedAreaUse Then lst.Add("Ζώνη διαμονής")
        LabelUFHSample.Text = String.Join(vbNewLine, lst)


        lst = New List(Of String) From {"AIRDIF1"}
        If _Project.HeatingSettings.AirDiffuserLegendAddModelName Then lst.Add("LF201")
        If _Project.HeatingSettings.AirDiffuserLegendAddModelDimensions Then lst.Add("1000x70x30 mm")
        If _Project.HeatingSettings.AirDiffuserLegendAddAirFlow Then lst.Add("Παραχή αέρα : Q=385 m3/h")
        If _Project.HeatingSettings.AirDiffuserLegendAddAirVelocity Then lst.Add("Ταχ.αέρα : V=.. m/s")
        If _Project.HeatingSettings.AirDiffuserLegendAddNoiseLevel Then lst.Add("Στάθμη θορύβου, Lwa=35 db(A)")
        If _Project.HeatingSettings.AirDiffuserLegendAddAirThrow Then lst.Add("Βεληνεκές, Τ05=5.2 m")
        LabelDiffuserSample.Text = String.Join(vbNewLine, lst)
    End Sub
    Private Sub UpdateControls()
        ' Bound controls are refreshed first, then the unbound ones, which read the same settings
        ' object.
        XControls.Update("")
        UpdateUnBoundControls()
    End Sub
    ''' <summary>
    ''' Forwards the undo command to DataChanged listeners before refreshing, so the previews
    ''' reflect the value just written.
    ''' </summary>
    Private Sub XControls_ControlChangedData(sender As WindowsForms.XControl, cmd As Command) Handles XControls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)

        UpdateControls()
    End Sub

    ''' <summary>
    ''' Opens a colour picker seeded with the clicked button's current colour. On OK, the button
    ''' shows the new colour and LegendTextColor is written directly rather than through XControls.
    ''' </summary>
    Private Sub Button_TextColor_Click(sender As Object, e As EventArgs) Handles Button_TextColor.Click
        Dim MyDialog As New ColorDialog With {
            .Color = DirectCast(sender, Button).BackColor
        }
        If MyDialog.ShowDialog() = DialogResult.OK Then
            DirectCast(sender, Button).BackColor = MyDialog.Color
            Dim cmds As New List(Of UndoableChange)
            ' Select Case True runs the first branch whose condition holds; only the text colour
            ' button is matched.
            Select Case True
                Case sender Is Button_TextColor
                    _Project.HeatingSettings.LegendTextColor = MyDialog.Color

            End Select
        End If
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles Help_Button.Click
        Dim address As String = "https://help.example/el/support/help/heatingdesign/project/buildingmodel/project_objects_legend_settings"
        ' Opens the help page with the system's default handler for the address.
        Process.Start(address)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Runs the callback supplied to the constructor; the form is not closed here.
        afterCalculate.Invoke()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' Closes the form without invoking afterCalculate.
        Me.Close()
    End Sub


End Class
End Namespace
