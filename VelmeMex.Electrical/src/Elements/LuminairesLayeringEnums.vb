' Clearance and arrangement choices for cables in air, numbered from 1.
Option Explicit On
Option Strict On

Namespace Elements
    ''' <summary>
    ''' Spaced is 1 and Touching 2 here, the reverse of the ground clearance enums where Touching is
    ''' 1.
    ''' </summary>
    Public Enum AirClearances
        Spaced = 1
        Touching = 2
    End Enum

    Public Enum AirArrangements
        BunchedDirectlyOnWall = 1
        OnLayerOnWall_WithContact = 2
        OnLayerOnWall_WithClearance = 3
        OnLayerUnderCeiling_WithContact = 4
        OnLayerUnderCeiling_WithClearance = 5
    End Enum
End Namespace
