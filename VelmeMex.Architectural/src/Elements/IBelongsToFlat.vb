Namespace Elements
''' <summary>
''' An element that is assigned to one flat (apartment) of the building; Flat is Nothing while it
''' is assigned to none.
''' </summary>
Public Interface IBelongsToFlat
    Property Flat As Flat
End Interface
End Namespace
