Namespace Elements
''' <summary>
''' An element that lies in one room of the building; Room is Nothing while it lies in none. A
''' pasted element is given the room whose outline holds it.
''' </summary>
Public Interface IBelongsToRoom
    Property Room As Room
End Interface

''' <summary>
''' An element placed in a room and, when it sits on one, on a wall of it (Wall is Nothing
''' otherwise). Deleting the room clears its elements' Room.
''' </summary>
Public Interface IElementInRoom
    Inherits IBelongsToRoom
    Property Wall As Wall
End Interface
End Namespace
