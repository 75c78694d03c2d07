Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditRoomVolume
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
        Me.LabelVolume = New System.Windows.Forms.Label()
        Me.nmVolume = New System.Windows.Forms.NumericUpDown()
        Me.nmHeight = New System.Windows.Forms.NumericUpDown()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.nmArea = New System.Windows.Forms.NumericUpDown()
        Me.LabelFloorPlanArea = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.nmVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmArea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelVolume
        '
        Me.LabelVolume.AutoSize = True
        Me.LabelVolume.Location = New System.Drawing.Point(29, 77)
        Me.LabelVolume.Name = "LabelVolume"
        Me.LabelVolume.Size = New System.Drawing.Size(45, 13)
        Me.LabelVolume.TabIndex = 0
        Me.LabelVolume.Text = "Volume:"
        '
        'nmVolume
        '
        Me.nmVolume.DecimalPlaces = 2
        Me.nmVolume.Location = New System.Drawing.Point(152, 75)
        Me.nmVolume.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.nmVolume.Name = "nmVolume"
        Me.nmVolume.Size = New System.Drawing.Size(109, 20)
        Me.nmVolume.TabIndex = 1
        '
        'nmHeight
        '
        Me.nmHeight.DecimalPlaces = 2
        Me.nmHeight.Location = New System.Drawing.Point(152, 49)
        Me.nmHeight.Name = "nmHeight"
        Me.nmHeight.Size = New System.Drawing.Size(109, 20)
        Me.nmHeight.TabIndex = 2
        '
        'LabelHeight
        '
        Me.LabelHeight.AutoSize = True
        Me.LabelHeight.Location = New System.Drawing.Point(29, 51)
        Me.LabelHeight.Name = "LabelHeight"
        Me.LabelHeight.Size = New System.Drawing.Size(41, 13)
        Me.LabelHeight.TabIndex = 3
        Me.LabelHeight.Text = "Height:"
        '
        'nmArea
        '
        Me.nmArea.DecimalPlaces = 2
        Me.nmArea.Location = New System.Drawing.Point(152, 23)
        Me.nmArea.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nmArea.Name = "nmArea"
        Me.nmArea.Size = New System.Drawing.Size(109, 20)
        Me.nmArea.TabIndex = 4
        '
        'LabelFloorPlanArea
        '
        Me.LabelFloorPlanArea.AutoSize = True
        Me.LabelFloorPlanArea.Location = New System.Drawing.Point(29, 25)
        Me.LabelFloorPlanArea.Name = "LabelFloorPlanArea"
        Me.LabelFloorPlanArea.Size = New System.Drawing.Size(80, 13)
        Me.LabelFloorPlanArea.TabIndex = 5
        Me.LabelFloorPlanArea.Text = "Floor plan area:"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(59, 129)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOK.TabIndex = 6
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(165, 129)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'frmEditRoomVolume
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(277, 166)
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelFloorPlanArea)
        Me.Controls.Add(Me.nmArea)
        Me.Controls.Add(Me.LabelHeight)
        Me.Controls.Add(Me.nmHeight)
        Me.Controls.Add(Me.nmVolume)
        Me.Controls.Add(Me.LabelVolume)
        Me.Name = "frmEditRoomVolume"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmEditRoomVolume"
        CType(Me.nmVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmArea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelVolume As Label
    Friend WithEvents nmVolume As NumericUpDown
    Friend WithEvents nmHeight As NumericUpDown
    Friend WithEvents LabelHeight As Label
    Friend WithEvents nmArea As NumericUpDown
    Friend WithEvents LabelFloorPlanArea As Label
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
End Class
End Namespace
