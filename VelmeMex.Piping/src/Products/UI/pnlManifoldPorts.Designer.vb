Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlManifoldPorts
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
        Me.pnlSplit = New System.Windows.Forms.SplitContainer()
        Me.VDPorts = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.vdToolstrip = New System.Windows.Forms.ToolStrip()
        Me.labelCoord = New System.Windows.Forms.Label()
        Me.pnlSplit.Panel2.SuspendLayout()
        Me.pnlSplit.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSplit
        '
        Me.pnlSplit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSplit.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.pnlSplit.Location = New System.Drawing.Point(0, 0)
        Me.pnlSplit.Name = "pnlSplit"
        Me.pnlSplit.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'pnlSplit.Panel2
        '
        Me.pnlSplit.Panel2.Controls.Add(Me.labelCoord)
        Me.pnlSplit.Panel2.Controls.Add(Me.VDPorts)
        Me.pnlSplit.Panel2.Controls.Add(Me.vdToolstrip)
        Me.pnlSplit.Size = New System.Drawing.Size(842, 561)
        Me.pnlSplit.SplitterDistance = 326
        Me.pnlSplit.TabIndex = 3
        '
        'VDPorts
        '
        Me.VDPorts.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.VDPorts.AllowDrop = True
        Me.VDPorts.Cursor = System.Windows.Forms.Cursors.Default
        Me.VDPorts.DisableVdrawDxf = False
        Me.VDPorts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VDPorts.EnableAutoGripOn = True
        Me.VDPorts.Location = New System.Drawing.Point(0, 25)
        Me.VDPorts.Name = "VDPorts"
        Me.VDPorts.Size = New System.Drawing.Size(840, 204)
        Me.VDPorts.TabIndex = 79
        '
        'vdToolstrip
        '
        Me.vdToolstrip.Location = New System.Drawing.Point(0, 0)
        Me.vdToolstrip.Name = "vdToolstrip"
        Me.vdToolstrip.Size = New System.Drawing.Size(840, 25)
        Me.vdToolstrip.TabIndex = 82
        Me.vdToolstrip.Text = "ToolStrip1"
        '
        'labelCoord
        '
        Me.labelCoord.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.labelCoord.Location = New System.Drawing.Point(0, 210)
        Me.labelCoord.Name = "labelCoord"
        Me.labelCoord.Size = New System.Drawing.Size(840, 19)
        Me.labelCoord.TabIndex = 83
        Me.labelCoord.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlManifoldPorts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlSplit)
        Me.Name = "pnlManifoldPorts"
        Me.Size = New System.Drawing.Size(842, 561)
        Me.pnlSplit.Panel2.ResumeLayout(False)
        Me.pnlSplit.Panel2.PerformLayout()
        Me.pnlSplit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlSplit As SplitContainer
    Friend WithEvents VDPorts As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents vdToolstrip As ToolStrip
    Friend WithEvents labelCoord As Label
End Class
End Namespace
