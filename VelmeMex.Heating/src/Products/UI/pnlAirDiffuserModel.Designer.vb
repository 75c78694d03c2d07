Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlAirDiffuserModel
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
        Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.IsoAcousticDataButton = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd.AllowDrop = True
        Me.vd.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.Location = New System.Drawing.Point(0, 0)
        Me.vd.Name = "vd"
        Me.vd.Size = New System.Drawing.Size(1512, 654)
        Me.vd.TabIndex = 81
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.IsoAcousticDataButton)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.vd)
        Me.SplitContainer1.Size = New System.Drawing.Size(1512, 728)
        Me.SplitContainer1.SplitterDistance = 70
        Me.SplitContainer1.TabIndex = 82
        '
        'IsoAcousticDataButton
        '
        Me.IsoAcousticDataButton.Location = New System.Drawing.Point(22, 13)
        Me.IsoAcousticDataButton.Name = "IsoAcousticDataButton"
        Me.IsoAcousticDataButton.Size = New System.Drawing.Size(140, 42)
        Me.IsoAcousticDataButton.TabIndex = 0
        Me.IsoAcousticDataButton.Text = "Show isoacoustic data"
        Me.IsoAcousticDataButton.UseVisualStyleBackColor = True
        '
        'pnlAirDiffuserModel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "pnlAirDiffuserModel"
        Me.Size = New System.Drawing.Size(1512, 728)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents vd As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents IsoAcousticDataButton As Button
End Class
End Namespace
