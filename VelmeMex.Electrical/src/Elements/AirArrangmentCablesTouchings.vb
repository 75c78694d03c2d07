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
        ''' <summary>Cables touching one another, bunched in air (the first arrangement of the grouping tables).</summary>
        Cables_touching = BunchedInAir
    End Enum
End Namespace
