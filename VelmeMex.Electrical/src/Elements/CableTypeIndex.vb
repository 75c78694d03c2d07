' Numbers the cable types 1 to 20 in one unbroken run, so no type is 0, the default of an unset
' variable.
Option Explicit On
Option Strict On

Namespace Elements
    Public Enum CableTypeIndex
        NYA = 1
        NYM = 2
        NYY = 3
        NYCY = 4
        NYFGbY_V2 = 5
        NYFGbY_V4 = 6
        NYRGbY = 7
        NYHSY = 8
        NYSEY = 9
        YHSY_V6 = 10
        YHSY_V7 = 11
        XLPE_PVC = 12
        NHXHJ_FE180_E30 = 13
        N2XSY = 14
        NYMHY = 15
        NYAF = 16
        HO7RN_F = 17
        PVC_PVC_A = 18
        EPR_PVC_A = 19
        EPR_NEO_A = 20
    End Enum



End Namespace
