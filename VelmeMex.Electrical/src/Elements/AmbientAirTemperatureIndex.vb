' Ambient air temperature indexes, 1-based in 5-degree steps: index n is 5n + 5 degrees, so
' Degrees30 is 5.
Option Explicit On
Option Strict On

Namespace Elements
    Public Enum AmbientAirTemperatureIndex
        Degrees10 = 1
        Degrees15 = 2
        Degrees20 = 3
        Degrees25 = 4
        Degrees30 = 5
        Degrees35 = 6
        Degrees40 = 7
        Degrees45 = 8
        Degrees50 = 9
        Degrees55 = 10
        Degrees60 = 11
    End Enum
End Namespace
