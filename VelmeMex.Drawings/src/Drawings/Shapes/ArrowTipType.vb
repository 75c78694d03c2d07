Namespace Drawings.Shapes
''' <summary>
''' Members use implicit values 0 to 2, so their order sets their numbers.
''' </summary>
Public Enum ArrowTipType
    TwoLines
    FilledTriangle
    EmptyTriangle
    ''' <summary>The two-lines tip: the body runs up to the tip point.</summary>
    LineArrow = TwoLines
End Enum
End Namespace
