' Kinds of earthing system, numbered from 0, so Foundation is the default.
Namespace Elements
    Public Enum EarthingSystemType
        Foundation = 0
        Rod = 1
        Other = 2
    End Enum
End Namespace
