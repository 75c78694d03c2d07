Namespace Products

''' <summary>
''' The units the product models' rated values and dimensions are kept in, by quantity: each
''' is the code of that unit in VelmeMex.Units, as the unit-aware fields (TDoubleU) take it.
''' Product dimensions are in millimetres, as the catalogues give them.
''' </summary>
Public Enum UnitTypes
    Voltage = Global.VelmeMex.Units.Voltage.V
    ElectricCurrentLowVoltage = Global.VelmeMex.Units.Current.A
    Power = Global.VelmeMex.Units.ElectrickiloWatt.kW
    ApparentPower = Global.VelmeMex.Units.ElectrickiloVA.kVA
    ApparentPowerSinglePhase = Global.VelmeMex.Units.ElectrickiloVA.kVA
    CoP = Global.VelmeMex.Units.PerCent.Percent
    Length = Global.VelmeMex.Units.Dimensions.mm
    Weight = Global.VelmeMex.Units.Weight.kg
    Temperature = Global.VelmeMex.Units.Temperature.CelsiusDegrees
End Enum

End Namespace
