Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowDrawing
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
        Me.vd = New vdControls.vdFramedControl()
        Me.SuspendLayout()
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.vd.DisplayPolarCoord = False
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.HistoryLines = CType(1UI, UInteger)
        Me.vd.Location = New System.Drawing.Point(0, 0)
        Me.vd.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.vd.Name = "vd"
        Me.vd.PropertyGridWidth = CType(300UI, UInteger)
        Me.vd.Size = New System.Drawing.Size(1230, 629)
        Me.vd.TabIndex = 4
        '
        'frmShowDrawing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1230, 629)
        Me.Controls.Add(Me.vd)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "frmShowDrawing"
        Me.Text = "frmPreviewFloorPlan"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents vd As vdControls.vdFramedControl
End Class
End Namespace
