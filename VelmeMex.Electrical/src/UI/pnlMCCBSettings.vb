' A WinForms panel that edits an MCCBSettings object through an XControlList and shows only the
' protection groups and functions that object currently allows. The constructor builds the control
' list, sets the function limits, localizes, fills the increment combos and then binds.
' SetDatasource repeats the limit, function-list, binding, caption, enable and increment steps, so
' a caller can rebind the panel to another object. Edits made in the bound controls come back as
' undo commands and are raised again as DataChanged. AvailableOptionsChanged from the settings
' object re-runs the visibility and function-list updates.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms

Namespace UI
Public Class pnlMCCBSettings
    Implements IDataChanger

    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

    Private WithEvents _MCCBSettings As MCCBSettings
    Private WithEvents _Controls As XControlList
    Private _UnitsLimit As List(Of MCCBSettings.MCCBProtectionUnits)
    Private _FunctionsLimit As List(Of MCCBSettings.MCCBProtectionFunctions)
    Private _VerticalArrangement As Boolean

    Sub New(MCCBSettings As MCCBSettings, Optional Functions As List(Of MCCBSettings.MCCBProtectionFunctions) = Nothing,
            Optional VerticalArrangement As Boolean = True)

        InitializeComponent()

        _Controls = New XControlList(Me, $"electrical\{Me.Name}", False)

        ' Reads the parameter, not the field, because _MCCBSettings is not assigned yet.
        ' SetDatasource runs this step again, so it happens twice during construction.
        IntitateComboLimits(MCCBSettings, Functions)
        _VerticalArrangement = VerticalArrangement

        _Controls.Localize(Applications.Application.Current.Language)
        ' Must come before SetDatasource, whose final UpdateIncrements step needs a selected item
        ' in each increment combo.
        FillUnboundComboboxes()

        ' Assigning the WithEvents field attaches the AvailableOptionsChanged handler.
        _MCCBSettings = MCCBSettings
        SetDatasource(MCCBSettings, Functions)

    End Sub

    ''' <summary>
    ''' Stacks the groups under the long-time group with an 8-pixel gap and skips the short-time
    ''' slot when it is unavailable. For example, with the long-time group at Y=10 and height 100,
    ''' the next group starts at Y=118. The ground-fault group is placed under the instantaneous
    ''' group even when that group is hidden.
    ''' </summary>
    Private Sub ReArrangeGroupsVertically()
        Dim VirticalDistance As Integer = 8

        If _MCCBSettings.IsSAvalaible = True Then
            GroupShortTimeSettings.Location = New Point(GroupLongTimeSettings.Location.X, GroupLongTimeSettings.Location.Y + GroupLongTimeSettings.Height + VirticalDistance)
            GroupInstantaneusSettings.Location = New Point(GroupShortTimeSettings.Location.X, GroupShortTimeSettings.Location.Y + GroupShortTimeSettings.Height + VirticalDistance)
        Else
            GroupInstantaneusSettings.Location = New Point(GroupLongTimeSettings.Location.X, GroupLongTimeSettings.Location.Y + GroupLongTimeSettings.Height + VirticalDistance)
        End If

        GroupGroundFaultSettings.Location = New Point(GroupInstantaneusSettings.Location.X, GroupInstantaneusSettings.Location.Y + GroupInstantaneusSettings.Height + VirticalDistance)
    End Sub

    ''' <summary>
    ''' The function list is refilled before _Controls binds, so the combo holds the new object's
    ''' functions when binding happens. Captions, visibility and increments are refreshed
    ''' afterwards.
    ''' </summary>
    Public Sub SetDatasource(MCCBSettings As MCCBSettings, Optional Functions As List(Of MCCBSettings.MCCBProtectionFunctions) = Nothing)
        IntitateComboLimits(MCCBSettings, Functions)
        _MCCBSettings = MCCBSettings
        UpdateComboboxes()
        _Controls.SetDatasource(_MCCBSettings, "MCCBSettings")
        UpdateGroupTexts(MCCBSettings)
        EnableDisableControls()
        UpdateIncrements()
    End Sub

    Private Sub IntitateComboLimits(MCCBSettings As MCCBSettings, Functions As List(Of MCCBSettings.MCCBProtectionFunctions))
        ' Holds only the object's current protection unit.
        _UnitsLimit = New List(Of MCCBSettings.MCCBProtectionUnits) From {MCCBSettings.ProtectionUnit}

        ' With no list given, every enum value is allowed except the one whose integer value is 2.
        If Functions Is Nothing Then
            Functions = New List(Of MCCBSettings.MCCBProtectionFunctions)
            For Each Items In [Enum].GetValues(GetType(MCCBSettings.MCCBProtectionFunctions))
                If CInt(Items) = 2 Then
                Else
                    Functions.Add(CType(CInt(Items), MCCBSettings.MCCBProtectionFunctions))
                End If
            Next
        End If

        ' A list passed by the caller is stored as the same instance, not copied.
        _FunctionsLimit = Functions
    End Sub

    ''' <summary>
    ''' The second XComboItem argument is the step that UpdateIncrements reads. The default
    ''' selections are 10 A for I1, 100 A for I2, 1000 A for I3 and 1 A for I4. Setting
    ''' SelectedIndex raises SelectedValueChanged, which already applies each step once here.
    ''' </summary>
    Private Sub FillUnboundComboboxes()

        cbI1Increment.Items.Clear()
        cbI1Increment.Items.Add(New XComboItem("ΔI=1A", 1))
        cbI1Increment.Items.Add(New XComboItem("ΔI=10A", 10))
        cbI1Increment.Items.Add(New XComboItem("ΔI=100A", 100))
        cbI1Increment.SelectedIndex = 1

        cbI2Increment.Items.Clear()
        cbI2Increment.Items.Add(New XComboItem("ΔI=1A", 1))
        cbI2Increment.Items.Add(New XComboItem("ΔI=10A", 10))
        cbI2Increment.Items.Add(New XComboItem("ΔI=100A", 100))
        cbI2Increment.SelectedIndex = 2

        cbI3Increment.Items.Clear()
        cbI3Increment.Items.Add(New XComboItem("ΔI=1A", 1))
        cbI3Increment.Items.Add(New XComboItem("ΔI=10A", 10))
        cbI3Increment.Items.Add(New XComboItem("ΔI=100A", 100))
        cbI3Increment.Items.Add(New XComboItem("ΔI=1000A", 1000))
        cbI3Increment.SelectedIndex = 3

        cbI4Increment.Items.Clear()
        cbI4Increment.Items.Add(New XComboItem("ΔI=1A", 1))
        cbI4Increment.Items.Add(New XComboItem("ΔI=10A", 10))
        cbI4Increment.Items.Add(New XComboItem("ΔI=100A", 100))
        cbI4Increment.SelectedIndex = 0

    End Sub

    Private Sub UpdateComboboxes()
        cbFunction.Items.Clear()
        ' Offers only functions that appear in both the limit list and the object's available
        ' functions. LSIG is left out even when it is in both, and each item's text is the enum
        ' name.
        For Each Item In TSystem.Collections.Utils.Intersect(_FunctionsLimit, _MCCBSettings.AvailableFunctions)
            If Item = MCCBSettings.MCCBProtectionFunctions.LSIG Then
            Else
                cbFunction.Items.Add(New XComboItem(Item.ToString, Item))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each caption is the localized group title followed by that property's schema range in
    ''' amperes, such as "(40 - 160 A)" for Min 40 and Max 160.
    ''' </summary>
    Private Sub UpdateGroupTexts(MCCBSettings As MCCBSettings)
        Dim PropertySchema = PropertiesUtil.GetPropertySchemaInfo(MCCBSettings, "I1")
        GroupLongTimeSettings.Text = $"{_Controls.GetString("GroupLongTimeSettings")} ({PropertySchema.Min} - {PropertySchema.Max} A)"
        PropertySchema = PropertiesUtil.GetPropertySchemaInfo(MCCBSettings, "I2")
        GroupShortTimeSettings.Text = $"{_Controls.GetString("GroupShortTimeSettings")} ({PropertySchema.Min} - {PropertySchema.Max} A)"
        PropertySchema = PropertiesUtil.GetPropertySchemaInfo(MCCBSettings, "I3")
        GroupInstantaneusSettings.Text = $"{_Controls.GetString("GroupInstantaneusSettings")} ({PropertySchema.Min} - {PropertySchema.Max} A)"
        PropertySchema = PropertiesUtil.GetPropertySchemaInfo(MCCBSettings, "I4")
        GroupGroundFaultSettings.Text = $"{_Controls.GetString("GroupGroundFaultSettings")} ({PropertySchema.Min} - {PropertySchema.Max} A)"
    End Sub

    ''' <summary>
    ''' Shows groups and inputs from the object's availability flags. The function combo is editable
    ''' only for the Electronic unit, and the groups are restacked only when the vertical layout was
    ''' requested.
    ''' </summary>
    Private Sub EnableDisableControls()
        GroupShortTimeSettings.Visible = _MCCBSettings.IsSAvalaible
        NumericI1.Enabled = _MCCBSettings.IsI1toInAvailable
        NumericI1.Enabled = _MCCBSettings.IsI1toInAvailable
        NumericI3.Enabled = _MCCBSettings.IsI3toInAvailable
        NumericI3.Enabled = _MCCBSettings.IsI3toInAvailable
        GroupGroundFaultSettings.Visible = _MCCBSettings.IsGAvailable
        GroupInstantaneusSettings.Visible = _MCCBSettings.IsIAvailable
        CheckAdjustableI1.Visible = _MCCBSettings.IsAdjustableI1Available
        CheckAdjustableI3.Visible = _MCCBSettings.IsAdjustableI3Available

        cbFunction.Enabled = _MCCBSettings.ProtectionUnit = MCCBSettings.MCCBProtectionUnits.Electronic
        NumericT1.Visible = _MCCBSettings.IsT1Available
        LabelSymbolT1.Visible = _MCCBSettings.IsT1Available
        LabelSymbolT1Unit.Visible = _MCCBSettings.IsT1Available

        If _VerticalArrangement = True Then ReArrangeGroupsVertically()
    End Sub

    ''' <summary>
    ''' Converts each combo's selected value to Decimal and uses it as the matching input's step. A
    ''' combo with nothing selected leaves its step as it was.
    ''' </summary>
    Private Sub UpdateIncrements()
        If cbI1Increment.SelectedItem IsNot Nothing Then
            NumericI1.Increment = CDec(CType(cbI1Increment.SelectedItem, XComboItem).Item)
        End If

        If cbI2Increment.SelectedItem IsNot Nothing Then
            NumericI2.Increment = CDec(CType(cbI2Increment.SelectedItem, XComboItem).Item)
        End If

        If cbI3Increment.SelectedItem IsNot Nothing Then
            NumericI3.Increment = CDec(CType(cbI3Increment.SelectedItem, XComboItem).Item)
        End If

        If cbI4Increment.SelectedItem IsNot Nothing Then
            NumericI4.Increment = CDec(CType(cbI4Increment.SelectedItem, XComboItem).Item)
        End If
    End Sub

    ''' <summary>
    ''' Passes the control's undo command on with this panel as the source, then updates the bound
    ''' controls.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, Me)
        _Controls.Update("")
    End Sub


    ''' <summary>
    ''' The I1 and I3 inputs are updated only for these four property names. GetControl may return
    ''' Nothing, so each update is guarded.
    ''' </summary>
    Private Sub _MCCBSettings_AvailableOptionsChanged(sender As ProtectiveDeviceSettings, PropertyName As String) Handles _MCCBSettings.AvailableOptionsChanged
        EnableDisableControls()
        UpdateComboboxes()
        If PropertyName = "Adjustable_I1" OrElse PropertyName = "Adjustable_I3" _
            OrElse PropertyName = "ProtectionUnit" OrElse PropertyName = "ProtectionFunction" Then
            Dim I1numeric = CType(_Controls.GetControl("I1"), XNumericUpDown)
            If I1numeric IsNot Nothing Then I1numeric.Update()
            Dim I3numeric = CType(_Controls.GetControl("I3"), XNumericUpDown)
            If I3numeric IsNot Nothing Then I3numeric.Update()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four combos and recomputes all four steps on any selection change.
    ''' </summary>
    Private Sub Increment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _
        cbI1Increment.SelectedValueChanged, cbI2Increment.SelectedValueChanged, cbI3Increment.SelectedValueChanged, cbI4Increment.SelectedValueChanged
        UpdateIncrements()
    End Sub
End Class
End Namespace
