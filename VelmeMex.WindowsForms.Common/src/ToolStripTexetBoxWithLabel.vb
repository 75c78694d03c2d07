' Two Panel controls sized for use on a ToolStrip. One holds a label followed by a text box and
' re-raises the box's text changes and Enter key as its own events. The other holds only a label.
' Both set a 20-pixel height first, so the label's height and position follow from it.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Panel with a Label and a TextBox to be used on a ToolStrip.
''' </summary>
Public Class ToolStripPanelLabelAndTextBox
    Inherits Panel

    Public Event TextChanged_(NewText As String)
    Public Event EnterPressed()

    Friend WithEvents txt As New TextBox
    Friend WithEvents lbl As New Label

    Public Sub New(lblText As String, sText As String)
        Me.Height = 20

        ' Label:
        lbl.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top
        lbl.Text = lblText
        lbl.TextAlign = ContentAlignment.BottomLeft
        lbl.AutoSize = True
        lbl.Height = Me.Height
        lbl.Location = New Point(0, 3)
        lbl.Parent = Me

        ' TextBox:
        txt.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        ' The label is AutoSize and already has its text, so Right reflects its width. The box
        ' starts 10 pixels after it, fills the rest of the panel, and stretches with the panel
        ' through its Left and Right anchors.
        txt.Location = New Point(lbl.Right + 10, 0)
        txt.Width = Me.Width - txt.Left
        txt.Parent = Me
        txt.Text = sText

    End Sub

    Private Sub txt_KeyUp(sender As Object, e As KeyEventArgs) Handles txt.KeyUp
        If e.KeyCode = Keys.Enter Then
            RaiseEvent EnterPressed()
        End If
    End Sub

    Private Sub txt_TextChanged(sender As Object, e As EventArgs) Handles txt.TextChanged
        RaiseEvent TextChanged_(txt.Text)
    End Sub
End Class

Public Class ToolStripPanelLabel
    Inherits Panel

    Friend WithEvents lbl As New Label

    Public Sub New(lblText As String)
        Me.Height = 20

        ' Label:
        lbl.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top
        lbl.Text = lblText
        lbl.TextAlign = ContentAlignment.BottomLeft
        lbl.AutoSize = True
        lbl.Height = Me.Height
        lbl.Location = New Point(0, 3)
        lbl.Parent = Me

    End Sub

End Class
