' Ambient temperature bands for solar cables, numbered 1 to 4, each upper limit 10 degrees higher.
Option Explicit On
Option Strict On

Namespace Elements
    Public Enum AmbientTemperatureSolarCablesIndex
        UpToDegrees60 = 1
        'upto 70
        UpToDegrees70 = 2
        'upoto 80
        UpToDegrees80 = 3
        UpToDegrees90 = 4
    End Enum

End Namespace
