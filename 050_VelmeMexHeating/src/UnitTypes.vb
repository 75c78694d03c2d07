''' <summary>
''' The kinds of quantity the heating settings keep, each as the unit code (see Units) its
''' TDoubleU is built with: temperatures in °C, lengths (levels) in m, energy in kWh.
''' </summary>
Public Enum ETYPE
    Temperature = VelmeMex.Units.Temperature.CelsiusDegrees
    Length = VelmeMex.Units.Length.meter
    Energy = VelmeMex.Units.Energy.kWh
End Enum
