''' <summary>
''' Defines the option sets for buffer tank coil count and for storage tank construction,
''' insulation, insulation class, outer covering and surface treatment.
''' </summary>
Public Enum BufferTankTypes
    NoCoil
    SingleCoil
    DoubleCoil
End Enum

''' <summary>
''' Its only member has the value zero, so it is also the default of any unset variable of this
''' type.
''' </summary>
Public Enum StorageTankConstruction
    HighQualityCarbonSteel
End Enum

Public Enum StorageTankInsulation
    ECOFIRE
    FlexiblePolyurethane
    RigidPolyurethane
End Enum

Public Enum StorageTankInsulationClass
    M1
End Enum

Public Enum StorageTankOutsideCovering
    LaminatedPVC
    MetalCasing
End Enum

Public Enum StorageTankTreatment
    Raw
    HotDipGalvanised
End Enum
