Namespace Products

    ''' <summary>
    ''' Kind of curve an IsoAcousticCurve draws, stored in its Type. A new curve keeps the default
    ''' 0, which is the sound power level Lwa.
    ''' </summary>
    Public Enum AcousticCurveTypes
        Lwa = 0
    End Enum

End Namespace
