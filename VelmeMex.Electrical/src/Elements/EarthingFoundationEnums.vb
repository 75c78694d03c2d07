' Spacings between cables in ground and between ducts, each starting at Touching = 1; the same 25
' cm is 4 for cables but 2 for ducts.
Namespace Elements
    Public Enum GroundCableToCableClearances
        Touching = 1
        OneOutsideDiameter = 2
        Disctance12_5cm = 3
        Disctance25cm = 4
        Disctance50cm = 5
    End Enum

    Public Enum GroundDuctToDuctClearances
        Touching = 1
        Disctance25cm = 2
        Disctance50cm = 3
        Disctance100cm = 4
    End Enum
End Namespace
