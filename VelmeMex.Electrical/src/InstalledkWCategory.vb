''' <summary>
''' Members start at 1, so a default value of 0 matches none.
''' </summary>
Public Enum InstalledkWCategory
    LightingAndDevices = 1
    Machineries = 2
    ''' <summary>No category chosen: the load counts in every category.</summary>
    AllYears = 0
End Enum
