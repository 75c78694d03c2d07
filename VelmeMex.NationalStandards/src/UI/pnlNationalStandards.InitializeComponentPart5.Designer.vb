Namespace UI
Partial Class pnlNationalStandards
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Appearance78.BackColor = System.Drawing.SystemColors.Highlight
        Appearance78.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridUequivTOTEE.DisplayLayout.Override.ActiveRowAppearance = Appearance78
        Me.DBGridUequivTOTEE.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DBGridUequivTOTEE.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance79.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridUequivTOTEE.DisplayLayout.Override.CardAreaAppearance = Appearance79
        Appearance80.BorderColor = System.Drawing.Color.Silver
        Appearance80.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridUequivTOTEE.DisplayLayout.Override.CellAppearance = Appearance80
        Me.DBGridUequivTOTEE.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridUequivTOTEE.DisplayLayout.Override.CellPadding = 0
        Appearance81.BackColor = System.Drawing.SystemColors.Control
        Appearance81.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance81.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance81.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance81.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridUequivTOTEE.DisplayLayout.Override.GroupByRowAppearance = Appearance81
        Appearance82.TextHAlignAsString = "Left"
        Me.DBGridUequivTOTEE.DisplayLayout.Override.HeaderAppearance = Appearance82
        Me.DBGridUequivTOTEE.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridUequivTOTEE.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance83.BackColor = System.Drawing.SystemColors.Window
        Appearance83.BorderColor = System.Drawing.Color.Silver
        Me.DBGridUequivTOTEE.DisplayLayout.Override.RowAppearance = Appearance83
        Me.DBGridUequivTOTEE.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance84.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridUequivTOTEE.DisplayLayout.Override.TemplateAddRowAppearance = Appearance84
        Me.DBGridUequivTOTEE.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridUequivTOTEE.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridUequivTOTEE.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridUequivTOTEE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridUequivTOTEE.Location = New System.Drawing.Point(0, 0)
        Me.DBGridUequivTOTEE.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DBGridUequivTOTEE.Name = "DBGridUequivTOTEE"
        Me.DBGridUequivTOTEE.Size = New System.Drawing.Size(1088, 875)
        Me.DBGridUequivTOTEE.TabIndex = 157
        Me.DBGridUequivTOTEE.Text = "DBGridUequivTOTEE"
        Me.DBGridUequivTOTEE.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'pnlNationalStandards
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlNationalStandards"
        Me.Size = New System.Drawing.Size(1305, 877)
        Me.tabUmax.ResumeLayout(False)
        Me.groupUmax.ResumeLayout(False)
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textU_Wg_max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textU_W_max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textU_FB_max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textU_FU_max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textU_TB_max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textU_TU_max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textU_FA_max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textU_T_max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textU_R_max, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFractionsHeating.ResumeLayout(False)
        Me.groupMonthlyFractionsHeating.ResumeLayout(False)
        CType(Me.textf_H_z_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_H_z_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFractionsCooling.ResumeLayout(False)
        Me.groupMonthlyFractionsCooling.ResumeLayout(False)
        CType(Me.textf_C_z_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_C_z_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDHWTemperatures.ResumeLayout(False)
        Me.groupDHWMonthlyTemperatures.ResumeLayout(False)
        CType(Me.textthita_DCW_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_DCW_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAuxFractions.ResumeLayout(False)
        Me.groupAuxilarySystemsFraction.ResumeLayout(False)
        CType(Me.textf_aux_c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textf_aux_h, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLocations.ResumeLayout(False)
        CType(Me.GridLocations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlClimateZonesBtns.ResumeLayout(False)
        Me.tabWorkHours.ResumeLayout(False)
        CType(Me.textLAST_MONTH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textFIRST_MONTH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textMonths_Per_Year, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textDays_Per_Week, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textHours_Per_Day, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTemperatures.ResumeLayout(False)
        Me.groupRelativeHumidity.ResumeLayout(False)
        CType(Me.textX_i_c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textX_i_h, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupDesignTemperatures.ResumeLayout(False)
        CType(Me.textthita_i_c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textthita_i_h, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabVentilation.ResumeLayout(False)
        Me.groupVentilation.ResumeLayout(False)
        CType(Me.textM3_PER_HOUR_PER_M2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textM3_PER_HOUR_PER_PERSON, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textPERSONS_PER_100M2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLighting.ResumeLayout(False)
        CType(Me.textNEW_Lighting_W_PER_M2_REF_BUILDING, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textLighting_Measurement_Level, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textLighting_W_PER_M2_REF_BUILDING, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textLighting_LUX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupInternalHeatGainsFromLighting.ResumeLayout(False)
        CType(Me.textLIGHTING_TN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textLIGHTING_TD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDHW.ResumeLayout(False)
        Me.groupTypicalDomesticHotWaterConsumption.ResumeLayout(False)
        Me.groupDailyDHWConsumption.ResumeLayout(False)
        CType(Me.textlit_per_m2_per_day, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textlit_Per_Person_PER_Day, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupAnnualDHWConsumption.ResumeLayout(False)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1.ResumeLayout(False)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2.ResumeLayout(False)
        Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0.ResumeLayout(False)
        CType(Me.textAnnualConsumtionM3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSavings.ResumeLayout(False)
        Me.groupInternalHeatGainsFromAppliances.ResumeLayout(False)
        CType(Me.textf_app, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textAPPLIANCES_W_PER_M2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textAPPLIANCES_SIMULTANITY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textAPPLIANCES_W_PER_M2_INSTALLED, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupInternalheatGainsFromPersons.ResumeLayout(False)
        CType(Me.textf_OCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textPEOPLE_W_PER_M2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textW_PER_PERSON, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DBGridBuildingUsages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbcClimateZones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcClimateZones.ResumeLayout(False)
        Me.pnlClimateZonesMap.ResumeLayout(False)
        Me.groupClimateZoneImage.ResumeLayout(False)
        CType(Me.picClimateZonesImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNationalStandard.ResumeLayout(False)
        Me.pnlNationalStandard.PerformLayout()
        CType(Me.picNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbcUsages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcUsages.ResumeLayout(False)
        CType(Me.DBGridShadingFactors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DBGridUequivTOTEE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
