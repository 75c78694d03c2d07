Imports VelmeMex.Models

Public Class frmEditEngineer
    Sub New(Engineer As Engineer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _eng = New pnlEngineer(False, Engineer)
        Me.PanelContainer.Controls.Add(_eng)
        _eng.Dock = DockStyle.Fill
        ' Replaces the designer's placeholder title.
        Me.Text = Engineer.FullName
    End Sub
    Public undoController As New Undo.UndoController("Field: ", "Restored")
    Private WithEvents _eng As pnlEngineer
    Public ReadOnly Property Engineer As Engineer
        Get
            Return _eng.Engineer
        End Get
    End Property

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmEditEngineer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Reverts every change recorded from the panel so that Cancel, Escape or the close box
        ' discards the edits.
        If DialogResult <> DialogResult.OK Then
            undoController.UndoAll()
        End If
    End Sub

    ''' <summary>
    ''' Each field edit arrives as a command; recording it here is what lets Cancel revert it.
    ''' </summary>
    Private Sub _eng_DataChanged(cmd As Undo.Command, sender As Object) Handles _eng.DataChanged
        undoController.Add(cmd)
    End Sub
End Class
