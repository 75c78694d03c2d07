Namespace UI
Partial Class pnlNationalStandards
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim AppearanceTemplateAdd As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        '
        'textf_H_z_10
        '
        Me.textf_H_z_10.Location = New System.Drawing.Point(268, 131)
        Me.textf_H_z_10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_H_z_10.Name = "textf_H_z_10"
        Me.textf_H_z_10.Size = New System.Drawing.Size(105, 26)
        Me.textf_H_z_10.TabIndex = 237
        Me.textf_H_z_10.Tag = "object=ClimateZone property=F_H_z.Oct"
        '
        'textf_H_z_6
        '
        Me.textf_H_z_6.Location = New System.Drawing.Point(268, 89)
        Me.textf_H_z_6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_H_z_6.Name = "textf_H_z_6"
        Me.textf_H_z_6.Size = New System.Drawing.Size(105, 26)
        Me.textf_H_z_6.TabIndex = 236
        Me.textf_H_z_6.Tag = "object=ClimateZone property=F_H_z.Jun"
        '
        'textf_H_z_2
        '
        Me.textf_H_z_2.Location = New System.Drawing.Point(268, 46)
        Me.textf_H_z_2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_H_z_2.Name = "textf_H_z_2"
        Me.textf_H_z_2.Size = New System.Drawing.Size(105, 26)
        Me.textf_H_z_2.TabIndex = 143
        Me.textf_H_z_2.Tag = "object=ClimateZone property=F_H_z.Feb"
        '
        'textf_H_z_9
        '
        Me.textf_H_z_9.Location = New System.Drawing.Point(81, 131)
        Me.textf_H_z_9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_H_z_9.Name = "textf_H_z_9"
        Me.textf_H_z_9.Size = New System.Drawing.Size(105, 26)
        Me.textf_H_z_9.TabIndex = 235
        Me.textf_H_z_9.Tag = "object=ClimateZone property=F_H_z.Sep"
        '
        'textf_H_z_5
        '
        Me.textf_H_z_5.Location = New System.Drawing.Point(81, 89)
        Me.textf_H_z_5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_H_z_5.Name = "textf_H_z_5"
        Me.textf_H_z_5.Size = New System.Drawing.Size(105, 26)
        Me.textf_H_z_5.TabIndex = 234
        Me.textf_H_z_5.Tag = "object=ClimateZone property=F_H_z.May"
        '
        'labelMonthH1
        '
        Me.labelMonthH1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH1.Location = New System.Drawing.Point(10, 49)
        Me.labelMonthH1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH1.Name = "labelMonthH1"
        Me.labelMonthH1.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH1.TabIndex = 222
        Me.labelMonthH1.Tag = " "
        Me.labelMonthH1.Text = "labelMonth"
        Me.labelMonthH1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textf_H_z_1
        '
        Me.textf_H_z_1.Location = New System.Drawing.Point(81, 46)
        Me.textf_H_z_1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_H_z_1.Name = "textf_H_z_1"
        Me.textf_H_z_1.Size = New System.Drawing.Size(105, 26)
        Me.textf_H_z_1.TabIndex = 4
        Me.textf_H_z_1.Tag = "object=ClimateZone property=F_H_z.Jan"
        '
        'labelMonthH12
        '
        Me.labelMonthH12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH12.Location = New System.Drawing.Point(573, 132)
        Me.labelMonthH12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH12.Name = "labelMonthH12"
        Me.labelMonthH12.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH12.TabIndex = 233
        Me.labelMonthH12.Tag = " "
        Me.labelMonthH12.Text = "labelMonth"
        Me.labelMonthH12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH5
        '
        Me.labelMonthH5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH5.Location = New System.Drawing.Point(10, 91)
        Me.labelMonthH5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH5.Name = "labelMonthH5"
        Me.labelMonthH5.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH5.TabIndex = 223
        Me.labelMonthH5.Tag = " "
        Me.labelMonthH5.Text = "labelMonth"
        Me.labelMonthH5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH8
        '
        Me.labelMonthH8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH8.Location = New System.Drawing.Point(573, 91)
        Me.labelMonthH8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH8.Name = "labelMonthH8"
        Me.labelMonthH8.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH8.TabIndex = 232
        Me.labelMonthH8.Tag = " "
        Me.labelMonthH8.Text = "labelMonth"
        Me.labelMonthH8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH9
        '
        Me.labelMonthH9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH9.Location = New System.Drawing.Point(10, 132)
        Me.labelMonthH9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH9.Name = "labelMonthH9"
        Me.labelMonthH9.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH9.TabIndex = 224
        Me.labelMonthH9.Tag = " "
        Me.labelMonthH9.Text = "labelMonth"
        Me.labelMonthH9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH4
        '
        Me.labelMonthH4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH4.Location = New System.Drawing.Point(573, 49)
        Me.labelMonthH4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH4.Name = "labelMonthH4"
        Me.labelMonthH4.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH4.TabIndex = 231
        Me.labelMonthH4.Tag = " "
        Me.labelMonthH4.Text = "labelMonth"
        Me.labelMonthH4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH2
        '
        Me.labelMonthH2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH2.Location = New System.Drawing.Point(198, 49)
        Me.labelMonthH2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH2.Name = "labelMonthH2"
        Me.labelMonthH2.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH2.TabIndex = 225
        Me.labelMonthH2.Tag = " "
        Me.labelMonthH2.Text = "labelMonth"
        Me.labelMonthH2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH11
        '
        Me.labelMonthH11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH11.Location = New System.Drawing.Point(386, 132)
        Me.labelMonthH11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH11.Name = "labelMonthH11"
        Me.labelMonthH11.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH11.TabIndex = 230
        Me.labelMonthH11.Tag = " "
        Me.labelMonthH11.Text = "labelMonth"
        Me.labelMonthH11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH6
        '
        Me.labelMonthH6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH6.Location = New System.Drawing.Point(198, 91)
        Me.labelMonthH6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH6.Name = "labelMonthH6"
        Me.labelMonthH6.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH6.TabIndex = 226
        Me.labelMonthH6.Tag = " "
        Me.labelMonthH6.Text = "labelMonth"
        Me.labelMonthH6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH7
        '
        Me.labelMonthH7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH7.Location = New System.Drawing.Point(386, 91)
        Me.labelMonthH7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH7.Name = "labelMonthH7"
        Me.labelMonthH7.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH7.TabIndex = 229
        Me.labelMonthH7.Tag = " "
        Me.labelMonthH7.Text = "labelMonth"
        Me.labelMonthH7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH10
        '
        Me.labelMonthH10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH10.Location = New System.Drawing.Point(198, 132)
        Me.labelMonthH10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH10.Name = "labelMonthH10"
        Me.labelMonthH10.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH10.TabIndex = 227
        Me.labelMonthH10.Tag = " "
        Me.labelMonthH10.Text = "labelMonth"
        Me.labelMonthH10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthH3
        '
        Me.labelMonthH3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthH3.Location = New System.Drawing.Point(386, 49)
        Me.labelMonthH3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthH3.Name = "labelMonthH3"
        Me.labelMonthH3.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthH3.TabIndex = 228
        Me.labelMonthH3.Tag = " "
        Me.labelMonthH3.Text = "labelMonth"
        Me.labelMonthH3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabFractionsCooling
        '
        Me.tabFractionsCooling.Controls.Add(Me.groupMonthlyFractionsCooling)
        Me.tabFractionsCooling.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabFractionsCooling.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabFractionsCooling.Name = "tabFractionsCooling"
        Me.tabFractionsCooling.Size = New System.Drawing.Size(1084, 847)
        '
        'groupMonthlyFractionsCooling
        '
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_12)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_8)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_4)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_11)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_7)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_3)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_10)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_6)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_2)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_9)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_5)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC1)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.textf_C_z_1)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC12)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC5)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC8)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC9)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC4)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC2)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC11)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC6)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC7)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC10)
        Me.groupMonthlyFractionsCooling.Controls.Add(Me.labelMonthC3)
        Me.groupMonthlyFractionsCooling.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupMonthlyFractionsCooling.Location = New System.Drawing.Point(8, 14)
        Me.groupMonthlyFractionsCooling.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupMonthlyFractionsCooling.Name = "groupMonthlyFractionsCooling"
        Me.groupMonthlyFractionsCooling.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupMonthlyFractionsCooling.Size = New System.Drawing.Size(776, 183)
        Me.groupMonthlyFractionsCooling.TabIndex = 4
        Me.groupMonthlyFractionsCooling.TabStop = False
        Me.groupMonthlyFractionsCooling.Text = "Mηνιαίοι συντελεστές λειτουργίας ψύξης"
        '
        'textf_C_z_12
        '
        Me.textf_C_z_12.Location = New System.Drawing.Point(644, 131)
        Me.textf_C_z_12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_12.Name = "textf_C_z_12"
        Me.textf_C_z_12.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_12.TabIndex = 242
        Me.textf_C_z_12.Tag = "object=ClimateZone property=F_C_z.Dec"
        '
        'textf_C_z_8
        '
        Me.textf_C_z_8.Location = New System.Drawing.Point(644, 89)
        Me.textf_C_z_8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_8.Name = "textf_C_z_8"
        Me.textf_C_z_8.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_8.TabIndex = 241
        Me.textf_C_z_8.Tag = "object=ClimateZone property=F_C_z.Aug"
        '
        'textf_C_z_4
        '
        Me.textf_C_z_4.Location = New System.Drawing.Point(644, 49)
        Me.textf_C_z_4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_4.Name = "textf_C_z_4"
        Me.textf_C_z_4.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_4.TabIndex = 240
        Me.textf_C_z_4.Tag = "object=ClimateZone property=F_C_z.Apr"
        '
        'textf_C_z_11
        '
        Me.textf_C_z_11.Location = New System.Drawing.Point(456, 131)
        Me.textf_C_z_11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_11.Name = "textf_C_z_11"
        Me.textf_C_z_11.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_11.TabIndex = 239
        Me.textf_C_z_11.Tag = "object=ClimateZone property=F_C_z.Nov"
        '
        'textf_C_z_7
        '
        Me.textf_C_z_7.Location = New System.Drawing.Point(456, 89)
        Me.textf_C_z_7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_7.Name = "textf_C_z_7"
        Me.textf_C_z_7.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_7.TabIndex = 238
        Me.textf_C_z_7.Tag = "object=ClimateZone property=F_C_z.Jul"
        '
        'textf_C_z_3
        '
        Me.textf_C_z_3.Location = New System.Drawing.Point(456, 48)
        Me.textf_C_z_3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_3.Name = "textf_C_z_3"
        Me.textf_C_z_3.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_3.TabIndex = 143
        Me.textf_C_z_3.Tag = "object=ClimateZone property=F_C_z.Mar"
        '
        'textf_C_z_10
        '
        Me.textf_C_z_10.Location = New System.Drawing.Point(268, 131)
        Me.textf_C_z_10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_10.Name = "textf_C_z_10"
        Me.textf_C_z_10.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_10.TabIndex = 237
        Me.textf_C_z_10.Tag = "object=ClimateZone property=F_C_z.Oct"
        '
        'textf_C_z_6
        '
        Me.textf_C_z_6.Location = New System.Drawing.Point(268, 89)
        Me.textf_C_z_6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_6.Name = "textf_C_z_6"
        Me.textf_C_z_6.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_6.TabIndex = 236
        Me.textf_C_z_6.Tag = "object=ClimateZone property=F_C_z.Jun"
        '
        'textf_C_z_2
        '
        Me.textf_C_z_2.Location = New System.Drawing.Point(268, 46)
        Me.textf_C_z_2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_2.Name = "textf_C_z_2"
        Me.textf_C_z_2.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_2.TabIndex = 143
        Me.textf_C_z_2.Tag = "object=ClimateZone property=F_C_z.Feb"
        '
        'textf_C_z_9
        '
        Me.textf_C_z_9.Location = New System.Drawing.Point(81, 131)
        Me.textf_C_z_9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_9.Name = "textf_C_z_9"
        Me.textf_C_z_9.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_9.TabIndex = 235
        Me.textf_C_z_9.Tag = "object=ClimateZone property=F_C_z.Sep"
        '
        'textf_C_z_5
        '
        Me.textf_C_z_5.Location = New System.Drawing.Point(81, 89)
        Me.textf_C_z_5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_5.Name = "textf_C_z_5"
        Me.textf_C_z_5.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_5.TabIndex = 234
        Me.textf_C_z_5.Tag = "object=ClimateZone property=F_C_z.May"
        '
        'labelMonthC1
        '
        Me.labelMonthC1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC1.Location = New System.Drawing.Point(10, 49)
        Me.labelMonthC1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC1.Name = "labelMonthC1"
        Me.labelMonthC1.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC1.TabIndex = 222
        Me.labelMonthC1.Tag = " "
        Me.labelMonthC1.Text = "labelMonth"
        Me.labelMonthC1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textf_C_z_1
        '
        Me.textf_C_z_1.Location = New System.Drawing.Point(81, 46)
        Me.textf_C_z_1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_C_z_1.Name = "textf_C_z_1"
        Me.textf_C_z_1.Size = New System.Drawing.Size(105, 26)
        Me.textf_C_z_1.TabIndex = 4
        Me.textf_C_z_1.Tag = "object=ClimateZone property=F_C_z.Jan"
        '
        'labelMonthC12
        '
        Me.labelMonthC12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC12.Location = New System.Drawing.Point(573, 132)
        Me.labelMonthC12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC12.Name = "labelMonthC12"
        Me.labelMonthC12.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC12.TabIndex = 233
        Me.labelMonthC12.Tag = " "
        Me.labelMonthC12.Text = "labelMonth"
        Me.labelMonthC12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC5
        '
        Me.labelMonthC5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC5.Location = New System.Drawing.Point(10, 91)
        Me.labelMonthC5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC5.Name = "labelMonthC5"
        Me.labelMonthC5.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC5.TabIndex = 223
        Me.labelMonthC5.Tag = " "
        Me.labelMonthC5.Text = "labelMonth"
        Me.labelMonthC5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC8
        '
        Me.labelMonthC8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC8.Location = New System.Drawing.Point(573, 91)
        Me.labelMonthC8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC8.Name = "labelMonthC8"
        Me.labelMonthC8.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC8.TabIndex = 232
        Me.labelMonthC8.Tag = " "
        Me.labelMonthC8.Text = "labelMonth"
        Me.labelMonthC8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC9
        '
        Me.labelMonthC9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC9.Location = New System.Drawing.Point(10, 132)
        Me.labelMonthC9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC9.Name = "labelMonthC9"
        Me.labelMonthC9.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC9.TabIndex = 224
        Me.labelMonthC9.Tag = " "
        Me.labelMonthC9.Text = "labelMonth"
        Me.labelMonthC9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC4
        '
        Me.labelMonthC4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC4.Location = New System.Drawing.Point(573, 49)
        Me.labelMonthC4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC4.Name = "labelMonthC4"
        Me.labelMonthC4.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC4.TabIndex = 231
        Me.labelMonthC4.Tag = " "
        Me.labelMonthC4.Text = "labelMonth"
        Me.labelMonthC4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC2
        '
        Me.labelMonthC2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC2.Location = New System.Drawing.Point(198, 49)
        Me.labelMonthC2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC2.Name = "labelMonthC2"
        Me.labelMonthC2.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC2.TabIndex = 225
        Me.labelMonthC2.Tag = " "
        Me.labelMonthC2.Text = "labelMonth"
        Me.labelMonthC2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC11
        '
        Me.labelMonthC11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC11.Location = New System.Drawing.Point(386, 132)
        Me.labelMonthC11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC11.Name = "labelMonthC11"
        Me.labelMonthC11.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC11.TabIndex = 230
        Me.labelMonthC11.Tag = " "
        Me.labelMonthC11.Text = "labelMonth"
        Me.labelMonthC11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC6
        '
        Me.labelMonthC6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC6.Location = New System.Drawing.Point(198, 91)
        Me.labelMonthC6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC6.Name = "labelMonthC6"
        Me.labelMonthC6.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC6.TabIndex = 226
        Me.labelMonthC6.Tag = " "
        Me.labelMonthC6.Text = "labelMonth"
        Me.labelMonthC6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC7
        '
        Me.labelMonthC7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC7.Location = New System.Drawing.Point(386, 91)
        Me.labelMonthC7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC7.Name = "labelMonthC7"
        Me.labelMonthC7.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC7.TabIndex = 229
        Me.labelMonthC7.Tag = " "
        Me.labelMonthC7.Text = "labelMonth"
        Me.labelMonthC7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC10
        '
        Me.labelMonthC10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC10.Location = New System.Drawing.Point(198, 132)
        Me.labelMonthC10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC10.Name = "labelMonthC10"
        Me.labelMonthC10.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC10.TabIndex = 227
        Me.labelMonthC10.Tag = " "
        Me.labelMonthC10.Text = "labelMonth"
        Me.labelMonthC10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthC3
        '
        Me.labelMonthC3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthC3.Location = New System.Drawing.Point(386, 49)
        Me.labelMonthC3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthC3.Name = "labelMonthC3"
        Me.labelMonthC3.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthC3.TabIndex = 228
        Me.labelMonthC3.Tag = " "
        Me.labelMonthC3.Text = "labelMonth"
        Me.labelMonthC3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabDHWTemperatures
        '
        Me.tabDHWTemperatures.Controls.Add(Me.groupDHWMonthlyTemperatures)
        Me.tabDHWTemperatures.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabDHWTemperatures.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabDHWTemperatures.Name = "tabDHWTemperatures"
        Me.tabDHWTemperatures.Size = New System.Drawing.Size(1084, 847)
        '
        'groupDHWMonthlyTemperatures
        '
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_12)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_8)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_4)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_11)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_7)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_3)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_10)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_6)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_2)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_9)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_5)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW1)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.textthita_DCW_1)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW12)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW5)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW8)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW9)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW4)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW2)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW11)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW6)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW7)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW10)
        Me.groupDHWMonthlyTemperatures.Controls.Add(Me.labelMonthDHW3)
        Me.groupDHWMonthlyTemperatures.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDHWMonthlyTemperatures.Location = New System.Drawing.Point(8, 14)
        Me.groupDHWMonthlyTemperatures.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupDHWMonthlyTemperatures.Name = "groupDHWMonthlyTemperatures"
        Me.groupDHWMonthlyTemperatures.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupDHWMonthlyTemperatures.Size = New System.Drawing.Size(776, 183)
        Me.groupDHWMonthlyTemperatures.TabIndex = 5
        Me.groupDHWMonthlyTemperatures.TabStop = False
        Me.groupDHWMonthlyTemperatures.Text = "Μέσες μηνιαίες θερμοκρασίες νερού δικτύου  [°C]"
        '
        'textthita_DCW_12
        '
        Me.textthita_DCW_12.Location = New System.Drawing.Point(644, 131)
        Me.textthita_DCW_12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_12.Name = "textthita_DCW_12"
        Me.textthita_DCW_12.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_12.TabIndex = 242
        Me.textthita_DCW_12.Tag = "object=ClimateZone property=Thita_DCW.Dec"
        '
        'textthita_DCW_8
        '
        Me.textthita_DCW_8.Location = New System.Drawing.Point(644, 89)
        Me.textthita_DCW_8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_8.Name = "textthita_DCW_8"
        Me.textthita_DCW_8.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_8.TabIndex = 241
        Me.textthita_DCW_8.Tag = "object=ClimateZone property=Thita_DCW.Aug"
        '
        'textthita_DCW_4
        '
        Me.textthita_DCW_4.Location = New System.Drawing.Point(644, 49)
        Me.textthita_DCW_4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_4.Name = "textthita_DCW_4"
        Me.textthita_DCW_4.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_4.TabIndex = 240
        Me.textthita_DCW_4.Tag = "object=ClimateZone property=Thita_DCW.Apr"
        '
        'textthita_DCW_11
        '
        Me.textthita_DCW_11.Location = New System.Drawing.Point(456, 131)
        Me.textthita_DCW_11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_11.Name = "textthita_DCW_11"
        Me.textthita_DCW_11.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_11.TabIndex = 239
        Me.textthita_DCW_11.Tag = "object=ClimateZone property=Thita_DCW.Nov"
        '
        'textthita_DCW_7
        '
        Me.textthita_DCW_7.Location = New System.Drawing.Point(456, 89)
        Me.textthita_DCW_7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_7.Name = "textthita_DCW_7"
        Me.textthita_DCW_7.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_7.TabIndex = 238
        Me.textthita_DCW_7.Tag = "object=ClimateZone property=Thita_DCW.Jul"
        '
        'textthita_DCW_3
        '
        Me.textthita_DCW_3.Location = New System.Drawing.Point(456, 48)
        Me.textthita_DCW_3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_3.Name = "textthita_DCW_3"
        Me.textthita_DCW_3.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_3.TabIndex = 143
        Me.textthita_DCW_3.Tag = "object=ClimateZone property=Thita_DCW.Mar"
        '
        'textthita_DCW_10
        '
        Me.textthita_DCW_10.Location = New System.Drawing.Point(268, 131)
        Me.textthita_DCW_10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_10.Name = "textthita_DCW_10"
        Me.textthita_DCW_10.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_10.TabIndex = 237
        Me.textthita_DCW_10.Tag = "object=ClimateZone property=Thita_DCW.Oct"
        '
        'textthita_DCW_6
        '
        Me.textthita_DCW_6.Location = New System.Drawing.Point(268, 89)
        Me.textthita_DCW_6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_6.Name = "textthita_DCW_6"
        Me.textthita_DCW_6.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_6.TabIndex = 236
        Me.textthita_DCW_6.Tag = "object=ClimateZone property=Thita_DCW.Jun"
        '
        'textthita_DCW_2
        '
        Me.textthita_DCW_2.Location = New System.Drawing.Point(268, 46)
        Me.textthita_DCW_2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_2.Name = "textthita_DCW_2"
        Me.textthita_DCW_2.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_2.TabIndex = 143
        Me.textthita_DCW_2.Tag = "object=ClimateZone property=Thita_DCW.Feb"
        '
        'textthita_DCW_9
        '
        Me.textthita_DCW_9.Location = New System.Drawing.Point(81, 131)
        Me.textthita_DCW_9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_9.Name = "textthita_DCW_9"
        Me.textthita_DCW_9.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_9.TabIndex = 235
        Me.textthita_DCW_9.Tag = "object=ClimateZone property=Thita_DCW.Sep"
        '
        'textthita_DCW_5
        '
        Me.textthita_DCW_5.Location = New System.Drawing.Point(81, 89)
        Me.textthita_DCW_5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_5.Name = "textthita_DCW_5"
        Me.textthita_DCW_5.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_5.TabIndex = 234
        Me.textthita_DCW_5.Tag = "object=ClimateZone property=Thita_DCW.May"
        '
        'labelMonthDHW1
        '
        Me.labelMonthDHW1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW1.Location = New System.Drawing.Point(10, 49)
        Me.labelMonthDHW1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW1.Name = "labelMonthDHW1"
        Me.labelMonthDHW1.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW1.TabIndex = 222
        Me.labelMonthDHW1.Tag = " "
        Me.labelMonthDHW1.Text = "labelMonth"
        Me.labelMonthDHW1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textthita_DCW_1
        '
        Me.textthita_DCW_1.Location = New System.Drawing.Point(81, 46)
        Me.textthita_DCW_1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_DCW_1.Name = "textthita_DCW_1"
        Me.textthita_DCW_1.Size = New System.Drawing.Size(105, 26)
        Me.textthita_DCW_1.TabIndex = 4
        Me.textthita_DCW_1.Tag = "object=ClimateZone property=Thita_DCW.Jan"
        '
        'labelMonthDHW12
        '
        Me.labelMonthDHW12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW12.Location = New System.Drawing.Point(573, 132)
        Me.labelMonthDHW12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW12.Name = "labelMonthDHW12"
        Me.labelMonthDHW12.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW12.TabIndex = 233
        Me.labelMonthDHW12.Tag = " "
        Me.labelMonthDHW12.Text = "labelMonth"
        Me.labelMonthDHW12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW5
        '
        Me.labelMonthDHW5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW5.Location = New System.Drawing.Point(10, 91)
        Me.labelMonthDHW5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW5.Name = "labelMonthDHW5"
        Me.labelMonthDHW5.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW5.TabIndex = 223
        Me.labelMonthDHW5.Tag = " "
        Me.labelMonthDHW5.Text = "labelMonth"
        Me.labelMonthDHW5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW8
        '
        Me.labelMonthDHW8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW8.Location = New System.Drawing.Point(573, 91)
        Me.labelMonthDHW8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW8.Name = "labelMonthDHW8"
        Me.labelMonthDHW8.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW8.TabIndex = 232
        Me.labelMonthDHW8.Tag = " "
        Me.labelMonthDHW8.Text = "labelMonth"
        Me.labelMonthDHW8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW9
        '
        Me.labelMonthDHW9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW9.Location = New System.Drawing.Point(10, 132)
        Me.labelMonthDHW9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW9.Name = "labelMonthDHW9"
        Me.labelMonthDHW9.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW9.TabIndex = 224
        Me.labelMonthDHW9.Tag = " "
        Me.labelMonthDHW9.Text = "labelMonth"
        Me.labelMonthDHW9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW4
        '
        Me.labelMonthDHW4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW4.Location = New System.Drawing.Point(573, 49)
        Me.labelMonthDHW4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW4.Name = "labelMonthDHW4"
        Me.labelMonthDHW4.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW4.TabIndex = 231
        Me.labelMonthDHW4.Tag = " "
        Me.labelMonthDHW4.Text = "labelMonth"
        Me.labelMonthDHW4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW2
        '
        Me.labelMonthDHW2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW2.Location = New System.Drawing.Point(198, 49)
        Me.labelMonthDHW2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW2.Name = "labelMonthDHW2"
        Me.labelMonthDHW2.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW2.TabIndex = 225
        Me.labelMonthDHW2.Tag = " "
        Me.labelMonthDHW2.Text = "labelMonth"
        Me.labelMonthDHW2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW11
        '
        Me.labelMonthDHW11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW11.Location = New System.Drawing.Point(386, 132)
        Me.labelMonthDHW11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW11.Name = "labelMonthDHW11"
        Me.labelMonthDHW11.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW11.TabIndex = 230
        Me.labelMonthDHW11.Tag = " "
        Me.labelMonthDHW11.Text = "labelMonth"
        Me.labelMonthDHW11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW6
        '
        Me.labelMonthDHW6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW6.Location = New System.Drawing.Point(198, 91)
        Me.labelMonthDHW6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW6.Name = "labelMonthDHW6"
        Me.labelMonthDHW6.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW6.TabIndex = 226
        Me.labelMonthDHW6.Tag = " "
        Me.labelMonthDHW6.Text = "labelMonth"
        Me.labelMonthDHW6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW7
        '
        Me.labelMonthDHW7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW7.Location = New System.Drawing.Point(386, 91)
        Me.labelMonthDHW7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW7.Name = "labelMonthDHW7"
        Me.labelMonthDHW7.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW7.TabIndex = 229
        Me.labelMonthDHW7.Tag = " "
        Me.labelMonthDHW7.Text = "labelMonth"
        Me.labelMonthDHW7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW10
        '
        Me.labelMonthDHW10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW10.Location = New System.Drawing.Point(198, 132)
        Me.labelMonthDHW10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW10.Name = "labelMonthDHW10"
        Me.labelMonthDHW10.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW10.TabIndex = 227
        Me.labelMonthDHW10.Tag = " "
        Me.labelMonthDHW10.Text = "labelMonth"
        Me.labelMonthDHW10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthDHW3
        '
        Me.labelMonthDHW3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthDHW3.Location = New System.Drawing.Point(386, 49)
        Me.labelMonthDHW3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthDHW3.Name = "labelMonthDHW3"
        Me.labelMonthDHW3.Size = New System.Drawing.Size(58, 29)
        Me.labelMonthDHW3.TabIndex = 228
        Me.labelMonthDHW3.Tag = " "
        Me.labelMonthDHW3.Text = "labelMonth"
        Me.labelMonthDHW3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabAuxFractions
        '
        Me.tabAuxFractions.Controls.Add(Me.groupAuxilarySystemsFraction)
        Me.tabAuxFractions.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabAuxFractions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabAuxFractions.Name = "tabAuxFractions"
        Me.tabAuxFractions.Size = New System.Drawing.Size(1084, 847)
        '
        'groupAuxilarySystemsFraction
        '
        Me.groupAuxilarySystemsFraction.Controls.Add(Me.labelSymbolFauxC)
        Me.groupAuxilarySystemsFraction.Controls.Add(Me.labelCoolingAuxSystems)
        Me.groupAuxilarySystemsFraction.Controls.Add(Me.textf_aux_c)
        Me.groupAuxilarySystemsFraction.Controls.Add(Me.labelSymbolFauxH)
        Me.groupAuxilarySystemsFraction.Controls.Add(Me.labelHeatingAuxSystems)
        Me.groupAuxilarySystemsFraction.Controls.Add(Me.textf_aux_h)
        Me.groupAuxilarySystemsFraction.Controls.Add(Me.cbBuildingUsageCategories)
        Me.groupAuxilarySystemsFraction.Controls.Add(Me.labelBuildingUsageCategory)
        Me.groupAuxilarySystemsFraction.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupAuxilarySystemsFraction.Location = New System.Drawing.Point(16, 14)
        Me.groupAuxilarySystemsFraction.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupAuxilarySystemsFraction.Name = "groupAuxilarySystemsFraction"
        Me.groupAuxilarySystemsFraction.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupAuxilarySystemsFraction.Size = New System.Drawing.Size(732, 429)
        Me.groupAuxilarySystemsFraction.TabIndex = 0
        Me.groupAuxilarySystemsFraction.TabStop = False
        Me.groupAuxilarySystemsFraction.Text = "Ποσοστό του χρόνου λειτουργίας των βοηθ.συστημάτων"
        '
        'labelSymbolFauxC
        '
        Me.labelSymbolFauxC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolFauxC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolFauxC.Location = New System.Drawing.Point(298, 118)
        Me.labelSymbolFauxC.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolFauxC.Name = "labelSymbolFauxC"
        Me.labelSymbolFauxC.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolFauxC.TabIndex = 230
        Me.labelSymbolFauxC.Text = "f,aux,c"
        Me.labelSymbolFauxC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelCoolingAuxSystems
        '
        Me.labelCoolingAuxSystems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCoolingAuxSystems.Location = New System.Drawing.Point(9, 120)
        Me.labelCoolingAuxSystems.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCoolingAuxSystems.Name = "labelCoolingAuxSystems"
        Me.labelCoolingAuxSystems.Size = New System.Drawing.Size(280, 29)
        Me.labelCoolingAuxSystems.TabIndex = 229
        Me.labelCoolingAuxSystems.Tag = " "
        Me.labelCoolingAuxSystems.Text = "Βοηθ. συστήματα ψύξης"
        Me.labelCoolingAuxSystems.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textf_aux_c
        '
        Me.textf_aux_c.Location = New System.Drawing.Point(424, 118)
        Me.textf_aux_c.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_aux_c.Name = "textf_aux_c"
        Me.textf_aux_c.Size = New System.Drawing.Size(105, 26)
        Me.textf_aux_c.TabIndex = 228
        Me.textf_aux_c.Tag = "LibNationalStandardsAuxFractions;N2;0;1;0.1"
        '
        'labelSymbolFauxH
        '
        Me.labelSymbolFauxH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolFauxH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolFauxH.Location = New System.Drawing.Point(298, 77)
        Me.labelSymbolFauxH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolFauxH.Name = "labelSymbolFauxH"
        Me.labelSymbolFauxH.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolFauxH.TabIndex = 227
        Me.labelSymbolFauxH.Text = "f,aux,h"
        Me.labelSymbolFauxH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelHeatingAuxSystems
        '
        Me.labelHeatingAuxSystems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelHeatingAuxSystems.Location = New System.Drawing.Point(9, 78)
        Me.labelHeatingAuxSystems.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelHeatingAuxSystems.Name = "labelHeatingAuxSystems"
        Me.labelHeatingAuxSystems.Size = New System.Drawing.Size(280, 29)
        Me.labelHeatingAuxSystems.TabIndex = 226
        Me.labelHeatingAuxSystems.Tag = " "
        Me.labelHeatingAuxSystems.Text = "Βοηθ. συστήματα θέρμανσης"
        Me.labelHeatingAuxSystems.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textf_aux_h
        '
        Me.textf_aux_h.Location = New System.Drawing.Point(424, 77)
        Me.textf_aux_h.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_aux_h.Name = "textf_aux_h"
        Me.textf_aux_h.Size = New System.Drawing.Size(105, 26)
        Me.textf_aux_h.TabIndex = 225
        Me.textf_aux_h.Tag = "LibNationalStandardsAuxFractions;N2;0;1;0.1"
        '
        'cbBuildingUsageCategories
        '
        Me.cbBuildingUsageCategories.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBuildingUsageCategories.FormattingEnabled = True
        Me.cbBuildingUsageCategories.Location = New System.Drawing.Point(298, 37)
        Me.cbBuildingUsageCategories.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbBuildingUsageCategories.Name = "cbBuildingUsageCategories"
        Me.cbBuildingUsageCategories.Size = New System.Drawing.Size(394, 28)
        Me.cbBuildingUsageCategories.TabIndex = 224
        Me.cbBuildingUsageCategories.Tag = "-1"
        '
        'labelBuildingUsageCategory
        '
        Me.labelBuildingUsageCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelBuildingUsageCategory.Location = New System.Drawing.Point(9, 37)
        Me.labelBuildingUsageCategory.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelBuildingUsageCategory.Name = "labelBuildingUsageCategory"
        Me.labelBuildingUsageCategory.Size = New System.Drawing.Size(252, 29)
        Me.labelBuildingUsageCategory.TabIndex = 223
        Me.labelBuildingUsageCategory.Tag = " "
        Me.labelBuildingUsageCategory.Text = "Κατηγορία χρήσης κτηρίου:"
        Me.labelBuildingUsageCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabLocations
        '
        Me.tabLocations.Controls.Add(Me.GridLocations)
        Me.tabLocations.Controls.Add(Me.pnlClimateZonesBtns)
        Me.tabLocations.Location = New System.Drawing.Point(2, 26)
        Me.tabLocations.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabLocations.Name = "tabLocations"
        Me.tabLocations.Size = New System.Drawing.Size(1084, 847)
        '
        'GridLocations
        '
        Appearance64.BackColor = System.Drawing.SystemColors.Window
        Appearance64.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridLocations.DisplayLayout.Appearance = Appearance64
        Me.GridLocations.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance109.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance109.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance109.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance109.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLocations.DisplayLayout.GroupByBox.Appearance = Appearance109
        Appearance65.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLocations.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance65
        Me.GridLocations.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLocations.DisplayLayout.GroupByBox.Hidden = True
        Appearance77.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance77.BackColor2 = System.Drawing.SystemColors.Control
        Appearance77.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance77.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLocations.DisplayLayout.GroupByBox.PromptAppearance = Appearance77
        Me.GridLocations.DisplayLayout.MaxColScrollRegions = 1
        Me.GridLocations.DisplayLayout.MaxRowScrollRegions = 1
        Appearance86.BackColor = System.Drawing.SystemColors.Window
        Appearance86.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridLocations.DisplayLayout.Override.ActiveCellAppearance = Appearance86
        Appearance94.BackColor = System.Drawing.SystemColors.Highlight
        Appearance94.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridLocations.DisplayLayout.Override.ActiveRowAppearance = Appearance94
        Me.GridLocations.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridLocations.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance87.BackColor = System.Drawing.SystemColors.Window
        Me.GridLocations.DisplayLayout.Override.CardAreaAppearance = Appearance87
        Appearance96.BorderColor = System.Drawing.Color.Silver
        Appearance96.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridLocations.DisplayLayout.Override.CellAppearance = Appearance96
        Me.GridLocations.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridLocations.DisplayLayout.Override.CellPadding = 0
        Appearance17.BackColor = System.Drawing.SystemColors.Control
        Appearance17.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance17.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLocations.DisplayLayout.Override.GroupByRowAppearance = Appearance17
        Appearance97.TextHAlignAsString = "Left"
        Me.GridLocations.DisplayLayout.Override.HeaderAppearance = Appearance97
        Me.GridLocations.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridLocations.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance98.BackColor = System.Drawing.SystemColors.Window
        Appearance98.BorderColor = System.Drawing.Color.Silver
        Me.GridLocations.DisplayLayout.Override.RowAppearance = Appearance98
        Me.GridLocations.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        AppearanceTemplateAdd.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridLocations.DisplayLayout.Override.TemplateAddRowAppearance = AppearanceTemplateAdd
        Me.GridLocations.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridLocations.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridLocations.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridLocations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridLocations.Location = New System.Drawing.Point(0, 0)
        Me.GridLocations.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridLocations.Name = "GridLocations"
        Me.GridLocations.Size = New System.Drawing.Size(1084, 801)
        Me.GridLocations.TabIndex = 152
        Me.GridLocations.Text = "GridLocations"
        Me.GridLocations.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'pnlClimateZonesBtns
        '
        Me.pnlClimateZonesBtns.Controls.Add(Me.btnRemoveLocations)
        Me.pnlClimateZonesBtns.Controls.Add(Me.btnAddLocations)
        Me.pnlClimateZonesBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClimateZonesBtns.Location = New System.Drawing.Point(0, 801)
        Me.pnlClimateZonesBtns.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlClimateZonesBtns.Name = "pnlClimateZonesBtns"
        Me.pnlClimateZonesBtns.Size = New System.Drawing.Size(1084, 46)
        Me.pnlClimateZonesBtns.TabIndex = 157
        '
        'btnRemoveLocations
        '
        Me.btnRemoveLocations.Location = New System.Drawing.Point(126, 5)
        Me.btnRemoveLocations.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnRemoveLocations.Name = "btnRemoveLocations"
        Me.btnRemoveLocations.Size = New System.Drawing.Size(112, 35)
        Me.btnRemoveLocations.TabIndex = 1
        Me.btnRemoveLocations.Text = "btnRemoveLocations"
        Me.btnRemoveLocations.UseVisualStyleBackColor = True
        '
        'btnAddLocations
        '
        Me.btnAddLocations.Location = New System.Drawing.Point(4, 5)
        Me.btnAddLocations.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnAddLocations.Name = "btnAddLocations"
        Me.btnAddLocations.Size = New System.Drawing.Size(112, 35)
        Me.btnAddLocations.TabIndex = 0
        Me.btnAddLocations.Text = "btnAddLocations"
        Me.btnAddLocations.UseVisualStyleBackColor = True
        '
        'tabWorkHours
        '
        Me.tabWorkHours.Controls.Add(Me.textLAST_MONTH)
        Me.tabWorkHours.Controls.Add(Me.textFIRST_MONTH)
        Me.tabWorkHours.Controls.Add(Me.textMonths_Per_Year)
        Me.tabWorkHours.Controls.Add(Me.textDays_Per_Week)
        Me.tabWorkHours.Controls.Add(Me.textHours_Per_Day)
        Me.tabWorkHours.Controls.Add(Me.labelEndMonth)
        Me.tabWorkHours.Controls.Add(Me.labelStartMonth)
        Me.tabWorkHours.Controls.Add(Me.labelMonthlyWorkingPeriod)
        Me.tabWorkHours.Controls.Add(Me.labelDaysPerWeek)
        Me.tabWorkHours.Controls.Add(Me.labelWorkHours)
        Me.tabWorkHours.Location = New System.Drawing.Point(2, 26)
        Me.tabWorkHours.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabWorkHours.Name = "tabWorkHours"
        Me.tabWorkHours.Size = New System.Drawing.Size(1084, 847)
        '
        'textLAST_MONTH
        '
        Me.textLAST_MONTH.Location = New System.Drawing.Point(286, 185)
        Me.textLAST_MONTH.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textLAST_MONTH.Name = "textLAST_MONTH"
        Me.textLAST_MONTH.Size = New System.Drawing.Size(105, 26)
        Me.textLAST_MONTH.TabIndex = 155
        Me.textLAST_MONTH.Tag = "object=Usage property=LastMonth"
        '
        'textFIRST_MONTH
        '
        Me.textFIRST_MONTH.Location = New System.Drawing.Point(286, 140)
        Me.textFIRST_MONTH.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textFIRST_MONTH.Name = "textFIRST_MONTH"
        Me.textFIRST_MONTH.Size = New System.Drawing.Size(105, 26)
        Me.textFIRST_MONTH.TabIndex = 154
        Me.textFIRST_MONTH.Tag = "object=Usage property=FirstMonth"
        '
        'textMonths_Per_Year
        '
        Me.textMonths_Per_Year.Location = New System.Drawing.Point(286, 95)
        Me.textMonths_Per_Year.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textMonths_Per_Year.Name = "textMonths_Per_Year"
        Me.textMonths_Per_Year.Size = New System.Drawing.Size(105, 26)
        Me.textMonths_Per_Year.TabIndex = 153
        Me.textMonths_Per_Year.Tag = "object=Usage property=MonthsPerYear"
        '
        'textDays_Per_Week
        '
        Me.textDays_Per_Week.Location = New System.Drawing.Point(286, 51)
        Me.textDays_Per_Week.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textDays_Per_Week.Name = "textDays_Per_Week"
        Me.textDays_Per_Week.Size = New System.Drawing.Size(105, 26)
        Me.textDays_Per_Week.TabIndex = 152
        Me.textDays_Per_Week.Tag = "object=Usage property=DaysPerWeek"
        '
        'textHours_Per_Day
        '
        Me.textHours_Per_Day.Location = New System.Drawing.Point(286, 6)
        Me.textHours_Per_Day.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textHours_Per_Day.Name = "textHours_Per_Day"
        Me.textHours_Per_Day.Size = New System.Drawing.Size(105, 26)
        Me.textHours_Per_Day.TabIndex = 151
        Me.textHours_Per_Day.Tag = "object=Usage property=HoursPerDay"
        '
        'labelEndMonth
        '
        Me.labelEndMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelEndMonth.Location = New System.Drawing.Point(4, 185)
    End Sub
End Class
End Namespace
