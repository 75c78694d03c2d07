Namespace Elements
    Public Interface IProtectiveDeviceCurves
#Region "Get Functions"
#Region "fetch time-current characteristics (i.e. tripping times per current values)"
        ReadOnly Property TrippingTime(ByVal Current As Double) As TSystem.Tuple(Of Double, Double)
            'current in Amperes, tripping time in seconds
#End Region
#Region "fetch let-through-energy values per current values"
        ''' <summary>
        ''' The units multiply out to I²t, e.g. 1000 A for 0.01 s gives 10,000 A²s.
        ''' </summary>
        ReadOnly Property LetThroughEnergy(ByVal Current As Double) As Double
            'current in Amperes, LTE in A2sec
#End Region
#End Region
    End Interface
End Namespace
