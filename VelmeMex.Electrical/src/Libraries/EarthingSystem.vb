Namespace Libraries
    ''' <summary>
    ''' The supply's earthing system as the cable checks name it (Cable.tmax). Its values are those of
    ''' the project setting EarthingSystemIndex (VelmeMex.Electrical.EarthingSystem), which the checks
    ''' compare against, and TTz, the next index: a TT supply that takes the TT disconnection times.
    ''' </summary>
    Public Enum EarthingSystem
        TN_S = 0
        TN_C = 1
        TN_C_S = 2
        TT = 3
        IT = 4
        TTz = 5
    End Enum
End Namespace
