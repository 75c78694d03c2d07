Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSelectProjectStandard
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.RadioIEC60364 = New System.Windows.Forms.RadioButton()
        Me.RadioBS7671 = New System.Windows.Forms.RadioButton()
        Me.RadioHD384 = New System.Windows.Forms.RadioButton()
        Me.PicExclamation = New System.Windows.Forms.PictureBox()
        Me.LabelGreekHint = New System.Windows.Forms.Label()
        Me.LabelCaution = New System.Windows.Forms.Label()
        Me.RadioELOT60364 = New System.Windows.Forms.RadioButton()
        Me.PicInfo = New System.Windows.Forms.PictureBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.PicExclamation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(240, 163)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(346, 163)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'RadioIEC60364
        '
        Me.RadioIEC60364.AutoSize = True
        Me.RadioIEC60364.Location = New System.Drawing.Point(75, 3)
        Me.RadioIEC60364.Name = "RadioIEC60364"
        Me.RadioIEC60364.Size = New System.Drawing.Size(75, 17)
        Me.RadioIEC60364.TabIndex = 4
        Me.RadioIEC60364.Text = "IEC 60364"
        Me.RadioIEC60364.UseVisualStyleBackColor = True
        '
        'RadioBS7671
        '
        Me.RadioBS7671.AutoSize = True
        Me.RadioBS7671.Location = New System.Drawing.Point(3, 3)
        Me.RadioBS7671.Name = "RadioBS7671"
        Me.RadioBS7671.Size = New System.Drawing.Size(66, 17)
        Me.RadioBS7671.TabIndex = 5
        Me.RadioBS7671.Text = "BS 7671"
        Me.RadioBS7671.UseVisualStyleBackColor = True
        '
        'RadioHD384
        '
        Me.RadioHD384.AutoSize = True
        Me.RadioHD384.Location = New System.Drawing.Point(156, 3)
        Me.RadioHD384.Name = "RadioHD384"
        Me.RadioHD384.Size = New System.Drawing.Size(62, 17)
        Me.RadioHD384.TabIndex = 6
        Me.RadioHD384.Text = "HD 384"
        Me.RadioHD384.UseVisualStyleBackColor = True
        '
        'PicExclamation
        '
        Me.PicExclamation.Location = New System.Drawing.Point(21, 50)
        Me.PicExclamation.Name = "PicExclamation"
        Me.PicExclamation.Size = New System.Drawing.Size(34, 34)
        Me.PicExclamation.TabIndex = 0
        Me.PicExclamation.TabStop = False
        '
        'LabelGreekHint
        '
        Me.LabelGreekHint.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelGreekHint.Location = New System.Drawing.Point(61, 99)
        Me.LabelGreekHint.Name = "LabelGreekHint"
        Me.LabelGreekHint.Size = New System.Drawing.Size(366, 45)
        Me.LabelGreekHint.TabIndex = 1
        Me.LabelGreekHint.Text = "Για την Ελλάδα - από τον Οκτώβριο 2021 - το εφαρμοζόμενο  πρότυπο είναι το ΕΛΟΤ 6" &
    "0364"
        Me.LabelGreekHint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCaution
        '
        Me.LabelCaution.BackColor = System.Drawing.Color.Yellow
        Me.LabelCaution.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelCaution.ForeColor = System.Drawing.Color.Red
        Me.LabelCaution.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelCaution.Location = New System.Drawing.Point(61, 45)
        Me.LabelCaution.Name = "LabelCaution"
        Me.LabelCaution.Size = New System.Drawing.Size(366, 45)
        Me.LabelCaution.TabIndex = 7
        Me.LabelCaution.Text = "Το πρότυπο που θα επιλέξετε εδώ δεν μπορείτε να το αλλάξετε αργότερα "
        Me.LabelCaution.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadioELOT60364
        '
        Me.RadioELOT60364.AutoSize = True
        Me.RadioELOT60364.Location = New System.Drawing.Point(224, 3)
        Me.RadioELOT60364.Name = "RadioELOT60364"
        Me.RadioELOT60364.Size = New System.Drawing.Size(111, 17)
        Me.RadioELOT60364.TabIndex = 8
        Me.RadioELOT60364.Text = "ΕΛΟΤ 60364:2020"
        Me.RadioELOT60364.UseVisualStyleBackColor = True
        '
        'PicInfo
        '
        Me.PicInfo.Location = New System.Drawing.Point(21, 104)
        Me.PicInfo.Name = "PicInfo"
        Me.PicInfo.Size = New System.Drawing.Size(34, 34)
        Me.PicInfo.TabIndex = 9
        Me.PicInfo.TabStop = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioBS7671)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioIEC60364)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioHD384)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioELOT60364)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(21, 12)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(406, 28)
        Me.FlowLayoutPanel1.TabIndex = 10
        '
        'frmSelectProjectStandard
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(458, 195)
        Me.ControlBox = False
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.PicInfo)
        Me.Controls.Add(Me.LabelCaution)
        Me.Controls.Add(Me.LabelGreekHint)
        Me.Controls.Add(Me.PicExclamation)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Name = "frmSelectProjectStandard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ξεκίνημα Εργου - Επιλέξτε το εφαρμοζόμενο πρότυπο Χαμηλής Τάσης"
        CType(Me.PicExclamation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents RadioIEC60364 As RadioButton
    Friend WithEvents RadioBS7671 As RadioButton
    Friend WithEvents RadioHD384 As RadioButton
    Friend WithEvents PicExclamation As PictureBox
    Friend WithEvents LabelGreekHint As Label
    Friend WithEvents LabelCaution As Label
    Friend WithEvents RadioELOT60364 As RadioButton
    Friend WithEvents PicInfo As PictureBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
End Class
End Namespace
