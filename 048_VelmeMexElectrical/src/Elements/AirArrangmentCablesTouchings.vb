Namespace Elements
    ''' <summary>
    ''' BunchedInAir is 0, so an unset arrangement reads as BunchedInAir.
    ''' </summary>
    Public Enum AirArrangmentCablesTouchings
        BunchedInAir = 0
        SingleLayerOnWall = 1
        SingleLayerUnderCeiling = 2
        SingleLayerOnCableTray = 3
        SingleLayerOnLadder = 4
    End Enum
End Namespace
