Imports System.Windows.Forms

Namespace Applications.WindowsForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlRTFEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtEditor = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'txtEditor
        '
        Me.txtEditor.AcceptsTab = True
        Me.txtEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEditor.EnableAutoDragDrop = True
        Me.txtEditor.HideSelection = False
        Me.txtEditor.Location = New System.Drawing.Point(0, 0)
        Me.txtEditor.Name = "txtEditor"
        Me.txtEditor.Size = New System.Drawing.Size(830, 530)
        Me.txtEditor.TabIndex = 0
        Me.txtEditor.Text = ""
        '
        'pnlRTFEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtEditor)
        Me.Name = "pnlRTFEditor"
        Me.Size = New System.Drawing.Size(830, 530)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtEditor As System.Windows.Forms.RichTextBox

End Class
End Namespace
