Namespace UI
Partial Class pnlNationalStandards
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.labelEndMonth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelEndMonth.Name = "labelEndMonth"
        Me.labelEndMonth.Size = New System.Drawing.Size(273, 32)
        Me.labelEndMonth.TabIndex = 145
        Me.labelEndMonth.Tag = " "
        Me.labelEndMonth.Text = "Τελικός μήνας"
        Me.labelEndMonth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelStartMonth
        '
        Me.labelStartMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelStartMonth.Location = New System.Drawing.Point(4, 140)
        Me.labelStartMonth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelStartMonth.Name = "labelStartMonth"
        Me.labelStartMonth.Size = New System.Drawing.Size(273, 32)
        Me.labelStartMonth.TabIndex = 143
        Me.labelStartMonth.Tag = " "
        Me.labelStartMonth.Text = "Αρχικός μήνας"
        Me.labelStartMonth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMonthlyWorkingPeriod
        '
        Me.labelMonthlyWorkingPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMonthlyWorkingPeriod.Location = New System.Drawing.Point(4, 95)
        Me.labelMonthlyWorkingPeriod.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMonthlyWorkingPeriod.Name = "labelMonthlyWorkingPeriod"
        Me.labelMonthlyWorkingPeriod.Size = New System.Drawing.Size(273, 32)
        Me.labelMonthlyWorkingPeriod.TabIndex = 141
        Me.labelMonthlyWorkingPeriod.Tag = " "
        Me.labelMonthlyWorkingPeriod.Text = "Περίοδος λειτουργίας σε μήνες"
        Me.labelMonthlyWorkingPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelDaysPerWeek
        '
        Me.labelDaysPerWeek.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelDaysPerWeek.Location = New System.Drawing.Point(4, 51)
        Me.labelDaysPerWeek.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelDaysPerWeek.Name = "labelDaysPerWeek"
        Me.labelDaysPerWeek.Size = New System.Drawing.Size(273, 32)
        Me.labelDaysPerWeek.TabIndex = 139
        Me.labelDaysPerWeek.Tag = " "
        Me.labelDaysPerWeek.Text = "Ημέρες λειτουργίας ανά εβδομάδα"
        Me.labelDaysPerWeek.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelWorkHours
        '
        Me.labelWorkHours.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWorkHours.Location = New System.Drawing.Point(4, 6)
        Me.labelWorkHours.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWorkHours.Name = "labelWorkHours"
        Me.labelWorkHours.Size = New System.Drawing.Size(273, 32)
        Me.labelWorkHours.TabIndex = 119
        Me.labelWorkHours.Tag = " "
        Me.labelWorkHours.Text = "Ώρες λειτουργίας"
        Me.labelWorkHours.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabTemperatures
        '
        Me.tabTemperatures.Controls.Add(Me.groupRelativeHumidity)
        Me.tabTemperatures.Controls.Add(Me.groupDesignTemperatures)
        Me.tabTemperatures.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabTemperatures.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabTemperatures.Name = "tabTemperatures"
        Me.tabTemperatures.Size = New System.Drawing.Size(1084, 847)
        '
        'groupRelativeHumidity
        '
        Me.groupRelativeHumidity.Controls.Add(Me.textX_i_c)
        Me.groupRelativeHumidity.Controls.Add(Me.textX_i_h)
        Me.groupRelativeHumidity.Controls.Add(Me.labelSummerPeriod2)
        Me.groupRelativeHumidity.Controls.Add(Me.labelSymbolThitaC2)
        Me.groupRelativeHumidity.Controls.Add(Me.labelWinterPeriod2)
        Me.groupRelativeHumidity.Controls.Add(Me.labelSymbolThitaH2)
        Me.groupRelativeHumidity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupRelativeHumidity.Location = New System.Drawing.Point(4, 131)
        Me.groupRelativeHumidity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupRelativeHumidity.Name = "groupRelativeHumidity"
        Me.groupRelativeHumidity.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupRelativeHumidity.Size = New System.Drawing.Size(862, 117)
        Me.groupRelativeHumidity.TabIndex = 145
        Me.groupRelativeHumidity.TabStop = False
        Me.groupRelativeHumidity.Text = "groupRelativeHumidity"
        '
        'textX_i_c
        '
        Me.textX_i_c.Location = New System.Drawing.Point(414, 69)
        Me.textX_i_c.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textX_i_c.Name = "textX_i_c"
        Me.textX_i_c.Size = New System.Drawing.Size(105, 26)
        Me.textX_i_c.TabIndex = 155
        Me.textX_i_c.Tag = "object=Usage property=X_i_c"
        '
        'textX_i_h
        '
        Me.textX_i_h.Location = New System.Drawing.Point(414, 25)
        Me.textX_i_h.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textX_i_h.Name = "textX_i_h"
        Me.textX_i_h.Size = New System.Drawing.Size(105, 26)
        Me.textX_i_h.TabIndex = 154
        Me.textX_i_h.Tag = "object=Usage property=X_i_h"
        '
        'labelSummerPeriod2
        '
        Me.labelSummerPeriod2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSummerPeriod2.Location = New System.Drawing.Point(9, 69)
        Me.labelSummerPeriod2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSummerPeriod2.Name = "labelSummerPeriod2"
        Me.labelSummerPeriod2.Size = New System.Drawing.Size(273, 32)
        Me.labelSummerPeriod2.TabIndex = 143
        Me.labelSummerPeriod2.Tag = " "
        Me.labelSummerPeriod2.Text = "labelSummerPeriod2"
        Me.labelSummerPeriod2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolThitaC2
        '
        Me.labelSymbolThitaC2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThitaC2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThitaC2.Location = New System.Drawing.Point(291, 69)
        Me.labelSymbolThitaC2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThitaC2.Name = "labelSymbolThitaC2"
        Me.labelSymbolThitaC2.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolThitaC2.TabIndex = 141
        Me.labelSymbolThitaC2.Text = "θi,c"
        Me.labelSymbolThitaC2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelWinterPeriod2
        '
        Me.labelWinterPeriod2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWinterPeriod2.Location = New System.Drawing.Point(9, 25)
        Me.labelWinterPeriod2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWinterPeriod2.Name = "labelWinterPeriod2"
        Me.labelWinterPeriod2.Size = New System.Drawing.Size(273, 32)
        Me.labelWinterPeriod2.TabIndex = 139
        Me.labelWinterPeriod2.Tag = " "
        Me.labelWinterPeriod2.Text = "labelWinterPeriod2"
        Me.labelWinterPeriod2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolThitaH2
        '
        Me.labelSymbolThitaH2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThitaH2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThitaH2.Location = New System.Drawing.Point(291, 25)
        Me.labelSymbolThitaH2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThitaH2.Name = "labelSymbolThitaH2"
        Me.labelSymbolThitaH2.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolThitaH2.TabIndex = 137
        Me.labelSymbolThitaH2.Text = "θi,h"
        Me.labelSymbolThitaH2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupDesignTemperatures
        '
        Me.groupDesignTemperatures.Controls.Add(Me.textthita_i_c)
        Me.groupDesignTemperatures.Controls.Add(Me.textthita_i_h)
        Me.groupDesignTemperatures.Controls.Add(Me.labelUnitTemperature2)
        Me.groupDesignTemperatures.Controls.Add(Me.labelSummerPeriod)
        Me.groupDesignTemperatures.Controls.Add(Me.labelSymbolThitaC)
        Me.groupDesignTemperatures.Controls.Add(Me.labelUnitTemperature)
        Me.groupDesignTemperatures.Controls.Add(Me.labelWinterPeriod)
        Me.groupDesignTemperatures.Controls.Add(Me.labelSymbolThitaH)
        Me.groupDesignTemperatures.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDesignTemperatures.Location = New System.Drawing.Point(4, 5)
        Me.groupDesignTemperatures.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupDesignTemperatures.Name = "groupDesignTemperatures"
        Me.groupDesignTemperatures.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupDesignTemperatures.Size = New System.Drawing.Size(862, 117)
        Me.groupDesignTemperatures.TabIndex = 0
        Me.groupDesignTemperatures.TabStop = False
        Me.groupDesignTemperatures.Text = "groupDesignTemperatures"
        '
        'textthita_i_c
        '
        Me.textthita_i_c.Location = New System.Drawing.Point(414, 69)
        Me.textthita_i_c.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_i_c.Name = "textthita_i_c"
        Me.textthita_i_c.Size = New System.Drawing.Size(105, 26)
        Me.textthita_i_c.TabIndex = 153
        Me.textthita_i_c.Tag = "object=Usage property=Thita_i_c"
        '
        'textthita_i_h
        '
        Me.textthita_i_h.Location = New System.Drawing.Point(414, 25)
        Me.textthita_i_h.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textthita_i_h.Name = "textthita_i_h"
        Me.textthita_i_h.Size = New System.Drawing.Size(105, 26)
        Me.textthita_i_h.TabIndex = 152
        Me.textthita_i_h.Tag = "object=Usage property=Thita_i_h"
        '
        'labelUnitTemperature2
        '
        Me.labelUnitTemperature2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature2.Location = New System.Drawing.Point(528, 69)
        Me.labelUnitTemperature2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature2.Name = "labelUnitTemperature2"
        Me.labelUnitTemperature2.Size = New System.Drawing.Size(45, 32)
        Me.labelUnitTemperature2.TabIndex = 144
        Me.labelUnitTemperature2.Tag = " "
        Me.labelUnitTemperature2.Text = "°C"
        Me.labelUnitTemperature2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSummerPeriod
        '
        Me.labelSummerPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSummerPeriod.Location = New System.Drawing.Point(9, 69)
        Me.labelSummerPeriod.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSummerPeriod.Name = "labelSummerPeriod"
        Me.labelSummerPeriod.Size = New System.Drawing.Size(273, 32)
        Me.labelSummerPeriod.TabIndex = 143
        Me.labelSummerPeriod.Tag = " "
        Me.labelSummerPeriod.Text = "labelSummerPeriod"
        Me.labelSummerPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolThitaC
        '
        Me.labelSymbolThitaC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThitaC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThitaC.Location = New System.Drawing.Point(291, 69)
        Me.labelSymbolThitaC.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThitaC.Name = "labelSymbolThitaC"
        Me.labelSymbolThitaC.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolThitaC.TabIndex = 141
        Me.labelSymbolThitaC.Text = "θi,c"
        Me.labelSymbolThitaC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitTemperature
        '
        Me.labelUnitTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature.Location = New System.Drawing.Point(528, 25)
        Me.labelUnitTemperature.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature.Name = "labelUnitTemperature"
        Me.labelUnitTemperature.Size = New System.Drawing.Size(45, 32)
        Me.labelUnitTemperature.TabIndex = 140
        Me.labelUnitTemperature.Tag = " "
        Me.labelUnitTemperature.Text = "°C"
        Me.labelUnitTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelWinterPeriod
        '
        Me.labelWinterPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWinterPeriod.Location = New System.Drawing.Point(9, 25)
        Me.labelWinterPeriod.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWinterPeriod.Name = "labelWinterPeriod"
        Me.labelWinterPeriod.Size = New System.Drawing.Size(273, 32)
        Me.labelWinterPeriod.TabIndex = 139
        Me.labelWinterPeriod.Tag = " "
        Me.labelWinterPeriod.Text = "labelWinterPeriod"
        Me.labelWinterPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolThitaH
        '
        Me.labelSymbolThitaH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThitaH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThitaH.Location = New System.Drawing.Point(291, 25)
        Me.labelSymbolThitaH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThitaH.Name = "labelSymbolThitaH"
        Me.labelSymbolThitaH.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolThitaH.TabIndex = 137
        Me.labelSymbolThitaH.Text = "θi,h"
        Me.labelSymbolThitaH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabVentilation
        '
        Me.tabVentilation.Controls.Add(Me.groupVentilation)
        Me.tabVentilation.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabVentilation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabVentilation.Name = "tabVentilation"
        Me.tabVentilation.Size = New System.Drawing.Size(1084, 847)
        '
        'groupVentilation
        '
        Me.groupVentilation.Controls.Add(Me.textM3_PER_HOUR_PER_M2)
        Me.groupVentilation.Controls.Add(Me.textM3_PER_HOUR_PER_PERSON)
        Me.groupVentilation.Controls.Add(Me.textPERSONS_PER_100M2)
        Me.groupVentilation.Controls.Add(Me.labelUnitm3PerhPerm2)
        Me.groupVentilation.Controls.Add(Me.labelRequiredVentilation2)
        Me.groupVentilation.Controls.Add(Me.labelUnitm3perHperPerson)
        Me.groupVentilation.Controls.Add(Me.labelRequiredVentilation)
        Me.groupVentilation.Controls.Add(Me.labelSymbolVpeople2)
        Me.groupVentilation.Controls.Add(Me.labelUnitPersonsPer100m2)
        Me.groupVentilation.Controls.Add(Me.labelPersonPer100m2FloorSurface)
        Me.groupVentilation.Controls.Add(Me.labelSymbolVpeople)
        Me.groupVentilation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupVentilation.Location = New System.Drawing.Point(2, 5)
        Me.groupVentilation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupVentilation.Name = "groupVentilation"
        Me.groupVentilation.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupVentilation.Size = New System.Drawing.Size(862, 160)
        Me.groupVentilation.TabIndex = 1
        Me.groupVentilation.TabStop = False
        Me.groupVentilation.Text = "groupVentilation"
        '
        'textM3_PER_HOUR_PER_M2
        '
        Me.textM3_PER_HOUR_PER_M2.Location = New System.Drawing.Point(482, 114)
        Me.textM3_PER_HOUR_PER_M2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textM3_PER_HOUR_PER_M2.Name = "textM3_PER_HOUR_PER_M2"
        Me.textM3_PER_HOUR_PER_M2.Size = New System.Drawing.Size(105, 26)
        Me.textM3_PER_HOUR_PER_M2.TabIndex = 158
        Me.textM3_PER_HOUR_PER_M2.Tag = "object=Usage property=M3PerHourPerM2"
        '
        'textM3_PER_HOUR_PER_PERSON
        '
        Me.textM3_PER_HOUR_PER_PERSON.Location = New System.Drawing.Point(482, 69)
        Me.textM3_PER_HOUR_PER_PERSON.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textM3_PER_HOUR_PER_PERSON.Name = "textM3_PER_HOUR_PER_PERSON"
        Me.textM3_PER_HOUR_PER_PERSON.Size = New System.Drawing.Size(105, 26)
        Me.textM3_PER_HOUR_PER_PERSON.TabIndex = 157
        Me.textM3_PER_HOUR_PER_PERSON.Tag = "object=Usage property=M3PerHourPerPerson"
        '
        'textPERSONS_PER_100M2
        '
        Me.textPERSONS_PER_100M2.Location = New System.Drawing.Point(482, 25)
        Me.textPERSONS_PER_100M2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textPERSONS_PER_100M2.Name = "textPERSONS_PER_100M2"
        Me.textPERSONS_PER_100M2.Size = New System.Drawing.Size(105, 26)
        Me.textPERSONS_PER_100M2.TabIndex = 156
        Me.textPERSONS_PER_100M2.Tag = "object=Usage property=PersonsPer100M2"
        '
        'labelUnitm3PerhPerm2
        '
        Me.labelUnitm3PerhPerm2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitm3PerhPerm2.Location = New System.Drawing.Point(596, 114)
        Me.labelUnitm3PerhPerm2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitm3PerhPerm2.Name = "labelUnitm3PerhPerm2"
        Me.labelUnitm3PerhPerm2.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitm3PerhPerm2.TabIndex = 150
        Me.labelUnitm3PerhPerm2.Tag = " "
        Me.labelUnitm3PerhPerm2.Text = "m³/h/m²"
        Me.labelUnitm3PerhPerm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelRequiredVentilation2
        '
        Me.labelRequiredVentilation2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRequiredVentilation2.Location = New System.Drawing.Point(9, 114)
        Me.labelRequiredVentilation2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelRequiredVentilation2.Name = "labelRequiredVentilation2"
        Me.labelRequiredVentilation2.Size = New System.Drawing.Size(340, 32)
        Me.labelRequiredVentilation2.TabIndex = 149
        Me.labelRequiredVentilation2.Tag = " "
        Me.labelRequiredVentilation2.Text = "labelRequiredVentilation2"
        Me.labelRequiredVentilation2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitm3perHperPerson
        '
        Me.labelUnitm3perHperPerson.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitm3perHperPerson.Location = New System.Drawing.Point(596, 69)
        Me.labelUnitm3perHperPerson.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitm3perHperPerson.Name = "labelUnitm3perHperPerson"
        Me.labelUnitm3perHperPerson.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitm3perHperPerson.TabIndex = 144
        Me.labelUnitm3perHperPerson.Tag = " "
        Me.labelUnitm3perHperPerson.Text = "m³/h/person"
        Me.labelUnitm3perHperPerson.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelRequiredVentilation
        '
        Me.labelRequiredVentilation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRequiredVentilation.Location = New System.Drawing.Point(9, 69)
        Me.labelRequiredVentilation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelRequiredVentilation.Name = "labelRequiredVentilation"
        Me.labelRequiredVentilation.Size = New System.Drawing.Size(340, 32)
        Me.labelRequiredVentilation.TabIndex = 143
        Me.labelRequiredVentilation.Tag = " "
        Me.labelRequiredVentilation.Text = "labelRequiredVentilation"
        Me.labelRequiredVentilation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolVpeople2
        '
        Me.labelSymbolVpeople2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolVpeople2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolVpeople2.Location = New System.Drawing.Point(358, 69)
        Me.labelSymbolVpeople2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolVpeople2.Name = "labelSymbolVpeople2"
        Me.labelSymbolVpeople2.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolVpeople2.TabIndex = 141
        Me.labelSymbolVpeople2.Text = "Vpeople,ve"
        Me.labelSymbolVpeople2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitPersonsPer100m2
        '
        Me.labelUnitPersonsPer100m2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitPersonsPer100m2.Location = New System.Drawing.Point(596, 25)
        Me.labelUnitPersonsPer100m2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitPersonsPer100m2.Name = "labelUnitPersonsPer100m2"
        Me.labelUnitPersonsPer100m2.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitPersonsPer100m2.TabIndex = 140
        Me.labelUnitPersonsPer100m2.Tag = " "
        Me.labelUnitPersonsPer100m2.Text = "persons/100m²"
        Me.labelUnitPersonsPer100m2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelPersonPer100m2FloorSurface
        '
        Me.labelPersonPer100m2FloorSurface.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPersonPer100m2FloorSurface.Location = New System.Drawing.Point(9, 25)
        Me.labelPersonPer100m2FloorSurface.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPersonPer100m2FloorSurface.Name = "labelPersonPer100m2FloorSurface"
        Me.labelPersonPer100m2FloorSurface.Size = New System.Drawing.Size(340, 32)
        Me.labelPersonPer100m2FloorSurface.TabIndex = 139
        Me.labelPersonPer100m2FloorSurface.Tag = " "
        Me.labelPersonPer100m2FloorSurface.Text = "labelPersonPer100m2FloorSurface"
        Me.labelPersonPer100m2FloorSurface.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolVpeople
        '
        Me.labelSymbolVpeople.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolVpeople.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolVpeople.Location = New System.Drawing.Point(358, 25)
        Me.labelSymbolVpeople.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolVpeople.Name = "labelSymbolVpeople"
        Me.labelSymbolVpeople.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolVpeople.TabIndex = 137
        Me.labelSymbolVpeople.Text = "Vpeople,ve"
        Me.labelSymbolVpeople.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabLighting
        '
        Me.tabLighting.Controls.Add(Me.textNEW_Lighting_W_PER_M2_REF_BUILDING)
        Me.tabLighting.Controls.Add(Me.labelUnitWperM22)
        Me.tabLighting.Controls.Add(Me.labelReferenceBuildingsInstaledLightingPower2)
        Me.tabLighting.Controls.Add(Me.textLighting_Measurement_Level)
        Me.tabLighting.Controls.Add(Me.textLighting_W_PER_M2_REF_BUILDING)
        Me.tabLighting.Controls.Add(Me.textLighting_LUX)
        Me.tabLighting.Controls.Add(Me.groupInternalHeatGainsFromLighting)
        Me.tabLighting.Controls.Add(Me.labelUnitLux)
        Me.tabLighting.Controls.Add(Me.labelGeneralLightingLevel)
        Me.tabLighting.Controls.Add(Me.labelUnitWperM2)
        Me.tabLighting.Controls.Add(Me.labelReferenceBuildingsInstaledLightingPower)
        Me.tabLighting.Controls.Add(Me.labelUnitM)
        Me.tabLighting.Controls.Add(Me.labelMeasurementLevel)
        Me.tabLighting.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabLighting.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabLighting.Name = "tabLighting"
        Me.tabLighting.Size = New System.Drawing.Size(1084, 847)
        '
        'textNEW_Lighting_W_PER_M2_REF_BUILDING
        '
        Me.textNEW_Lighting_W_PER_M2_REF_BUILDING.Location = New System.Drawing.Point(558, 100)
        Me.textNEW_Lighting_W_PER_M2_REF_BUILDING.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textNEW_Lighting_W_PER_M2_REF_BUILDING.Name = "textNEW_Lighting_W_PER_M2_REF_BUILDING"
        Me.textNEW_Lighting_W_PER_M2_REF_BUILDING.Size = New System.Drawing.Size(105, 26)
        Me.textNEW_Lighting_W_PER_M2_REF_BUILDING.TabIndex = 166
        Me.textNEW_Lighting_W_PER_M2_REF_BUILDING.Tag = "object=Usage property=LightingWPerM2_RefBuilding"
        '
        'labelUnitWperM22
        '
        Me.labelUnitWperM22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitWperM22.Location = New System.Drawing.Point(672, 100)
        Me.labelUnitWperM22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitWperM22.Name = "labelUnitWperM22"
        Me.labelUnitWperM22.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitWperM22.TabIndex = 165
        Me.labelUnitWperM22.Tag = " "
        Me.labelUnitWperM22.Text = "W/m²"
        Me.labelUnitWperM22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelReferenceBuildingsInstaledLightingPower2
        '
        Me.labelReferenceBuildingsInstaledLightingPower2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelReferenceBuildingsInstaledLightingPower2.Location = New System.Drawing.Point(10, 100)
        Me.labelReferenceBuildingsInstaledLightingPower2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelReferenceBuildingsInstaledLightingPower2.Name = "labelReferenceBuildingsInstaledLightingPower2"
        Me.labelReferenceBuildingsInstaledLightingPower2.Size = New System.Drawing.Size(538, 32)
        Me.labelReferenceBuildingsInstaledLightingPower2.TabIndex = 164
        Me.labelReferenceBuildingsInstaledLightingPower2.Tag = " "
        Me.labelReferenceBuildingsInstaledLightingPower2.Text = "labelReferenceBuildingsInstaledLightingPower2"
        Me.labelReferenceBuildingsInstaledLightingPower2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textLighting_Measurement_Level
        '
        Me.textLighting_Measurement_Level.Location = New System.Drawing.Point(558, 145)
        Me.textLighting_Measurement_Level.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textLighting_Measurement_Level.Name = "textLighting_Measurement_Level"
        Me.textLighting_Measurement_Level.Size = New System.Drawing.Size(105, 26)
        Me.textLighting_Measurement_Level.TabIndex = 163
        Me.textLighting_Measurement_Level.Tag = "object=Usage property=LightingMeasurementLevel"
        '
        'textLighting_W_PER_M2_REF_BUILDING
        '
        Me.textLighting_W_PER_M2_REF_BUILDING.Location = New System.Drawing.Point(558, 55)
        Me.textLighting_W_PER_M2_REF_BUILDING.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textLighting_W_PER_M2_REF_BUILDING.Name = "textLighting_W_PER_M2_REF_BUILDING"
        Me.textLighting_W_PER_M2_REF_BUILDING.Size = New System.Drawing.Size(105, 26)
        Me.textLighting_W_PER_M2_REF_BUILDING.TabIndex = 162
        Me.textLighting_W_PER_M2_REF_BUILDING.Tag = "object=Usage property=LightingWPerM2_RefBuilding_Old"
        '
        'textLighting_LUX
        '
        Me.textLighting_LUX.Location = New System.Drawing.Point(558, 11)
        Me.textLighting_LUX.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textLighting_LUX.Name = "textLighting_LUX"
        Me.textLighting_LUX.Size = New System.Drawing.Size(105, 26)
        Me.textLighting_LUX.TabIndex = 161
        Me.textLighting_LUX.Tag = "object=Usage property=LightingLUX"
        '
        'groupInternalHeatGainsFromLighting
        '
        Me.groupInternalHeatGainsFromLighting.Controls.Add(Me.textLIGHTING_TN)
        Me.groupInternalHeatGainsFromLighting.Controls.Add(Me.textLIGHTING_TD)
        Me.groupInternalHeatGainsFromLighting.Controls.Add(Me.labelNaturalLightingUsage)
        Me.groupInternalHeatGainsFromLighting.Controls.Add(Me.labelUnitH)
        Me.groupInternalHeatGainsFromLighting.Controls.Add(Me.labelSymbolTN)
        Me.groupInternalHeatGainsFromLighting.Controls.Add(Me.labelArtificialLightingUsage)
        Me.groupInternalHeatGainsFromLighting.Controls.Add(Me.labelSymbolTD4)
        Me.groupInternalHeatGainsFromLighting.Controls.Add(Me.labelUnitH2)
        Me.groupInternalHeatGainsFromLighting.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupInternalHeatGainsFromLighting.Location = New System.Drawing.Point(8, 218)
        Me.groupInternalHeatGainsFromLighting.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupInternalHeatGainsFromLighting.Name = "groupInternalHeatGainsFromLighting"
        Me.groupInternalHeatGainsFromLighting.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupInternalHeatGainsFromLighting.Size = New System.Drawing.Size(862, 117)
        Me.groupInternalHeatGainsFromLighting.TabIndex = 160
        Me.groupInternalHeatGainsFromLighting.TabStop = False
        Me.groupInternalHeatGainsFromLighting.Text = "groupInternalHeatGainsFromLighting"
        '
        'textLIGHTING_TN
        '
        Me.textLIGHTING_TN.Location = New System.Drawing.Point(556, 69)
        Me.textLIGHTING_TN.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textLIGHTING_TN.Name = "textLIGHTING_TN"
        Me.textLIGHTING_TN.Size = New System.Drawing.Size(105, 26)
        Me.textLIGHTING_TN.TabIndex = 164
        Me.textLIGHTING_TN.Tag = "object=Usage property=LightingTN"
        '
        'textLIGHTING_TD
        '
        Me.textLIGHTING_TD.Location = New System.Drawing.Point(556, 25)
        Me.textLIGHTING_TD.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textLIGHTING_TD.Name = "textLIGHTING_TD"
        Me.textLIGHTING_TD.Size = New System.Drawing.Size(105, 26)
        Me.textLIGHTING_TD.TabIndex = 164
        Me.textLIGHTING_TD.Tag = "object=Usage property=LightingTD"
        '
        'labelNaturalLightingUsage
        '
        Me.labelNaturalLightingUsage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelNaturalLightingUsage.Location = New System.Drawing.Point(9, 25)
        Me.labelNaturalLightingUsage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelNaturalLightingUsage.Name = "labelNaturalLightingUsage"
        Me.labelNaturalLightingUsage.Size = New System.Drawing.Size(416, 32)
        Me.labelNaturalLightingUsage.TabIndex = 166
        Me.labelNaturalLightingUsage.Tag = " "
        Me.labelNaturalLightingUsage.Text = "labelNaturalLightingUsage"
        Me.labelNaturalLightingUsage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitH
        '
        Me.labelUnitH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitH.Location = New System.Drawing.Point(670, 25)
        Me.labelUnitH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitH.Name = "labelUnitH"
        Me.labelUnitH.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitH.TabIndex = 167
        Me.labelUnitH.Tag = " "
        Me.labelUnitH.Text = "h"
        Me.labelUnitH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolTN
        '
        Me.labelSymbolTN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolTN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolTN.Location = New System.Drawing.Point(434, 69)
        Me.labelSymbolTN.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolTN.Name = "labelSymbolTN"
        Me.labelSymbolTN.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolTN.TabIndex = 161
        Me.labelSymbolTN.Text = "tN"
        Me.labelSymbolTN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelArtificialLightingUsage
        '
        Me.labelArtificialLightingUsage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelArtificialLightingUsage.Location = New System.Drawing.Point(9, 69)
        Me.labelArtificialLightingUsage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelArtificialLightingUsage.Name = "labelArtificialLightingUsage"
        Me.labelArtificialLightingUsage.Size = New System.Drawing.Size(416, 32)
        Me.labelArtificialLightingUsage.TabIndex = 162
        Me.labelArtificialLightingUsage.Tag = " "
        Me.labelArtificialLightingUsage.Text = "labelArtificialLightingUsage"
        Me.labelArtificialLightingUsage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolTD4
        '
        Me.labelSymbolTD4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolTD4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolTD4.Location = New System.Drawing.Point(434, 25)
        Me.labelSymbolTD4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolTD4.Name = "labelSymbolTD4"
        Me.labelSymbolTD4.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolTD4.TabIndex = 165
        Me.labelSymbolTD4.Text = "tD"
        Me.labelSymbolTD4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitH2
        '
        Me.labelUnitH2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitH2.Location = New System.Drawing.Point(670, 69)
        Me.labelUnitH2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitH2.Name = "labelUnitH2"
        Me.labelUnitH2.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitH2.TabIndex = 163
        Me.labelUnitH2.Tag = " "
        Me.labelUnitH2.Text = "h"
        Me.labelUnitH2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitLux
        '
        Me.labelUnitLux.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitLux.Location = New System.Drawing.Point(672, 11)
        Me.labelUnitLux.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitLux.Name = "labelUnitLux"
        Me.labelUnitLux.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitLux.TabIndex = 158
        Me.labelUnitLux.Tag = " "
        Me.labelUnitLux.Text = "Lux"
        Me.labelUnitLux.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelGeneralLightingLevel
        '
        Me.labelGeneralLightingLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelGeneralLightingLevel.Location = New System.Drawing.Point(10, 11)
        Me.labelGeneralLightingLevel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelGeneralLightingLevel.Name = "labelGeneralLightingLevel"
        Me.labelGeneralLightingLevel.Size = New System.Drawing.Size(538, 32)
        Me.labelGeneralLightingLevel.TabIndex = 157
        Me.labelGeneralLightingLevel.Tag = " "
        Me.labelGeneralLightingLevel.Text = "labelGeneralLightingLevel"
        Me.labelGeneralLightingLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitWperM2
        '
        Me.labelUnitWperM2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitWperM2.Location = New System.Drawing.Point(672, 55)
        Me.labelUnitWperM2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitWperM2.Name = "labelUnitWperM2"
        Me.labelUnitWperM2.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitWperM2.TabIndex = 154
        Me.labelUnitWperM2.Tag = " "
        Me.labelUnitWperM2.Text = "W/m²"
        Me.labelUnitWperM2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelReferenceBuildingsInstaledLightingPower
        '
        Me.labelReferenceBuildingsInstaledLightingPower.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelReferenceBuildingsInstaledLightingPower.Location = New System.Drawing.Point(10, 55)
        Me.labelReferenceBuildingsInstaledLightingPower.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelReferenceBuildingsInstaledLightingPower.Name = "labelReferenceBuildingsInstaledLightingPower"
        Me.labelReferenceBuildingsInstaledLightingPower.Size = New System.Drawing.Size(538, 32)
        Me.labelReferenceBuildingsInstaledLightingPower.TabIndex = 153
        Me.labelReferenceBuildingsInstaledLightingPower.Tag = " "
        Me.labelReferenceBuildingsInstaledLightingPower.Text = "labelReferenceBuildingsInstaledLightingPower"
        Me.labelReferenceBuildingsInstaledLightingPower.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitM
        '
        Me.labelUnitM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitM.Location = New System.Drawing.Point(672, 145)
        Me.labelUnitM.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitM.Name = "labelUnitM"
        Me.labelUnitM.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitM.TabIndex = 150
        Me.labelUnitM.Tag = " "
        Me.labelUnitM.Text = "m"
        Me.labelUnitM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMeasurementLevel
        '
        Me.labelMeasurementLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMeasurementLevel.Location = New System.Drawing.Point(10, 145)
        Me.labelMeasurementLevel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMeasurementLevel.Name = "labelMeasurementLevel"
        Me.labelMeasurementLevel.Size = New System.Drawing.Size(538, 32)
        Me.labelMeasurementLevel.TabIndex = 149
        Me.labelMeasurementLevel.Tag = " "
        Me.labelMeasurementLevel.Text = "labelMeasurementLevel"
        Me.labelMeasurementLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabDHW
        '
        Me.tabDHW.Controls.Add(Me.groupTypicalDomesticHotWaterConsumption)
        Me.tabDHW.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabDHW.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabDHW.Name = "tabDHW"
        Me.tabDHW.Size = New System.Drawing.Size(1084, 847)
        '
        'groupTypicalDomesticHotWaterConsumption
        '
        Me.groupTypicalDomesticHotWaterConsumption.Controls.Add(Me.groupDailyDHWConsumption)
        Me.groupTypicalDomesticHotWaterConsumption.Controls.Add(Me.cbLibBuildingUsageDHW)
        Me.groupTypicalDomesticHotWaterConsumption.Controls.Add(Me.groupAnnualDHWConsumption)
        Me.groupTypicalDomesticHotWaterConsumption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupTypicalDomesticHotWaterConsumption.Location = New System.Drawing.Point(9, 14)
        Me.groupTypicalDomesticHotWaterConsumption.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupTypicalDomesticHotWaterConsumption.Name = "groupTypicalDomesticHotWaterConsumption"
        Me.groupTypicalDomesticHotWaterConsumption.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupTypicalDomesticHotWaterConsumption.Size = New System.Drawing.Size(862, 403)
        Me.groupTypicalDomesticHotWaterConsumption.TabIndex = 3
        Me.groupTypicalDomesticHotWaterConsumption.TabStop = False
        Me.groupTypicalDomesticHotWaterConsumption.Text = "groupTypicalDomesticHotWaterConsumption"
        '
        'groupDailyDHWConsumption
        '
        Me.groupDailyDHWConsumption.Controls.Add(Me.labelDHWPerPersonPerDay2)
        Me.groupDailyDHWConsumption.Controls.Add(Me.labelSymbolVDHW4)
        Me.groupDailyDHWConsumption.Controls.Add(Me.labelUnitLitPerPersonPerDay2)
        Me.groupDailyDHWConsumption.Controls.Add(Me.textlit_per_m2_per_day)
        Me.groupDailyDHWConsumption.Controls.Add(Me.labelSymbolVDHW5)
        Me.groupDailyDHWConsumption.Controls.Add(Me.textlit_Per_Person_PER_Day)
        Me.groupDailyDHWConsumption.Controls.Add(Me.labelDHWPerM2perDay2)
        Me.groupDailyDHWConsumption.Controls.Add(Me.labelUnitLitPerM2Perday2)
        Me.groupDailyDHWConsumption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDailyDHWConsumption.Location = New System.Drawing.Point(9, 77)
        Me.groupDailyDHWConsumption.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupDailyDHWConsumption.Name = "groupDailyDHWConsumption"
        Me.groupDailyDHWConsumption.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupDailyDHWConsumption.Size = New System.Drawing.Size(678, 129)
        Me.groupDailyDHWConsumption.TabIndex = 175
        Me.groupDailyDHWConsumption.TabStop = False
        Me.groupDailyDHWConsumption.Text = "groupDailyDHWConsumption"
        '
        'labelDHWPerPersonPerDay2
        '
        Me.labelDHWPerPersonPerDay2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelDHWPerPersonPerDay2.Location = New System.Drawing.Point(9, 37)
        Me.labelDHWPerPersonPerDay2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelDHWPerPersonPerDay2.Name = "labelDHWPerPersonPerDay2"
        Me.labelDHWPerPersonPerDay2.Size = New System.Drawing.Size(273, 32)
        Me.labelDHWPerPersonPerDay2.TabIndex = 139
        Me.labelDHWPerPersonPerDay2.Tag = " "
        Me.labelDHWPerPersonPerDay2.Text = "labelDHWPerPersonPerDay2"
        Me.labelDHWPerPersonPerDay2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolVDHW4
        '
        Me.labelSymbolVDHW4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolVDHW4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolVDHW4.Location = New System.Drawing.Point(291, 37)
        Me.labelSymbolVDHW4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolVDHW4.Name = "labelSymbolVDHW4"
        Me.labelSymbolVDHW4.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolVDHW4.TabIndex = 137
        Me.labelSymbolVDHW4.Text = "V,DHW"
        Me.labelSymbolVDHW4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitLitPerPersonPerDay2
        '
        Me.labelUnitLitPerPersonPerDay2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitLitPerPersonPerDay2.Location = New System.Drawing.Point(528, 37)
        Me.labelUnitLitPerPersonPerDay2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitLitPerPersonPerDay2.Name = "labelUnitLitPerPersonPerDay2"
        Me.labelUnitLitPerPersonPerDay2.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitLitPerPersonPerDay2.TabIndex = 140
        Me.labelUnitLitPerPersonPerDay2.Tag = " "
        Me.labelUnitLitPerPersonPerDay2.Text = "lit/person/day"
        Me.labelUnitLitPerPersonPerDay2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textlit_per_m2_per_day
        '
        Me.textlit_per_m2_per_day.Location = New System.Drawing.Point(414, 82)
        Me.textlit_per_m2_per_day.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textlit_per_m2_per_day.Name = "textlit_per_m2_per_day"
        Me.textlit_per_m2_per_day.Size = New System.Drawing.Size(105, 26)
        Me.textlit_per_m2_per_day.TabIndex = 163
        Me.textlit_per_m2_per_day.Tag = "object=UsageDHW property=LitPerM2PerDay"
        '
        'labelSymbolVDHW5
        '
        Me.labelSymbolVDHW5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolVDHW5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolVDHW5.Location = New System.Drawing.Point(291, 82)
        Me.labelSymbolVDHW5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolVDHW5.Name = "labelSymbolVDHW5"
        Me.labelSymbolVDHW5.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolVDHW5.TabIndex = 141
        Me.labelSymbolVDHW5.Text = "V,DHW"
        Me.labelSymbolVDHW5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textlit_Per_Person_PER_Day
        '
        Me.textlit_Per_Person_PER_Day.Location = New System.Drawing.Point(414, 37)
        Me.textlit_Per_Person_PER_Day.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textlit_Per_Person_PER_Day.Name = "textlit_Per_Person_PER_Day"
        Me.textlit_Per_Person_PER_Day.Size = New System.Drawing.Size(105, 26)
        Me.textlit_Per_Person_PER_Day.TabIndex = 162
        Me.textlit_Per_Person_PER_Day.Tag = "object=UsageDHW property=LitPerPersonPerDay"
        '
        'labelDHWPerM2perDay2
        '
        Me.labelDHWPerM2perDay2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelDHWPerM2perDay2.Location = New System.Drawing.Point(9, 82)
        Me.labelDHWPerM2perDay2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelDHWPerM2perDay2.Name = "labelDHWPerM2perDay2"
        Me.labelDHWPerM2perDay2.Size = New System.Drawing.Size(273, 32)
        Me.labelDHWPerM2perDay2.TabIndex = 143
        Me.labelDHWPerM2perDay2.Tag = " "
        Me.labelDHWPerM2perDay2.Text = "labelDHWPerM2perDay2"
        Me.labelDHWPerM2perDay2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitLitPerM2Perday2
        '
        Me.labelUnitLitPerM2Perday2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitLitPerM2Perday2.Location = New System.Drawing.Point(528, 82)
        Me.labelUnitLitPerM2Perday2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitLitPerM2Perday2.Name = "labelUnitLitPerM2Perday2"
        Me.labelUnitLitPerM2Perday2.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitLitPerM2Perday2.TabIndex = 144
        Me.labelUnitLitPerM2Perday2.Tag = " "
        Me.labelUnitLitPerM2Perday2.Text = "lit/m²/day"
        Me.labelUnitLitPerM2Perday2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbLibBuildingUsageDHW
        '
        Me.cbLibBuildingUsageDHW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLibBuildingUsageDHW.FormattingEnabled = True
        Me.cbLibBuildingUsageDHW.Location = New System.Drawing.Point(12, 38)
        Me.cbLibBuildingUsageDHW.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbLibBuildingUsageDHW.Name = "cbLibBuildingUsageDHW"
        Me.cbLibBuildingUsageDHW.Size = New System.Drawing.Size(673, 28)
        Me.cbLibBuildingUsageDHW.TabIndex = 174
        '
        'groupAnnualDHWConsumption
        '
        Me.groupAnnualDHWConsumption.Controls.Add(Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1)
        Me.groupAnnualDHWConsumption.Controls.Add(Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2)
        Me.groupAnnualDHWConsumption.Controls.Add(Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0)
        Me.groupAnnualDHWConsumption.Controls.Add(Me.textAnnualConsumtionM3)
        Me.groupAnnualDHWConsumption.Controls.Add(Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2)
        Me.groupAnnualDHWConsumption.Controls.Add(Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1)
        Me.groupAnnualDHWConsumption.Controls.Add(Me.labelSymbolVDHW6)
        Me.groupAnnualDHWConsumption.Controls.Add(Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0)
        Me.groupAnnualDHWConsumption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupAnnualDHWConsumption.Location = New System.Drawing.Point(9, 211)
        Me.groupAnnualDHWConsumption.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupAnnualDHWConsumption.Name = "groupAnnualDHWConsumption"
        Me.groupAnnualDHWConsumption.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupAnnualDHWConsumption.Size = New System.Drawing.Size(678, 183)
        Me.groupAnnualDHWConsumption.TabIndex = 173
        Me.groupAnnualDHWConsumption.TabStop = False
        Me.groupAnnualDHWConsumption.Text = "groupAnnualDHWConsumption"
        '
        'pnlDHW_ANNUAL_CONSUMPTION_INDEX_1
        '
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1.Controls.Add(Me.labelUnitM3PerM2PerRoomPerYear)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1.Location = New System.Drawing.Point(518, 68)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1.Name = "pnlDHW_ANNUAL_CONSUMPTION_INDEX_1"
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1.Size = New System.Drawing.Size(153, 55)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1.TabIndex = 4
        '
        'labelUnitM3PerM2PerRoomPerYear
        '
        Me.labelUnitM3PerM2PerRoomPerYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitM3PerM2PerRoomPerYear.Location = New System.Drawing.Point(15, 11)
        Me.labelUnitM3PerM2PerRoomPerYear.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitM3PerM2PerRoomPerYear.Name = "labelUnitM3PerM2PerRoomPerYear"
        Me.labelUnitM3PerM2PerRoomPerYear.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitM3PerM2PerRoomPerYear.TabIndex = 166
        Me.labelUnitM3PerM2PerRoomPerYear.Tag = " "
        Me.labelUnitM3PerM2PerRoomPerYear.Text = "m³/υπνόδ/year"
        Me.labelUnitM3PerM2PerRoomPerYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlDHW_ANNUAL_CONSUMPTION_INDEX_2
        '
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2.Controls.Add(Me.labelUnitM3PerM2PerBedPerYear)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2.Location = New System.Drawing.Point(518, 68)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2.Name = "pnlDHW_ANNUAL_CONSUMPTION_INDEX_2"
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2.Size = New System.Drawing.Size(153, 55)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2.TabIndex = 5
        '
        'labelUnitM3PerM2PerBedPerYear
        '
        Me.labelUnitM3PerM2PerBedPerYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitM3PerM2PerBedPerYear.Location = New System.Drawing.Point(15, 11)
        Me.labelUnitM3PerM2PerBedPerYear.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitM3PerM2PerBedPerYear.Name = "labelUnitM3PerM2PerBedPerYear"
        Me.labelUnitM3PerM2PerBedPerYear.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitM3PerM2PerBedPerYear.TabIndex = 170
        Me.labelUnitM3PerM2PerBedPerYear.Tag = " "
        Me.labelUnitM3PerM2PerBedPerYear.Text = "m³/κλίνη/year"
        Me.labelUnitM3PerM2PerBedPerYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlDHW_ANNUAL_CONSUMPTION_INDEX_0
        '
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0.Controls.Add(Me.labelUnitM3PerM2perYear2)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0.Location = New System.Drawing.Point(518, 68)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0.Name = "pnlDHW_ANNUAL_CONSUMPTION_INDEX_0"
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0.Size = New System.Drawing.Size(153, 55)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0.TabIndex = 3
        '
        'labelUnitM3PerM2perYear2
        '
        Me.labelUnitM3PerM2perYear2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitM3PerM2perYear2.Location = New System.Drawing.Point(15, 11)
        Me.labelUnitM3PerM2perYear2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitM3PerM2perYear2.Name = "labelUnitM3PerM2perYear2"
        Me.labelUnitM3PerM2perYear2.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitM3PerM2perYear2.TabIndex = 150
        Me.labelUnitM3PerM2perYear2.Tag = " "
        Me.labelUnitM3PerM2perYear2.Text = "m³/m²/year"
        Me.labelUnitM3PerM2perYear2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textAnnualConsumtionM3
        '
        Me.textAnnualConsumtionM3.Location = New System.Drawing.Point(414, 78)
        Me.textAnnualConsumtionM3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textAnnualConsumtionM3.Name = "textAnnualConsumtionM3"
        Me.textAnnualConsumtionM3.Size = New System.Drawing.Size(105, 26)
        Me.textAnnualConsumtionM3.TabIndex = 164
        Me.textAnnualConsumtionM3.Tag = "object=UsageDHW property=AnnualConsumtionM3"
        '
        'optDHW_ANNUAL_CONSUMPTION_INDEX_2
        '
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.Location = New System.Drawing.Point(9, 128)
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.Name = "optDHW_ANNUAL_CONSUMPTION_INDEX_2"
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.Size = New System.Drawing.Size(264, 32)
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.TabIndex = 2
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.TabStop = True
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.Tag = "object=UsageDHW property=AnnualConsumptionType value=2"
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.Text = "optDHW_ANNUAL_CONSUMPTION_INDEX_2"
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2.UseVisualStyleBackColor = True
        '
        'optDHW_ANNUAL_CONSUMPTION_INDEX_1
        '
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.Location = New System.Drawing.Point(9, 83)
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.Name = "optDHW_ANNUAL_CONSUMPTION_INDEX_1"
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.Size = New System.Drawing.Size(264, 32)
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.TabIndex = 1
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.TabStop = True
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.Tag = "object=UsageDHW property=AnnualConsumptionType value=1"
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.Text = "optDHW_ANNUAL_CONSUMPTION_INDEX_1"
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1.UseVisualStyleBackColor = True
        '
        'labelSymbolVDHW6
        '
        Me.labelSymbolVDHW6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolVDHW6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolVDHW6.Location = New System.Drawing.Point(291, 78)
        Me.labelSymbolVDHW6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolVDHW6.Name = "labelSymbolVDHW6"
        Me.labelSymbolVDHW6.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolVDHW6.TabIndex = 152
        Me.labelSymbolVDHW6.Text = "V,DHW"
        Me.labelSymbolVDHW6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optDHW_ANNUAL_CONSUMPTION_INDEX_0
        '
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.Location = New System.Drawing.Point(9, 38)
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.Name = "optDHW_ANNUAL_CONSUMPTION_INDEX_0"
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.Size = New System.Drawing.Size(264, 32)
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.TabIndex = 0
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.TabStop = True
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.Tag = "object=UsageDHW property=AnnualConsumptionType value=0"
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.Text = "optDHW_ANNUAL_CONSUMPTION_INDEX_0"
        Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0.UseVisualStyleBackColor = True
        '
        'tabSavings
        '
        Me.tabSavings.Controls.Add(Me.groupInternalHeatGainsFromAppliances)
        Me.tabSavings.Controls.Add(Me.groupInternalheatGainsFromPersons)
        Me.tabSavings.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSavings.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabSavings.Name = "tabSavings"
        Me.tabSavings.Size = New System.Drawing.Size(1084, 847)
        '
        'groupInternalHeatGainsFromAppliances
        '
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.textf_app)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.textAPPLIANCES_W_PER_M2)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.textAPPLIANCES_SIMULTANITY)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.textAPPLIANCES_W_PER_M2_INSTALLED)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelSymbolFapp2)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelMeanOperationCoefficient)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelSymbolPhiInt2)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelUnitHeatFlow3)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelAppliancesDeferredThermalPower)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelSIMULTANITYCoefficient)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelSymbolFapp)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelUnitHeatFlow2)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelAppliancesThermalPower)
        Me.groupInternalHeatGainsFromAppliances.Controls.Add(Me.labelSymbolPhiIntA)
        Me.groupInternalHeatGainsFromAppliances.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupInternalHeatGainsFromAppliances.Location = New System.Drawing.Point(4, 174)
        Me.groupInternalHeatGainsFromAppliances.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupInternalHeatGainsFromAppliances.Name = "groupInternalHeatGainsFromAppliances"
        Me.groupInternalHeatGainsFromAppliances.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupInternalHeatGainsFromAppliances.Size = New System.Drawing.Size(862, 202)
        Me.groupInternalHeatGainsFromAppliances.TabIndex = 153
        Me.groupInternalHeatGainsFromAppliances.TabStop = False
        Me.groupInternalHeatGainsFromAppliances.Text = "groupInternalHeatGainsFromAppliances"
        '
        'textf_app
        '
        Me.textf_app.Location = New System.Drawing.Point(482, 158)
    End Sub


End Class
End Namespace
