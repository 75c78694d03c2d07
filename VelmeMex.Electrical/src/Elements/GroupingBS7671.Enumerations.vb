Namespace Elements
Partial Public Class GroupingBS7671

#Region " Enumerations "
    ''' <summary>
    ''' The reference methods of BS 7671 Appendix 4 (Table 4A2). The value is kept as a plain
    ''' integer whose default 0 is A. D is the only ground method (it takes k3 and k4); Table4D5
    ''' stands for the flat twin-and-earth cables rated by Table 4D5 instead of a reference method.
    ''' </summary>
    Public Enum BS7671_InstallationMethod
        A = 0
        B = 1
        C = 2
        D = 3
        E = 4
        F = 5
        G = 6
        Table4D5 = 7
    End Enum

    ''' <summary>
    ''' Soil thermal resistivity for method D (Table 4B3). Numbering starts at 1, as the k3 arrays
    ''' are read at index − 1 over eight entries; the default 7 is 2.5 K·m/W with k3 = 1, and the
    ''' last one, 3.0 K·m/W, is what SoilThermalResistivityValue returns for anything unlisted.
    ''' </summary>
    Public Enum BS7671SoilThermalResistivityIndex
        Soil_050 = 1
        Soil_080 = 2
        Soil_100 = 3
        Soil_120 = 4
        Soil_150 = 5
        Soil_200 = 6
        Soil_250 = 7
        Soil_300 = 8
    End Enum

    ''' <summary>
    ''' Depth of laying for method D (Table 4B4). Numbering starts at 1, as the k4 arrays are read
    ''' at index − 1 over nine entries; the default 2 is the reference depth 0.7 m with k4 = 1. The
    ''' name after the five-character prefix carries the depth in metres with the underscore as the
    ''' decimal point, which is how the cable dialog labels the choices.
    ''' </summary>
    Public Enum BS7671DepthsOfLayingIndex
        Depth0_5 = 1
        Depth0_7 = 2
        Depth1_0 = 3
        Depth1_25 = 4
        Depth1_5 = 5
        Depth1_75 = 6
        Depth2_0 = 7
        Depth2_5 = 8
        Depth3_0 = 9
    End Enum
#End Region

End Class
End Namespace
