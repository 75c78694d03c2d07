''' <summary>
''' Library is member zero, so an unset variable of this type holds Library, not Favorites.
''' </summary>
Public Enum LibraryView
    Library
    Favorites
End Enum
