Namespace UI
Public Class frmSwitchBoardDiagram
    Sub New(project As ElectricalProject)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim p As New UI.pnlSwitchBoardTreeDiagram(project)
        ' The panel fills the client area, as the form has no other controls.
        p.Dock = DockStyle.Fill
        Controls.Add(p)
    End Sub

End Class
End Namespace
