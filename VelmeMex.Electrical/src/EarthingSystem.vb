''' <summary>
''' Numbers the five earthing arrangements, TN-S, TN-C, TN-C-S, TT and IT, starting from 0.
''' </summary>
Public Enum EarthingSystem
    TN_S = 0
    TN_C = 1
    TN_C_S = 2
    TT = 3
    IT = 4
End Enum
