' A panel for viewing and choosing the unit of measurement used for each physical quantity held in
' a Units object. The constructor fills every unit combo box and then binds the XControlList to
' that object. Binding, label text and combo enablement are refreshed together whenever the
' panel's visibility changes and after any control edits the data. Edits are passed on through
' DataChanged, and a "save" action hands the Units object to listeners through GenericEvent.
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Fonts

Namespace Applications.WindowsForms
Public Class pnlUnits
    Implements IHasHelp, ILocalizable, IDataChanger, IRaisesGenericEvent, IReceivesActions

#Region "Variable definitions"

    ''' <summary>
    ''' Declared WithEvents so that its ControlChangedData event reaches
    ''' _Controls_ControlChangedData.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    Private ReadOnly _Units As Units
    Private ReadOnly _ParentFormName As String

#End Region


#Region " Help interface implementation "

    ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic

        Get

            ' The comparison ignores case. Any other parent name, including the empty default,
            ' gets the project topic.
            If _ParentFormName.ToLowerInvariant = "frmreflibraries" Then
                Return "libraries/units-of-measurement"

            Else
                Return "project/parameters/units"

            End If

        End Get

    End Property

#End Region


#Region "Subs & Functions"

    ''' <summary>
    ''' ParentFormName is used only to choose the help topic. The combos are filled before the data
    ''' source is bound.
    ''' </summary>
    Public Sub New(units As Units, Optional ParentFormName As String = "")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FillComboControls()
        ' Add any initialization after the InitializeComponent() call.

        _Units = units
        _ParentFormName = ParentFormName

        _Controls = New XControlList(Me, $"Units\{Name}", Application.Current.Language, False)

        _Controls.Localize()

        _Controls.SetDatasource(_Units, "Units")

        ChangeUnitLabelsToProjectUnits(_Units, Me)

        EnableDisableUnitComboboxes(_Units.UnitSystem)

        SetFont(Me)
    End Sub

    ''' <summary>
    ''' Runs both when the panel is shown and when it is hidden, so the controls, labels and enabled
    ''' states follow the current contents of _Units each time.
    ''' </summary>
    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged

        _Controls.SetDatasource(_Units, "Units")
        ChangeUnitLabelsToProjectUnits(_Units, Me)
        EnableDisableUnitComboboxes(_Units.UnitSystem)

    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public Sub FillComboControls()

        FillComboUnit(ComboUnitAirPressureDrop, Units.AirPressureDrop.PressureInPa)
        FillComboUnit(ComboUnitAirFlow, Units.AirFlowRate.m3_s)
        FillComboUnit(ComboUnitCurrency, Units.Currency.Euro)
        FillComboUnit(ComboUnitCapacity, Units.Capacity.m3)
        FillComboUnit(ComboUnitDensity, Units.Density.kgPerm3)
        FillComboUnit(ComboUnitEnergy, Units.Energy.MJ)
        FillComboUnit(ComboUnitLength, Units.Length.Meter)
        FillComboUnit(ComboUnitPower, Units.Power.kW)
        FillComboUnit(ComboUnitPressureDrop, Units.WaterPressureDrop.kPa)
        FillComboUnit(ComboUnitFrictionLoss, Units.FrictionLoss.mmH2Ο_per_m)
        FillComboUnit(ComboUnitSpecificHeat, Units.SpecificHeat.kJ_kgC)
        FillComboUnit(ComboUnitHeatCapacityPerArea, Units.HeatCapacityPerArea.kJ_m2K)
        FillComboUnit(ComboUnitPressure, Units.Pressure.mH2O)
        FillComboUnit(ComboUnitTemperature, Units.Temperature.Centigrades)
        FillComboUnit(ComboUnitThermalResistance, Units.ThermalResistance.m2_k_per_w)
        FillComboUnit(ComboUnitThermalTransmittance, Units.ThermalTransmittance.w_per_m2_k)
        FillComboUnit(ComboUnitVelocity, Units.Velocity.m_per_s)
        FillComboUnit(ComboUnitWaterFlow, Units.WaterFlowRate.m3_h)
        FillComboUnit(ComboUnitCircuitWaterFlow, Units.CircuitWaterFlowRate.l_h)
        FillComboUnit(ComboUnitWeight, Units.Weight.Kg)
        FillComboUnit(ComboUnitWeightPerArea, Units.WeightPerArea.kgPerm2)
        FillComboUnit(ComboUnitHeatTransfer, Units.HeatTransfer.watt_per_K)
        FillComboUnit(ComboUnitLinearThermalTransmittance, Units.LinearThermalTransmittance.w_per_m_per_k)
        FillComboUnit(ComboUnitThermalConductivity, Units.ThermalConductivity.w_per_m_per_k)
        FillComboUnit(ComboUnitHeatFlowRate, Units.HeatFlowRate.w_per_m2)
        FillComboUnit(ComboUnitViscocity, Units.KinematicViscocity.Centistokes)

    End Sub
    ''' <summary>
    ''' The enum member passed in only selects which enum to list and its category; every value of
    ''' that enum type is offered, not just the passed one.
    ''' </summary>
    Public Sub FillComboUnit(Combo As System.Windows.Forms.ComboBox, UnitEnum As [Enum])

        Dim aAllEnums As Array = TSystem.Enumeration.GetAllEnumValues(UnitEnum)

        ' ToString("D") gives the member's underlying number as text, which CInt turns back into
        ' the integer used for the category lookup.
        Dim iCategory = Units.UnitConverter.GetUnitCategory(CInt(UnitEnum.ToString("D")))
        Dim tmp As String

        Combo.Items.Clear()

        ' A unit that stands under two names (Pa and PressureInPa) is listed once.
        Dim listed As New HashSet(Of Integer)
        For Each CurEnum As Object In aAllEnums
            Dim iVal As Integer = CInt(CurEnum)
            If Not listed.Add(iVal) Then Continue For

            ' In category 800 the values 803, 804 and 805 are never offered. For example, enum
            ' values 801 to 806 would give the items 801, 802 and 806.
            If (iCategory = 800) AndAlso ((iVal = 803) Or (iVal = 805) Or (iVal = 804)) Then
                Continue For
            End If

            tmp = Units.UnitConverter.GetUnitDescription(iVal, False)

            ' The item shows the unit's description and carries the integer unit value.
            Combo.Items.Add(New ComboBoxItem(tmp, iVal))

        Next
    End Sub

    ''' <summary>
    ''' Each listed combo is editable only when the unit system is 2. ComboUnitCurrency is not set
    ''' here, so it keeps whatever state it already has.
    ''' </summary>
    Private Sub EnableDisableUnitComboboxes(UnitSystem As Units.UnitSystems)

        ComboUnitAirPressureDrop.Enabled = UnitSystem = 2
        ComboUnitAirFlow.Enabled = UnitSystem = 2

        ComboUnitCapacity.Enabled = UnitSystem = 2

        ComboUnitCircuitWaterFlow.Enabled = UnitSystem = 2

        ComboUnitDensity.Enabled = UnitSystem = 2

        ComboUnitEnergy.Enabled = UnitSystem = 2

        ComboUnitFrictionLoss.Enabled = UnitSystem = 2

        ComboUnitHeatTransfer.Enabled = UnitSystem = 2
        ComboUnitHeatCapacityPerArea.Enabled = UnitSystem = 2

        ComboUnitHeatFlowRate.Enabled = UnitSystem = 2

        ComboUnitLinearThermalTransmittance.Enabled = UnitSystem = 2

        ComboUnitLength.Enabled = UnitSystem = 2

        ' Power is the one exception and also stays editable when the unit system is 0.
        ComboUnitPower.Enabled = (UnitSystem = 2) Or (UnitSystem = 0)

        ComboUnitPressureDrop.Enabled = UnitSystem = 2

        ComboUnitTemperature.Enabled = UnitSystem = 2

        ComboUnitThermalTransmittance.Enabled = UnitSystem = 2
        ComboUnitThermalResistance.Enabled = UnitSystem = 2
        ComboUnitThermalConductivity.Enabled = UnitSystem = 2

        ComboUnitSpecificHeat.Enabled = UnitSystem = 2

        ComboUnitVelocity.Enabled = UnitSystem = 2

        ComboUnitViscocity.Enabled = UnitSystem = 2

        ComboUnitWaterFlow.Enabled = UnitSystem = 2

        ComboUnitWeight.Enabled = UnitSystem = 2
        ComboUnitWeightPerArea.Enabled = UnitSystem = 2

    End Sub
    ''' <summary>
    ''' Listeners get the command first. The controls are then refreshed, and the labels and enabled
    ''' states are recomputed, because the edit may have changed the unit system.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData

        RaiseEvent DataChanged(cmd, sender)

        _Controls.Update("")

        ChangeUnitLabelsToProjectUnits(_Units, Me)
        EnableDisableUnitComboboxes(_Units.UnitSystem)

    End Sub

#Region "Revision Functions"


    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

        ' Only "save" does anything, in any letter case. Every command, known or not, returns
        ' True.
        Select Case cmd.ToLowerInvariant
            Case "save"

                RaiseEvent GenericEvent(Me, "SetUnits", _Units)

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Key strokes are ignored.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

#End Region

#End Region

    Public Event DataChanged(cmd As Command, changer As Object) Implements IDataChanger.DataChanged
    Public Event GenericEvent(sender As Object, cmd As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent

    Public ReadOnly Property ResxFiles() As List(Of String) Implements ILocalizable.ResxFiles
        Get

            ' The resource files are looked up by the control's Name, the same name used in the
            ' XControlList key built in the constructor.
            Return ResourceFiles.GetResxFiles(Name)

        End Get
    End Property
End Class
End Namespace
