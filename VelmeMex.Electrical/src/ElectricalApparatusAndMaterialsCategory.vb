''' <summary>
''' Numbers six equipment categories from 1, switches through motors; no member has the value 0.
''' </summary>
Public Enum ElectricalApparatusAndMaterialsCategory
    Switches = 1
    Lighting = 2
    Sockets = 3
    Panels = 4
    Apparatuses = 5
    Motors = 6
End Enum
