''' <summary>
''' Numbers four choices that pair trip curve B or C with 6 or 10 kA.
''' </summary>
Public Enum DefaultMCB
    CurveB_6kA = 0
    CurveC_6kA = 1
    CurveB_10kA = 2
    CurveC_10kA = 3
End Enum
