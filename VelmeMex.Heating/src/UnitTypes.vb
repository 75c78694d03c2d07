''' <summary>
''' The kinds of quantity the heating settings keep, each as the unit code (see Units) its
''' TDoubleU is built with: temperatures in °C, lengths (levels) in m, energy in kWh.
''' </summary>
Public Enum ETYPE
    Temperature = VelmeMex.Units.Temperature.CelsiusDegrees
    Length = VelmeMex.Units.Length.meter
    Energy = VelmeMex.Units.Energy.kWh
End Enum

''' <summary>
''' The unit codes (see Units) the one-pipe settings' TDoubleU values are built with.
''' </summary>
Public Enum UnitType
    ''' <summary>Water pressure drop, in m of water column.</summary>
    UT_PRESSDROP = VelmeMex.Units.WaterPressureDrop.mWS
    ''' <summary>Temperature difference, in K (°C).</summary>
    UT_DIFFTEMP = VelmeMex.Units.TemperatureDifference.CelsiusDegrees
End Enum
