Namespace Applications.WindowsForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlUnits
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboUnitDensity = New System.Windows.Forms.ComboBox()
        Me.ComboUnitCurrency = New System.Windows.Forms.ComboBox()
        Me.ComboUnitWeightPerArea = New System.Windows.Forms.ComboBox()
        Me.ComboUnitWeight = New System.Windows.Forms.ComboBox()
        Me.ComboUnitLength = New System.Windows.Forms.ComboBox()
        Me.ComboUnitWaterFlow = New System.Windows.Forms.ComboBox()
        Me.ComboUnitAirFlow = New System.Windows.Forms.ComboBox()
        Me.ComboUnitThermalResistance = New System.Windows.Forms.ComboBox()
        Me.ComboUnitThermalTransmittance = New System.Windows.Forms.ComboBox()
        Me.ComboUnitTemperature = New System.Windows.Forms.ComboBox()
        Me.ComboUnitFrictionLoss = New System.Windows.Forms.ComboBox()
        Me.ComboUnitPressureDrop = New System.Windows.Forms.ComboBox()
        Me.ComboUnitEnergy = New System.Windows.Forms.ComboBox()
        Me.ComboUnitPower = New System.Windows.Forms.ComboBox()
        Me.LabelDensity = New System.Windows.Forms.Label()
        Me.LabelThermalResistance = New System.Windows.Forms.Label()
        Me.labelWeightPerAreaUnit = New System.Windows.Forms.Label()
        Me.labelWeightUnit = New System.Windows.Forms.Label()
        Me.labelThermalTransmittanceUnit = New System.Windows.Forms.Label()
        Me.labelAirFlowUnit = New System.Windows.Forms.Label()
        Me.labelLengthUnit = New System.Windows.Forms.Label()
        Me.labelWaterFlowUnit = New System.Windows.Forms.Label()
        Me.labelCurrencyUnit = New System.Windows.Forms.Label()
        Me.labelTemperatureUnit = New System.Windows.Forms.Label()
        Me.labelPressureDropUnit = New System.Windows.Forms.Label()
        Me.labelFrictionLossUnit = New System.Windows.Forms.Label()
        Me.labelEnergyUnit = New System.Windows.Forms.Label()
        Me.labelPowerUnit = New System.Windows.Forms.Label()
        Me.LabelArea = New System.Windows.Forms.Label()
        Me.LabelDimensionsUnit = New System.Windows.Forms.Label()
        Me.ComboUnitHeatTransfer = New System.Windows.Forms.ComboBox()
        Me.LabelHeatTransferUnit = New System.Windows.Forms.Label()
        Me.ComboUnitLinearThermalTransmittance = New System.Windows.Forms.ComboBox()
        Me.LabelLinearThermalTransmittanceUnit = New System.Windows.Forms.Label()
        Me.groupSystem = New System.Windows.Forms.GroupBox()
        Me.optUSystem_UserDefined = New System.Windows.Forms.RadioButton()
        Me.optUSystem_English = New System.Windows.Forms.RadioButton()
        Me.optUSystem_Metric = New System.Windows.Forms.RadioButton()
        Me.label_VolumeUnits = New System.Windows.Forms.Label()
        Me.ComboUnitCircuitWaterFlow = New System.Windows.Forms.ComboBox()
        Me.labelCircuitWaterFlow = New System.Windows.Forms.Label()
        Me.groupGeometry = New System.Windows.Forms.GroupBox()
        Me.labelSymbol19a = New System.Windows.Forms.Label()
        Me.labelCapacity = New System.Windows.Forms.Label()
        Me.labelSymbol19b = New System.Windows.Forms.Label()
        Me.labelUnitVolume = New System.Windows.Forms.Label()
        Me.labelUnitArea = New System.Windows.Forms.Label()
        Me.labelSymbol101 = New System.Windows.Forms.Label()
        Me.labelUnitDimensions = New System.Windows.Forms.Label()
        Me.ComboUnitCapacity = New System.Windows.Forms.ComboBox()
        Me.labelSymbol20 = New System.Windows.Forms.Label()
        Me.labelSymbol19 = New System.Windows.Forms.Label()
        Me.groupConstructionTypeThermalProperties = New System.Windows.Forms.GroupBox()
        Me.labelSymbol21 = New System.Windows.Forms.Label()
        Me.labelHeatCapacity = New System.Windows.Forms.Label()
        Me.ComboUnitHeatCapacityPerArea = New System.Windows.Forms.ComboBox()
        Me.labelSymbol15 = New System.Windows.Forms.Label()
        Me.labelHeatFlowRate = New System.Windows.Forms.Label()
        Me.ComboUnitHeatFlowRate = New System.Windows.Forms.ComboBox()
        Me.labelSymbol13 = New System.Windows.Forms.Label()
        Me.labelSymbol12 = New System.Windows.Forms.Label()
        Me.labelSymbol11 = New System.Windows.Forms.Label()
        Me.groupConstructionMaterialThermalProperties = New System.Windows.Forms.GroupBox()
        Me.labelSymbol14 = New System.Windows.Forms.Label()
        Me.LabelSpecificHeat = New System.Windows.Forms.Label()
        Me.ComboUnitSpecificHeat = New System.Windows.Forms.ComboBox()
        Me.labelSymbol18 = New System.Windows.Forms.Label()
        Me.labelSymbol17 = New System.Windows.Forms.Label()
        Me.ComboUnitThermalConductivity = New System.Windows.Forms.ComboBox()
        Me.labelThermalConductivity = New System.Windows.Forms.Label()
        Me.groupOtherPhysicalProperties = New System.Windows.Forms.GroupBox()
        Me.labelSymbol10 = New System.Windows.Forms.Label()
        Me.labelVelocityUnit = New System.Windows.Forms.Label()
        Me.ComboUnitVelocity = New System.Windows.Forms.ComboBox()
        Me.labelSymbol8a = New System.Windows.Forms.Label()
        Me.LabelViscocity = New System.Windows.Forms.Label()
        Me.ComboUnitViscocity = New System.Windows.Forms.ComboBox()
        Me.labelSymbol8 = New System.Windows.Forms.Label()
        Me.labelSymbol7 = New System.Windows.Forms.Label()
        Me.labelSymbol6 = New System.Windows.Forms.Label()
        Me.labelSymbol5 = New System.Windows.Forms.Label()
        Me.groupWaterFlow = New System.Windows.Forms.GroupBox()
        Me.labelSymbol4 = New System.Windows.Forms.Label()
        Me.labelSymbol3 = New System.Windows.Forms.Label()
        Me.groupPressure = New System.Windows.Forms.GroupBox()
        Me.labelPressure = New System.Windows.Forms.Label()
        Me.LabelSymbol102 = New System.Windows.Forms.Label()
        Me.ComboUnitPressure = New System.Windows.Forms.ComboBox()
        Me.labelSymbol2 = New System.Windows.Forms.Label()
        Me.labelSymbol1 = New System.Windows.Forms.Label()
        Me.groupOtherProperties = New System.Windows.Forms.GroupBox()
        Me.LabelSymbol22 = New System.Windows.Forms.Label()
        Me.ComboUnitAirPressureDrop = New System.Windows.Forms.ComboBox()
        Me.labelAirPressureDrop = New System.Windows.Forms.Label()
        Me.labelSymbol9 = New System.Windows.Forms.Label()
        Me.groupSystem.SuspendLayout()
        Me.groupGeometry.SuspendLayout()
        Me.groupConstructionTypeThermalProperties.SuspendLayout()
        Me.groupConstructionMaterialThermalProperties.SuspendLayout()
        Me.groupOtherPhysicalProperties.SuspendLayout()
        Me.groupWaterFlow.SuspendLayout()
        Me.groupPressure.SuspendLayout()
        Me.groupOtherProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboUnitDensity
        '
        Me.ComboUnitDensity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitDensity.FormattingEnabled = True
        Me.ComboUnitDensity.Location = New System.Drawing.Point(327, 205)
        Me.ComboUnitDensity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitDensity.Name = "ComboUnitDensity"
        Me.ComboUnitDensity.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitDensity.TabIndex = 16
        Me.ComboUnitDensity.Tag = "object=Units property=Unit_Density"
        '
        'ComboUnitCurrency
        '
        Me.ComboUnitCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitCurrency.FormattingEnabled = True
        Me.ComboUnitCurrency.Location = New System.Drawing.Point(327, 123)
        Me.ComboUnitCurrency.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitCurrency.Name = "ComboUnitCurrency"
        Me.ComboUnitCurrency.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitCurrency.TabIndex = 15
        Me.ComboUnitCurrency.Tag = "object=Units property=Unit_Currency"
        Me.ComboUnitCurrency.Visible = False
        '
        'ComboUnitWeightPerArea
        '
        Me.ComboUnitWeightPerArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitWeightPerArea.FormattingEnabled = True
        Me.ComboUnitWeightPerArea.Location = New System.Drawing.Point(327, 163)
        Me.ComboUnitWeightPerArea.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitWeightPerArea.Name = "ComboUnitWeightPerArea"
        Me.ComboUnitWeightPerArea.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitWeightPerArea.TabIndex = 14
        Me.ComboUnitWeightPerArea.Tag = "object=Units property=Unit_WeightPerArea"
        '
        'ComboUnitWeight
        '
        Me.ComboUnitWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitWeight.FormattingEnabled = True
        Me.ComboUnitWeight.Location = New System.Drawing.Point(327, 75)
        Me.ComboUnitWeight.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitWeight.Name = "ComboUnitWeight"
        Me.ComboUnitWeight.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitWeight.TabIndex = 13
        Me.ComboUnitWeight.Tag = "object=Units property=Unit_Weight"
        '
        'ComboUnitLength
        '
        Me.ComboUnitLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitLength.FormattingEnabled = True
        Me.ComboUnitLength.Location = New System.Drawing.Point(364, 34)
        Me.ComboUnitLength.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitLength.Name = "ComboUnitLength"
        Me.ComboUnitLength.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitLength.TabIndex = 12
        Me.ComboUnitLength.Tag = "object=Units property=Unit_Length"
        '
        'ComboUnitWaterFlow
        '
        Me.ComboUnitWaterFlow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitWaterFlow.FormattingEnabled = True
        Me.ComboUnitWaterFlow.Location = New System.Drawing.Point(327, 34)
        Me.ComboUnitWaterFlow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitWaterFlow.Name = "ComboUnitWaterFlow"
        Me.ComboUnitWaterFlow.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitWaterFlow.TabIndex = 11
        Me.ComboUnitWaterFlow.Tag = "object=Units property=Unit_WaterFlowRate"
        '
        'ComboUnitAirFlow
        '
        Me.ComboUnitAirFlow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitAirFlow.FormattingEnabled = True
        Me.ComboUnitAirFlow.Location = New System.Drawing.Point(327, 34)
        Me.ComboUnitAirFlow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitAirFlow.Name = "ComboUnitAirFlow"
        Me.ComboUnitAirFlow.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitAirFlow.TabIndex = 10
        Me.ComboUnitAirFlow.Tag = "object=Units property=Unit_AirFlowRate"
        '
        'ComboUnitThermalResistance
        '
        Me.ComboUnitThermalResistance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitThermalResistance.FormattingEnabled = True
        Me.ComboUnitThermalResistance.Location = New System.Drawing.Point(364, 34)
        Me.ComboUnitThermalResistance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitThermalResistance.Name = "ComboUnitThermalResistance"
        Me.ComboUnitThermalResistance.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitThermalResistance.TabIndex = 7
        Me.ComboUnitThermalResistance.Tag = "object=Units property=Unit_ThermalResistance"
        '
        'ComboUnitThermalTransmittance
        '
        Me.ComboUnitThermalTransmittance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitThermalTransmittance.FormattingEnabled = True
        Me.ComboUnitThermalTransmittance.Location = New System.Drawing.Point(364, 34)
        Me.ComboUnitThermalTransmittance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitThermalTransmittance.Name = "ComboUnitThermalTransmittance"
        Me.ComboUnitThermalTransmittance.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitThermalTransmittance.TabIndex = 6
        Me.ComboUnitThermalTransmittance.Tag = "object=Units property=Unit_ThermalTransmittance"
        '
        'ComboUnitTemperature
        '
        Me.ComboUnitTemperature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitTemperature.FormattingEnabled = True
        Me.ComboUnitTemperature.Location = New System.Drawing.Point(327, 34)
        Me.ComboUnitTemperature.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitTemperature.Name = "ComboUnitTemperature"
        Me.ComboUnitTemperature.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitTemperature.TabIndex = 5
        Me.ComboUnitTemperature.Tag = "object=Units property=Unit_Temperature"
        '
        'ComboUnitFrictionLoss
        '
        Me.ComboUnitFrictionLoss.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitFrictionLoss.FormattingEnabled = True
        Me.ComboUnitFrictionLoss.Location = New System.Drawing.Point(327, 117)
        Me.ComboUnitFrictionLoss.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitFrictionLoss.Name = "ComboUnitFrictionLoss"
        Me.ComboUnitFrictionLoss.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitFrictionLoss.TabIndex = 4
        Me.ComboUnitFrictionLoss.Tag = "object=Units property=Unit_FrictionLoss"
        '
        'ComboUnitPressureDrop
        '
        Me.ComboUnitPressureDrop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitPressureDrop.FormattingEnabled = True
        Me.ComboUnitPressureDrop.Location = New System.Drawing.Point(327, 75)
        Me.ComboUnitPressureDrop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitPressureDrop.Name = "ComboUnitPressureDrop"
        Me.ComboUnitPressureDrop.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitPressureDrop.TabIndex = 3
        Me.ComboUnitPressureDrop.Tag = "object=Units property=Unit_WaterPressureDrop"
        '
        'ComboUnitEnergy
        '
        Me.ComboUnitEnergy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitEnergy.FormattingEnabled = True
        Me.ComboUnitEnergy.Location = New System.Drawing.Point(654, 80)
        Me.ComboUnitEnergy.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitEnergy.Name = "ComboUnitEnergy"
        Me.ComboUnitEnergy.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitEnergy.TabIndex = 2
        Me.ComboUnitEnergy.Tag = "object=Units property=Unit_Energy"
        '
        'ComboUnitPower
        '
        Me.ComboUnitPower.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitPower.FormattingEnabled = True
        Me.ComboUnitPower.Location = New System.Drawing.Point(654, 38)
        Me.ComboUnitPower.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitPower.Name = "ComboUnitPower"
        Me.ComboUnitPower.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitPower.TabIndex = 1
        Me.ComboUnitPower.Tag = "object=Units property=Unit_Power"
        '
        'LabelDensity
        '
        Me.LabelDensity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDensity.Location = New System.Drawing.Point(8, 206)
        Me.LabelDensity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDensity.Name = "LabelDensity"
        Me.LabelDensity.Size = New System.Drawing.Size(218, 34)
        Me.LabelDensity.TabIndex = 74
        Me.LabelDensity.Text = "Πυκνότητα"
        Me.LabelDensity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelThermalResistance
        '
        Me.LabelThermalResistance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelThermalResistance.Location = New System.Drawing.Point(8, 34)
        Me.LabelThermalResistance.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelThermalResistance.Name = "LabelThermalResistance"
        Me.LabelThermalResistance.Size = New System.Drawing.Size(252, 34)
        Me.LabelThermalResistance.TabIndex = 73
        Me.LabelThermalResistance.Text = "Θερμική αντίσταση"
        Me.LabelThermalResistance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelWeightPerAreaUnit
        '
        Me.labelWeightPerAreaUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWeightPerAreaUnit.Location = New System.Drawing.Point(8, 165)
        Me.labelWeightPerAreaUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWeightPerAreaUnit.Name = "labelWeightPerAreaUnit"
        Me.labelWeightPerAreaUnit.Size = New System.Drawing.Size(218, 34)
        Me.labelWeightPerAreaUnit.TabIndex = 71
        Me.labelWeightPerAreaUnit.Text = "Βάρος επιφάνειας"
        Me.labelWeightPerAreaUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelWeightUnit
        '
        Me.labelWeightUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWeightUnit.Location = New System.Drawing.Point(8, 77)
        Me.labelWeightUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWeightUnit.Name = "labelWeightUnit"
        Me.labelWeightUnit.Size = New System.Drawing.Size(218, 34)
        Me.labelWeightUnit.TabIndex = 70
        Me.labelWeightUnit.Text = "Βάρος"
        Me.labelWeightUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelThermalTransmittanceUnit
        '
        Me.labelThermalTransmittanceUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelThermalTransmittanceUnit.Location = New System.Drawing.Point(8, 34)
        Me.labelThermalTransmittanceUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelThermalTransmittanceUnit.Name = "labelThermalTransmittanceUnit"
        Me.labelThermalTransmittanceUnit.Size = New System.Drawing.Size(252, 34)
        Me.labelThermalTransmittanceUnit.TabIndex = 69
        Me.labelThermalTransmittanceUnit.Text = "Θερμοπερατότητα"
        Me.labelThermalTransmittanceUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelAirFlowUnit
        '
        Me.labelAirFlowUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAirFlowUnit.Location = New System.Drawing.Point(8, 35)
        Me.labelAirFlowUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAirFlowUnit.Name = "labelAirFlowUnit"
        Me.labelAirFlowUnit.Size = New System.Drawing.Size(218, 34)
        Me.labelAirFlowUnit.TabIndex = 68
        Me.labelAirFlowUnit.Text = "Παροχή αέρα"
        Me.labelAirFlowUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelLengthUnit
        '
        Me.labelLengthUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelLengthUnit.Location = New System.Drawing.Point(9, 34)
        Me.labelLengthUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLengthUnit.Name = "labelLengthUnit"
        Me.labelLengthUnit.Size = New System.Drawing.Size(252, 34)
        Me.labelLengthUnit.TabIndex = 66
        Me.labelLengthUnit.Text = "Μήκος"
        Me.labelLengthUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelWaterFlowUnit
        '
        Me.labelWaterFlowUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWaterFlowUnit.Location = New System.Drawing.Point(8, 34)
        Me.labelWaterFlowUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWaterFlowUnit.Name = "labelWaterFlowUnit"
        Me.labelWaterFlowUnit.Size = New System.Drawing.Size(230, 34)
        Me.labelWaterFlowUnit.TabIndex = 65
        Me.labelWaterFlowUnit.Text = "Κατακόρυφο"
        Me.labelWaterFlowUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelCurrencyUnit
        '
        Me.labelCurrencyUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCurrencyUnit.Location = New System.Drawing.Point(8, 125)
        Me.labelCurrencyUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCurrencyUnit.Name = "labelCurrencyUnit"
        Me.labelCurrencyUnit.Size = New System.Drawing.Size(218, 34)
        Me.labelCurrencyUnit.TabIndex = 64
        Me.labelCurrencyUnit.Text = "labelCurrencyUnit"
        Me.labelCurrencyUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labelCurrencyUnit.Visible = False
        '
        'labelTemperatureUnit
        '
        Me.labelTemperatureUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelTemperatureUnit.Location = New System.Drawing.Point(8, 34)
        Me.labelTemperatureUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelTemperatureUnit.Name = "labelTemperatureUnit"
        Me.labelTemperatureUnit.Size = New System.Drawing.Size(218, 34)
        Me.labelTemperatureUnit.TabIndex = 63
        Me.labelTemperatureUnit.Text = "Θερμοκρασία"
        Me.labelTemperatureUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelPressureDropUnit
        '
        Me.labelPressureDropUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPressureDropUnit.Location = New System.Drawing.Point(9, 75)
        Me.labelPressureDropUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPressureDropUnit.Name = "labelPressureDropUnit"
        Me.labelPressureDropUnit.Size = New System.Drawing.Size(228, 34)
        Me.labelPressureDropUnit.TabIndex = 62
        Me.labelPressureDropUnit.Text = "Πτώση πίεσης"
        Me.labelPressureDropUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelFrictionLossUnit
        '
        Me.labelFrictionLossUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelFrictionLossUnit.Location = New System.Drawing.Point(9, 118)
        Me.labelFrictionLossUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelFrictionLossUnit.Name = "labelFrictionLossUnit"
        Me.labelFrictionLossUnit.Size = New System.Drawing.Size(228, 34)
        Me.labelFrictionLossUnit.TabIndex = 61
        Me.labelFrictionLossUnit.Text = "Απώλειες τριβών"
        Me.labelFrictionLossUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelEnergyUnit
        '
        Me.labelEnergyUnit.Location = New System.Drawing.Point(466, 82)
        Me.labelEnergyUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelEnergyUnit.Name = "labelEnergyUnit"
        Me.labelEnergyUnit.Size = New System.Drawing.Size(188, 34)
        Me.labelEnergyUnit.TabIndex = 60
        Me.labelEnergyUnit.Text = "Ενέργεια"
        Me.labelEnergyUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelPowerUnit
        '
        Me.labelPowerUnit.Location = New System.Drawing.Point(466, 40)
        Me.labelPowerUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPowerUnit.Name = "labelPowerUnit"
        Me.labelPowerUnit.Size = New System.Drawing.Size(188, 34)
        Me.labelPowerUnit.TabIndex = 59
        Me.labelPowerUnit.Text = "Ισχύς"
        Me.labelPowerUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelArea
        '
        Me.LabelArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelArea.Location = New System.Drawing.Point(9, 118)
        Me.LabelArea.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelArea.Name = "LabelArea"
        Me.LabelArea.Size = New System.Drawing.Size(252, 34)
        Me.LabelArea.TabIndex = 77
        Me.LabelArea.Text = "Επιφάνεια"
        Me.LabelArea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDimensionsUnit
        '
        Me.LabelDimensionsUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDimensionsUnit.Location = New System.Drawing.Point(9, 77)
        Me.LabelDimensionsUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDimensionsUnit.Name = "LabelDimensionsUnit"
        Me.LabelDimensionsUnit.Size = New System.Drawing.Size(252, 34)
        Me.LabelDimensionsUnit.TabIndex = 79
        Me.LabelDimensionsUnit.Text = "Διαστάσεις"
        Me.LabelDimensionsUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboUnitHeatTransfer
        '
        Me.ComboUnitHeatTransfer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitHeatTransfer.FormattingEnabled = True
        Me.ComboUnitHeatTransfer.Location = New System.Drawing.Point(364, 117)
        Me.ComboUnitHeatTransfer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitHeatTransfer.Name = "ComboUnitHeatTransfer"
        Me.ComboUnitHeatTransfer.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitHeatTransfer.TabIndex = 80
        Me.ComboUnitHeatTransfer.Tag = "object=Units property=Unit_HeatTransfer"
        '
        'LabelHeatTransferUnit
        '
        Me.LabelHeatTransferUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeatTransferUnit.Location = New System.Drawing.Point(8, 118)
        Me.LabelHeatTransferUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHeatTransferUnit.Name = "LabelHeatTransferUnit"
        Me.LabelHeatTransferUnit.Size = New System.Drawing.Size(252, 34)
        Me.LabelHeatTransferUnit.TabIndex = 81
        Me.LabelHeatTransferUnit.Text = "Μεταφορά θερμότητας"
        Me.LabelHeatTransferUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboUnitLinearThermalTransmittance
        '
        Me.ComboUnitLinearThermalTransmittance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitLinearThermalTransmittance.FormattingEnabled = True
        Me.ComboUnitLinearThermalTransmittance.Location = New System.Drawing.Point(364, 77)
        Me.ComboUnitLinearThermalTransmittance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitLinearThermalTransmittance.Name = "ComboUnitLinearThermalTransmittance"
        Me.ComboUnitLinearThermalTransmittance.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitLinearThermalTransmittance.TabIndex = 82
        Me.ComboUnitLinearThermalTransmittance.Tag = "object=Units property=Unit_LinearThermalTransmittance"
        '
        'LabelLinearThermalTransmittanceUnit
        '
        Me.LabelLinearThermalTransmittanceUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLinearThermalTransmittanceUnit.Location = New System.Drawing.Point(8, 77)
        Me.LabelLinearThermalTransmittanceUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLinearThermalTransmittanceUnit.Name = "LabelLinearThermalTransmittanceUnit"
        Me.LabelLinearThermalTransmittanceUnit.Size = New System.Drawing.Size(252, 34)
        Me.LabelLinearThermalTransmittanceUnit.TabIndex = 83
        Me.LabelLinearThermalTransmittanceUnit.Text = "Γραμμική θερμοπερατότητα"
        Me.LabelLinearThermalTransmittanceUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupSystem
        '
        Me.groupSystem.Controls.Add(Me.optUSystem_UserDefined)
        Me.groupSystem.Controls.Add(Me.optUSystem_English)
        Me.groupSystem.Controls.Add(Me.optUSystem_Metric)
        Me.groupSystem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupSystem.Location = New System.Drawing.Point(8, 8)
        Me.groupSystem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSystem.Name = "groupSystem"
        Me.groupSystem.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSystem.Size = New System.Drawing.Size(412, 148)
        Me.groupSystem.TabIndex = 84
        Me.groupSystem.TabStop = False
        Me.groupSystem.Text = "groupUnitSystem"
        '
        'optUSystem_UserDefined
        '
        Me.optUSystem_UserDefined.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUSystem_UserDefined.Location = New System.Drawing.Point(9, 105)
        Me.optUSystem_UserDefined.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optUSystem_UserDefined.Name = "optUSystem_UserDefined"
        Me.optUSystem_UserDefined.Size = New System.Drawing.Size(381, 34)
        Me.optUSystem_UserDefined.TabIndex = 2
        Me.optUSystem_UserDefined.TabStop = True
        Me.optUSystem_UserDefined.Tag = "object=Units property=UnitSystem value=2"
        Me.optUSystem_UserDefined.Text = "Από το χρήστη"
        Me.optUSystem_UserDefined.UseVisualStyleBackColor = True
        '
        'optUSystem_English
        '
        Me.optUSystem_English.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUSystem_English.Location = New System.Drawing.Point(9, 68)
        Me.optUSystem_English.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optUSystem_English.Name = "optUSystem_English"
        Me.optUSystem_English.Size = New System.Drawing.Size(381, 34)
        Me.optUSystem_English.TabIndex = 1
        Me.optUSystem_English.TabStop = True
        Me.optUSystem_English.Tag = "object=Units property=UnitSystem value=1"
        Me.optUSystem_English.Text = "Αγγλικό (PI)"
        Me.optUSystem_English.UseVisualStyleBackColor = True
        '
        'optUSystem_Metric
        '
        Me.optUSystem_Metric.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUSystem_Metric.Location = New System.Drawing.Point(9, 34)
        Me.optUSystem_Metric.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optUSystem_Metric.Name = "optUSystem_Metric"
        Me.optUSystem_Metric.Size = New System.Drawing.Size(381, 34)
        Me.optUSystem_Metric.TabIndex = 0
        Me.optUSystem_Metric.TabStop = True
        Me.optUSystem_Metric.Tag = "object=Units property=UnitSystem value=0"
        Me.optUSystem_Metric.Text = "Μετρικό (SI)"
        Me.optUSystem_Metric.UseVisualStyleBackColor = True
        '
        'label_VolumeUnits
        '
        Me.label_VolumeUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label_VolumeUnits.Location = New System.Drawing.Point(9, 160)
        Me.label_VolumeUnits.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_VolumeUnits.Name = "label_VolumeUnits"
        Me.label_VolumeUnits.Size = New System.Drawing.Size(252, 34)
        Me.label_VolumeUnits.TabIndex = 86
        Me.label_VolumeUnits.Text = "Ογκος"
        Me.label_VolumeUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboUnitCircuitWaterFlow
        '
        Me.ComboUnitCircuitWaterFlow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitCircuitWaterFlow.FormattingEnabled = True
        Me.ComboUnitCircuitWaterFlow.Location = New System.Drawing.Point(327, 75)
        Me.ComboUnitCircuitWaterFlow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitCircuitWaterFlow.Name = "ComboUnitCircuitWaterFlow"
        Me.ComboUnitCircuitWaterFlow.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitCircuitWaterFlow.TabIndex = 87
        Me.ComboUnitCircuitWaterFlow.Tag = "object=Units property=Unit_CircuitWaterFlowRate"
        '
        'labelCircuitWaterFlow
        '
        Me.labelCircuitWaterFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCircuitWaterFlow.Location = New System.Drawing.Point(8, 77)
        Me.labelCircuitWaterFlow.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCircuitWaterFlow.Name = "labelCircuitWaterFlow"
        Me.labelCircuitWaterFlow.Size = New System.Drawing.Size(230, 34)
        Me.labelCircuitWaterFlow.TabIndex = 88
        Me.labelCircuitWaterFlow.Text = "Κυκλώματα"
        Me.labelCircuitWaterFlow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupGeometry
        '
        Me.groupGeometry.Controls.Add(Me.labelSymbol19a)
        Me.groupGeometry.Controls.Add(Me.labelCapacity)
        Me.groupGeometry.Controls.Add(Me.labelSymbol19b)
        Me.groupGeometry.Controls.Add(Me.labelUnitVolume)
        Me.groupGeometry.Controls.Add(Me.labelUnitArea)
        Me.groupGeometry.Controls.Add(Me.labelSymbol101)
        Me.groupGeometry.Controls.Add(Me.labelUnitDimensions)
        Me.groupGeometry.Controls.Add(Me.ComboUnitCapacity)
        Me.groupGeometry.Controls.Add(Me.labelSymbol20)
        Me.groupGeometry.Controls.Add(Me.labelSymbol19)
        Me.groupGeometry.Controls.Add(Me.labelLengthUnit)
        Me.groupGeometry.Controls.Add(Me.ComboUnitLength)
        Me.groupGeometry.Controls.Add(Me.label_VolumeUnits)
        Me.groupGeometry.Controls.Add(Me.LabelArea)
        Me.groupGeometry.Controls.Add(Me.LabelDimensionsUnit)
        Me.groupGeometry.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupGeometry.Location = New System.Drawing.Point(8, 603)
        Me.groupGeometry.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupGeometry.Name = "groupGeometry"
        Me.groupGeometry.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupGeometry.Size = New System.Drawing.Size(558, 255)
        Me.groupGeometry.TabIndex = 89
        Me.groupGeometry.TabStop = False
        Me.groupGeometry.Text = "Γεωμετρία"
        '
        'labelSymbol19a
        '
        Me.labelSymbol19a.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol19a.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol19a.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol19a.Location = New System.Drawing.Point(261, 78)
        Me.labelSymbol19a.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol19a.Name = "labelSymbol19a"
        Me.labelSymbol19a.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol19a.TabIndex = 178
        Me.labelSymbol19a.Tag = ""
        Me.labelSymbol19a.Text = "H*W*D"
        Me.labelSymbol19a.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelCapacity
        '
        Me.labelCapacity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCapacity.Location = New System.Drawing.Point(9, 214)
        Me.labelCapacity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCapacity.Name = "labelCapacity"
        Me.labelCapacity.Size = New System.Drawing.Size(218, 34)
        Me.labelCapacity.TabIndex = 173
        Me.labelCapacity.Text = "Χωρητικότητα"
        Me.labelCapacity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbol19b
        '
        Me.labelSymbol19b.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol19b.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol19b.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol19b.Location = New System.Drawing.Point(261, 34)
        Me.labelSymbol19b.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol19b.Name = "labelSymbol19b"
        Me.labelSymbol19b.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol19b.TabIndex = 177
        Me.labelSymbol19b.Tag = ""
        Me.labelSymbol19b.Text = "L"
        Me.labelSymbol19b.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitVolume
        '
        Me.labelUnitVolume.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labelUnitVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitVolume.Location = New System.Drawing.Point(364, 162)
        Me.labelUnitVolume.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitVolume.Name = "labelUnitVolume"
        Me.labelUnitVolume.Size = New System.Drawing.Size(179, 31)
        Me.labelUnitVolume.TabIndex = 176
        Me.labelUnitVolume.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitArea
        '
        Me.labelUnitArea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labelUnitArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitArea.Location = New System.Drawing.Point(364, 120)
        Me.labelUnitArea.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitArea.Name = "labelUnitArea"
        Me.labelUnitArea.Size = New System.Drawing.Size(179, 31)
        Me.labelUnitArea.TabIndex = 175
        Me.labelUnitArea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbol101
        '
        Me.labelSymbol101.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol101.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol101.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol101.Location = New System.Drawing.Point(264, 212)
        Me.labelSymbol101.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol101.Name = "labelSymbol101"
        Me.labelSymbol101.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol101.TabIndex = 171
        Me.labelSymbol101.Tag = ""
        Me.labelSymbol101.Text = "V"
        Me.labelSymbol101.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitDimensions
        '
        Me.labelUnitDimensions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labelUnitDimensions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitDimensions.Location = New System.Drawing.Point(364, 78)
        Me.labelUnitDimensions.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitDimensions.Name = "labelUnitDimensions"
        Me.labelUnitDimensions.Size = New System.Drawing.Size(179, 31)
        Me.labelUnitDimensions.TabIndex = 96
        Me.labelUnitDimensions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboUnitCapacity
        '
        Me.ComboUnitCapacity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitCapacity.FormattingEnabled = True
        Me.ComboUnitCapacity.Location = New System.Drawing.Point(364, 214)
        Me.ComboUnitCapacity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitCapacity.Name = "ComboUnitCapacity"
        Me.ComboUnitCapacity.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitCapacity.TabIndex = 169
        Me.ComboUnitCapacity.Tag = "object=Units property=Unit_Capacity"
        '
        'labelSymbol20
        '
        Me.labelSymbol20.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol20.Location = New System.Drawing.Point(261, 158)
        Me.labelSymbol20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol20.Name = "labelSymbol20"
        Me.labelSymbol20.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol20.TabIndex = 174
        Me.labelSymbol20.Tag = ""
        Me.labelSymbol20.Text = "V"
        Me.labelSymbol20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol19
        '
        Me.labelSymbol19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol19.Location = New System.Drawing.Point(261, 117)
        Me.labelSymbol19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol19.Name = "labelSymbol19"
        Me.labelSymbol19.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol19.TabIndex = 173
        Me.labelSymbol19.Tag = ""
        Me.labelSymbol19.Text = "Α"
        Me.labelSymbol19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupConstructionTypeThermalProperties
        '
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.labelSymbol21)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.labelHeatCapacity)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.ComboUnitHeatCapacityPerArea)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.labelSymbol15)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.labelHeatFlowRate)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.ComboUnitHeatFlowRate)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.labelSymbol13)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.labelSymbol12)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.labelSymbol11)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.labelThermalTransmittanceUnit)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.ComboUnitThermalTransmittance)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.LabelHeatTransferUnit)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.LabelLinearThermalTransmittanceUnit)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.ComboUnitLinearThermalTransmittance)
        Me.groupConstructionTypeThermalProperties.Controls.Add(Me.ComboUnitHeatTransfer)
        Me.groupConstructionTypeThermalProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupConstructionTypeThermalProperties.Location = New System.Drawing.Point(8, 166)
        Me.groupConstructionTypeThermalProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupConstructionTypeThermalProperties.Name = "groupConstructionTypeThermalProperties"
        Me.groupConstructionTypeThermalProperties.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupConstructionTypeThermalProperties.Size = New System.Drawing.Size(558, 246)
        Me.groupConstructionTypeThermalProperties.TabIndex = 90
        Me.groupConstructionTypeThermalProperties.TabStop = False
        Me.groupConstructionTypeThermalProperties.Text = "Θερμικές ιδιότητες δομικού στοιχείου"
        '
        'labelSymbol21
        '
        Me.labelSymbol21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol21.Location = New System.Drawing.Point(264, 160)
        Me.labelSymbol21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol21.Name = "labelSymbol21"
        Me.labelSymbol21.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol21.TabIndex = 178
        Me.labelSymbol21.Tag = ""
        Me.labelSymbol21.Text = "cm"
        Me.labelSymbol21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelHeatCapacity
        '
        Me.labelHeatCapacity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelHeatCapacity.Location = New System.Drawing.Point(8, 160)
        Me.labelHeatCapacity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelHeatCapacity.Name = "labelHeatCapacity"
        Me.labelHeatCapacity.Size = New System.Drawing.Size(252, 34)
        Me.labelHeatCapacity.TabIndex = 177
        Me.labelHeatCapacity.Text = "Θερμοχωρητικοτητα"
        Me.labelHeatCapacity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboUnitHeatCapacityPerArea
        '
        Me.ComboUnitHeatCapacityPerArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitHeatCapacityPerArea.FormattingEnabled = True
        Me.ComboUnitHeatCapacityPerArea.Location = New System.Drawing.Point(364, 158)
        Me.ComboUnitHeatCapacityPerArea.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitHeatCapacityPerArea.Name = "ComboUnitHeatCapacityPerArea"
        Me.ComboUnitHeatCapacityPerArea.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitHeatCapacityPerArea.TabIndex = 176
        Me.ComboUnitHeatCapacityPerArea.Tag = "object=Units property=Unit_HeatCapacityPerArea"
        '
        'labelSymbol15
        '
        Me.labelSymbol15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol15.Location = New System.Drawing.Point(264, 203)
        Me.labelSymbol15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol15.Name = "labelSymbol15"
        Me.labelSymbol15.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol15.TabIndex = 175
        Me.labelSymbol15.Tag = ""
        Me.labelSymbol15.Text = "q"
        Me.labelSymbol15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelHeatFlowRate
        '
        Me.labelHeatFlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelHeatFlowRate.Location = New System.Drawing.Point(8, 202)
        Me.labelHeatFlowRate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelHeatFlowRate.Name = "labelHeatFlowRate"
        Me.labelHeatFlowRate.Size = New System.Drawing.Size(252, 34)
        Me.labelHeatFlowRate.TabIndex = 174
        Me.labelHeatFlowRate.Text = "Θερμική ροή"
        Me.labelHeatFlowRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboUnitHeatFlowRate
        '
        Me.ComboUnitHeatFlowRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitHeatFlowRate.FormattingEnabled = True
        Me.ComboUnitHeatFlowRate.Location = New System.Drawing.Point(364, 202)
        Me.ComboUnitHeatFlowRate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitHeatFlowRate.Name = "ComboUnitHeatFlowRate"
        Me.ComboUnitHeatFlowRate.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitHeatFlowRate.TabIndex = 173
        Me.ComboUnitHeatFlowRate.Tag = "object=Units property=Unit_HeatFlowRate"
        '
        'labelSymbol13
        '
        Me.labelSymbol13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol13.Location = New System.Drawing.Point(264, 118)
        Me.labelSymbol13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol13.Name = "labelSymbol13"
        Me.labelSymbol13.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol13.TabIndex = 171
        Me.labelSymbol13.Tag = ""
        Me.labelSymbol13.Text = "H"
        Me.labelSymbol13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol12
        '
        Me.labelSymbol12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol12.Location = New System.Drawing.Point(264, 77)
        Me.labelSymbol12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol12.Name = "labelSymbol12"
        Me.labelSymbol12.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol12.TabIndex = 170
        Me.labelSymbol12.Tag = ""
        Me.labelSymbol12.Text = "Ψ"
        Me.labelSymbol12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol11
        '
        Me.labelSymbol11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol11.Location = New System.Drawing.Point(264, 35)
        Me.labelSymbol11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol11.Name = "labelSymbol11"
        Me.labelSymbol11.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol11.TabIndex = 169
        Me.labelSymbol11.Tag = ""
        Me.labelSymbol11.Text = "U"
        Me.labelSymbol11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupConstructionMaterialThermalProperties
        '
        Me.groupConstructionMaterialThermalProperties.Controls.Add(Me.labelSymbol14)
        Me.groupConstructionMaterialThermalProperties.Controls.Add(Me.LabelSpecificHeat)
        Me.groupConstructionMaterialThermalProperties.Controls.Add(Me.ComboUnitSpecificHeat)
        Me.groupConstructionMaterialThermalProperties.Controls.Add(Me.labelSymbol18)
        Me.groupConstructionMaterialThermalProperties.Controls.Add(Me.labelSymbol17)
        Me.groupConstructionMaterialThermalProperties.Controls.Add(Me.ComboUnitThermalConductivity)
        Me.groupConstructionMaterialThermalProperties.Controls.Add(Me.labelThermalConductivity)
        Me.groupConstructionMaterialThermalProperties.Controls.Add(Me.ComboUnitThermalResistance)
        Me.groupConstructionMaterialThermalProperties.Controls.Add(Me.LabelThermalResistance)
        Me.groupConstructionMaterialThermalProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupConstructionMaterialThermalProperties.Location = New System.Drawing.Point(8, 420)
        Me.groupConstructionMaterialThermalProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupConstructionMaterialThermalProperties.Name = "groupConstructionMaterialThermalProperties"
        Me.groupConstructionMaterialThermalProperties.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupConstructionMaterialThermalProperties.Size = New System.Drawing.Size(558, 175)
        Me.groupConstructionMaterialThermalProperties.TabIndex = 91
        Me.groupConstructionMaterialThermalProperties.TabStop = False
        Me.groupConstructionMaterialThermalProperties.Text = "Ιδιότητες δομικού υλικού"
        '
        'labelSymbol14
        '
        Me.labelSymbol14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol14.Location = New System.Drawing.Point(264, 123)
        Me.labelSymbol14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol14.Name = "labelSymbol14"
        Me.labelSymbol14.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol14.TabIndex = 175
        Me.labelSymbol14.Tag = ""
        Me.labelSymbol14.Text = "cp"
        Me.labelSymbol14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSpecificHeat
        '
        Me.LabelSpecificHeat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelSpecificHeat.Location = New System.Drawing.Point(8, 123)
        Me.LabelSpecificHeat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSpecificHeat.Name = "LabelSpecificHeat"
        Me.LabelSpecificHeat.Size = New System.Drawing.Size(252, 34)
        Me.LabelSpecificHeat.TabIndex = 174
        Me.LabelSpecificHeat.Text = "Ειδική θερμότητα"
        Me.LabelSpecificHeat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboUnitSpecificHeat
        '
        Me.ComboUnitSpecificHeat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitSpecificHeat.FormattingEnabled = True
        Me.ComboUnitSpecificHeat.Location = New System.Drawing.Point(364, 122)
        Me.ComboUnitSpecificHeat.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitSpecificHeat.Name = "ComboUnitSpecificHeat"
        Me.ComboUnitSpecificHeat.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitSpecificHeat.TabIndex = 173
        Me.ComboUnitSpecificHeat.Tag = "object=Units property=Unit_SpecificHeat"
        '
        'labelSymbol18
        '
        Me.labelSymbol18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol18.Location = New System.Drawing.Point(264, 77)
        Me.labelSymbol18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol18.Name = "labelSymbol18"
        Me.labelSymbol18.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol18.TabIndex = 172
        Me.labelSymbol18.Tag = ""
        Me.labelSymbol18.Text = "λ"
        Me.labelSymbol18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol17
        '
        Me.labelSymbol17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol17.Location = New System.Drawing.Point(264, 35)
        Me.labelSymbol17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol17.Name = "labelSymbol17"
        Me.labelSymbol17.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol17.TabIndex = 171
        Me.labelSymbol17.Tag = ""
        Me.labelSymbol17.Text = "R"
        Me.labelSymbol17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboUnitThermalConductivity
        '
        Me.ComboUnitThermalConductivity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitThermalConductivity.FormattingEnabled = True
        Me.ComboUnitThermalConductivity.Location = New System.Drawing.Point(364, 77)
        Me.ComboUnitThermalConductivity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitThermalConductivity.Name = "ComboUnitThermalConductivity"
        Me.ComboUnitThermalConductivity.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitThermalConductivity.TabIndex = 74
        Me.ComboUnitThermalConductivity.Tag = "object=Units property=Unit_ThermalConductivity"
        '
        'labelThermalConductivity
        '
        Me.labelThermalConductivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelThermalConductivity.Location = New System.Drawing.Point(8, 77)
        Me.labelThermalConductivity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelThermalConductivity.Name = "labelThermalConductivity"
        Me.labelThermalConductivity.Size = New System.Drawing.Size(252, 34)
        Me.labelThermalConductivity.TabIndex = 75
        Me.labelThermalConductivity.Text = "Θερμική αγωγιμότητα"
        Me.labelThermalConductivity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupOtherPhysicalProperties
        '
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelSymbol10)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelVelocityUnit)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.ComboUnitVelocity)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelSymbol8a)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.LabelViscocity)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.ComboUnitViscocity)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelSymbol8)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelSymbol7)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelSymbol6)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelSymbol5)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelWeightUnit)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelWeightPerAreaUnit)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.LabelDensity)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.ComboUnitWeight)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.ComboUnitWeightPerArea)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.ComboUnitDensity)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.labelTemperatureUnit)
        Me.groupOtherPhysicalProperties.Controls.Add(Me.ComboUnitTemperature)
        Me.groupOtherPhysicalProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupOtherPhysicalProperties.Location = New System.Drawing.Point(592, 497)
        Me.groupOtherPhysicalProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupOtherPhysicalProperties.Name = "groupOtherPhysicalProperties"
        Me.groupOtherPhysicalProperties.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupOtherPhysicalProperties.Size = New System.Drawing.Size(520, 291)
        Me.groupOtherPhysicalProperties.TabIndex = 92
        Me.groupOtherPhysicalProperties.TabStop = False
        Me.groupOtherPhysicalProperties.Text = "Φυσικές ιδιότητες"
        '
        'labelSymbol10
        '
        Me.labelSymbol10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol10.Location = New System.Drawing.Point(226, 118)
        Me.labelSymbol10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol10.Name = "labelSymbol10"
        Me.labelSymbol10.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol10.TabIndex = 174
        Me.labelSymbol10.Tag = ""
        Me.labelSymbol10.Text = "v"
        Me.labelSymbol10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelVelocityUnit
        '
        Me.labelVelocityUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelVelocityUnit.Location = New System.Drawing.Point(8, 118)
        Me.labelVelocityUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelVelocityUnit.Name = "labelVelocityUnit"
        Me.labelVelocityUnit.Size = New System.Drawing.Size(218, 34)
        Me.labelVelocityUnit.TabIndex = 173
        Me.labelVelocityUnit.Text = "Ταχύτητα"
        Me.labelVelocityUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboUnitVelocity
        '
        Me.ComboUnitVelocity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitVelocity.FormattingEnabled = True
        Me.ComboUnitVelocity.Location = New System.Drawing.Point(327, 117)
        Me.ComboUnitVelocity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitVelocity.Name = "ComboUnitVelocity"
        Me.ComboUnitVelocity.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitVelocity.TabIndex = 172
        Me.ComboUnitVelocity.Tag = "object=Units property=Unit_Velocity"
        '
        'labelSymbol8a
        '
        Me.labelSymbol8a.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol8a.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol8a.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol8a.Location = New System.Drawing.Point(226, 248)
        Me.labelSymbol8a.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol8a.Name = "labelSymbol8a"
        Me.labelSymbol8a.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol8a.TabIndex = 171
        Me.labelSymbol8a.Tag = ""
        Me.labelSymbol8a.Text = "v"
        Me.labelSymbol8a.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelViscocity
        '
        Me.LabelViscocity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelViscocity.Location = New System.Drawing.Point(8, 246)
        Me.LabelViscocity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelViscocity.Name = "LabelViscocity"
        Me.LabelViscocity.Size = New System.Drawing.Size(218, 34)
        Me.LabelViscocity.TabIndex = 170
        Me.LabelViscocity.Text = "Κινηματικό Ιξώδες"
        Me.LabelViscocity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboUnitViscocity
        '
        Me.ComboUnitViscocity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitViscocity.FormattingEnabled = True
        Me.ComboUnitViscocity.Location = New System.Drawing.Point(327, 245)
        Me.ComboUnitViscocity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitViscocity.Name = "ComboUnitViscocity"
        Me.ComboUnitViscocity.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitViscocity.TabIndex = 169
        Me.ComboUnitViscocity.Tag = "object=Units property=Unit_KinematicViscocity"
        '
        'labelSymbol8
        '
        Me.labelSymbol8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol8.Location = New System.Drawing.Point(226, 208)
        Me.labelSymbol8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol8.Name = "labelSymbol8"
        Me.labelSymbol8.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol8.TabIndex = 168
        Me.labelSymbol8.Tag = ""
        Me.labelSymbol8.Text = "ρ"
        Me.labelSymbol8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol7
        '
        Me.labelSymbol7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol7.Location = New System.Drawing.Point(226, 166)
        Me.labelSymbol7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol7.Name = "labelSymbol7"
        Me.labelSymbol7.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol7.TabIndex = 167
        Me.labelSymbol7.Tag = ""
        Me.labelSymbol7.Text = "w"
        Me.labelSymbol7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol6
        '
        Me.labelSymbol6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol6.Location = New System.Drawing.Point(226, 78)
        Me.labelSymbol6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol6.Name = "labelSymbol6"
        Me.labelSymbol6.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol6.TabIndex = 166
        Me.labelSymbol6.Tag = ""
        Me.labelSymbol6.Text = "W"
        Me.labelSymbol6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol5
        '
        Me.labelSymbol5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol5.Location = New System.Drawing.Point(226, 37)
        Me.labelSymbol5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol5.Name = "labelSymbol5"
        Me.labelSymbol5.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol5.TabIndex = 165
        Me.labelSymbol5.Tag = ""
        Me.labelSymbol5.Text = "θ"
        Me.labelSymbol5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupWaterFlow
        '
        Me.groupWaterFlow.Controls.Add(Me.labelSymbol4)
        Me.groupWaterFlow.Controls.Add(Me.labelSymbol3)
        Me.groupWaterFlow.Controls.Add(Me.labelWaterFlowUnit)
        Me.groupWaterFlow.Controls.Add(Me.ComboUnitWaterFlow)
        Me.groupWaterFlow.Controls.Add(Me.labelCircuitWaterFlow)
        Me.groupWaterFlow.Controls.Add(Me.ComboUnitCircuitWaterFlow)
        Me.groupWaterFlow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupWaterFlow.Location = New System.Drawing.Point(592, 358)
        Me.groupWaterFlow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWaterFlow.Name = "groupWaterFlow"
        Me.groupWaterFlow.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWaterFlow.Size = New System.Drawing.Size(520, 131)
        Me.groupWaterFlow.TabIndex = 93
        Me.groupWaterFlow.TabStop = False
        Me.groupWaterFlow.Text = "Παροχή νερού"
        '
        'labelSymbol4
        '
        Me.labelSymbol4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol4.Location = New System.Drawing.Point(226, 78)
        Me.labelSymbol4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol4.Name = "labelSymbol4"
        Me.labelSymbol4.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol4.TabIndex = 166
        Me.labelSymbol4.Tag = ""
        Me.labelSymbol4.Text = "G"
        Me.labelSymbol4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol3
        '
        Me.labelSymbol3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol3.Location = New System.Drawing.Point(225, 37)
        Me.labelSymbol3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol3.Name = "labelSymbol3"
        Me.labelSymbol3.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol3.TabIndex = 165
        Me.labelSymbol3.Tag = ""
        Me.labelSymbol3.Text = "G"
        Me.labelSymbol3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupPressure
        '
        Me.groupPressure.Controls.Add(Me.labelPressure)
        Me.groupPressure.Controls.Add(Me.LabelSymbol102)
        Me.groupPressure.Controls.Add(Me.ComboUnitPressure)
        Me.groupPressure.Controls.Add(Me.labelSymbol2)
        Me.groupPressure.Controls.Add(Me.labelSymbol1)
        Me.groupPressure.Controls.Add(Me.ComboUnitPressureDrop)
        Me.groupPressure.Controls.Add(Me.ComboUnitFrictionLoss)
        Me.groupPressure.Controls.Add(Me.labelFrictionLossUnit)
        Me.groupPressure.Controls.Add(Me.labelPressureDropUnit)
        Me.groupPressure.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupPressure.Location = New System.Drawing.Point(592, 166)
        Me.groupPressure.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupPressure.Name = "groupPressure"
        Me.groupPressure.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupPressure.Size = New System.Drawing.Size(520, 183)
        Me.groupPressure.TabIndex = 94
        Me.groupPressure.TabStop = False
        Me.groupPressure.Text = "Πτώση"
        '
        'labelPressure
        '
        Me.labelPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPressure.Location = New System.Drawing.Point(8, 32)
        Me.labelPressure.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPressure.Name = "labelPressure"
        Me.labelPressure.Size = New System.Drawing.Size(218, 34)
        Me.labelPressure.TabIndex = 177
        Me.labelPressure.Text = "Πίεση"
        Me.labelPressure.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSymbol102
        '
        Me.LabelSymbol102.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol102.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol102.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol102.Location = New System.Drawing.Point(226, 32)
        Me.LabelSymbol102.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol102.Name = "LabelSymbol102"
        Me.LabelSymbol102.Size = New System.Drawing.Size(92, 34)
        Me.LabelSymbol102.TabIndex = 176
        Me.LabelSymbol102.Tag = ""
        Me.LabelSymbol102.Text = "p"
        Me.LabelSymbol102.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboUnitPressure
        '
        Me.ComboUnitPressure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitPressure.FormattingEnabled = True
        Me.ComboUnitPressure.Location = New System.Drawing.Point(327, 34)
        Me.ComboUnitPressure.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitPressure.Name = "ComboUnitPressure"
        Me.ComboUnitPressure.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitPressure.TabIndex = 175
        Me.ComboUnitPressure.Tag = "object=Units property=Unit_Pressure"
        '
        'labelSymbol2
        '
        Me.labelSymbol2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol2.Location = New System.Drawing.Point(226, 118)
        Me.labelSymbol2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol2.Name = "labelSymbol2"
        Me.labelSymbol2.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol2.TabIndex = 164
        Me.labelSymbol2.Tag = ""
        Me.labelSymbol2.Text = "r"
        Me.labelSymbol2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol1
        '
        Me.labelSymbol1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol1.Location = New System.Drawing.Point(225, 77)
        Me.labelSymbol1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol1.Name = "labelSymbol1"
        Me.labelSymbol1.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol1.TabIndex = 163
        Me.labelSymbol1.Tag = ""
        Me.labelSymbol1.Text = "Δp"
        Me.labelSymbol1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupOtherProperties
        '
        Me.groupOtherProperties.Controls.Add(Me.LabelSymbol22)
        Me.groupOtherProperties.Controls.Add(Me.ComboUnitAirPressureDrop)
        Me.groupOtherProperties.Controls.Add(Me.labelAirPressureDrop)
        Me.groupOtherProperties.Controls.Add(Me.labelSymbol9)
        Me.groupOtherProperties.Controls.Add(Me.ComboUnitAirFlow)
        Me.groupOtherProperties.Controls.Add(Me.labelAirFlowUnit)
        Me.groupOtherProperties.Controls.Add(Me.labelCurrencyUnit)
        Me.groupOtherProperties.Controls.Add(Me.ComboUnitCurrency)
        Me.groupOtherProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupOtherProperties.Location = New System.Drawing.Point(592, 797)
        Me.groupOtherProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupOtherProperties.Name = "groupOtherProperties"
        Me.groupOtherProperties.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupOtherProperties.Size = New System.Drawing.Size(520, 192)
        Me.groupOtherProperties.TabIndex = 95
        Me.groupOtherProperties.TabStop = False
        Me.groupOtherProperties.Text = "Αλλες ιδιότητες"
        '
        'LabelSymbol22
        '
        Me.LabelSymbol22.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol22.Location = New System.Drawing.Point(226, 80)
        Me.LabelSymbol22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol22.Name = "LabelSymbol22"
        Me.LabelSymbol22.Size = New System.Drawing.Size(92, 34)
        Me.LabelSymbol22.TabIndex = 170
        Me.LabelSymbol22.Tag = ""
        Me.LabelSymbol22.Text = "Δp"
        Me.LabelSymbol22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboUnitAirPressureDrop
        '
        Me.ComboUnitAirPressureDrop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnitAirPressureDrop.FormattingEnabled = True
        Me.ComboUnitAirPressureDrop.Location = New System.Drawing.Point(327, 78)
        Me.ComboUnitAirPressureDrop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboUnitAirPressureDrop.Name = "ComboUnitAirPressureDrop"
        Me.ComboUnitAirPressureDrop.Size = New System.Drawing.Size(178, 28)
        Me.ComboUnitAirPressureDrop.TabIndex = 168
        Me.ComboUnitAirPressureDrop.Tag = "object=Units property=Unit_AirPressureDrop"
        '
        'labelAirPressureDrop
        '
        Me.labelAirPressureDrop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAirPressureDrop.Location = New System.Drawing.Point(8, 80)
        Me.labelAirPressureDrop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAirPressureDrop.Name = "labelAirPressureDrop"
        Me.labelAirPressureDrop.Size = New System.Drawing.Size(218, 34)
        Me.labelAirPressureDrop.TabIndex = 169
        Me.labelAirPressureDrop.Text = "Πτώσ πίεσης αέρα"
        Me.labelAirPressureDrop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbol9
        '
        Me.labelSymbol9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSymbol9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol9.Location = New System.Drawing.Point(226, 35)
        Me.labelSymbol9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbol9.Name = "labelSymbol9"
        Me.labelSymbol9.Size = New System.Drawing.Size(92, 34)
        Me.labelSymbol9.TabIndex = 167
        Me.labelSymbol9.Tag = ""
        Me.labelSymbol9.Text = "Q"
        Me.labelSymbol9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlUnits
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.groupOtherProperties)
        Me.Controls.Add(Me.groupPressure)
        Me.Controls.Add(Me.groupWaterFlow)
        Me.Controls.Add(Me.groupOtherPhysicalProperties)
        Me.Controls.Add(Me.groupConstructionMaterialThermalProperties)
        Me.Controls.Add(Me.groupConstructionTypeThermalProperties)
        Me.Controls.Add(Me.groupGeometry)
        Me.Controls.Add(Me.ComboUnitEnergy)
        Me.Controls.Add(Me.ComboUnitPower)
        Me.Controls.Add(Me.labelEnergyUnit)
        Me.Controls.Add(Me.labelPowerUnit)
        Me.Controls.Add(Me.groupSystem)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlUnits"
        Me.Size = New System.Drawing.Size(1148, 985)
        Me.groupSystem.ResumeLayout(False)
        Me.groupGeometry.ResumeLayout(False)
        Me.groupConstructionTypeThermalProperties.ResumeLayout(False)
        Me.groupConstructionMaterialThermalProperties.ResumeLayout(False)
        Me.groupOtherPhysicalProperties.ResumeLayout(False)
        Me.groupWaterFlow.ResumeLayout(False)
        Me.groupPressure.ResumeLayout(False)
        Me.groupOtherProperties.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboUnitDensity As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitWeightPerArea As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitWeight As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitLength As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitWaterFlow As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitAirFlow As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitThermalResistance As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitThermalTransmittance As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitTemperature As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitFrictionLoss As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitPressureDrop As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitEnergy As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnitPower As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDensity As System.Windows.Forms.Label
    Friend WithEvents LabelThermalResistance As System.Windows.Forms.Label
    Friend WithEvents labelWeightPerAreaUnit As System.Windows.Forms.Label
    Friend WithEvents labelWeightUnit As System.Windows.Forms.Label
    Friend WithEvents labelThermalTransmittanceUnit As System.Windows.Forms.Label
    Friend WithEvents labelAirFlowUnit As System.Windows.Forms.Label
    Friend WithEvents labelLengthUnit As System.Windows.Forms.Label
    Friend WithEvents labelCurrencyUnit As System.Windows.Forms.Label
    Friend WithEvents labelTemperatureUnit As System.Windows.Forms.Label
    Friend WithEvents labelPressureDropUnit As System.Windows.Forms.Label
    Friend WithEvents labelFrictionLossUnit As System.Windows.Forms.Label
    Friend WithEvents labelEnergyUnit As System.Windows.Forms.Label
    Friend WithEvents labelPowerUnit As System.Windows.Forms.Label
    Friend WithEvents LabelArea As System.Windows.Forms.Label
    Friend WithEvents LabelDimensionsUnit As System.Windows.Forms.Label
    Friend WithEvents ComboUnitHeatTransfer As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHeatTransferUnit As System.Windows.Forms.Label
    Friend WithEvents ComboUnitLinearThermalTransmittance As System.Windows.Forms.ComboBox
    Friend WithEvents LabelLinearThermalTransmittanceUnit As System.Windows.Forms.Label
    Friend WithEvents groupSystem As System.Windows.Forms.GroupBox
    Friend WithEvents optUSystem_UserDefined As System.Windows.Forms.RadioButton
    Friend WithEvents optUSystem_English As System.Windows.Forms.RadioButton
    Friend WithEvents optUSystem_Metric As System.Windows.Forms.RadioButton
    Friend WithEvents label_VolumeUnits As System.Windows.Forms.Label
    Friend WithEvents ComboUnitCircuitWaterFlow As System.Windows.Forms.ComboBox
    Friend WithEvents groupGeometry As System.Windows.Forms.GroupBox
    Friend WithEvents groupConstructionTypeThermalProperties As System.Windows.Forms.GroupBox
    Friend WithEvents groupConstructionMaterialThermalProperties As System.Windows.Forms.GroupBox
    Friend WithEvents groupOtherPhysicalProperties As System.Windows.Forms.GroupBox
    Friend WithEvents groupWaterFlow As System.Windows.Forms.GroupBox
    Friend WithEvents groupPressure As System.Windows.Forms.GroupBox
    Friend WithEvents groupOtherProperties As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbol2 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol1 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol8 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol7 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol6 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol5 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol9 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol13 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol12 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol11 As System.Windows.Forms.Label
    Friend WithEvents ComboUnitThermalConductivity As System.Windows.Forms.ComboBox
    Friend WithEvents labelThermalConductivity As System.Windows.Forms.Label
    Friend WithEvents labelHeatFlowRate As System.Windows.Forms.Label
    Friend WithEvents ComboUnitHeatFlowRate As System.Windows.Forms.ComboBox
    Friend WithEvents labelSymbol20 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol19 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol15 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol18 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol17 As System.Windows.Forms.Label
    Friend WithEvents labelSymbol21 As System.Windows.Forms.Label
    Friend WithEvents labelHeatCapacity As System.Windows.Forms.Label
    Friend WithEvents ComboUnitHeatCapacityPerArea As System.Windows.Forms.ComboBox
    Friend WithEvents labelSymbol14 As System.Windows.Forms.Label
    Friend WithEvents LabelSpecificHeat As System.Windows.Forms.Label
    Friend WithEvents ComboUnitSpecificHeat As System.Windows.Forms.ComboBox
    Friend WithEvents labelUnitVolume As System.Windows.Forms.Label
    Friend WithEvents labelUnitArea As System.Windows.Forms.Label
    Friend WithEvents labelUnitDimensions As System.Windows.Forms.Label
    Friend WithEvents labelCapacity As System.Windows.Forms.Label
    Friend WithEvents labelSymbol101 As System.Windows.Forms.Label
    Friend WithEvents ComboUnitCapacity As System.Windows.Forms.ComboBox
    Friend WithEvents labelPressure As System.Windows.Forms.Label
    Friend WithEvents LabelSymbol102 As System.Windows.Forms.Label
    Friend WithEvents ComboUnitPressure As System.Windows.Forms.ComboBox
    Friend WithEvents labelSymbol19a As System.Windows.Forms.Label
    Friend WithEvents labelSymbol19b As System.Windows.Forms.Label
    Friend WithEvents labelSymbol8a As System.Windows.Forms.Label
    Friend WithEvents LabelViscocity As System.Windows.Forms.Label
    Friend WithEvents ComboUnitViscocity As System.Windows.Forms.ComboBox
    Public WithEvents labelWaterFlowUnit As System.Windows.Forms.Label
    Public WithEvents labelCircuitWaterFlow As System.Windows.Forms.Label
    Public WithEvents labelSymbol4 As System.Windows.Forms.Label
    Public WithEvents labelSymbol3 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbol22 As System.Windows.Forms.Label
    Friend WithEvents ComboUnitAirPressureDrop As System.Windows.Forms.ComboBox
    Friend WithEvents labelAirPressureDrop As System.Windows.Forms.Label
    Friend WithEvents labelSymbol10 As System.Windows.Forms.Label
    Friend WithEvents labelVelocityUnit As System.Windows.Forms.Label
    Friend WithEvents ComboUnitVelocity As System.Windows.Forms.ComboBox
End Class
End Namespace
