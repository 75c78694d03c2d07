''' <summary>
''' Exposes a read-write flag recording whether it is placed into a container.
''' </summary>
Public Interface ISavesItsSize
    Property PlacedIntoContainer As Boolean
End Interface
