Namespace UI
Partial Class pnlNationalStandards
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ultraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab10 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab11 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab12 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab13 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab14 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab15 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab16 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab17 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ultraTab18 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        '
        'textf_app
        '
        Me.textf_app.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_app.Name = "textf_app"
        Me.textf_app.Size = New System.Drawing.Size(105, 26)
        Me.textf_app.TabIndex = 169
        Me.textf_app.Tag = "object=Usage property=f_app"
        '
        'textAPPLIANCES_W_PER_M2
        '
        Me.textAPPLIANCES_W_PER_M2.Location = New System.Drawing.Point(482, 114)
        Me.textAPPLIANCES_W_PER_M2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textAPPLIANCES_W_PER_M2.Name = "textAPPLIANCES_W_PER_M2"
        Me.textAPPLIANCES_W_PER_M2.Size = New System.Drawing.Size(105, 26)
        Me.textAPPLIANCES_W_PER_M2.TabIndex = 168
        Me.textAPPLIANCES_W_PER_M2.Tag = "object=Usage property=AppliancesWPerM2"
        '
        'textAPPLIANCES_SIMULTANITY
        '
        Me.textAPPLIANCES_SIMULTANITY.Location = New System.Drawing.Point(482, 69)
        Me.textAPPLIANCES_SIMULTANITY.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textAPPLIANCES_SIMULTANITY.Name = "textAPPLIANCES_SIMULTANITY"
        Me.textAPPLIANCES_SIMULTANITY.Size = New System.Drawing.Size(105, 26)
        Me.textAPPLIANCES_SIMULTANITY.TabIndex = 167
        Me.textAPPLIANCES_SIMULTANITY.Tag = "object=Usage property=AppliancesSimultanity"
        '
        'textAPPLIANCES_W_PER_M2_INSTALLED
        '
        Me.textAPPLIANCES_W_PER_M2_INSTALLED.Location = New System.Drawing.Point(482, 25)
        Me.textAPPLIANCES_W_PER_M2_INSTALLED.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textAPPLIANCES_W_PER_M2_INSTALLED.Name = "textAPPLIANCES_W_PER_M2_INSTALLED"
        Me.textAPPLIANCES_W_PER_M2_INSTALLED.Size = New System.Drawing.Size(105, 26)
        Me.textAPPLIANCES_W_PER_M2_INSTALLED.TabIndex = 166
        Me.textAPPLIANCES_W_PER_M2_INSTALLED.Tag = "object=Usage property=AppliancesInstalledWPerM2"
        '
        'labelSymbolFapp2
        '
        Me.labelSymbolFapp2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolFapp2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolFapp2.Location = New System.Drawing.Point(358, 158)
        Me.labelSymbolFapp2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolFapp2.Name = "labelSymbolFapp2"
        Me.labelSymbolFapp2.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolFapp2.TabIndex = 156
        Me.labelSymbolFapp2.Text = "fapp"
        Me.labelSymbolFapp2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelMeanOperationCoefficient
        '
        Me.labelMeanOperationCoefficient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMeanOperationCoefficient.Location = New System.Drawing.Point(9, 158)
        Me.labelMeanOperationCoefficient.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMeanOperationCoefficient.Name = "labelMeanOperationCoefficient"
        Me.labelMeanOperationCoefficient.Size = New System.Drawing.Size(340, 32)
        Me.labelMeanOperationCoefficient.TabIndex = 153
        Me.labelMeanOperationCoefficient.Tag = " "
        Me.labelMeanOperationCoefficient.Text = "labelMeanOperationCoefficient"
        Me.labelMeanOperationCoefficient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolPhiInt2
        '
        Me.labelSymbolPhiInt2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolPhiInt2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolPhiInt2.Location = New System.Drawing.Point(358, 114)
        Me.labelSymbolPhiInt2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolPhiInt2.Name = "labelSymbolPhiInt2"
        Me.labelSymbolPhiInt2.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolPhiInt2.TabIndex = 152
        Me.labelSymbolPhiInt2.Text = "Φint,A/Af"
        Me.labelSymbolPhiInt2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitHeatFlow3
        '
        Me.labelUnitHeatFlow3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitHeatFlow3.Location = New System.Drawing.Point(596, 114)
        Me.labelUnitHeatFlow3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitHeatFlow3.Name = "labelUnitHeatFlow3"
        Me.labelUnitHeatFlow3.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitHeatFlow3.TabIndex = 150
        Me.labelUnitHeatFlow3.Tag = " "
        Me.labelUnitHeatFlow3.Text = "W/m²"
        Me.labelUnitHeatFlow3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelAppliancesDeferredThermalPower
        '
        Me.labelAppliancesDeferredThermalPower.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAppliancesDeferredThermalPower.Location = New System.Drawing.Point(9, 114)
        Me.labelAppliancesDeferredThermalPower.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAppliancesDeferredThermalPower.Name = "labelAppliancesDeferredThermalPower"
        Me.labelAppliancesDeferredThermalPower.Size = New System.Drawing.Size(340, 32)
        Me.labelAppliancesDeferredThermalPower.TabIndex = 149
        Me.labelAppliancesDeferredThermalPower.Tag = " "
        Me.labelAppliancesDeferredThermalPower.Text = "labelAppliancesDeferredThermalPower"
        Me.labelAppliancesDeferredThermalPower.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSIMULTANITYCoefficient
        '
        Me.labelSIMULTANITYCoefficient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSIMULTANITYCoefficient.Location = New System.Drawing.Point(9, 69)
        Me.labelSIMULTANITYCoefficient.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSIMULTANITYCoefficient.Name = "labelSIMULTANITYCoefficient"
        Me.labelSIMULTANITYCoefficient.Size = New System.Drawing.Size(340, 32)
        Me.labelSIMULTANITYCoefficient.TabIndex = 143
        Me.labelSIMULTANITYCoefficient.Tag = " "
        Me.labelSIMULTANITYCoefficient.Text = "labelSIMULTANITYCoefficient"
        Me.labelSIMULTANITYCoefficient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolFapp
        '
        Me.labelSymbolFapp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolFapp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolFapp.Location = New System.Drawing.Point(358, 69)
        Me.labelSymbolFapp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolFapp.Name = "labelSymbolFapp"
        Me.labelSymbolFapp.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolFapp.TabIndex = 141
        Me.labelSymbolFapp.Text = "fapp"
        Me.labelSymbolFapp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitHeatFlow2
        '
        Me.labelUnitHeatFlow2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitHeatFlow2.Location = New System.Drawing.Point(596, 25)
        Me.labelUnitHeatFlow2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitHeatFlow2.Name = "labelUnitHeatFlow2"
        Me.labelUnitHeatFlow2.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitHeatFlow2.TabIndex = 140
        Me.labelUnitHeatFlow2.Tag = " "
        Me.labelUnitHeatFlow2.Text = "W/m²"
        Me.labelUnitHeatFlow2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelAppliancesThermalPower
        '
        Me.labelAppliancesThermalPower.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAppliancesThermalPower.Location = New System.Drawing.Point(9, 25)
        Me.labelAppliancesThermalPower.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAppliancesThermalPower.Name = "labelAppliancesThermalPower"
        Me.labelAppliancesThermalPower.Size = New System.Drawing.Size(340, 32)
        Me.labelAppliancesThermalPower.TabIndex = 139
        Me.labelAppliancesThermalPower.Tag = " "
        Me.labelAppliancesThermalPower.Text = "labelAppliancesThermalPower"
        Me.labelAppliancesThermalPower.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolPhiIntA
        '
        Me.labelSymbolPhiIntA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolPhiIntA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolPhiIntA.Location = New System.Drawing.Point(358, 25)
        Me.labelSymbolPhiIntA.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolPhiIntA.Name = "labelSymbolPhiIntA"
        Me.labelSymbolPhiIntA.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolPhiIntA.TabIndex = 137
        Me.labelSymbolPhiIntA.Text = "Φint,A/Af"
        Me.labelSymbolPhiIntA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupInternalheatGainsFromPersons
        '
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.textf_OCC)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.textPEOPLE_W_PER_M2)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.textW_PER_PERSON)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.labelSymbolfocc)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.labelOccupancyFactor)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.labelUnitHeatFlow)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.labelHeatFlowFromResidents)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.labelSymbolPhiInt)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.labelUnitWPerPerson)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.labelMetabolismTemperaturePerPerson)
        Me.groupInternalheatGainsFromPersons.Controls.Add(Me.labelSymbolQPeople)
        Me.groupInternalheatGainsFromPersons.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupInternalheatGainsFromPersons.Location = New System.Drawing.Point(4, 5)
        Me.groupInternalheatGainsFromPersons.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupInternalheatGainsFromPersons.Name = "groupInternalheatGainsFromPersons"
        Me.groupInternalheatGainsFromPersons.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupInternalheatGainsFromPersons.Size = New System.Drawing.Size(862, 160)
        Me.groupInternalheatGainsFromPersons.TabIndex = 2
        Me.groupInternalheatGainsFromPersons.TabStop = False
        Me.groupInternalheatGainsFromPersons.Text = "groupInternalheatGainsFromPersons"
        '
        'textf_OCC
        '
        Me.textf_OCC.Location = New System.Drawing.Point(482, 114)
        Me.textf_OCC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textf_OCC.Name = "textf_OCC"
        Me.textf_OCC.Size = New System.Drawing.Size(105, 26)
        Me.textf_OCC.TabIndex = 165
        Me.textf_OCC.Tag = "object=Usage property=f_OCC"
        '
        'textPEOPLE_W_PER_M2
        '
        Me.textPEOPLE_W_PER_M2.Location = New System.Drawing.Point(482, 69)
        Me.textPEOPLE_W_PER_M2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textPEOPLE_W_PER_M2.Name = "textPEOPLE_W_PER_M2"
        Me.textPEOPLE_W_PER_M2.Size = New System.Drawing.Size(105, 26)
        Me.textPEOPLE_W_PER_M2.TabIndex = 164
        Me.textPEOPLE_W_PER_M2.Tag = "object=Usage property=PeopleWPerM2"
        '
        'textW_PER_PERSON
        '
        Me.textW_PER_PERSON.Location = New System.Drawing.Point(482, 25)
        Me.textW_PER_PERSON.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textW_PER_PERSON.Name = "textW_PER_PERSON"
        Me.textW_PER_PERSON.Size = New System.Drawing.Size(105, 26)
        Me.textW_PER_PERSON.TabIndex = 163
        Me.textW_PER_PERSON.Tag = "object=Usage property=WPerPerson"
        '
        'labelSymbolfocc
        '
        Me.labelSymbolfocc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolfocc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolfocc.Location = New System.Drawing.Point(358, 114)
        Me.labelSymbolfocc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolfocc.Name = "labelSymbolfocc"
        Me.labelSymbolfocc.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolfocc.TabIndex = 152
        Me.labelSymbolfocc.Text = "focc"
        Me.labelSymbolfocc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelOccupancyFactor
        '
        Me.labelOccupancyFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelOccupancyFactor.Location = New System.Drawing.Point(9, 114)
        Me.labelOccupancyFactor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelOccupancyFactor.Name = "labelOccupancyFactor"
        Me.labelOccupancyFactor.Size = New System.Drawing.Size(340, 32)
        Me.labelOccupancyFactor.TabIndex = 149
        Me.labelOccupancyFactor.Tag = " "
        Me.labelOccupancyFactor.Text = "labelOccupancyFactor"
        Me.labelOccupancyFactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitHeatFlow
        '
        Me.labelUnitHeatFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitHeatFlow.Location = New System.Drawing.Point(596, 69)
        Me.labelUnitHeatFlow.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitHeatFlow.Name = "labelUnitHeatFlow"
        Me.labelUnitHeatFlow.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitHeatFlow.TabIndex = 144
        Me.labelUnitHeatFlow.Tag = " "
        Me.labelUnitHeatFlow.Text = "W/m²"
        Me.labelUnitHeatFlow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelHeatFlowFromResidents
        '
        Me.labelHeatFlowFromResidents.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelHeatFlowFromResidents.Location = New System.Drawing.Point(9, 69)
        Me.labelHeatFlowFromResidents.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelHeatFlowFromResidents.Name = "labelHeatFlowFromResidents"
        Me.labelHeatFlowFromResidents.Size = New System.Drawing.Size(340, 32)
        Me.labelHeatFlowFromResidents.TabIndex = 143
        Me.labelHeatFlowFromResidents.Tag = " "
        Me.labelHeatFlowFromResidents.Text = "labelHeatFlowFromResidents"
        Me.labelHeatFlowFromResidents.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolPhiInt
        '
        Me.labelSymbolPhiInt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolPhiInt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolPhiInt.Location = New System.Drawing.Point(358, 69)
        Me.labelSymbolPhiInt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolPhiInt.Name = "labelSymbolPhiInt"
        Me.labelSymbolPhiInt.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolPhiInt.TabIndex = 141
        Me.labelSymbolPhiInt.Text = "Φint,Oc/Af"
        Me.labelSymbolPhiInt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitWPerPerson
        '
        Me.labelUnitWPerPerson.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitWPerPerson.Location = New System.Drawing.Point(596, 25)
        Me.labelUnitWPerPerson.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitWPerPerson.Name = "labelUnitWPerPerson"
        Me.labelUnitWPerPerson.Size = New System.Drawing.Size(132, 32)
        Me.labelUnitWPerPerson.TabIndex = 140
        Me.labelUnitWPerPerson.Tag = " "
        Me.labelUnitWPerPerson.Text = "W/person"
        Me.labelUnitWPerPerson.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMetabolismTemperaturePerPerson
        '
        Me.labelMetabolismTemperaturePerPerson.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMetabolismTemperaturePerPerson.Location = New System.Drawing.Point(9, 25)
        Me.labelMetabolismTemperaturePerPerson.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMetabolismTemperaturePerPerson.Name = "labelMetabolismTemperaturePerPerson"
        Me.labelMetabolismTemperaturePerPerson.Size = New System.Drawing.Size(340, 32)
        Me.labelMetabolismTemperaturePerPerson.TabIndex = 139
        Me.labelMetabolismTemperaturePerPerson.Tag = " "
        Me.labelMetabolismTemperaturePerPerson.Text = "labelMetabolismTemperaturePerResident"
        Me.labelMetabolismTemperaturePerPerson.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolQPeople
        '
        Me.labelSymbolQPeople.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolQPeople.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolQPeople.Location = New System.Drawing.Point(358, 25)
        Me.labelSymbolQPeople.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolQPeople.Name = "labelSymbolQPeople"
        Me.labelSymbolQPeople.Size = New System.Drawing.Size(114, 32)
        Me.labelSymbolQPeople.TabIndex = 137
        Me.labelSymbolQPeople.Text = "q,people"
        Me.labelSymbolQPeople.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.MyTree)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DBGridBuildingUsages)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbcClimateZones)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlClimateZonesMap)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlEmpty)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlNationalStandard)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbcUsages)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DBGridShadingFactors)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DBGridUequivTOTEE)
        Me.SplitContainer1.Size = New System.Drawing.Size(1305, 877)
        Me.SplitContainer1.SplitterDistance = 209
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 1
        '
        'MyTree
        '
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(207, 875)
        Me.MyTree.TabIndex = 4
        '
        'DBGridBuildingUsages
        '
        appearance1.BackColor = System.Drawing.SystemColors.Window
        appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridBuildingUsages.DisplayLayout.Appearance = appearance1
        Me.DBGridBuildingUsages.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridBuildingUsages.DisplayLayout.GroupByBox.Appearance = appearance2
        appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridBuildingUsages.DisplayLayout.GroupByBox.BandLabelAppearance = appearance3
        Me.DBGridBuildingUsages.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridBuildingUsages.DisplayLayout.GroupByBox.Hidden = True
        appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        appearance4.BackColor2 = System.Drawing.SystemColors.Control
        appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridBuildingUsages.DisplayLayout.GroupByBox.PromptAppearance = appearance4
        Me.DBGridBuildingUsages.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridBuildingUsages.DisplayLayout.MaxRowScrollRegions = 1
        appearance5.BackColor = System.Drawing.SystemColors.Window
        appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridBuildingUsages.DisplayLayout.Override.ActiveCellAppearance = appearance5
        appearance6.BackColor = System.Drawing.SystemColors.Highlight
        appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridBuildingUsages.DisplayLayout.Override.ActiveRowAppearance = appearance6
        Me.DBGridBuildingUsages.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DBGridBuildingUsages.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridBuildingUsages.DisplayLayout.Override.CardAreaAppearance = appearance7
        appearance8.BorderColor = System.Drawing.Color.Silver
        appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridBuildingUsages.DisplayLayout.Override.CellAppearance = appearance8
        Me.DBGridBuildingUsages.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridBuildingUsages.DisplayLayout.Override.CellPadding = 0
        appearance9.BackColor = System.Drawing.SystemColors.Control
        appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridBuildingUsages.DisplayLayout.Override.GroupByRowAppearance = appearance9
        appearance10.TextHAlignAsString = "Left"
        Me.DBGridBuildingUsages.DisplayLayout.Override.HeaderAppearance = appearance10
        Me.DBGridBuildingUsages.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridBuildingUsages.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        appearance11.BackColor = System.Drawing.SystemColors.Window
        appearance11.BorderColor = System.Drawing.Color.Silver
        Me.DBGridBuildingUsages.DisplayLayout.Override.RowAppearance = appearance11
        Me.DBGridBuildingUsages.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridBuildingUsages.DisplayLayout.Override.TemplateAddRowAppearance = appearance12
        Me.DBGridBuildingUsages.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridBuildingUsages.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridBuildingUsages.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridBuildingUsages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridBuildingUsages.Location = New System.Drawing.Point(0, 0)
        Me.DBGridBuildingUsages.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DBGridBuildingUsages.Name = "DBGridBuildingUsages"
        Me.DBGridBuildingUsages.Size = New System.Drawing.Size(1088, 875)
        Me.DBGridBuildingUsages.TabIndex = 151
        Me.DBGridBuildingUsages.Text = "DBGridBuildingUsages"
        Me.DBGridBuildingUsages.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tbcClimateZones
        '
        Me.tbcClimateZones.Controls.Add(Me.tabFractionsHeating)
        Me.tbcClimateZones.Controls.Add(Me.tabDHWTemperatures)
        Me.tbcClimateZones.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tbcClimateZones.Controls.Add(Me.tabUmax)
        Me.tbcClimateZones.Controls.Add(Me.tabFractionsCooling)
        Me.tbcClimateZones.Controls.Add(Me.tabAuxFractions)
        Me.tbcClimateZones.Controls.Add(Me.tabLocations)
        Me.tbcClimateZones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcClimateZones.Location = New System.Drawing.Point(0, 0)
        Me.tbcClimateZones.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbcClimateZones.Name = "tbcClimateZones"
        Me.tbcClimateZones.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tbcClimateZones.Size = New System.Drawing.Size(1088, 875)
        Me.tbcClimateZones.Style = CType(4, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
        Me.tbcClimateZones.TabIndex = 152
        ultraTab7.Key = "tabUmax"
        ultraTab7.TabPage = Me.tabUmax
        ultraTab7.Text = "tabUmax"
        ultraTab8.Key = "tabFractionsHeating"
        ultraTab8.TabPage = Me.tabFractionsHeating
        ultraTab8.Text = "tabFractionsHeating"
        ultraTab9.Key = "tabFractionsCooling"
        ultraTab9.TabPage = Me.tabFractionsCooling
        ultraTab9.Text = "tabFractionsCooling"
        ultraTab10.Key = "tabDHWTemperatures"
        ultraTab10.TabPage = Me.tabDHWTemperatures
        ultraTab10.Text = "tabDHWTemperatures"
        ultraTab11.Key = "tabAuxFractions"
        ultraTab11.TabPage = Me.tabAuxFractions
        ultraTab11.Text = "tabAuxFractions"
        ultraTab12.Key = "tabLocations"
        ultraTab12.TabPage = Me.tabLocations
        ultraTab12.Text = "tabLocations"
        Me.tbcClimateZones.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {ultraTab7, ultraTab8, ultraTab9, ultraTab10, ultraTab11, ultraTab12})
        Me.tbcClimateZones.ViewStyle = CType(4, Infragistics.Win.UltraWinTabControl.ViewStyle)
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(1084, 847)
        '
        'pnlClimateZonesMap
        '
        Me.pnlClimateZonesMap.Controls.Add(Me.groupClimateZoneImage)
        Me.pnlClimateZonesMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClimateZonesMap.Location = New System.Drawing.Point(0, 0)
        Me.pnlClimateZonesMap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlClimateZonesMap.Name = "pnlClimateZonesMap"
        Me.pnlClimateZonesMap.Size = New System.Drawing.Size(1088, 875)
        Me.pnlClimateZonesMap.TabIndex = 157
        '
        'groupClimateZoneImage
        '
        Me.groupClimateZoneImage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.groupClimateZoneImage.Controls.Add(Me.btnSelectClimateZoneImg)
        Me.groupClimateZoneImage.Controls.Add(Me.picClimateZonesImage)
        Me.groupClimateZoneImage.Location = New System.Drawing.Point(12, 6)
        Me.groupClimateZoneImage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupClimateZoneImage.Name = "groupClimateZoneImage"
        Me.groupClimateZoneImage.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupClimateZoneImage.Size = New System.Drawing.Size(1070, 861)
        Me.groupClimateZoneImage.TabIndex = 140
        Me.groupClimateZoneImage.TabStop = False
        Me.groupClimateZoneImage.Text = "groupClimateZoneImage"
        '
        'btnSelectClimateZoneImg
        '
        Me.btnSelectClimateZoneImg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectClimateZoneImg.Location = New System.Drawing.Point(907, 815)
        Me.btnSelectClimateZoneImg.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSelectClimateZoneImg.Name = "btnSelectClimateZoneImg"
        Me.btnSelectClimateZoneImg.Size = New System.Drawing.Size(154, 35)
        Me.btnSelectClimateZoneImg.TabIndex = 1
        Me.btnSelectClimateZoneImg.Text = "btnSelectClimateZoneImg"
        Me.btnSelectClimateZoneImg.UseVisualStyleBackColor = True
        '
        'picClimateZonesImage
        '
        Me.picClimateZonesImage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picClimateZonesImage.Location = New System.Drawing.Point(9, 29)
        Me.picClimateZonesImage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picClimateZonesImage.Name = "picClimateZonesImage"
        Me.picClimateZonesImage.Size = New System.Drawing.Size(1052, 778)
        Me.picClimateZonesImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picClimateZonesImage.TabIndex = 0
        Me.picClimateZonesImage.TabStop = False
        Me.picClimateZonesImage.Tag = "Object=Standard Property=ClimateZonesImage"
        '
        'pnlEmpty
        '
        Me.pnlEmpty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEmpty.Location = New System.Drawing.Point(0, 0)
        Me.pnlEmpty.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlEmpty.Name = "pnlEmpty"
        Me.pnlEmpty.Size = New System.Drawing.Size(1088, 875)
        Me.pnlEmpty.TabIndex = 156
        '
        'pnlNationalStandard
        '
        Me.pnlNationalStandard.Controls.Add(Me.textComments)
        Me.pnlNationalStandard.Controls.Add(Me.picNote)
        Me.pnlNationalStandard.Controls.Add(Me.labelStandardName)
        Me.pnlNationalStandard.Controls.Add(Me.textName)
        Me.pnlNationalStandard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNationalStandard.Location = New System.Drawing.Point(0, 0)
        Me.pnlNationalStandard.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlNationalStandard.Name = "pnlNationalStandard"
        Me.pnlNationalStandard.Size = New System.Drawing.Size(1088, 875)
        Me.pnlNationalStandard.TabIndex = 155
        '
        'textComments
        '
        Me.textComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textComments.Location = New System.Drawing.Point(216, 46)
        Me.textComments.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textComments.Multiline = True
        Me.textComments.Name = "textComments"
        Me.textComments.Size = New System.Drawing.Size(828, 193)
        Me.textComments.TabIndex = 137
        Me.textComments.Tag = "object=Standard property=Comments"
        '
        'picNote
        '
        Me.picNote.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.picNote.Location = New System.Drawing.Point(132, 46)
        Me.picNote.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picNote.Name = "picNote"
        Me.picNote.Size = New System.Drawing.Size(75, 77)
        Me.picNote.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picNote.TabIndex = 139
        Me.picNote.TabStop = False
        '
        'labelStandardName
        '
        Me.labelStandardName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelStandardName.Location = New System.Drawing.Point(8, 6)
        Me.labelStandardName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelStandardName.Name = "labelStandardName"
        Me.labelStandardName.Size = New System.Drawing.Size(200, 32)
        Me.labelStandardName.TabIndex = 138
        Me.labelStandardName.Tag = " "
        Me.labelStandardName.Text = "Όνομα Προτύπου"
        Me.labelStandardName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textName
        '
        Me.textName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textName.Location = New System.Drawing.Point(216, 6)
        Me.textName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textName.Name = "textName"
        Me.textName.Size = New System.Drawing.Size(828, 26)
        Me.textName.TabIndex = 136
        Me.textName.Tag = "object=Standard property=Name"
        '
        'tbcUsages
        '
        Me.tbcUsages.Controls.Add(Me.tabDHW)
        Me.tbcUsages.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbcUsages.Controls.Add(Me.tabWorkHours)
        Me.tbcUsages.Controls.Add(Me.tabTemperatures)
        Me.tbcUsages.Controls.Add(Me.tabVentilation)
        Me.tbcUsages.Controls.Add(Me.tabLighting)
        Me.tbcUsages.Controls.Add(Me.tabSavings)
        Me.tbcUsages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcUsages.Location = New System.Drawing.Point(0, 0)
        Me.tbcUsages.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbcUsages.Name = "tbcUsages"
        Me.tbcUsages.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbcUsages.Size = New System.Drawing.Size(1088, 875)
        Me.tbcUsages.Style = CType(4, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
        Me.tbcUsages.TabIndex = 0
        ultraTab13.Key = "tabWorkHours"
        ultraTab13.TabPage = Me.tabWorkHours
        ultraTab13.Text = "Ωράριο"
        ultraTab14.Key = "tabTemperatures"
        ultraTab14.TabPage = Me.tabTemperatures
        ultraTab14.Text = "Θερμοκρασίες"
        ultraTab15.Key = "tabVentilation"
        ultraTab15.TabPage = Me.tabVentilation
        ultraTab15.Text = "Αερισμός"
        ultraTab16.Key = "tabLighting"
        ultraTab16.TabPage = Me.tabLighting
        ultraTab16.Text = "Φωτισμός"
        ultraTab17.Key = "tabDHW"
        ultraTab17.TabPage = Me.tabDHW
        ultraTab17.Text = "ΖΝΧ"
        ultraTab18.Key = "tabSavings"
        ultraTab18.TabPage = Me.tabSavings
        ultraTab18.Text = "Κέρδη"
        Me.tbcUsages.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {ultraTab13, ultraTab14, ultraTab15, ultraTab16, ultraTab17, ultraTab18})
        Me.tbcUsages.ViewStyle = CType(4, Infragistics.Win.UltraWinTabControl.ViewStyle)
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1084, 847)
        '
        'DBGridShadingFactors
        '
        appearance13.BackColor = System.Drawing.SystemColors.Window
        appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridShadingFactors.DisplayLayout.Appearance = appearance13
        Me.DBGridShadingFactors.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridShadingFactors.DisplayLayout.GroupByBox.Appearance = appearance14
        appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridShadingFactors.DisplayLayout.GroupByBox.BandLabelAppearance = appearance15
        Me.DBGridShadingFactors.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridShadingFactors.DisplayLayout.GroupByBox.Hidden = True
        appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        appearance16.BackColor2 = System.Drawing.SystemColors.Control
        appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridShadingFactors.DisplayLayout.GroupByBox.PromptAppearance = appearance16
        Me.DBGridShadingFactors.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridShadingFactors.DisplayLayout.MaxRowScrollRegions = 1
        appearance17.BackColor = System.Drawing.SystemColors.Window
        appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridShadingFactors.DisplayLayout.Override.ActiveCellAppearance = appearance17
        appearance18.BackColor = System.Drawing.SystemColors.Highlight
        appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridShadingFactors.DisplayLayout.Override.ActiveRowAppearance = appearance18
        Me.DBGridShadingFactors.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DBGridShadingFactors.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridShadingFactors.DisplayLayout.Override.CardAreaAppearance = appearance19
        appearance20.BorderColor = System.Drawing.Color.Silver
        appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridShadingFactors.DisplayLayout.Override.CellAppearance = appearance20
        Me.DBGridShadingFactors.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridShadingFactors.DisplayLayout.Override.CellPadding = 0
        appearance21.BackColor = System.Drawing.SystemColors.Control
        appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridShadingFactors.DisplayLayout.Override.GroupByRowAppearance = appearance21
        appearance22.TextHAlignAsString = "Left"
        Me.DBGridShadingFactors.DisplayLayout.Override.HeaderAppearance = appearance22
        Me.DBGridShadingFactors.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridShadingFactors.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        appearance23.BackColor = System.Drawing.SystemColors.Window
        appearance23.BorderColor = System.Drawing.Color.Silver
        Me.DBGridShadingFactors.DisplayLayout.Override.RowAppearance = appearance23
        Me.DBGridShadingFactors.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridShadingFactors.DisplayLayout.Override.TemplateAddRowAppearance = appearance24
        Me.DBGridShadingFactors.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridShadingFactors.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridShadingFactors.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridShadingFactors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridShadingFactors.Location = New System.Drawing.Point(0, 0)
        Me.DBGridShadingFactors.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DBGridShadingFactors.Name = "DBGridShadingFactors"
        Me.DBGridShadingFactors.Size = New System.Drawing.Size(1088, 875)
        Me.DBGridShadingFactors.TabIndex = 158
        Me.DBGridShadingFactors.Text = "DBGridShadingFactors"
        Me.DBGridShadingFactors.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'DBGridUequivTOTEE
        '
        appearance25.BackColor = System.Drawing.SystemColors.Window
        appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridUequivTOTEE.DisplayLayout.Appearance = appearance25
        Me.DBGridUequivTOTEE.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridUequivTOTEE.DisplayLayout.GroupByBox.Appearance = appearance26
        appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridUequivTOTEE.DisplayLayout.GroupByBox.BandLabelAppearance = appearance27
        Me.DBGridUequivTOTEE.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridUequivTOTEE.DisplayLayout.GroupByBox.Hidden = True
        appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        appearance28.BackColor2 = System.Drawing.SystemColors.Control
        appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridUequivTOTEE.DisplayLayout.GroupByBox.PromptAppearance = appearance28
        Me.DBGridUequivTOTEE.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridUequivTOTEE.DisplayLayout.MaxRowScrollRegions = 1
        appearance29.BackColor = System.Drawing.SystemColors.Window
        appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridUequivTOTEE.DisplayLayout.Override.ActiveCellAppearance = appearance29
    End Sub
End Class
End Namespace
