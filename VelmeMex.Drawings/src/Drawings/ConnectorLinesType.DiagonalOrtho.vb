' Declares the two connector styles Diagonal and Ortho.
Namespace Drawings
    Public Enum ConnectorLinesType
        Diagonal
        Ortho
    End Enum

End Namespace
