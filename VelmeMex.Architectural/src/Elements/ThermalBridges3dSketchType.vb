' Thermal-bridge 3D sketch modes; an unset value is zero, which means Interior, not None.
Namespace Elements
    Public Enum ThermalBridges3dSketchType
        Interior = 0
        Exterior = 1
        Both = 2
        None = 3
    End Enum

End Namespace
