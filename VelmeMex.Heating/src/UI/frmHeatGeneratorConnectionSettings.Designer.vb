Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmHeatGeneratorConnectionSettings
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
        Me.LabelEndElevation = New System.Windows.Forms.Label()
        Me.NumericEndElevation = New System.Windows.Forms.NumericUpDown()
        Me.LabelWallDistance = New System.Windows.Forms.Label()
        Me.NumericWallDistance = New System.Windows.Forms.NumericUpDown()
        Me.LabelPipesDistance = New System.Windows.Forms.Label()
        Me.NumericPipesDistance = New System.Windows.Forms.NumericUpDown()
        Me.LabelPipesDirection = New System.Windows.Forms.Label()
        Me.ComboPipesDirection = New System.Windows.Forms.ComboBox()
        Me.LabelPipesOrientation = New System.Windows.Forms.Label()
        Me.ComboPipesOrientation = New System.Windows.Forms.ComboBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelEndElevation
        '
        Me.LabelEndElevation.AutoSize = True
        Me.LabelEndElevation.Location = New System.Drawing.Point(12, 16)
        Me.LabelEndElevation.Name = "LabelEndElevation"
        Me.LabelEndElevation.Size = New System.Drawing.Size(190, 23)
        Me.LabelEndElevation.TabIndex = 0
        '
        'NumericEndElevation
        '
        Me.NumericEndElevation.Location = New System.Drawing.Point(212, 12)
        Me.NumericEndElevation.Name = "NumericEndElevation"
        Me.NumericEndElevation.Size = New System.Drawing.Size(190, 23)
        Me.NumericEndElevation.TabIndex = 1
        '
        'LabelWallDistance
        '
        Me.LabelWallDistance.AutoSize = True
        Me.LabelWallDistance.Location = New System.Drawing.Point(12, 46)
        Me.LabelWallDistance.Name = "LabelWallDistance"
        Me.LabelWallDistance.Size = New System.Drawing.Size(190, 23)
        Me.LabelWallDistance.TabIndex = 2
        '
        'NumericWallDistance
        '
        Me.NumericWallDistance.Location = New System.Drawing.Point(212, 42)
        Me.NumericWallDistance.Name = "NumericWallDistance"
        Me.NumericWallDistance.Size = New System.Drawing.Size(190, 23)
        Me.NumericWallDistance.TabIndex = 3
        '
        'LabelPipesDistance
        '
        Me.LabelPipesDistance.AutoSize = True
        Me.LabelPipesDistance.Location = New System.Drawing.Point(12, 76)
        Me.LabelPipesDistance.Name = "LabelPipesDistance"
        Me.LabelPipesDistance.Size = New System.Drawing.Size(190, 23)
        Me.LabelPipesDistance.TabIndex = 4
        '
        'NumericPipesDistance
        '
        Me.NumericPipesDistance.Location = New System.Drawing.Point(212, 72)
        Me.NumericPipesDistance.Name = "NumericPipesDistance"
        Me.NumericPipesDistance.Size = New System.Drawing.Size(190, 23)
        Me.NumericPipesDistance.TabIndex = 5
        '
        'LabelPipesDirection
        '
        Me.LabelPipesDirection.AutoSize = True
        Me.LabelPipesDirection.Location = New System.Drawing.Point(12, 106)
        Me.LabelPipesDirection.Name = "LabelPipesDirection"
        Me.LabelPipesDirection.Size = New System.Drawing.Size(190, 23)
        Me.LabelPipesDirection.TabIndex = 6
        '
        'ComboPipesDirection
        '
        Me.ComboPipesDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPipesDirection.Location = New System.Drawing.Point(212, 102)
        Me.ComboPipesDirection.Name = "ComboPipesDirection"
        Me.ComboPipesDirection.Size = New System.Drawing.Size(190, 23)
        Me.ComboPipesDirection.TabIndex = 7
        '
        'LabelPipesOrientation
        '
        Me.LabelPipesOrientation.AutoSize = True
        Me.LabelPipesOrientation.Location = New System.Drawing.Point(12, 136)
        Me.LabelPipesOrientation.Name = "LabelPipesOrientation"
        Me.LabelPipesOrientation.Size = New System.Drawing.Size(190, 23)
        Me.LabelPipesOrientation.TabIndex = 8
        '
        'ComboPipesOrientation
        '
        Me.ComboPipesOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPipesOrientation.Location = New System.Drawing.Point(212, 132)
        Me.ComboPipesOrientation.Name = "ComboPipesOrientation"
        Me.ComboPipesOrientation.Size = New System.Drawing.Size(190, 23)
        Me.ComboPipesOrientation.TabIndex = 9
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(292, 172)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(90, 23)
        Me.ButtonOK.TabIndex = 10
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(392, 172)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(90, 23)
        Me.ButtonCancel.TabIndex = 11
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'frmHeatGeneratorConnectionSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 252)
        Me.Controls.Add(Me.LabelEndElevation)
        Me.Controls.Add(Me.NumericEndElevation)
        Me.Controls.Add(Me.LabelWallDistance)
        Me.Controls.Add(Me.NumericWallDistance)
        Me.Controls.Add(Me.LabelPipesDistance)
        Me.Controls.Add(Me.NumericPipesDistance)
        Me.Controls.Add(Me.LabelPipesDirection)
        Me.Controls.Add(Me.ComboPipesDirection)
        Me.Controls.Add(Me.LabelPipesOrientation)
        Me.Controls.Add(Me.ComboPipesOrientation)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHeatGeneratorConnectionSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelEndElevation As System.Windows.Forms.Label
    Friend WithEvents NumericEndElevation As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelWallDistance As System.Windows.Forms.Label
    Friend WithEvents NumericWallDistance As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelPipesDistance As System.Windows.Forms.Label
    Friend WithEvents NumericPipesDistance As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelPipesDirection As System.Windows.Forms.Label
    Friend WithEvents ComboPipesDirection As System.Windows.Forms.ComboBox
    Friend WithEvents LabelPipesOrientation As System.Windows.Forms.Label
    Friend WithEvents ComboPipesOrientation As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
End Namespace
