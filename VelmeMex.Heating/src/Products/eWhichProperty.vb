Namespace Products

    ''' <summary>
    ''' The stored unit of each kind of acoustic-data value, named after the property it holds. The
    ''' values are unit codes, the same as the air-diffuser technical data rows use: flow in m³/h
    ''' (301) and pressure drop in Pa (2801).
    ''' </summary>
    Public Enum eWhichProperty
        ACAcousticDataQ = 301
        ACAcousticDataDpt = 2801
    End Enum

End Namespace
