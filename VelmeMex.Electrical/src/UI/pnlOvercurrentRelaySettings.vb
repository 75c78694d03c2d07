' A Windows Forms panel edits the settings of an overcurrent relay with three current stages (I >,
' I >>, I >>>), each with a current and a time value. An XControlList binds the panel's controls
' to an OvercurrentRelaySettings object. When a bound control produces a Command, the panel
' re-raises it as DataChanged. When the settings raise AvailableOptionsChanged, each stage's group
' is enabled or disabled again. Six combo boxes set the step size of the matching numeric
' controls. The voltage and current-ratio labels are display-only and are set through SetRatios.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.Units.UnitsConverter
Imports VelmeMex.Localization
Imports VelmeMex.Applications

Namespace UI
Public Class pnlOvercurrentRelaySettings
    Implements IDataChanger
    Private WithEvents _OvRelaySettings As OvercurrentRelaySettings
    Private WithEvents _Controls As XControlList
    Private _VerticalArrangement As Boolean
    Public Event DataChanged(ByVal Command As Command, ByVal sender As Object) Implements IDataChanger.DataChanged

    Public Sub New(OvRelaySettings As OvercurrentRelaySettings, Optional ByVal VerticalArrangement As Boolean = True,
        Optional MVoltage As Double = 20, Optional LVoltage As Double = 400, Optional CurrentRatio As String = "50/5A")
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Controls = New XControlList(Me, "electrical\" & Name, False)
        ' Stored before SetDatasource because EnableDisableControls, reached through
        ' SetDatasource, reads it to decide whether to stack the groups.
        _VerticalArrangement = VerticalArrangement
        _Controls.Localize(Application.Current.Language)
        ' Filled before binding so that UpdateIncrements, called from SetDatasource, finds a
        ' selected item in each box and sets every numeric control's initial step.
        FillUnboundComboboxes()
        _OvRelaySettings = OvRelaySettings
        SetDatasource(OvRelaySettings)
        SetRatios(MVoltage, LVoltage, CurrentRatio)

        ' These captions are assigned after Localize, so they replace whatever text localization
        ' gave the three groups.
        GroupI1.Text = "Function I >"
        GroupI2.Text = "Function I >>"
        GroupI3.Text = "Function I >>>"

    End Sub

    ''' <summary>
    ''' Each group keeps the X of the group above it and is placed 8 pixels below that group's
    ''' bottom edge. For example, GroupI1 at Y=10 with height 100 puts GroupI2 at Y=118.
    ''' </summary>
    Private Sub ReArrangeGroupsVertically()
        Dim vSep As Integer = 8
        GroupI2.Location = New Point(GroupI1.Location.X, GroupI1.Location.Y + GroupI1.Height + vSep)
        GroupI3.Location = New Point(GroupI2.Location.X, GroupI2.Location.Y + GroupI2.Height + vSep)
    End Sub

    ''' <summary>
    ''' Can be called again to bind another settings object. Because the field is WithEvents,
    ''' reassigning it also moves the AvailableOptionsChanged handler to the new object.
    ''' </summary>
    Public Sub SetDatasource(OvRelaySettings As OvercurrentRelaySettings)
        _OvRelaySettings = OvRelaySettings
        _Controls.SetDatasource(_OvRelaySettings, "OvRelaySettings")
        EnableDisableControls()
        UpdateIncrements()
    End Sub

    ''' <summary>
    ''' "N1" formats with one decimal place in the current culture. For example, 20 gives "20.0kV"
    ''' and 400 gives "400.0V", and the ratio string is shown unchanged.
    ''' </summary>
    Public Sub SetRatios(MVoltage As Double, LVoltage As Double, Optional CurrentRatio As String = "50/5A")
        LabelMV.Text = MVoltage.ToString("N1") & "kV"
        LabelLV.Text = LVoltage.ToString("N1") & "V"
        LabelTR.Text = CurrentRatio
    End Sub

    ''' <summary>
    ''' Each list starts on its first, smallest step. The item values are converted to Decimal in
    ''' UpdateIncrements when they are applied.
    ''' </summary>
    Private Sub FillUnboundComboboxes()
        cbI1Increment.Items.Clear()
        cbI1Increment.Items.Add(New XComboItem("ΔI=0.1A", 0.1))
        cbI1Increment.Items.Add(New XComboItem("ΔI=1A", 1))
        cbI1Increment.Items.Add(New XComboItem("ΔI=5A", 5))
        cbI1Increment.SelectedIndex = 0
        '
        cbI2Increment.Items.Clear()
        cbI2Increment.Items.Add(New XComboItem("ΔI=1A", 1))
        cbI2Increment.Items.Add(New XComboItem("ΔI=5A", 5))
        cbI2Increment.Items.Add(New XComboItem("ΔI=10A", 10))
        cbI2Increment.SelectedIndex = 0
        '
        cbI3Increment.Items.Clear()
        cbI3Increment.Items.Add(New XComboItem("ΔI=1A", 1))
        cbI3Increment.Items.Add(New XComboItem("ΔI=5A", 5))
        cbI3Increment.Items.Add(New XComboItem("ΔI=10A", 10))
        cbI3Increment.SelectedIndex = 0
        '
        With cbt1Increment
            .Items.Clear()
            .Items.Add(New XComboItem("Δt=1s", 1))
            .Items.Add(New XComboItem("Δt=10s", 10))
            .Items.Add(New XComboItem("Δt=100s", 100))
            .SelectedIndex = 0
        End With
        '
        With cbt2Increment
            .Items.Clear()
            .Items.Add(New XComboItem("Δt=0.1s", 0.1))
            .Items.Add(New XComboItem("Δt=0.5s", 0.5))
            .Items.Add(New XComboItem("Δt=1.0s", 1))
            .SelectedIndex = 0
        End With
        '
        With cbt3Increment
            .Items.Clear()
            .Items.Add(New XComboItem("Δt=0.01s", 0.01))
            .Items.Add(New XComboItem("Δt=0.05s", 0.05))
            .Items.Add(New XComboItem("Δt=0.1s", 0.1))
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' The symbol checkbox in each group is skipped, so it stays enabled. Every other control in a
    ''' group follows that stage's Adjustable flag.
    ''' </summary>
    Private Sub EnableDisableControls()
        For Each ctrl As Control In GroupI1.Controls
            If ctrl Is CheckSymbolI1 Then Continue For Else ctrl.Enabled = _OvRelaySettings.Adjustable_I1
        Next
        For Each ctrl As Control In GroupI2.Controls
            If ctrl Is CheckSymbolI2 Then Continue For Else ctrl.Enabled = _OvRelaySettings.Adjustable_I2
        Next
        For Each ctrl As Control In GroupI3.Controls
            If ctrl Is CheckSymbolI3 Then Continue For Else ctrl.Enabled = _OvRelaySettings.Adjustable_I3
        Next

        ' The vertical layout is reapplied on every call, including calls triggered by option
        ' changes.
        If _VerticalArrangement Then ReArrangeGroupsVertically()
    End Sub

    ''' <summary>
    ''' A box with no selected item is skipped, so its numeric control keeps its previous Increment.
    ''' </summary>
    Private Sub UpdateIncrements()
        If cbI1Increment.SelectedItem IsNot Nothing Then NumericI1.Increment = CType(CType(cbI1Increment.SelectedItem, XComboItem).Item, Decimal)
        If cbI2Increment.SelectedItem IsNot Nothing Then NumericI2.Increment = CType(CType(cbI2Increment.SelectedItem, XComboItem).Item, Decimal)
        If cbI3Increment.SelectedItem IsNot Nothing Then NumericI3.Increment = CType(CType(cbI3Increment.SelectedItem, XComboItem).Item, Decimal)
        '
        If cbt1Increment.SelectedItem IsNot Nothing Then NumericT1.Increment = CType(CType(cbt1Increment.SelectedItem, XComboItem).Item, Decimal)
        If cbt2Increment.SelectedItem IsNot Nothing Then NumericT2.Increment = CType(CType(cbt2Increment.SelectedItem, XComboItem).Item, Decimal)
        If cbt3Increment.SelectedItem IsNot Nothing Then NumericT3.Increment = CType(CType(cbt3Increment.SelectedItem, XComboItem).Item, Decimal)
    End Sub

    ''' <summary>
    ''' The command is raised to listeners before the control list is updated.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, Me)
        _Controls.Update("")
    End Sub

    ''' <summary>
    ''' Enabling is refreshed on any option change. When one of the three Adjustable flags changes,
    ''' the controls named "I1" and "I3" are also updated before enabling is applied again.
    ''' </summary>
    Private Sub _MCCBSettings_AvailableOptionsChanged(sender As ProtectiveDeviceSettings, PropertyName As String) Handles _OvRelaySettings.AvailableOptionsChanged
        EnableDisableControls()
        If PropertyName = "Adjustable_I1" OrElse PropertyName = "Adjustable_I2" OrElse PropertyName = "Adjustable_I3" Then
            Dim nump As XNumericUpDown = _Controls.GetControl("I1")
            If nump IsNot Nothing Then nump.Update()
            nump = _Controls.GetControl("I3")
            If nump IsNot Nothing Then nump.Update()
            EnableDisableControls()
        End If
    End Sub

    ''' <summary>
    ''' All six increment boxes share this handler, so a change in any one of them recomputes all
    ''' six steps.
    ''' </summary>
    Private Sub Increment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbI1Increment.SelectedValueChanged, cbI2Increment.SelectedValueChanged, cbI3Increment.SelectedValueChanged,
        cbt1Increment.SelectedValueChanged, cbt2Increment.SelectedValueChanged, cbt3Increment.SelectedValueChanged
        UpdateIncrements()
    End Sub
End Class
End Namespace
