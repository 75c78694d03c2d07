' Direction a cable tray runs in: Horizontal is 0, the default, and Vertical is 1.
Option Explicit On
Option Strict On

Namespace Elements
    Public Enum CableTraysRunnings
        Horizontal = 0
        Vertical = 1
    End Enum
End Namespace
