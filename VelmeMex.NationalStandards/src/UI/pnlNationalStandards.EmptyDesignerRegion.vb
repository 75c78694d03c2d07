Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VelmeMex.Reflection
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
Partial Public Class pnlNationalStandards
    Inherits System.Windows.Forms.UserControl


#Region "Windows forms designer code"

#End Region


End Class
End Namespace
