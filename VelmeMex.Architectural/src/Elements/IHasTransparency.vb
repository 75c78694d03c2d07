Namespace Elements
''' <summary>
''' An element drawn see-through; Opacity is its percentage 0 (clear) to 100 (opaque), AlphaBlending
''' the same as 0 to 255.
''' </summary>
Public Interface IHasTransparency
    ReadOnly Property AlphaBlending As Byte
    ReadOnly Property Opacity As Integer
End Interface
End Namespace
