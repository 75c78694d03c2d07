''' <summary>
''' Building type of EN 12831 table D.5a (air change rate n50 at 50 Pa).
''' </summary>
Public Enum Construction
    SingleFamilyDwellings = 1
    OtherDwellingsOrBuilding = 2
    ''' <summary>
    ''' The settings' default: the table's middle reading, that of other dwellings or buildings.
    ''' </summary>
    Medium = OtherDwellingsOrBuilding
End Enum

''' <summary>
''' Air tightness of the building envelope (quality of window seals), EN 12831 table D.5a.
''' </summary>
Public Enum AirTightness
    High = 1
    Medium = 2
    Low = 3
End Enum

''' <summary>
''' Shielding class of the building, EN 12831 table D.6 (shielding coefficient e). An unset
''' value (0) gives e = 0.
''' </summary>
Public Enum ShieldingClass
    ''' <summary>
    ''' No shielding: buildings in windy areas, high-rise buildings in city centres.
    ''' </summary>
    None = 1
    ''' <summary>
    ''' Moderate shielding: buildings in the country with trees or other buildings around them,
    ''' suburbs.
    ''' </summary>
    Moderate = 2
    ''' <summary>
    ''' Heavy shielding: average height buildings in city centres, buildings in forests.
    ''' </summary>
    Heavy = 3
End Enum

''' <summary>
''' Building use for the reheat factor fRH, EN 12831 tables D.10a (residential) and D.10b
''' (non-residential).
''' </summary>
Public Enum BuildingUsage
    Residential = 1
    NonResidential = 2
End Enum

''' <summary>
''' Building mass for the non-residential reheat factor, EN 12831 table D.10b.
''' </summary>
Public Enum BuildingMass
    Low = 1
    Medium = 2
    High = 3
End Enum
