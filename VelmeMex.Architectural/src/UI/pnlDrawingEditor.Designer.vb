Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlDrawingEditor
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
        Me.vd = New vdControls.vdFramedControl()
        Me.pnlStatus = New System.Windows.Forms.StatusStrip()
        Me.labelSymbolCoords = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.vd.DisplayPolarCoord = False
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.HistoryLines = CType(3UI, UInteger)
        Me.vd.Location = New System.Drawing.Point(0, 0)
        Me.vd.Name = "vd"
        Me.vd.PropertyGridWidth = CType(300UI, UInteger)
        Me.vd.Size = New System.Drawing.Size(1102, 564)
        Me.vd.TabIndex = 0
        '
        'pnlStatus
        '
        Me.pnlStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.labelSymbolCoords})
        Me.pnlStatus.Location = New System.Drawing.Point(0, 564)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.pnlStatus.Size = New System.Drawing.Size(1102, 22)
        Me.pnlStatus.TabIndex = 1
        Me.pnlStatus.Text = "StatusStrip1"
        '
        'labelSymbolCoords
        '
        Me.labelSymbolCoords.Name = "labelSymbolCoords"
        Me.labelSymbolCoords.Size = New System.Drawing.Size(31, 17)
        Me.labelSymbolCoords.Text = "        "
        '
        'pnlDrawingEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.vd)
        Me.Controls.Add(Me.pnlStatus)
        Me.DoubleBuffered = True
        Me.Name = "pnlDrawingEditor"
        Me.Size = New System.Drawing.Size(1102, 586)
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents vd As vdControls.vdFramedControl
    Friend WithEvents pnlStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents labelSymbolCoords As System.Windows.Forms.ToolStripStatusLabel
End Class
End Namespace
