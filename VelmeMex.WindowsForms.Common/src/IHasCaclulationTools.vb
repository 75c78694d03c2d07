''' <summary>
''' Exposes a read-only flag telling callers whether automatic calculation applies.
''' </summary>
Public Interface IHasCaclulationTools
    ReadOnly Property AutoCalculate As Boolean
End Interface
