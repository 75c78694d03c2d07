Namespace Elements
''' <summary>
''' An element drawn see-through; AlphaBlending is 0 (clear) to 255 (opaque).
''' </summary>
Public Interface IHasTransparency
    ReadOnly Property AlphaBlending As Byte
End Interface
End Namespace
