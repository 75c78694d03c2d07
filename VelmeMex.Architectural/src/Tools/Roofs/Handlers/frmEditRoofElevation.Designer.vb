Namespace Tools.Roofs.Handlers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditRoofElevation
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
        Me.nmLowestRelative = New System.Windows.Forms.NumericUpDown()
        Me.nmLowestAbsolute = New System.Windows.Forms.NumericUpDown()
        Me.nmHighestRelative = New System.Windows.Forms.NumericUpDown()
        Me.nmHighestAbsolute = New System.Windows.Forms.NumericUpDown()
        Me.LabelHighestAbsolute = New System.Windows.Forms.Label()
        Me.LabelHighestRelative = New System.Windows.Forms.Label()
        Me.LabelLowestRelative = New System.Windows.Forms.Label()
        Me.LabelLowestAbsolute = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.nmRoofHeight = New System.Windows.Forms.NumericUpDown()
        Me.LabelRoofHeight = New System.Windows.Forms.Label()
        Me.ButtonReset = New System.Windows.Forms.Button()
        CType(Me.nmLowestRelative, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmLowestAbsolute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmHighestRelative, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmHighestAbsolute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmRoofHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nmLowestRelative
        '
        Me.nmLowestRelative.DecimalPlaces = 3
        Me.nmLowestRelative.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nmLowestRelative.Location = New System.Drawing.Point(348, 131)
        Me.nmLowestRelative.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nmLowestRelative.Name = "nmLowestRelative"
        Me.nmLowestRelative.Size = New System.Drawing.Size(94, 20)
        Me.nmLowestRelative.TabIndex = 0
        '
        'nmLowestAbsolute
        '
        Me.nmLowestAbsolute.DecimalPlaces = 3
        Me.nmLowestAbsolute.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nmLowestAbsolute.Location = New System.Drawing.Point(348, 157)
        Me.nmLowestAbsolute.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nmLowestAbsolute.Name = "nmLowestAbsolute"
        Me.nmLowestAbsolute.Size = New System.Drawing.Size(94, 20)
        Me.nmLowestAbsolute.TabIndex = 1
        '
        'nmHighestRelative
        '
        Me.nmHighestRelative.DecimalPlaces = 3
        Me.nmHighestRelative.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nmHighestRelative.Location = New System.Drawing.Point(348, 22)
        Me.nmHighestRelative.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nmHighestRelative.Name = "nmHighestRelative"
        Me.nmHighestRelative.Size = New System.Drawing.Size(94, 20)
        Me.nmHighestRelative.TabIndex = 2
        '
        'nmHighestAbsolute
        '
        Me.nmHighestAbsolute.DecimalPlaces = 3
        Me.nmHighestAbsolute.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nmHighestAbsolute.Location = New System.Drawing.Point(348, 48)
        Me.nmHighestAbsolute.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nmHighestAbsolute.Name = "nmHighestAbsolute"
        Me.nmHighestAbsolute.Size = New System.Drawing.Size(94, 20)
        Me.nmHighestAbsolute.TabIndex = 3
        '
        'LabelHighestAbsolute
        '
        Me.LabelHighestAbsolute.AutoSize = True
        Me.LabelHighestAbsolute.Location = New System.Drawing.Point(25, 50)
        Me.LabelHighestAbsolute.Name = "LabelHighestAbsolute"
        Me.LabelHighestAbsolute.Size = New System.Drawing.Size(159, 13)
        Me.LabelHighestAbsolute.TabIndex = 4
        Me.LabelHighestAbsolute.Text = "Highest roof elevation (absolute)"
        '
        'LabelHighestRelative
        '
        Me.LabelHighestRelative.AutoSize = True
        Me.LabelHighestRelative.Location = New System.Drawing.Point(25, 24)
        Me.LabelHighestRelative.Name = "LabelHighestRelative"
        Me.LabelHighestRelative.Size = New System.Drawing.Size(176, 13)
        Me.LabelHighestRelative.TabIndex = 5
        Me.LabelHighestRelative.Text = "Highest roof elevation (floor-relative)"
        '
        'LabelLowestRelative
        '
        Me.LabelLowestRelative.AutoSize = True
        Me.LabelLowestRelative.Location = New System.Drawing.Point(27, 133)
        Me.LabelLowestRelative.Name = "LabelLowestRelative"
        Me.LabelLowestRelative.Size = New System.Drawing.Size(174, 13)
        Me.LabelLowestRelative.TabIndex = 7
        Me.LabelLowestRelative.Text = "Lowest roof elevation (floor-relative)"
        '
        'LabelLowestAbsolute
        '
        Me.LabelLowestAbsolute.AutoSize = True
        Me.LabelLowestAbsolute.Location = New System.Drawing.Point(27, 159)
        Me.LabelLowestAbsolute.Name = "LabelLowestAbsolute"
        Me.LabelLowestAbsolute.Size = New System.Drawing.Size(157, 13)
        Me.LabelLowestAbsolute.TabIndex = 6
        Me.LabelLowestAbsolute.Text = "Lowest roof elevation (absolute)"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(245, 204)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOK.TabIndex = 8
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(351, 204)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
        Me.ButtonCancel.TabIndex = 9
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'nmRoofHeight
        '
        Me.nmRoofHeight.DecimalPlaces = 3
        Me.nmRoofHeight.Enabled = False
        Me.nmRoofHeight.Location = New System.Drawing.Point(348, 91)
        Me.nmRoofHeight.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nmRoofHeight.Name = "nmRoofHeight"
        Me.nmRoofHeight.Size = New System.Drawing.Size(94, 20)
        Me.nmRoofHeight.TabIndex = 10
        '
        'LabelRoofHeight
        '
        Me.LabelRoofHeight.AutoSize = True
        Me.LabelRoofHeight.Location = New System.Drawing.Point(27, 95)
        Me.LabelRoofHeight.Name = "LabelRoofHeight"
        Me.LabelRoofHeight.Size = New System.Drawing.Size(62, 13)
        Me.LabelRoofHeight.TabIndex = 11
        Me.LabelRoofHeight.Text = "Roof height"
        '
        'ButtonReset
        '
        Me.ButtonReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReset.Location = New System.Drawing.Point(139, 204)
        Me.ButtonReset.Name = "ButtonReset"
        Me.ButtonReset.Size = New System.Drawing.Size(100, 25)
        Me.ButtonReset.TabIndex = 12
        Me.ButtonReset.Text = "Reset"
        Me.ButtonReset.UseVisualStyleBackColor = True
        '
        'frmEditRoofElevation
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(463, 241)
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonReset)
        Me.Controls.Add(Me.LabelRoofHeight)
        Me.Controls.Add(Me.nmRoofHeight)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelLowestRelative)
        Me.Controls.Add(Me.LabelLowestAbsolute)
        Me.Controls.Add(Me.LabelHighestRelative)
        Me.Controls.Add(Me.LabelHighestAbsolute)
        Me.Controls.Add(Me.nmHighestAbsolute)
        Me.Controls.Add(Me.nmHighestRelative)
        Me.Controls.Add(Me.nmLowestAbsolute)
        Me.Controls.Add(Me.nmLowestRelative)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmEditRoofElevation"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit roof elevation"
        CType(Me.nmLowestRelative, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmLowestAbsolute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmHighestRelative, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmHighestAbsolute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmRoofHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents nmLowestRelative As NumericUpDown
    Friend WithEvents nmLowestAbsolute As NumericUpDown
    Friend WithEvents nmHighestRelative As NumericUpDown
    Friend WithEvents nmHighestAbsolute As NumericUpDown
    Friend WithEvents LabelHighestAbsolute As Label
    Friend WithEvents LabelHighestRelative As Label
    Friend WithEvents LabelLowestRelative As Label
    Friend WithEvents LabelLowestAbsolute As Label
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents nmRoofHeight As NumericUpDown
    Friend WithEvents LabelRoofHeight As Label
    Friend WithEvents ButtonReset As Button
End Class
End Namespace
