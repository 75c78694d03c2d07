Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAirdiffuserTableProperties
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
        Me.xAxisGroup = New System.Windows.Forms.GroupBox()
        Me.Qmax = New System.Windows.Forms.NumericUpDown()
        Me.QmaxLabel = New System.Windows.Forms.Label()
        Me.Qmin = New System.Windows.Forms.NumericUpDown()
        Me.QminLabel = New System.Windows.Forms.Label()
        Me.xAxisLength = New System.Windows.Forms.NumericUpDown()
        Me.xAxisLengthLabel = New System.Windows.Forms.Label()
        Me.yAxisGroup = New System.Windows.Forms.GroupBox()
        Me.Dptmax = New System.Windows.Forms.NumericUpDown()
        Me.DptmaxLabel = New System.Windows.Forms.Label()
        Me.Dptmin = New System.Windows.Forms.NumericUpDown()
        Me.DptminLabel = New System.Windows.Forms.Label()
        Me.yAxisLength = New System.Windows.Forms.NumericUpDown()
        Me.yAxisLengthLabel = New System.Windows.Forms.Label()
        Me.xAxisGroup.SuspendLayout()
        CType(Me.Qmax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Qmin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.xAxisLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.yAxisGroup.SuspendLayout()
        CType(Me.Dptmax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dptmin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.yAxisLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'xAxisGroup
        '
        Me.xAxisGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.xAxisGroup.Controls.Add(Me.Qmax)
        Me.xAxisGroup.Controls.Add(Me.QmaxLabel)
        Me.xAxisGroup.Controls.Add(Me.Qmin)
        Me.xAxisGroup.Controls.Add(Me.QminLabel)
        Me.xAxisGroup.Controls.Add(Me.xAxisLength)
        Me.xAxisGroup.Controls.Add(Me.xAxisLengthLabel)
        Me.xAxisGroup.Location = New System.Drawing.Point(3, 13)
        Me.xAxisGroup.Name = "xAxisGroup"
        Me.xAxisGroup.Size = New System.Drawing.Size(238, 117)
        Me.xAxisGroup.TabIndex = 0
        Me.xAxisGroup.TabStop = False
        Me.xAxisGroup.Text = "Οριζόντιος άξονας x"
        '
        'Qmax
        '
        Me.Qmax.DecimalPlaces = 1
        Me.Qmax.Location = New System.Drawing.Point(97, 81)
        Me.Qmax.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.Qmax.Name = "Qmax"
        Me.Qmax.Size = New System.Drawing.Size(120, 20)
        Me.Qmax.TabIndex = 5
        Me.Qmax.Tag = "table=AirDiffuserTable column=Graph.Qmax"
        '
        'QmaxLabel
        '
        Me.QmaxLabel.AutoSize = True
        Me.QmaxLabel.Location = New System.Drawing.Point(19, 83)
        Me.QmaxLabel.Name = "QmaxLabel"
        Me.QmaxLabel.Size = New System.Drawing.Size(37, 13)
        Me.QmaxLabel.TabIndex = 4
        Me.QmaxLabel.Text = "Qmax:"
        '
        'Qmin
        '
        Me.Qmin.DecimalPlaces = 1
        Me.Qmin.Location = New System.Drawing.Point(97, 49)
        Me.Qmin.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.Qmin.Name = "Qmin"
        Me.Qmin.Size = New System.Drawing.Size(120, 20)
        Me.Qmin.TabIndex = 3
        Me.Qmin.Tag = "table=AirDiffuserTable column=Graph.Qmin"
        '
        'QminLabel
        '
        Me.QminLabel.AutoSize = True
        Me.QminLabel.Location = New System.Drawing.Point(19, 51)
        Me.QminLabel.Name = "QminLabel"
        Me.QminLabel.Size = New System.Drawing.Size(34, 13)
        Me.QminLabel.TabIndex = 2
        Me.QminLabel.Text = "Qmin:"
        '
        'xAxisLength
        '
        Me.xAxisLength.Location = New System.Drawing.Point(97, 20)
        Me.xAxisLength.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.xAxisLength.Name = "xAxisLength"
        Me.xAxisLength.Size = New System.Drawing.Size(120, 20)
        Me.xAxisLength.TabIndex = 1
        Me.xAxisLength.Tag = "table=AirDiffuserTable column=Graph.Width"
        '
        'xAxisLengthLabel
        '
        Me.xAxisLengthLabel.AutoSize = True
        Me.xAxisLengthLabel.Location = New System.Drawing.Point(19, 22)
        Me.xAxisLengthLabel.Name = "xAxisLengthLabel"
        Me.xAxisLengthLabel.Size = New System.Drawing.Size(72, 13)
        Me.xAxisLengthLabel.TabIndex = 0
        Me.xAxisLengthLabel.Text = "Μήκος (units):"
        '
        'yAxisGroup
        '
        Me.yAxisGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.yAxisGroup.Controls.Add(Me.Dptmax)
        Me.yAxisGroup.Controls.Add(Me.DptmaxLabel)
        Me.yAxisGroup.Controls.Add(Me.Dptmin)
        Me.yAxisGroup.Controls.Add(Me.DptminLabel)
        Me.yAxisGroup.Controls.Add(Me.yAxisLength)
        Me.yAxisGroup.Controls.Add(Me.yAxisLengthLabel)
        Me.yAxisGroup.Location = New System.Drawing.Point(3, 136)
        Me.yAxisGroup.Name = "yAxisGroup"
        Me.yAxisGroup.Size = New System.Drawing.Size(238, 122)
        Me.yAxisGroup.TabIndex = 1
        Me.yAxisGroup.TabStop = False
        Me.yAxisGroup.Text = "Κατακόρυφος άξονας y"
        '
        'Dptmax
        '
        Me.Dptmax.DecimalPlaces = 1
        Me.Dptmax.Location = New System.Drawing.Point(97, 91)
        Me.Dptmax.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.Dptmax.Name = "Dptmax"
        Me.Dptmax.Size = New System.Drawing.Size(120, 20)
        Me.Dptmax.TabIndex = 7
        Me.Dptmax.Tag = "table=AirDiffuserTable column=Graph.Dpmax"
        '
        'DptmaxLabel
        '
        Me.DptmaxLabel.AutoSize = True
        Me.DptmaxLabel.Location = New System.Drawing.Point(19, 93)
        Me.DptmaxLabel.Name = "DptmaxLabel"
        Me.DptmaxLabel.Size = New System.Drawing.Size(48, 13)
        Me.DptmaxLabel.TabIndex = 6
        Me.DptmaxLabel.Text = "Δpt,max:"
        '
        'Dptmin
        '
        Me.Dptmin.DecimalPlaces = 1
        Me.Dptmin.Location = New System.Drawing.Point(97, 61)
        Me.Dptmin.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.Dptmin.Name = "Dptmin"
        Me.Dptmin.Size = New System.Drawing.Size(120, 20)
        Me.Dptmin.TabIndex = 5
        Me.Dptmin.Tag = "table=AirDiffuserTable column=Graph.Dpmin"
        '
        'DptminLabel
        '
        Me.DptminLabel.AutoSize = True
        Me.DptminLabel.Location = New System.Drawing.Point(19, 63)
        Me.DptminLabel.Name = "DptminLabel"
        Me.DptminLabel.Size = New System.Drawing.Size(45, 13)
        Me.DptminLabel.TabIndex = 4
        Me.DptminLabel.Text = "Δpt,min:"
        '
        'yAxisLength
        '
        Me.yAxisLength.Location = New System.Drawing.Point(97, 29)
        Me.yAxisLength.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.yAxisLength.Name = "yAxisLength"
        Me.yAxisLength.Size = New System.Drawing.Size(120, 20)
        Me.yAxisLength.TabIndex = 3
        Me.yAxisLength.Tag = "table=AirDiffuserTable column=Graph.Height"
        '
        'yAxisLengthLabel
        '
        Me.yAxisLengthLabel.AutoSize = True
        Me.yAxisLengthLabel.Location = New System.Drawing.Point(19, 31)
        Me.yAxisLengthLabel.Name = "yAxisLengthLabel"
        Me.yAxisLengthLabel.Size = New System.Drawing.Size(72, 13)
        Me.yAxisLengthLabel.TabIndex = 2
        Me.yAxisLengthLabel.Text = "Μήκος (units):"
        '
        'pnlAirdiffuserTableProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.yAxisGroup)
        Me.Controls.Add(Me.xAxisGroup)
        Me.Name = "pnlAirdiffuserTableProperties"
        Me.Size = New System.Drawing.Size(254, 270)
        Me.xAxisGroup.ResumeLayout(False)
        Me.xAxisGroup.PerformLayout()
        CType(Me.Qmax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Qmin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.xAxisLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.yAxisGroup.ResumeLayout(False)
        Me.yAxisGroup.PerformLayout()
        CType(Me.Dptmax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dptmin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.yAxisLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents xAxisGroup As System.Windows.Forms.GroupBox
    Friend WithEvents yAxisGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Qmax As System.Windows.Forms.NumericUpDown
    Friend WithEvents QmaxLabel As System.Windows.Forms.Label
    Friend WithEvents Qmin As System.Windows.Forms.NumericUpDown
    Friend WithEvents QminLabel As System.Windows.Forms.Label
    Friend WithEvents xAxisLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents xAxisLengthLabel As System.Windows.Forms.Label
    Friend WithEvents yAxisLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents yAxisLengthLabel As System.Windows.Forms.Label
    Friend WithEvents Dptmax As System.Windows.Forms.NumericUpDown
    Friend WithEvents DptmaxLabel As System.Windows.Forms.Label
    Friend WithEvents Dptmin As System.Windows.Forms.NumericUpDown
    Friend WithEvents DptminLabel As System.Windows.Forms.Label
End Class
End Namespace
