' Ground temperature indexes from 1 in 5-degree steps: index n is 5n degrees, so Degrees20 is 4.
Namespace Elements
    Public Enum AmbientGroundTemperatureIndex
        Degrees5 = 1
        Degrees10 = 2
        Degrees15 = 3
        Degrees20 = 4
        Degrees25 = 5
        Degrees30 = 6
        Degrees35 = 7
        Degrees40 = 8
        Degrees45 = 9
        Degrees50 = 10
    End Enum
End Namespace
