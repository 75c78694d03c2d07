' Drawing units as millimetre counts: Meter is 1000, Milimeter 1.
Namespace Drawings.Printing
Public Enum DUnit
    [Meter] = 1000
    Milimeter = 1
End Enum
End Namespace
