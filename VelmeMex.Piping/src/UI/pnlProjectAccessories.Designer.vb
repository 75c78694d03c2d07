Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlProjectAccessories
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LabelSelectAccessory = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelSelectAccessory
        '
        Me.LabelSelectAccessory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelSelectAccessory.Location = New System.Drawing.Point(0, 0)
        Me.LabelSelectAccessory.Name = "LabelSelectAccessory"
        Me.LabelSelectAccessory.Size = New System.Drawing.Size(1322, 605)
        Me.LabelSelectAccessory.TabIndex = 0
        Me.LabelSelectAccessory.Text = "Please select an accessory from the tree on the left."
        Me.LabelSelectAccessory.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlProjectAccessories
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelSelectAccessory)
        Me.Name = "pnlProjectAccessories"
        Me.Size = New System.Drawing.Size(1322, 605)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelSelectAccessory As System.Windows.Forms.Label
End Class
End Namespace
