Namespace UI
''' <summary>
''' The construction types panel of the building envelope: the construction types library panel
''' (tree of types by category, with the type editor), localized as the project's panel.
''' </summary>
Public Class pnlProjectConstructionTypes
    Inherits ConstructionTypes.pnlLibConstructionTypes

    Public Sub New()
        MyBase.New()
    End Sub
End Class
End Namespace
