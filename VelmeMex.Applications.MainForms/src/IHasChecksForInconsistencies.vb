' Declares a contract for types that can reset themselves and check for inconsistencies.
#Region " Imports "

#End Region

Public Interface IHasChecksForInconsistencies

#Region " Methods "

  Sub Reset()
  Sub CheckForInconsistencies()

#End Region

End Interface
