''' <summary>
''' Electrical standards with implicit values from 0, so None is 5.
''' </summary>
Public Enum ElectricalStandard
    HD384
    IEC60364
    BS7671
    IEC60502_2
    ELOT60364
    None
End Enum
