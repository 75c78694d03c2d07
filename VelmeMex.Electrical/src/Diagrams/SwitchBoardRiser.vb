' Declares a class whose constructor takes a distribution node.
Imports VelmeMex.Electrical.Elements

Namespace Diagrams
Public Class SwitchBoardRiser
    Public Sub New(ppcNode As DistributionNode)

    End Sub


End Class
End Namespace
