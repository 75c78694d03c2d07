Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFullScreen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.ButtonExitFullScreen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonExitFullScreen
        '
        Me.ButtonExitFullScreen.FlatAppearance.BorderSize = 0
        Me.ButtonExitFullScreen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonExitFullScreen.Location = New System.Drawing.Point(12, 12)
        Me.ButtonExitFullScreen.Name = "ButtonExitFullScreen"
        Me.ButtonExitFullScreen.Size = New System.Drawing.Size(32, 32)
        Me.ButtonExitFullScreen.TabIndex = 19
        Me.ButtonExitFullScreen.UseVisualStyleBackColor = True
        '
        'frmFullScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(716, 442)
        Me.Controls.Add(Me.ButtonExitFullScreen)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmFullScreen"
        Me.Text = "frmFullScreen"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonExitFullScreen As Button
End Class
End Namespace
