' Opens a form hosting the line type and colour panel, preset to blue, DASHED and 0.1, for
' checking by eye; it is excluded from automated runs.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass>
Public Class Settings
    <TestMethod, Ignore("for development only")>
    Public Sub TestPnlSelectLineTypeAndColor()
        Dim frm As New Form
        Dim pnl As New UI.pnlSelectLineTypeAndColor
        frm.Controls.Add(pnl)
        pnl.UpdateControls(Color.Blue, "DASHED", 0.1)
        ' ShowDialog blocks until the form is closed by hand.
        frm.ShowDialog()
    End Sub
End Class
End Namespace
