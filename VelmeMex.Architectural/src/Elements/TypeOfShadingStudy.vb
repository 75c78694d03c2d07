' Shading study kinds start at 1, so an unset zero value matches neither member.
Namespace Elements
    Public Enum TypeOfShadingStudy
        Daily = 1
        Yearly = 2
    End Enum
End Namespace
