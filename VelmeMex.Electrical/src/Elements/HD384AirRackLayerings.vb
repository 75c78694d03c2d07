' Rack layering choices for HD384 installation in air, numbered 1 to 3.
Namespace Elements
    Public Enum HD384AirRackLayerings
        OnLayerHorizontalRacks = 1
        OnLayerVerticalRacks = 2
        OnLayerRacks = 3
    End Enum
End Namespace
