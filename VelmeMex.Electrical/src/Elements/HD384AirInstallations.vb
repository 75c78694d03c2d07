' Ways of installing cables in air under HD384, numbered 1 to 5 from conduits under plaster to
' tray.
Option Explicit On
Option Strict On

Namespace Elements
    Public Enum HD384AirInstallations
        InConduitsUnderPlaster = 1
        InConduitsOnWall = 2
        DirectlyUnderPlaster = 3
        DirectlyOnWall = 4
        InTray = 5
    End Enum
End Namespace
