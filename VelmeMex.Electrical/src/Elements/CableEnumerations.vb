' Enumerations describing a cable's build: insulation, sheath and sheath colour, bedding, armour,
' conductor, screen and concentric conductor. Every member is given its value explicitly, and the
' types for layers a cable may lack start with None = 0.
Namespace Elements
    Public Enum CableInsulation
        PVC = 0

        XLPE = 1

        EPR = 2

        Mineral = 3

        LSZH = 4

        HX = 5

        LSZH_Rubber_Compound_FG21 = 6

        EPM_Rubber_Quality_FG16 = 7
        ''' <summary>Thermoplastic elastomer; for the k factor it counts like PVC.</summary>
        TPE = 8
    End Enum

    Public Enum CableSheath
        None = 0
        PVC = 1
        XLPE = 2
        ''' <summary>
        ''' A cast to Integer gives the explicit value, not the declared position: PE is 102
        ''' although it sits between XLPE (2) and EPR (3).
        ''' </summary>
        PE = 102
        EPR = 3
        LSZH = 4
        FRNC = 5
        PCP = 6
        Copper_Tube = 7
        Copper_Tube_LSZH = 8
        H = 9
        LSZH_Rubber_Compound_M21 = 10
        CPE_Rubber = 11
        PVC_Type_R16 = 12
        ''' <summary>A bare copper sheath (mineral insulated cable without cover), the same as Copper_Tube.</summary>
        Uncovered = Copper_Tube

    End Enum

    Public Enum CableSheathColor
        None = 0
        Black = 1
        Grey = 2
        LightGrey = 3
        Orange = 4
        Red = 5
        Green = 6
    End Enum

    Public Enum CableBedding
        None = 0
        ''' <summary>
        ''' The values here don't follow declaration order either; PVC is 5 while LSZH, declared
        ''' after it, is 4.
        ''' </summary>
        PVC = 5
        LSZH = 4
        ThermoplasticCompound_FireResistant = 6
    End Enum

    Public Enum CableArmour
        None = 0
        SWA = 1
        AWA = 2
        DSTA = 3
    End Enum

    Public Enum CableConductor
        Copper = 0
        Aluminium = 1
        Flexible_Tinned_Copper_Class_5 = 2
    End Enum

    Public Enum CableScreen
        None = 0
        Tubed_Aliminium = 1
        Aliminium_foil_plus_tinned_copper_braiding = 2
    End Enum

    Public Enum CableConcentricConductor
        None = 0
        CWS = 1
    End Enum
End Namespace
