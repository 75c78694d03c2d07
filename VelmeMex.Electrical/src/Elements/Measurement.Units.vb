Namespace Elements

    Partial Public Class Measurement

        ''' <summary>
        ''' The units the readings are kept in, by the unit numbers of the program's units table
        ''' (Ohm 4501, MOhm 4601, A 4101, mA 4701, V 4001, % 5001).
        ''' </summary>
        Public Enum UnitsEnum
            electrical_ohm_ohm = 4501
            electrical_ohm_Mohm = 4601
            electrical_I_A = 4101
            electrical_I_mA = 4701
            electrical_Voltage_V = 4001
            electrical_power_percent = 5001
        End Enum

    End Class

End Namespace
