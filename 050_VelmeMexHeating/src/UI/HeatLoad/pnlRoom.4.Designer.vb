Namespace UI.HeatLoad
Partial Class pnlRoom
    Inherits System.Windows.Forms.UserControl

End Class
End Namespace
