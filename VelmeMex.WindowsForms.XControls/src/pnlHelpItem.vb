''' <summary>
''' Declares the pnlHelpItem type, and this declaration adds no members or behaviour.
''' </summary>
Public Class pnlHelpItem

End Class
