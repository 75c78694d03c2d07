Namespace Elements
    Public Enum IEC60502_2_AirSingleCoreCable
        Trefoil = 1
        FlatTouching = 2
        FlatSpaced = 3
    End Enum

    Public Enum SingleCoreCableFormations
        Line = 1
        Trefoil = 2
    End Enum

    ''' <summary>
    ''' Vertical is 0, so an unset direction reads as Vertical.
    ''' </summary>
    Public Enum SingleCoreFlatSpaced
        Vertical = 0
        Horizontal = 1
        ''' <summary>Spaced vertically, the arrangement method G reads from the spaced column.</summary>
        Spaced = Vertical
    End Enum
End Namespace
