Namespace Elements
Partial Public Class GroupingIEC60364

#Region "Enumerations"
    ''' <summary>
    ''' The reference installation methods of IEC 60364-5-52 (Table B.52.1). The value is kept as a
    ''' plain integer in _InstallationMethod, whose default 0 is A1, the first item of a new
    ''' grouping. D1 (cables in ducts in the ground) and D2 (cables direct in the ground) are the
    ''' ground methods; E and F are the free-air methods for multi-core and single-core cables.
    ''' </summary>
    Public Enum IEC60364_InstallationMethod
        A1 = 0
        A2 = 1
        B1 = 2
        B2 = 3
        C = 4
        D1 = 5
        D2 = 6
        E = 7
        F = 8
        G = 9
    End Enum

    ''' <summary>
    ''' Soil thermal resistivity for methods D1 and D2 (Table B.52.16). Numbering starts at 1, as
    ''' the k3 arrays are read at index − 1; the default 6 is 2.5 K·m/W, the reference value with
    ''' k3 = 1. The name after the five-character prefix carries the value with the underscore as
    ''' the decimal point, which is how the cable dialog labels the choices.
    ''' </summary>
    Public Enum IEC60364SoilThermalResistivityIndex
        Soil_0_5 = 1
        Soil_0_7 = 2
        Soil_1_0 = 3
        Soil_1_5 = 4
        Soil_2_0 = 5
        Soil_2_5 = 6
        Soil_3_0 = 7
    End Enum

    ''' <summary>
    ''' Height V of the building void against the cable diameter De, for items 40 to 47 and 54.
    ''' The lower band (1.5·De &lt; V &lt; 5·De, or &lt; 20·De for most items) refers to method B2,
    ''' the upper band to B1. LessThan20De is the name the cable dialog uses for the lower band.
    ''' </summary>
    Public Enum VoidHeights
        H1_5_to_5 = 1
        LessThan20De = 1
        GeaterThan20De = 2
    End Enum
#End Region

End Class
End Namespace
