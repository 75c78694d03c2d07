Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlPinakasShortCircuit
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Group1 = New System.Windows.Forms.GroupBox()
        Me.LabelCalcWidth = New System.Windows.Forms.Label()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.LabelWarning = New System.Windows.Forms.Label()
        Me.Group2 = New System.Windows.Forms.GroupBox()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Group1)
        Me.FlowLayoutPanel1.Controls.Add(Me.LabelWarning)
        Me.FlowLayoutPanel1.Controls.Add(Me.Group2)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(15, 18)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(479, 604)
        Me.FlowLayoutPanel1.TabIndex = 97
        '
        'Group1
        '
        Me.Group1.Controls.Add(Me.LabelCalcWidth)
        Me.Group1.Controls.Add(Me.Check1)
        Me.Group1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Group1.Location = New System.Drawing.Point(3, 2)
        Me.Group1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Group1.Name = "Group1"
        Me.Group1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Group1.Size = New System.Drawing.Size(447, 141)
        Me.Group1.TabIndex = 96
        Me.Group1.TabStop = False
        Me.Group1.Text = "Ρεύμα βραχυκυκλώματος, Ik "
        '
        'LabelCalcWidth
        '
        Me.LabelCalcWidth.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelCalcWidth.ForeColor = System.Drawing.Color.Black
        Me.LabelCalcWidth.Location = New System.Drawing.Point(11, 31)
        Me.LabelCalcWidth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCalcWidth.Name = "LabelCalcWidth"
        Me.LabelCalcWidth.Size = New System.Drawing.Size(354, 31)
        Me.LabelCalcWidth.TabIndex = 111
        Me.LabelCalcWidth.Tag = "table=Pinakes column=Ik_calculated merge=Ik,max=@kA"
        Me.LabelCalcWidth.Text = "Ik,max = .... kA"
        Me.LabelCalcWidth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(11, 94)
        Me.Check1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(384, 24)
        Me.Check1.TabIndex = 97
        Me.Check1.Tag = "table=pinakes column=IkWriteToBusbarFlag"
        Me.Check1.Text = "Δείξε Ik στο μονογραμμικό διάγραμμα του πίνακα"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'LabelWarning
        '
        Me.LabelWarning.BackColor = System.Drawing.Color.Yellow
        Me.LabelWarning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelWarning.ForeColor = System.Drawing.Color.Red
        Me.LabelWarning.Location = New System.Drawing.Point(3, 145)
        Me.LabelWarning.Name = "LabelWarning"
        Me.LabelWarning.Size = New System.Drawing.Size(409, 90)
        Me.LabelWarning.TabIndex = 97
        Me.LabelWarning.Text = "Το πρόγραμμα δεν υπολογίζει το ρεύμα βραχυκυκλώματος στη Μέση Τάση"
        Me.LabelWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Group2
        '
        Me.Group2.Controls.Add(Me.LabelMessage)
        Me.Group2.Controls.Add(Me.Check2)
        Me.Group2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Group2.Location = New System.Drawing.Point(3, 238)
        Me.Group2.Name = "Group2"
        Me.Group2.Size = New System.Drawing.Size(447, 268)
        Me.Group2.TabIndex = 98
        Me.Group2.TabStop = False
        Me.Group2.Text = "Λειτουργία Μετασχηματιστών διανομής"
        '
        'LabelMessage
        '
        Me.LabelMessage.BackColor = System.Drawing.Color.Transparent
        Me.LabelMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMessage.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabelMessage.Location = New System.Drawing.Point(11, 32)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(430, 171)
        Me.LabelMessage.TabIndex = 99
        Me.LabelMessage.Text = "Στον πίνακ ....."
        Me.LabelMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check2.Location = New System.Drawing.Point(11, 223)
        Me.Check2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(306, 24)
        Me.Check2.TabIndex = 98
        Me.Check2.Tag = "table=project column=ElectricalSettings.TrafoParallelOperation_Check"
        Me.Check2.Text = "Οι Μ/Σ είναι σε παράλληλη λειτουργία"
        Me.Check2.UseVisualStyleBackColor = True
        '
        'pnlPinakasShortCircuit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlPinakasShortCircuit"
        Me.Size = New System.Drawing.Size(586, 625)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Group1 As GroupBox
    Friend WithEvents LabelCalcWidth As Label
    Friend WithEvents Check1 As CheckBox
    Friend WithEvents LabelWarning As Label
    Friend WithEvents Group2 As GroupBox
    Friend WithEvents Check2 As CheckBox
    Friend WithEvents LabelMessage As Label
End Class
End Namespace
