Namespace Drawings.Shapes
''' <summary>
''' Members use implicit values 0 to 2, so their order sets their numbers.
''' </summary>
Public Enum ArrowTipType
    TwoLines
    FilledTriangle
    EmptyTriangle
End Enum
End Namespace
