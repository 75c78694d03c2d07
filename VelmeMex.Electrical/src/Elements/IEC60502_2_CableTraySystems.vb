' Tray and ladder systems for IEC 60502-2 cables, numbered 1 to 3.
Namespace Elements
    Public Enum IEC60502_2_CableTraySystems
        PerforatedTraysHorizontal = 1
        PerforatedTraysVertical = 2
        LadderSupportsHorizontal = 3
    End Enum
End Namespace
