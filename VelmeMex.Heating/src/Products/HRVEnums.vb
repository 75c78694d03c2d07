Namespace Products

    ''' <summary>
    ''' Casing material of a heat recovery ventilator. Tables default to 1.
    ''' </summary>
    Public Enum HRVCasingMaterial
        GalvanizedSteel = 1
        PaintedSteel = 2
        Aluminium = 3
        Plastic = 4
        StainlessSteel = 5
    End Enum

    ''' <summary>
    ''' Thermal insulation of a heat recovery ventilator casing. Tables default to 1.
    ''' </summary>
    Public Enum HRVInsulationMaterial
        MineralWool = 1
        PolyurethaneFoam = 2
        ExpandedPolypropylene = 3
        ExpandedPolystyrene = 4
    End Enum

    ''' <summary>
    ''' Material of the heat exchanger core. Tables default to 1.
    ''' </summary>
    Public Enum HRVHeatExchangerMaterial
        Aluminium = 1
        Polystyrene = 2
        Enthalpy = 3
        Copper = 4
    End Enum

    ''' <summary>
    ''' Filter class of the unit's air filters. Tables default to 1.
    ''' </summary>
    Public Enum HRVAirFilterMaterial
        G4 = 1
        M5 = 2
        F7 = 3
        F9 = 4
    End Enum

End Namespace
