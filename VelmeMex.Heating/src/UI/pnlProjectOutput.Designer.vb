Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlProjectOutput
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
        Me.ReportsTree = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'ReportsTree
        '
        Me.ReportsTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportsTree.HideSelection = False
        Me.ReportsTree.Location = New System.Drawing.Point(0, 0)
        Me.ReportsTree.Name = "ReportsTree"
        Me.ReportsTree.Size = New System.Drawing.Size(1200, 700)
        Me.ReportsTree.TabIndex = 0
        '
        'pnlProjectOutput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ReportsTree)
        Me.Name = "pnlProjectOutput"
        Me.Size = New System.Drawing.Size(1200, 700)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ReportsTree As System.Windows.Forms.TreeView

End Class
End Namespace
