''' <summary>
''' Explicit values, so reordering members keeps 0 and 9999.
''' </summary>
Public Enum LibraryType
    VelmeMex = 0
    User = 9999
End Enum
