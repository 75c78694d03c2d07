' Dialog that wraps a category panel so the user can pick a YDE installation subcategory. The
' constructor passes the preselection to the panel and listens for its `SelectionChanged` event.
' `Selection` reads the panel's current choice when the dialog closes.
Imports VelmeMex.Electrical.Libraries

Namespace Installations.UI
Public Class frmYdeInstallationCategorySelection
    Private panel As pnlYdeInstallationCategories
    Public Sub New(preselectedSubCategory As EHESubCategory)
        InitializeComponent()
        panel = New pnlYdeInstallationCategories(preselectedSubCategory)
        ' The lambda keeps OK enabled only while a subcategory is selected, so OK cannot return a
        ' `Nothing` selection once the panel has raised this event.
        AddHandler panel.SelectionChanged, Sub(selection As EHESubCategory)
                                               ButtonOk.Enabled = Not selection Is Nothing
                                           End Sub
        ContainerPanel.Controls.Add(panel)
        panel.Dock = DockStyle.Fill
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' `Close` also ends the form when it is shown without `ShowDialog`, where setting
        ' `DialogResult` alone would not close it.
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Public ReadOnly Property Selection As EHESubCategory
        Get
            Return Me.panel.Selection
        End Get
    End Property
End Class
End Namespace
