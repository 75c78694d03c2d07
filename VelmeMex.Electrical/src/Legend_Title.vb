''' <summary>
''' Numbers six chart and drawing kinds from 0, single line through selectivity.
''' </summary>
Public Enum Legend_Title

    Single_Line = 0
    dimension_Drawing = 1
    Installation_Drawing = 2
    Voltage_Drop = 3
    Short_Circuit = 4
    Selectivity = 5

End Enum
