Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlRiser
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
        Me.vdRiser = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.SplitMain = New System.Windows.Forms.SplitContainer()
        Me.SplitMain.Panel1.SuspendLayout()
        Me.SplitMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'vdRiser
        '
        Me.vdRiser.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vdRiser.AllowDrop = True
        Me.vdRiser.Cursor = System.Windows.Forms.Cursors.Default
        Me.vdRiser.DisableVdrawDxf = False
        Me.vdRiser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vdRiser.EnableAutoGripOn = True
        Me.vdRiser.Location = New System.Drawing.Point(0, 0)
        Me.vdRiser.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.vdRiser.Name = "vdRiser"
        Me.vdRiser.Size = New System.Drawing.Size(631, 548)
        Me.vdRiser.TabIndex = 65
        '
        'SplitMain
        '
        Me.SplitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitMain.Location = New System.Drawing.Point(0, 0)
        Me.SplitMain.Name = "SplitMain"
        '
        'SplitMain.Panel1
        '
        Me.SplitMain.Panel1.Controls.Add(Me.vdRiser)
        Me.SplitMain.Size = New System.Drawing.Size(859, 548)
        Me.SplitMain.SplitterDistance = 631
        Me.SplitMain.TabIndex = 66
        '
        'pnlRiser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitMain)
        Me.Name = "pnlRiser"
        Me.Size = New System.Drawing.Size(859, 548)
        Me.SplitMain.Panel1.ResumeLayout(False)
        Me.SplitMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents vdRiser As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents SplitMain As System.Windows.Forms.SplitContainer

End Class
End Namespace
