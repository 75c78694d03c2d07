''' <summary>
''' The colour class of an outer surface, which sets its solar absorptance in the sol-air
''' temperature: Dark and Light for walls, the *Surface values for a room surface; the Undefined
''' values until one is chosen.
''' </summary>
Public Enum WallColor
    Undefined = 0
    Dark = 1
    Light = 2
    UndefinedS = 10
    DarkSurface = 11
    LightSurface = 12
End Enum
