' Medium voltage standard: IEC 60502-2 is 1, Other is 0 and so the default.
Namespace Elements
    Public Enum MediumVoltageStandard
        Other = 0
        IEC60502_2 = 1
    End Enum
End Namespace
