Public Class Unit
    ''' <summary>
    ''' Unit codes (see Units) under the names the heating data types use: a TDoubleU built with
    ''' one of these keeps its value in that unit.
    ''' </summary>
    Public Const DegreeCelsius As Integer = Units.Temperature.CelsiusDegrees
    Public Const Length As Integer = Units.Length.meter
    Public Const Meter As Integer = Units.Length.meter
    Public Const SpecificHeatResistance As Integer = Units.ThermalResistance.m2_K_per_W
    Public Const WPerK_And_Meter As Integer = Units.ThermalConductivity.watt_per_m_k
    Public Const WPerSquareMeterAndK As Integer = Units.ThermalTransmittance.watt_per_m2_K

    Public Shared Function FromString(ByVal s As String) As Unit

    End Function
End Class
