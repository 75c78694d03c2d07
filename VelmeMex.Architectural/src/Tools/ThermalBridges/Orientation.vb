Namespace Tools.ThermalBridges
    ''' <summary>
    ''' To Orientation του περιαγραφόμενου χώρου ως προς την κάτοψη.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum Orientation
        ''' <summary>
        ''' Ο χώρος έτσι όπως περιαγράφεται είναι κατά πλειονότητα
        ''' κατακόρυφος.
        ''' </summary>
        ''' <remarks></remarks>
        Vertical = 1
        ''' <summary>
        ''' Ο χώρος έτσι όπως περιαγράφεται είναι κατά πλειονότητα
        ''' οριζόντιος.
        ''' </summary>
        ''' <remarks></remarks>
        Horizontal = 2
    End Enum
    ''' <summary>
    ''' Σε τι ύψος της κάτοψης είναι περιαγραφόμενος ο περιαγραφόμενος χώρος
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum HorizontalElevation
        ''' <summary>
        ''' Orientation above has no zero member, so its default 0 is unnamed. These values are
        ''' implicit: Bottom 0, Top 1, Other 2, so an unset field reads as Bottom.
        ''' </summary>
        Bottom
        Top
        Other
    End Enum

End Namespace
