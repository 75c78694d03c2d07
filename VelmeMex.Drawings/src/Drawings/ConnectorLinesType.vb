Namespace Drawings
''' <summary>
''' Members use implicit values, so Straight is 0 and Diagonal 1.
''' </summary>
Public Enum ConnectorLinesType
    Straight
    Diagonal
    ''' <summary>Each child rises straight to mid-level, where a bracket joins them and runs up to the parent's centre.</summary>
    ToCentreUp
    ''' <summary>Each child has its own polyline: up to mid-level, across, and up to the parent's bottom edge.</summary>
    Polyline
End Enum
End Namespace
