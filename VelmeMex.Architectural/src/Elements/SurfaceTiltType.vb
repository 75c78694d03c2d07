Namespace Elements
    ''' <summary>
    ''' Γωνία επιφανείας: Οριζόντια-Κατακόρυφη
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SurfaceTiltType
        ''' <summary>
        ''' Undefined is explicitly 0, so an unset field reads as Undefined.
        ''' </summary>
        Undefined = 0
        Vertical = 1
        Horizontal = 2
    End Enum
End Namespace
