Namespace Products

    ''' <summary>
    ''' The units the pump models keep their values in, by the physical measure they hold (the
    ''' unit argument of TDoubleU).
    ''' </summary>
    Public Enum PhysicalMeasureTypes
        ''' <summary>Dimensions of the pump's sketch, in millimetres.</summary>
        Length = Units.Dimensions.mm
        ''' <summary>Weight in kilograms.</summary>
        Mass = Units.Weight.kg
        RotationalSpeed = Units.Rotation.RPM
        ElectricPower = Units.ElectricWatt.W
        ''' <summary>The pump's total power output, in kilowatts.</summary>
        TotalPowerOutput = Units.ElectrickiloWatt.kW
        ElectricCurrent = Units.Current.A
        Voltage = Units.Voltage.V
        Frequency = Units.Frequency.Hz
        ''' <summary>The head (H) of the pump curve's points and axis, in metres of water.</summary>
        WorkCoefficientA = Units.WaterPressureDrop.mWS
        ''' <summary>The flow (Q) of the pump curve's points and axis, in cubic metres per hour.</summary>
        WorkCoefficientC = Units.WaterFlowRate.m3_per_hour
    End Enum

    ''' <summary>
    ''' The units the accessory models keep their dimensions in: lengths in millimetres, weight in
    ''' kilograms.
    ''' </summary>
    Public Enum DimensionIndex
        LENGTH_LARGE = Units.Dimensions.mm
        LENGTH_SHORT = Units.Length.mm
        MASS = Units.Weight.kg
    End Enum

End Namespace
