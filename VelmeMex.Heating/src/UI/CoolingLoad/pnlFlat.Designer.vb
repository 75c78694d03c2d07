Namespace UI.CoolingLoad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlFlat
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.GroupSimultaneity = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.labelMiscVarianceFactor = New System.Windows.Forms.Label
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.labelLightingVarianceFactor = New System.Windows.Forms.Label
        Me.labelPeopleVarianceFactor = New System.Windows.Forms.Label
        Me.pnlRoomsList = New VelmeMex.Heating.UI.CoolingLoad.pnlRoomsList
        Me.GroupSafetyFactors = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.labelEnvelopeVarianceFactor = New System.Windows.Forms.Label
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown
        Me.picPipe = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupSimultaneity.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupSafetyFactors.SuspendLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPipe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.picPipe)
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(4, 5)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(1037, 208)
        Me.GroupBox1.TabIndex = 145
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Τύπος συστήματος κλιματισμού ζώνης"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(21, 173)
        Me.RadioButton4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(310, 24)
        Me.RadioButton4.TabIndex = 3
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Tag = "table=Flat column=SystemNo value=4"
        Me.RadioButton4.Text = "Split-Units (π.χ αυτόνομα κλιματιστικά)"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(21, 126)
        Me.RadioButton3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(332, 24)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Tag = "table=Flat column=SystemNo value=3"
        Me.RadioButton3.Text = "All-water (ψύξη δαπέδου + αφυγραντήρας)"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(21, 79)
        Me.RadioButton2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(331, 24)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Tag = "table=Flat column=SystemNo value=2"
        Me.RadioButton2.Text = "Air-Water (π.χ. FCUs + προκλιματισμένος)"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(21, 32)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(166, 24)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Tag = "table=Flat column=SystemNo value=1"
        Me.RadioButton1.Text = "All-Air (π.χ. στόμια)"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupSimultaneity
        '
        Me.GroupSimultaneity.Controls.Add(Me.Label10)
        Me.GroupSimultaneity.Controls.Add(Me.labelMiscVarianceFactor)
        Me.GroupSimultaneity.Controls.Add(Me.NumericUpDown3)
        Me.GroupSimultaneity.Controls.Add(Me.NumericUpDown2)
        Me.GroupSimultaneity.Controls.Add(Me.NumericUpDown1)
        Me.GroupSimultaneity.Controls.Add(Me.Label14)
        Me.GroupSimultaneity.Controls.Add(Me.Label15)
        Me.GroupSimultaneity.Controls.Add(Me.labelLightingVarianceFactor)
        Me.GroupSimultaneity.Controls.Add(Me.labelPeopleVarianceFactor)
        Me.GroupSimultaneity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupSimultaneity.Location = New System.Drawing.Point(4, 232)
        Me.GroupSimultaneity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSimultaneity.Name = "GroupSimultaneity"
        Me.GroupSimultaneity.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSimultaneity.Size = New System.Drawing.Size(515, 151)
        Me.GroupSimultaneity.TabIndex = 113
        Me.GroupSimultaneity.TabStop = False
        Me.GroupSimultaneity.Text = "Ταυτοχρονισμοί εσωτερικών φορτίων"
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(265, 104)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(102, 28)
        Me.Label10.TabIndex = 106
        Me.Label10.Text = "<=100"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelMiscVarianceFactor
        '
        Me.labelMiscVarianceFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMiscVarianceFactor.Location = New System.Drawing.Point(9, 103)
        Me.labelMiscVarianceFactor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMiscVarianceFactor.Name = "labelMiscVarianceFactor"
        Me.labelMiscVarianceFactor.Size = New System.Drawing.Size(248, 31)
        Me.labelMiscVarianceFactor.TabIndex = 105
        Me.labelMiscVarianceFactor.Tag = " "
        Me.labelMiscVarianceFactor.Text = "Φορτία από συσκευές"
        Me.labelMiscVarianceFactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(379, 105)
        Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown3.TabIndex = 103
        Me.NumericUpDown3.Tag = "table=Flat column=MiscVarianceFactor"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(379, 69)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown2.TabIndex = 102
        Me.NumericUpDown2.Tag = "table=Flat column=LightingVarianceFactor"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(379, 35)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown1.TabIndex = 101
        Me.NumericUpDown1.Tag = "table=Flat column=PeopleVarianceFactor"
        '
        'Label14
        '
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(265, 68)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(102, 28)
        Me.Label14.TabIndex = 87
        Me.Label14.Text = "<=100"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(265, 34)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(102, 28)
        Me.Label15.TabIndex = 84
        Me.Label15.Text = "<=100"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelLightingVarianceFactor
        '
        Me.labelLightingVarianceFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelLightingVarianceFactor.Location = New System.Drawing.Point(9, 67)
        Me.labelLightingVarianceFactor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLightingVarianceFactor.Name = "labelLightingVarianceFactor"
        Me.labelLightingVarianceFactor.Size = New System.Drawing.Size(248, 31)
        Me.labelLightingVarianceFactor.TabIndex = 81
        Me.labelLightingVarianceFactor.Tag = " "
        Me.labelLightingVarianceFactor.Text = "Φορτία από φώτα"
        Me.labelLightingVarianceFactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelPeopleVarianceFactor
        '
        Me.labelPeopleVarianceFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPeopleVarianceFactor.Location = New System.Drawing.Point(9, 33)
        Me.labelPeopleVarianceFactor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPeopleVarianceFactor.Name = "labelPeopleVarianceFactor"
        Me.labelPeopleVarianceFactor.Size = New System.Drawing.Size(235, 31)
        Me.labelPeopleVarianceFactor.TabIndex = 79
        Me.labelPeopleVarianceFactor.Tag = " "
        Me.labelPeopleVarianceFactor.Text = "Φορτία από ανθρώπους"
        Me.labelPeopleVarianceFactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlRoomsList
        '
        Me.pnlRoomsList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRoomsList.Location = New System.Drawing.Point(3, 396)
        Me.pnlRoomsList.Margin = New System.Windows.Forms.Padding(6, 8, 6, 8)
        Me.pnlRoomsList.Name = "pnlRoomsList"
        Me.pnlRoomsList.Size = New System.Drawing.Size(1335, 626)
        Me.pnlRoomsList.TabIndex = 146
        '
        'GroupSafetyFactors
        '
        Me.GroupSafetyFactors.Controls.Add(Me.Label12)
        Me.GroupSafetyFactors.Controls.Add(Me.labelEnvelopeVarianceFactor)
        Me.GroupSafetyFactors.Controls.Add(Me.NumericUpDown4)
        Me.GroupSafetyFactors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupSafetyFactors.Location = New System.Drawing.Point(540, 232)
        Me.GroupSafetyFactors.Name = "GroupSafetyFactors"
        Me.GroupSafetyFactors.Size = New System.Drawing.Size(443, 151)
        Me.GroupSafetyFactors.TabIndex = 147
        Me.GroupSafetyFactors.TabStop = False
        Me.GroupSafetyFactors.Text = "Συντελεστές ασφάλειας εξωτερικών φορτίων"
        '
        'Label12
        '
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(212, 37)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(103, 28)
        Me.Label12.TabIndex = 111
        Me.Label12.Text = ">=100"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelEnvelopeVarianceFactor
        '
        Me.labelEnvelopeVarianceFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelEnvelopeVarianceFactor.Location = New System.Drawing.Point(7, 38)
        Me.labelEnvelopeVarianceFactor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelEnvelopeVarianceFactor.Name = "labelEnvelopeVarianceFactor"
        Me.labelEnvelopeVarianceFactor.Size = New System.Drawing.Size(197, 31)
        Me.labelEnvelopeVarianceFactor.TabIndex = 110
        Me.labelEnvelopeVarianceFactor.Tag = " "
        Me.labelEnvelopeVarianceFactor.Text = "Φορτία από κέλυφος"
        Me.labelEnvelopeVarianceFactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(323, 37)
        Me.NumericUpDown4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(106, 26)
        Me.NumericUpDown4.TabIndex = 109
        Me.NumericUpDown4.Tag = "table=Flat column=EnvelopeVarianceFactor"
        '
        'picPipe
        '
        Me.picPipe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picPipe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPipe.Location = New System.Drawing.Point(440, 24)
        Me.picPipe.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picPipe.Name = "picPipe"
        Me.picPipe.Size = New System.Drawing.Size(558, 173)
        Me.picPipe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPipe.TabIndex = 57
        Me.picPipe.TabStop = False
        '
        'pnlFlat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupSafetyFactors)
        Me.Controls.Add(Me.pnlRoomsList)
        Me.Controls.Add(Me.GroupSimultaneity)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlFlat"
        Me.Size = New System.Drawing.Size(1344, 1083)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupSimultaneity.ResumeLayout(False)
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupSafetyFactors.ResumeLayout(False)
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPipe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupSimultaneity As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents labelMiscVarianceFactor As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents labelLightingVarianceFactor As System.Windows.Forms.Label
    Friend WithEvents labelPeopleVarianceFactor As System.Windows.Forms.Label
    Friend WithEvents pnlRoomsList As VelmeMex.Heating.UI.CoolingLoad.pnlRoomsList
    Friend WithEvents GroupSafetyFactors As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents labelEnvelopeVarianceFactor As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents picPipe As System.Windows.Forms.PictureBox
End Class
End Namespace
