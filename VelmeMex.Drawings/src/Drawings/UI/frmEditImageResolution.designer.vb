Namespace Drawings.UI
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class frmEditImageResolution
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
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditImageResolution))
            Me.ButtonCancel = New System.Windows.Forms.Button()
            Me.ButtonOK = New System.Windows.Forms.Button()
            Me.nmWidth = New System.Windows.Forms.NumericUpDown()
            Me.LabelWidth = New System.Windows.Forms.Label()
            Me.LabelHeight = New System.Windows.Forms.Label()
            Me.nmHeight = New System.Windows.Forms.NumericUpDown()
            CType(Me.nmWidth, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nmHeight, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'ButtonCancel
            '
            Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.ButtonCancel.Location = New System.Drawing.Point(152, 87)
            Me.ButtonCancel.Name = "ButtonCancel"
            Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
            Me.ButtonCancel.TabIndex = 95
            Me.ButtonCancel.Text = "Cancel"
            Me.ButtonCancel.UseVisualStyleBackColor = True
            '
            'ButtonOK
            '
            Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.ButtonOK.Location = New System.Drawing.Point(46, 87)
            Me.ButtonOK.Name = "ButtonOK"
            Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
            Me.ButtonOK.TabIndex = 94
            Me.ButtonOK.Text = "OK"
            Me.ButtonOK.UseVisualStyleBackColor = True
            '
            'nmWidth
            '
            Me.nmWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
            Me.nmWidth.Location = New System.Drawing.Point(100, 12)
            Me.nmWidth.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
            Me.nmWidth.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
            Me.nmWidth.Name = "nmWidth"
            Me.nmWidth.Size = New System.Drawing.Size(94, 20)
            Me.nmWidth.TabIndex = 96
            Me.nmWidth.Value = New Decimal(New Integer() {1920, 0, 0, 0})
            '
            'LabelWidth
            '
            Me.LabelWidth.AutoSize = True
            Me.LabelWidth.Location = New System.Drawing.Point(26, 14)
            Me.LabelWidth.Name = "LabelWidth"
            Me.LabelWidth.Size = New System.Drawing.Size(35, 13)
            Me.LabelWidth.TabIndex = 97
            Me.LabelWidth.Text = "Width"
            '
            'LabelHeight
            '
            Me.LabelHeight.AutoSize = True
            Me.LabelHeight.Location = New System.Drawing.Point(26, 40)
            Me.LabelHeight.Name = "LabelHeight"
            Me.LabelHeight.Size = New System.Drawing.Size(38, 13)
            Me.LabelHeight.TabIndex = 99
            Me.LabelHeight.Text = "Height"
            '
            'nmHeight
            '
            Me.nmHeight.Increment = New Decimal(New Integer() {10, 0, 0, 0})
            Me.nmHeight.Location = New System.Drawing.Point(100, 38)
            Me.nmHeight.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
            Me.nmHeight.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
            Me.nmHeight.Name = "nmHeight"
            Me.nmHeight.Size = New System.Drawing.Size(94, 20)
            Me.nmHeight.TabIndex = 98
            Me.nmHeight.Value = New Decimal(New Integer() {1080, 0, 0, 0})
            '
            'frmEditImageResolution
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(264, 124)
            Me.ControlBox = False
            Me.Controls.Add(Me.LabelHeight)
            Me.Controls.Add(Me.nmHeight)
            Me.Controls.Add(Me.LabelWidth)
            Me.Controls.Add(Me.nmWidth)
            Me.Controls.Add(Me.ButtonCancel)
            Me.Controls.Add(Me.ButtonOK)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.Name = "frmEditImageResolution"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Image size"
            CType(Me.nmWidth, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nmHeight, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents ButtonCancel As System.Windows.Forms.Button
        Friend WithEvents ButtonOK As System.Windows.Forms.Button
        Friend WithEvents nmWidth As System.Windows.Forms.NumericUpDown
        Friend WithEvents LabelWidth As System.Windows.Forms.Label
        Friend WithEvents LabelHeight As System.Windows.Forms.Label
        Friend WithEvents nmHeight As System.Windows.Forms.NumericUpDown
    End Class
End Namespace
