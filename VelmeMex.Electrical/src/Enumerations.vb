Public Enum LoadTypes
    Lighting = 0
    Sockets = 1
    Motor = 2
    SubPanel = 3
    Capacitor = 4
    ''' <summary>
    ''' Values are explicit and 5 is not a member, so a count or index can't be cast to
    ''' LoadTypes.
    ''' </summary>
    Metering_Devices = 6
End Enum

Public Enum PaperSize
    A3 = 0
    A2 = 1
    A1 = 2
    A0 = 3
    FromUser = 4
End Enum

Public Enum PaperLegend
    A4LandscapeBottomLegend = 0
    A4LandscapeRightLegend = 1
    A4PortraitBottomLegend = 2
    A4PortraitRightLegend = 3
End Enum

Public Enum PhaseNos
    L1 = 1
    L2 = 2
    L3 = 3
    ''' <summary>
    ''' L123 is 0, so an unset PhaseNos reads as L123, not L1.
    ''' </summary>
    L123 = 0
End Enum

Public Enum Stab_Rows_Distance
    is_125_mm = 0
    is_150_mm = 1
End Enum

Public Enum Starters
    DOL = 0
    StarDelta = 1
    Reverse = 2
    Dahlander = 3
End Enum

Public Enum NodeTypeID
    LowVoltage = 0
    MediumVoltage = 1
    DCBox = 2
    ACBox = 3
    ''' <summary>No voltage level set yet.</summary>
    NotDefined = -1
    HighVoltage = 4
    ''' <summary>Low voltage levels a board may also be given: extra-low (SELV/PELV) and power (low-voltage power) boards.</summary>
    ExtraLowVoltage = 5
    Powervoltage = 6
    ''' <summary>The cables library's views: the feeder (circuit) cables and the cable types.</summary>
    Feeder = 7
    Cable = 8
End Enum

''' <summary>The phases a distribution node is fed with; the values are the numbers of phases.</summary>
Public Enum DistributionNodePhases
    ''' <summary>Direct current (PV strings, batteries, MPPTs): nodes of no phase.</summary>
    Continuous = 0
    One = 1
    Three = 3
End Enum
