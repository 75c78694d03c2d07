''' <summary>
''' Kinds of product database by who keeps it. A manufacturer's database is kept and edited by
''' that manufacturer, so its models may be cut, copied and pasted; the program's shipped
''' libraries and the user's own are other kinds (see Libraries.LibraryType).
''' </summary>
Public Enum eDatabaseType
    ''' <summary>Kept by a product manufacturer: a value no shipped or user library carries.</summary>
    Manufacturer = 100
End Enum
