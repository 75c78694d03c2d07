Namespace Products

    ''' <summary>
    ''' Kind of air diffuser a table holds. Linear and slot diffusers have a length of their own;
    ''' new tables start as PrismaticSlot.
    ''' </summary>
    Public Enum TypeOfDiffuser
        PrismaticSlot = 1
        LinearDiffuser = 2
        SlotDiffuser = 3
        SwirlDiffuser = 4
        DiskValve = 5
    End Enum

    ''' <summary>
    ''' Outline of a diffuser face or plenum box.
    ''' </summary>
    Public Enum ShapeGeometry
        Rectangular = 1
        Circular = 2
    End Enum

    ''' <summary>
    ''' What air a diffuser model is made for.
    ''' </summary>
    Public Enum DiffuserModelOperation
        Feeding = 1
        [Return] = 2
        FeedingAndReturn = 3
    End Enum

    ''' <summary>
    ''' What air a placed diffuser handles; the diffuser tools start UnDefined until a ribbon
    ''' button chooses supply or return.
    ''' </summary>
    Public Enum DiffuserOperation
        UnDefined = 0
        SupplyAir = 1
        ReturnAir = 2
    End Enum

    ''' <summary>
    ''' Where a placed diffuser is mounted.
    ''' </summary>
    Public Enum DiffuserInstallation
        UnDefined = 0
        CeilingMounted = 1
        WallMounted = 2
    End Enum

    ''' <summary>
    ''' Which technical curve of an air diffuser model a chart shows.
    ''' </summary>
    Public Enum DiffuserCurveType
        PressureDrop = 0
        NoiseLevel = 1
        Velocity = 2
        Throw_V1 = 3
        Throw_V2 = 4
        Throw_V3 = 5
    End Enum

End Namespace
