Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlPinakasSelectivity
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

    Friend WithEvents MyPinakasTree As System.Windows.Forms.TreeView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MyPinakasTree = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'MyPinakasTree
        '
        Me.MyPinakasTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyPinakasTree.Location = New System.Drawing.Point(0, 0)
        Me.MyPinakasTree.Name = "MyPinakasTree"
        Me.MyPinakasTree.Size = New System.Drawing.Size(627, 544)
        Me.MyPinakasTree.TabIndex = 0
        '
        'pnlPinakasSelectivity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.MyPinakasTree)
        Me.Name = "pnlPinakasSelectivity"
        Me.Size = New System.Drawing.Size(627, 544)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
