''' <summary>
''' Two installation kinds numbered from 1, building or naval; no member has the value 0.
''' </summary>
Public Enum InstallationCategory
    Building = 1
    Naval = 2
End Enum
