''' <summary>
''' The Id of each program (Application.Current.Id, a project's ApplicationID). HeatingDesign
''' starts with 22; the other programs of the family are told apart by the numbers given here.
''' </summary>
Public Enum IDs
    Heating = 22
    HVAC = 23
    Hydronic_Piping_Gas = 24
    Piping = 25
    PipingCATIA5 = 26
    SanitaryDrainagePiping = 27
    BathroomSystems = 28
    ManifoldPortSelection = 29
    PowerUnitsMain = 30
    ArchitectureGR_Archiktones = 31
    ArchitectureCY_Archiktones = 32
    TiTool = 33
    e54 = 54
    e59 = 59
    ''' <summary>Programs of the family that the piping part tells apart (pricing, ducted fan coil units, building energy sessions).</summary>
    Timologisi = 34
    Ducted_Fan_Coil_Units = 35
    BERSessionSystem = 36
    ''' <summary>The gas boilers edition, whose boilers show only their water ports.</summary>
    Garrezo = 37
End Enum

''' <summary>
''' Programs built as modules for one user (Application.Current.Id); YDE has its own notes
''' category in the descriptions library.
''' </summary>
Public Enum UserModuleId
    YDE = 60
End Enum

''' <summary>
''' Ids of the electrical programs (Application.Current.Id). ELEC_HVELEC is ElectricalDesign (21,
''' the 041 AppType of the same number): the electrical program with medium-voltage supplies,
''' transformers and short-circuit currents.
''' </summary>
Public Enum ApplicationID
    ELEC_HVELEC = 21
End Enum
