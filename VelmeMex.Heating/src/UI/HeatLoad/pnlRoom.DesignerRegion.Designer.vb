Namespace UI.HeatLoad
Partial Class pnlRoom
	Inherits System.Windows.Forms.UserControl
#Region " Windows Form Designer generated code "

#End Region

End Class
End Namespace
