' Choice lists for IEC 60502-2 cables in ground: soil thermal resistivity, depth of laying,
' single-core formation and spacing between cables. Every enum counts from 1 in ascending order of
' its quantity, so a member's value is its position in its list, never 0.
Namespace Elements
    ''' <summary>
    ''' Steps are 0.1 up to 1.0, then 0.5, so the index is not linear in the resistivity; Value1_0
    ''' is 4 and Value1_5 is 5.
    ''' </summary>
    Public Enum IEC60502_2_SoilThermalResistivityIndex
        '"AmbientIndex_0.7"
        Value0_7 = 1
        '"AmbientIndex_0.8"
        Value0_8 = 2
        '"AmbientIndex_0.9"
        Value0_9 = 3
        '"AmbientIndex_1.0"
        Value1_0 = 4
        '"AmbientIndex_1.5"
        Value1_5 = 5
        '"AmbientIndex_2.0"
        Value2_0 = 6
        '"AmbientIndex_2.5"
        Value2_5 = 7
        '"AmbientIndex_3.0"
        Value3_0 = 8
    End Enum

    ''' <summary>
    ''' Depth steps are uneven (0.1 m, then 0.2 m, then 0.25 m, then 0.5 m), so depth can't be
    ''' computed from the index; Value1_25 is 5.
    ''' </summary>
    Public Enum IEC60502_2_DepthOfLaying
        '"Depth_0_5m"
        Value0_5 = 1
        'Depth_0_6m"
        Value0_6 = 2
        'Depth_0_8m"
        Value0_8 = 3
        'Depth_1_0m"
        Value1_0 = 4
        'Depth_1_25m"
        Value1_25 = 5
        'spacedepth_1_5m"
        Value1_5 = 6
        'spacedepth_1_75m"
        Value1_75 = 7
        'spacedepth_2_0m"
        Value2_0 = 8
        'spacedepth_2_5m"
        Value2_5 = 9
        'spacedepth_3_0m"
        Value3_0 = 10
    End Enum

    Public Enum IEC60502_2_GroundSingleCoreCable
        Trefoil = 1
        Flat = 2
    End Enum

    Public Enum IEC60502_2_GroundSpacingBetween
        Touching = 1
        Spacing200mm = 2
        Spacing400mm = 3
        Spacing600mm = 4
        Spacing800mm = 5
    End Enum
End Namespace
