' Reasons a deletion is restricted; values are implicit from 0, so NoRestriction is 0.
Namespace Elements
    Public Enum DeleteRestrictionReason
        NoRestriction
        HasPanels
        HasBusBars
        HasCircuits
        RootNode
        LastPinakas
    End Enum
End Namespace
