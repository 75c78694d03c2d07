Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSelectYDEVersion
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
        Me.RadioYDENew = New System.Windows.Forms.RadioButton()
        Me.RadioYDEOld = New System.Windows.Forms.RadioButton()
        Me.LabelGreekHint = New System.Windows.Forms.Label()
        Me.PicInfo = New System.Windows.Forms.PictureBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.RadioYDEUnKnown = New System.Windows.Forms.RadioButton()
        CType(Me.PicInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(514, 341)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(150, 38)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'RadioYDENew
        '
        Me.RadioYDENew.AutoSize = True
        Me.RadioYDENew.Location = New System.Drawing.Point(4, 39)
        Me.RadioYDENew.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioYDENew.Name = "RadioYDENew"
        Me.RadioYDENew.Size = New System.Drawing.Size(293, 24)
        Me.RadioYDENew.TabIndex = 4
        Me.RadioYDENew.Text = "Νέα ΥΔΕ (ΦΕΚ Β'4654 / 08.10.2021)"
        Me.RadioYDENew.UseVisualStyleBackColor = True
        '
        'RadioYDEOld
        '
        Me.RadioYDEOld.AutoSize = True
        Me.RadioYDEOld.Location = New System.Drawing.Point(4, 5)
        Me.RadioYDEOld.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioYDEOld.Name = "RadioYDEOld"
        Me.RadioYDEOld.Size = New System.Drawing.Size(308, 24)
        Me.RadioYDEOld.TabIndex = 5
        Me.RadioYDEOld.Text = "Παλαιά ΥΔΕ (ΦΕΚ Β'470 / 05.03.2004)"
        Me.RadioYDEOld.UseVisualStyleBackColor = True
        '
        'LabelGreekHint
        '
        Me.LabelGreekHint.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelGreekHint.Location = New System.Drawing.Point(92, 181)
        Me.LabelGreekHint.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelGreekHint.Name = "LabelGreekHint"
        Me.LabelGreekHint.Size = New System.Drawing.Size(582, 81)
        Me.LabelGreekHint.TabIndex = 1
        Me.LabelGreekHint.Text = "Αν δεν γνωρίζεται την έκδοση της ΥΔΕ κλικ στο Cancel"
        Me.LabelGreekHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PicInfo
        '
        Me.PicInfo.Location = New System.Drawing.Point(32, 201)
        Me.PicInfo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PicInfo.Name = "PicInfo"
        Me.PicInfo.Size = New System.Drawing.Size(51, 52)
        Me.PicInfo.TabIndex = 9
        Me.PicInfo.TabStop = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioYDEOld)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioYDENew)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioYDEUnKnown)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(32, 18)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(609, 130)
        Me.FlowLayoutPanel1.TabIndex = 10
        '
        'RadioYDEUnKnown
        '
        Me.RadioYDEUnKnown.AutoSize = True
        Me.RadioYDEUnKnown.Location = New System.Drawing.Point(4, 73)
        Me.RadioYDEUnKnown.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioYDEUnKnown.Name = "RadioYDEUnKnown"
        Me.RadioYDEUnKnown.Size = New System.Drawing.Size(357, 24)
        Me.RadioYDEUnKnown.TabIndex = 6
        Me.RadioYDEUnKnown.Text = "Δεν γνωρίζω( θα εμφανίζονται και οι δύο ΥΔΕ)"
        Me.RadioYDEUnKnown.UseVisualStyleBackColor = True
        '
        'frmSelectYDEVersion
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 393)
        Me.ControlBox = False
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.PicInfo)
        Me.Controls.Add(Me.LabelGreekHint)
        Me.Controls.Add(Me.ButtonOK)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmSelectYDEVersion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Επιλέξτε την έκδοση της ΥΔΕ ({Παλαιά / Νέα)"
        CType(Me.PicInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonOK As Button
    Friend WithEvents RadioYDENew As RadioButton
    Friend WithEvents RadioYDEOld As RadioButton
    Friend WithEvents LabelGreekHint As Label
    Friend WithEvents PicInfo As PictureBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents RadioYDEUnKnown As RadioButton
End Class
End Namespace
