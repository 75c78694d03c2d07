Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEditWallGroundSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.LabelGroundLeft = New System.Windows.Forms.Label()
        Me.nmGroundRight = New System.Windows.Forms.NumericUpDown()
        Me.LabelGroundRight = New System.Windows.Forms.Label()
        Me.nmGroundLeft = New System.Windows.Forms.NumericUpDown()
        Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.nmGroundRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmGroundLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelGroundLeft
        '
        Me.LabelGroundLeft.AutoSize = True
        Me.LabelGroundLeft.Location = New System.Drawing.Point(18, 13)
        Me.LabelGroundLeft.Name = "LabelGroundLeft"
        Me.LabelGroundLeft.Size = New System.Drawing.Size(158, 13)
        Me.LabelGroundLeft.TabIndex = 3
        Me.LabelGroundLeft.Text = "Υψόμετρο εδάφους αριστερά"
        '
        'nmGroundRight
        '
        Me.nmGroundRight.DecimalPlaces = 3
        Me.nmGroundRight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nmGroundRight.Location = New System.Drawing.Point(452, 9)
        Me.nmGroundRight.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nmGroundRight.Name = "nmGroundRight"
        Me.nmGroundRight.Size = New System.Drawing.Size(79, 20)
        Me.nmGroundRight.TabIndex = 2
        '
        'LabelGroundRight
        '
        Me.LabelGroundRight.AutoSize = True
        Me.LabelGroundRight.Location = New System.Drawing.Point(296, 13)
        Me.LabelGroundRight.Name = "LabelGroundRight"
        Me.LabelGroundRight.Size = New System.Drawing.Size(137, 13)
        Me.LabelGroundRight.TabIndex = 5
        Me.LabelGroundRight.Text = "Υψόμετρο εδάφους δεξιά"
        '
        'nmGroundLeft
        '
        Me.nmGroundLeft.DecimalPlaces = 3
        Me.nmGroundLeft.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nmGroundLeft.Location = New System.Drawing.Point(193, 9)
        Me.nmGroundLeft.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nmGroundLeft.Name = "nmGroundLeft"
        Me.nmGroundLeft.Size = New System.Drawing.Size(79, 20)
        Me.nmGroundLeft.TabIndex = 4
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd.AllowDrop = True
        Me.vd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vd.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd.Location = New System.Drawing.Point(12, 38)
        Me.vd.Name = "vd"
        Me.vd.Size = New System.Drawing.Size(1460, 763)
        Me.vd.TabIndex = 91
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Location = New System.Drawing.Point(1266, 807)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOk.TabIndex = 94
        Me.ButtonOk.Text = "OK"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(1372, 807)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
        Me.ButtonCancel.TabIndex = 95
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'frmEditWallGroundSettings
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(1484, 844)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.vd)
        Me.Controls.Add(Me.LabelGroundRight)
        Me.Controls.Add(Me.nmGroundLeft)
        Me.Controls.Add(Me.LabelGroundLeft)
        Me.Controls.Add(Me.nmGroundRight)
        Me.Name = "frmEditWallGroundSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ρυθμίσεις τοίχου σε επαφή με το έδαφος"
        CType(Me.nmGroundRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmGroundLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelGroundLeft As System.Windows.Forms.Label
    Friend WithEvents nmGroundRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGroundRight As System.Windows.Forms.Label
    Friend WithEvents nmGroundLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents vd As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
End Namespace
