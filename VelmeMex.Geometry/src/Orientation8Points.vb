' Defines vertical and horizontal justification choices and the eight compass directions, each
' direction carrying a full and a short display name through attributes.
Imports VelmeMex.TSystem.ComponentModel.Attributes

Public Enum VerticalJustify
    Top
    Middle
    Bottom
End Enum

Public Enum HorizontalJustify
    Left
    Center
    Right
End Enum

Public Enum Orientation8Points
    <Name("North")><ShortName("Β")>
    N
    <Name("NorthEast")><ShortName("ΒΑ")>
    NE
    <Name("East")><ShortName("Α")>
    E
    <Name("SouthEast")><ShortName("ΝΑ")>
    SE
    <Name("South")><ShortName("Ν")>
    S
    <Name("SouthWest")><ShortName("ΝΔ")>
    SW
    <Name("West")><ShortName("Δ")>
    W
    <Name("NorthWest")><ShortName("ΒΔ")>
    NW
End Enum
