Namespace Elements
    Partial Public Class GroupingIEC60502_2

#Region " Enumerations "
        ''' <summary>
        ''' How a medium-voltage cable of IEC 60502-2 is laid. The numbers follow the order of the
        ''' cable dialog; the default 1 is direct in the ground, as converted groupings of the
        ''' HD384, BS 7671 and IEC 60364 rules map their ground methods here and all others to InAir.
        ''' </summary>
        Public Enum IEC60502_2_InstallationMethod
            InToGroundDirectly = 1
            InToGroundInDucts = 2
            InAir = 3
        End Enum
#End Region

    End Class
End Namespace
