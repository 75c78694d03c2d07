Namespace Drawings
''' <summary>
''' Members use implicit values, so Straight is 0 and Diagonal 1.
''' </summary>
Public Enum ConnectorLinesType
    Straight
    Diagonal
End Enum
End Namespace
