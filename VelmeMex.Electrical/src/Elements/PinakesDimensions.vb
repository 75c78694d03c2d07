' Dimension options for Pinakes: row distance, construction kind and direction in which material
' is drawn, each starting at 0. The row distances have the same values as Stab_Rows_Distance, so a
' cast maps one to the other.
Namespace Elements
    Public Enum PinakesDimensionsRowsDistance
        mm125 = 0
        mm150 = 1
        ''' <summary>The normal distance between rows, 125 mm.</summary>
        NormalDistance = mm125
    End Enum

    Public Enum PinakesDimensionsConstructionIndex
        DistributionBoardsWithRows = 0
        DistributionBoardsWithRowsAndEmptySpace = 1
        FloorMountedCabinet = 2
    End Enum


    Public Enum PinakesDimensionsDrawMaterialDirection
        Downwards = 0
        Upwards = 1
    End Enum

End Namespace
