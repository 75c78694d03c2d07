Namespace Drawings
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebugDrawings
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.vd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.vd.DisplayPolarCoord = False
        Me.vd.HistoryLines = CType(2, UInteger)
        Me.vd.Location = New System.Drawing.Point(12, 52)
        Me.vd.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.vd.Name = "vd"
        Me.vd.PropertyGridWidth = CType(300, UInteger)
        Me.vd.Size = New System.Drawing.Size(1083, 612)
        Me.vd.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(102, 33)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Do it"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmDebugDrawings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1107, 677)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.vd)
        Me.Name = "frmDebugDrawings"
        Me.Text = "frmDebugDrawings"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents vd As vdControls.vdFramedControl
    Friend WithEvents Button1 As Button
End Class
End Namespace
