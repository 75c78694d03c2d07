Namespace Elements
''' <summary>
''' An element built of a construction type (wall, slab, roof, column, beam); the construction type
''' gives its layers, thickness and U-value.
''' </summary>
Public Interface IHasConstructionType
    Property ConstructionType As ConstructionType
End Interface
End Namespace
