Namespace Products

    ''' <summary>
    ''' Kind of heat pump a table holds. Tables store it as an integer that defaults to 1, so
    ''' Monobloc is the default.
    ''' </summary>
    Public Enum HeatPumpTypes
        ''' <summary>
        ''' Μονομπλόκ: the whole unit stands outdoors and water runs to it.
        ''' </summary>
        Monobloc = 1
        ''' <summary>
        ''' Split: an outdoor unit and an indoor hydraulic module joined by refrigerant lines.
        ''' </summary>
        Split = 2
    End Enum

    ''' <summary>
    ''' What a heat pump or DX unit can do. Tables store it as an integer: heat pump tables
    ''' default to 1 (heating only), DX tables to 3 (heating and cooling).
    ''' </summary>
    Public Enum HeatPumpOperations
        Heating = 1
        Cooling = 2
        HeatingAndCooling = 3
    End Enum

    ''' <summary>
    ''' Side of an outdoor unit its fan blows from. Tables default to 1, a front fan.
    ''' </summary>
    Public Enum FanLocations
        FrontSide = 1
        TopSide = 2
    End Enum

    ''' <summary>
    ''' Which performance curves of a heat pump model are meant: heating or cooling capacity.
    ''' </summary>
    Public Enum CurveType
        Heating = 1
        Cooling = 2
    End Enum

End Namespace
