' Whether a group of cables is laid in air (1) or in ground (2).
Namespace Elements
    Public Enum GroupingTypes
        Air = 1
        Ground = 2
    End Enum
End Namespace
