Namespace UI
Partial Class pnlNationalStandards
	Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.tabUmax = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.groupUmax = New System.Windows.Forms.GroupBox()
		Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
		Me.labelDescUwgu = New System.Windows.Forms.Label()
		Me.labelSymbolUwgU = New System.Windows.Forms.Label()
		Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
		Me.labelDescUwu = New System.Windows.Forms.Label()
		Me.labelSymbolUwu = New System.Windows.Forms.Label()
		Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
		Me.labelDescUrb = New System.Windows.Forms.Label()
		Me.labelSymbolUrb = New System.Windows.Forms.Label()
		Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
		Me.labelDescUru = New System.Windows.Forms.Label()
		Me.labelSymbolUru = New System.Windows.Forms.Label()
		Me.textU_Wg_max = New System.Windows.Forms.NumericUpDown()
		Me.labelDescUwg = New System.Windows.Forms.Label()
		Me.labelSymbolUwg = New System.Windows.Forms.Label()
		Me.textU_W_max = New System.Windows.Forms.NumericUpDown()
		Me.textU_FB_max = New System.Windows.Forms.NumericUpDown()
		Me.labelDescUw = New System.Windows.Forms.Label()
		Me.labelSymbolUw = New System.Windows.Forms.Label()
		Me.labelDescUfb = New System.Windows.Forms.Label()
		Me.labelSymbolUfb = New System.Windows.Forms.Label()
		Me.textU_FU_max = New System.Windows.Forms.NumericUpDown()
		Me.textU_TB_max = New System.Windows.Forms.NumericUpDown()
		Me.labelDescUfu = New System.Windows.Forms.Label()
		Me.labelSymbolUfu = New System.Windows.Forms.Label()
		Me.labelDescUtb = New System.Windows.Forms.Label()
		Me.labelSymbolUtb = New System.Windows.Forms.Label()
		Me.textU_TU_max = New System.Windows.Forms.NumericUpDown()
		Me.textU_FA_max = New System.Windows.Forms.NumericUpDown()
		Me.labelDescUtu = New System.Windows.Forms.Label()
		Me.labelSymbolUtu = New System.Windows.Forms.Label()
		Me.labelDescUfa = New System.Windows.Forms.Label()
		Me.labelSymbolUfa = New System.Windows.Forms.Label()
		Me.textU_T_max = New System.Windows.Forms.NumericUpDown()
		Me.textU_R_max = New System.Windows.Forms.NumericUpDown()
		Me.labelDescUt = New System.Windows.Forms.Label()
		Me.labelSymbolUt = New System.Windows.Forms.Label()
		Me.labelDescUr = New System.Windows.Forms.Label()
		Me.labelSymbolUr = New System.Windows.Forms.Label()
		Me.tabFractionsHeating = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.groupMonthlyFractionsHeating = New System.Windows.Forms.GroupBox()
		Me.textf_H_z_12 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_8 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_4 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_11 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_7 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_3 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_10 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_6 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_2 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_9 = New System.Windows.Forms.NumericUpDown()
		Me.textf_H_z_5 = New System.Windows.Forms.NumericUpDown()
		Me.labelMonthH1 = New System.Windows.Forms.Label()
		Me.textf_H_z_1 = New System.Windows.Forms.NumericUpDown()
		Me.labelMonthH12 = New System.Windows.Forms.Label()
		Me.labelMonthH5 = New System.Windows.Forms.Label()
		Me.labelMonthH8 = New System.Windows.Forms.Label()
		Me.labelMonthH9 = New System.Windows.Forms.Label()
		Me.labelMonthH4 = New System.Windows.Forms.Label()
		Me.labelMonthH2 = New System.Windows.Forms.Label()
		Me.labelMonthH11 = New System.Windows.Forms.Label()
		Me.labelMonthH6 = New System.Windows.Forms.Label()
		Me.labelMonthH7 = New System.Windows.Forms.Label()
		Me.labelMonthH10 = New System.Windows.Forms.Label()
		Me.labelMonthH3 = New System.Windows.Forms.Label()
		Me.tabFractionsCooling = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.groupMonthlyFractionsCooling = New System.Windows.Forms.GroupBox()
		Me.textf_C_z_12 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_8 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_4 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_11 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_7 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_3 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_10 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_6 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_2 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_9 = New System.Windows.Forms.NumericUpDown()
		Me.textf_C_z_5 = New System.Windows.Forms.NumericUpDown()
		Me.labelMonthC1 = New System.Windows.Forms.Label()
		Me.textf_C_z_1 = New System.Windows.Forms.NumericUpDown()
		Me.labelMonthC12 = New System.Windows.Forms.Label()
		Me.labelMonthC5 = New System.Windows.Forms.Label()
		Me.labelMonthC8 = New System.Windows.Forms.Label()
		Me.labelMonthC9 = New System.Windows.Forms.Label()
		Me.labelMonthC4 = New System.Windows.Forms.Label()
		Me.labelMonthC2 = New System.Windows.Forms.Label()
		Me.labelMonthC11 = New System.Windows.Forms.Label()
		Me.labelMonthC6 = New System.Windows.Forms.Label()
		Me.labelMonthC7 = New System.Windows.Forms.Label()
		Me.labelMonthC10 = New System.Windows.Forms.Label()
		Me.labelMonthC3 = New System.Windows.Forms.Label()
		Me.tabDHWTemperatures = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.groupDHWMonthlyTemperatures = New System.Windows.Forms.GroupBox()
		Me.textthita_DCW_12 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_8 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_4 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_11 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_7 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_3 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_10 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_6 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_2 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_9 = New System.Windows.Forms.NumericUpDown()
		Me.textthita_DCW_5 = New System.Windows.Forms.NumericUpDown()
		Me.labelMonthDHW1 = New System.Windows.Forms.Label()
		Me.textthita_DCW_1 = New System.Windows.Forms.NumericUpDown()
		Me.labelMonthDHW12 = New System.Windows.Forms.Label()
		Me.labelMonthDHW5 = New System.Windows.Forms.Label()
		Me.labelMonthDHW8 = New System.Windows.Forms.Label()
		Me.labelMonthDHW9 = New System.Windows.Forms.Label()
		Me.labelMonthDHW4 = New System.Windows.Forms.Label()
		Me.labelMonthDHW2 = New System.Windows.Forms.Label()
		Me.labelMonthDHW11 = New System.Windows.Forms.Label()
		Me.labelMonthDHW6 = New System.Windows.Forms.Label()
		Me.labelMonthDHW7 = New System.Windows.Forms.Label()
		Me.labelMonthDHW10 = New System.Windows.Forms.Label()
		Me.labelMonthDHW3 = New System.Windows.Forms.Label()
		Me.tabAuxFractions = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.groupAuxilarySystemsFraction = New System.Windows.Forms.GroupBox()
		Me.labelSymbolFauxC = New System.Windows.Forms.Label()
		Me.labelCoolingAuxSystems = New System.Windows.Forms.Label()
		Me.textf_aux_c = New System.Windows.Forms.NumericUpDown()
		Me.labelSymbolFauxH = New System.Windows.Forms.Label()
		Me.labelHeatingAuxSystems = New System.Windows.Forms.Label()
		Me.textf_aux_h = New System.Windows.Forms.NumericUpDown()
		Me.cbBuildingUsageCategories = New System.Windows.Forms.ComboBox()
		Me.labelBuildingUsageCategory = New System.Windows.Forms.Label()
		Me.tabLocations = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.GridLocations = New Infragistics.Win.UltraWinGrid.UltraGrid()
		Me.pnlClimateZonesBtns = New System.Windows.Forms.Panel()
		Me.btnRemoveLocations = New System.Windows.Forms.Button()
		Me.btnAddLocations = New System.Windows.Forms.Button()
		Me.tabWorkHours = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.textLAST_MONTH = New System.Windows.Forms.NumericUpDown()
		Me.textFIRST_MONTH = New System.Windows.Forms.NumericUpDown()
		Me.textMonths_Per_Year = New System.Windows.Forms.NumericUpDown()
		Me.textDays_Per_Week = New System.Windows.Forms.NumericUpDown()
		Me.textHours_Per_Day = New System.Windows.Forms.NumericUpDown()
		Me.labelEndMonth = New System.Windows.Forms.Label()
		Me.labelStartMonth = New System.Windows.Forms.Label()
		Me.labelMonthlyWorkingPeriod = New System.Windows.Forms.Label()
		Me.labelDaysPerWeek = New System.Windows.Forms.Label()
		Me.labelWorkHours = New System.Windows.Forms.Label()
		Me.tabTemperatures = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.groupRelativeHumidity = New System.Windows.Forms.GroupBox()
		Me.textX_i_c = New System.Windows.Forms.NumericUpDown()
		Me.textX_i_h = New System.Windows.Forms.NumericUpDown()
		Me.labelSummerPeriod2 = New System.Windows.Forms.Label()
		Me.labelSymbolThitaC2 = New System.Windows.Forms.Label()
		Me.labelWinterPeriod2 = New System.Windows.Forms.Label()
		Me.labelSymbolThitaH2 = New System.Windows.Forms.Label()
		Me.groupDesignTemperatures = New System.Windows.Forms.GroupBox()
		Me.textthita_i_c = New System.Windows.Forms.NumericUpDown()
		Me.textthita_i_h = New System.Windows.Forms.NumericUpDown()
		Me.labelUnitTemperature2 = New System.Windows.Forms.Label()
		Me.labelSummerPeriod = New System.Windows.Forms.Label()
		Me.labelSymbolThitaC = New System.Windows.Forms.Label()
		Me.labelUnitTemperature = New System.Windows.Forms.Label()
		Me.labelWinterPeriod = New System.Windows.Forms.Label()
		Me.labelSymbolThitaH = New System.Windows.Forms.Label()
		Me.tabVentilation = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.groupVentilation = New System.Windows.Forms.GroupBox()
		Me.textM3_PER_HOUR_PER_M2 = New System.Windows.Forms.NumericUpDown()
		Me.textM3_PER_HOUR_PER_PERSON = New System.Windows.Forms.NumericUpDown()
		Me.textPERSONS_PER_100M2 = New System.Windows.Forms.NumericUpDown()
		Me.labelUnitm3PerhPerm2 = New System.Windows.Forms.Label()
		Me.labelRequiredVentilation2 = New System.Windows.Forms.Label()
		Me.labelUnitm3perHperPerson = New System.Windows.Forms.Label()
		Me.labelRequiredVentilation = New System.Windows.Forms.Label()
		Me.labelSymbolVpeople2 = New System.Windows.Forms.Label()
		Me.labelUnitPersonsPer100m2 = New System.Windows.Forms.Label()
		Me.labelPersonPer100m2FloorSurface = New System.Windows.Forms.Label()
		Me.labelSymbolVpeople = New System.Windows.Forms.Label()
		Me.tabLighting = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.textNEW_Lighting_W_PER_M2_REF_BUILDING = New System.Windows.Forms.NumericUpDown()
		Me.labelUnitWperM22 = New System.Windows.Forms.Label()
		Me.labelReferenceBuildingsInstaledLightingPower2 = New System.Windows.Forms.Label()
		Me.textLighting_Measurement_Level = New System.Windows.Forms.NumericUpDown()
		Me.textLighting_W_PER_M2_REF_BUILDING = New System.Windows.Forms.NumericUpDown()
		Me.textLighting_LUX = New System.Windows.Forms.NumericUpDown()
		Me.groupInternalHeatGainsFromLighting = New System.Windows.Forms.GroupBox()
		Me.textLIGHTING_TN = New System.Windows.Forms.NumericUpDown()
		Me.textLIGHTING_TD = New System.Windows.Forms.NumericUpDown()
		Me.labelNaturalLightingUsage = New System.Windows.Forms.Label()
		Me.labelUnitH = New System.Windows.Forms.Label()
		Me.labelSymbolTN = New System.Windows.Forms.Label()
		Me.labelArtificialLightingUsage = New System.Windows.Forms.Label()
		Me.labelSymbolTD4 = New System.Windows.Forms.Label()
		Me.labelUnitH2 = New System.Windows.Forms.Label()
		Me.labelUnitLux = New System.Windows.Forms.Label()
		Me.labelGeneralLightingLevel = New System.Windows.Forms.Label()
		Me.labelUnitWperM2 = New System.Windows.Forms.Label()
		Me.labelReferenceBuildingsInstaledLightingPower = New System.Windows.Forms.Label()
		Me.labelUnitM = New System.Windows.Forms.Label()
		Me.labelMeasurementLevel = New System.Windows.Forms.Label()
		Me.tabDHW = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.groupTypicalDomesticHotWaterConsumption = New System.Windows.Forms.GroupBox()
		Me.groupDailyDHWConsumption = New System.Windows.Forms.GroupBox()
		Me.labelDHWPerPersonPerDay2 = New System.Windows.Forms.Label()
		Me.labelSymbolVDHW4 = New System.Windows.Forms.Label()
		Me.labelUnitLitPerPersonPerDay2 = New System.Windows.Forms.Label()
		Me.textlit_per_m2_per_day = New System.Windows.Forms.NumericUpDown()
		Me.labelSymbolVDHW5 = New System.Windows.Forms.Label()
		Me.textlit_Per_Person_PER_Day = New System.Windows.Forms.NumericUpDown()
		Me.labelDHWPerM2perDay2 = New System.Windows.Forms.Label()
		Me.labelUnitLitPerM2Perday2 = New System.Windows.Forms.Label()
		Me.cbLibBuildingUsageDHW = New System.Windows.Forms.ComboBox()
		Me.groupAnnualDHWConsumption = New System.Windows.Forms.GroupBox()
		Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1 = New System.Windows.Forms.Panel()
		Me.labelUnitM3PerM2PerRoomPerYear = New System.Windows.Forms.Label()
		Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2 = New System.Windows.Forms.Panel()
		Me.labelUnitM3PerM2PerBedPerYear = New System.Windows.Forms.Label()
		Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0 = New System.Windows.Forms.Panel()
		Me.labelUnitM3PerM2perYear2 = New System.Windows.Forms.Label()
		Me.textAnnualConsumtionM3 = New System.Windows.Forms.NumericUpDown()
		Me.optDHW_ANNUAL_CONSUMPTION_INDEX_2 = New System.Windows.Forms.RadioButton()
		Me.optDHW_ANNUAL_CONSUMPTION_INDEX_1 = New System.Windows.Forms.RadioButton()
		Me.labelSymbolVDHW6 = New System.Windows.Forms.Label()
		Me.optDHW_ANNUAL_CONSUMPTION_INDEX_0 = New System.Windows.Forms.RadioButton()
		Me.tabSavings = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
		Me.groupInternalHeatGainsFromAppliances = New System.Windows.Forms.GroupBox()
		Me.textf_app = New System.Windows.Forms.NumericUpDown()
		Me.textAPPLIANCES_W_PER_M2 = New System.Windows.Forms.NumericUpDown()
		Me.textAPPLIANCES_SIMULTANITY = New System.Windows.Forms.NumericUpDown()
		Me.textAPPLIANCES_W_PER_M2_INSTALLED = New System.Windows.Forms.NumericUpDown()
		Me.labelSymbolFapp2 = New System.Windows.Forms.Label()
		Me.labelMeanOperationCoefficient = New System.Windows.Forms.Label()
		Me.labelSymbolPhiInt2 = New System.Windows.Forms.Label()
		Me.labelUnitHeatFlow3 = New System.Windows.Forms.Label()
		Me.labelAppliancesDeferredThermalPower = New System.Windows.Forms.Label()
		Me.labelSIMULTANITYCoefficient = New System.Windows.Forms.Label()
		Me.labelSymbolFapp = New System.Windows.Forms.Label()
		Me.labelUnitHeatFlow2 = New System.Windows.Forms.Label()
		Me.labelAppliancesThermalPower = New System.Windows.Forms.Label()
		Me.labelSymbolPhiIntA = New System.Windows.Forms.Label()
		Me.groupInternalheatGainsFromPersons = New System.Windows.Forms.GroupBox()
		Me.textf_OCC = New System.Windows.Forms.NumericUpDown()
		Me.textPEOPLE_W_PER_M2 = New System.Windows.Forms.NumericUpDown()
		Me.textW_PER_PERSON = New System.Windows.Forms.NumericUpDown()
		Me.labelSymbolfocc = New System.Windows.Forms.Label()
		Me.labelOccupancyFactor = New System.Windows.Forms.Label()
		Me.labelUnitHeatFlow = New System.Windows.Forms.Label()
		Me.labelHeatFlowFromResidents = New System.Windows.Forms.Label()
		Me.labelSymbolPhiInt = New System.Windows.Forms.Label()
		Me.labelUnitWPerPerson = New System.Windows.Forms.Label()
		Me.labelMetabolismTemperaturePerPerson = New System.Windows.Forms.Label()
		Me.labelSymbolQPeople = New System.Windows.Forms.Label()
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
		Me.MyTree = New System.Windows.Forms.TreeView()
		Me.DBGridBuildingUsages = New Infragistics.Win.UltraWinGrid.UltraGrid()
		Me.tbcClimateZones = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
		Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
		Me.pnlClimateZonesMap = New System.Windows.Forms.Panel()
		Me.groupClimateZoneImage = New System.Windows.Forms.GroupBox()
		Me.btnSelectClimateZoneImg = New System.Windows.Forms.Button()
		Me.picClimateZonesImage = New System.Windows.Forms.PictureBox()
		Me.pnlEmpty = New System.Windows.Forms.Panel()
		Me.pnlNationalStandard = New System.Windows.Forms.Panel()
		Me.textComments = New System.Windows.Forms.TextBox()
		Me.picNote = New System.Windows.Forms.PictureBox()
		Me.labelStandardName = New System.Windows.Forms.Label()
		Me.textName = New System.Windows.Forms.TextBox()
		Me.tbcUsages = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
		Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
		Me.DBGridShadingFactors = New Infragistics.Win.UltraWinGrid.UltraGrid()
		Me.DBGridUequivTOTEE = New Infragistics.Win.UltraWinGrid.UltraGrid()
		Me.tabUmax.SuspendLayout()
		Me.groupUmax.SuspendLayout()
		CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textU_Wg_max, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textU_W_max, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textU_FB_max, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textU_FU_max, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textU_TB_max, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textU_TU_max, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textU_FA_max, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textU_T_max, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textU_R_max, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabFractionsHeating.SuspendLayout()
		Me.groupMonthlyFractionsHeating.SuspendLayout()
		CType(Me.textf_H_z_12, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_11, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_10, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_H_z_1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabFractionsCooling.SuspendLayout()
		Me.groupMonthlyFractionsCooling.SuspendLayout()
		CType(Me.textf_C_z_12, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_11, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_10, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_C_z_1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabDHWTemperatures.SuspendLayout()
		Me.groupDHWMonthlyTemperatures.SuspendLayout()
		CType(Me.textthita_DCW_12, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_11, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_10, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_DCW_1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabAuxFractions.SuspendLayout()
		Me.groupAuxilarySystemsFraction.SuspendLayout()
		CType(Me.textf_aux_c, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textf_aux_h, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabLocations.SuspendLayout()
		CType(Me.GridLocations, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlClimateZonesBtns.SuspendLayout()
		Me.tabWorkHours.SuspendLayout()
		CType(Me.textLAST_MONTH, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textFIRST_MONTH, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textMonths_Per_Year, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textDays_Per_Week, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textHours_Per_Day, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabTemperatures.SuspendLayout()
		Me.groupRelativeHumidity.SuspendLayout()
		CType(Me.textX_i_c, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textX_i_h, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.groupDesignTemperatures.SuspendLayout()
		CType(Me.textthita_i_c, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textthita_i_h, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabVentilation.SuspendLayout()
		Me.groupVentilation.SuspendLayout()
		CType(Me.textM3_PER_HOUR_PER_M2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textM3_PER_HOUR_PER_PERSON, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textPERSONS_PER_100M2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabLighting.SuspendLayout()
		CType(Me.textNEW_Lighting_W_PER_M2_REF_BUILDING, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textLighting_Measurement_Level, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textLighting_W_PER_M2_REF_BUILDING, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textLighting_LUX, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.groupInternalHeatGainsFromLighting.SuspendLayout()
		CType(Me.textLIGHTING_TN, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textLIGHTING_TD, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabDHW.SuspendLayout()
		Me.groupTypicalDomesticHotWaterConsumption.SuspendLayout()
		Me.groupDailyDHWConsumption.SuspendLayout()
		CType(Me.textlit_per_m2_per_day, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textlit_Per_Person_PER_Day, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.groupAnnualDHWConsumption.SuspendLayout()
		Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_1.SuspendLayout()
		Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_2.SuspendLayout()
		Me.pnlDHW_ANNUAL_CONSUMPTION_INDEX_0.SuspendLayout()
		CType(Me.textAnnualConsumtionM3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabSavings.SuspendLayout()
		Me.groupInternalHeatGainsFromAppliances.SuspendLayout()
		CType(Me.textf_app, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textAPPLIANCES_W_PER_M2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textAPPLIANCES_SIMULTANITY, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textAPPLIANCES_W_PER_M2_INSTALLED, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.groupInternalheatGainsFromPersons.SuspendLayout()
		CType(Me.textf_OCC, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textPEOPLE_W_PER_M2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.textW_PER_PERSON, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		CType(Me.DBGridBuildingUsages, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tbcClimateZones, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tbcClimateZones.SuspendLayout()
		Me.pnlClimateZonesMap.SuspendLayout()
		Me.groupClimateZoneImage.SuspendLayout()
		CType(Me.picClimateZonesImage, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlNationalStandard.SuspendLayout()
		CType(Me.picNote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tbcUsages, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tbcUsages.SuspendLayout()
		CType(Me.DBGridShadingFactors, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DBGridUequivTOTEE, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'tabUmax
		'
		Me.tabUmax.Controls.Add(Me.groupUmax)
		Me.tabUmax.Location = New System.Drawing.Point(-10000, -10000)
		Me.tabUmax.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.tabUmax.Name = "tabUmax"
		Me.tabUmax.Size = New System.Drawing.Size(1084, 847)
		'
		'groupUmax
		'
		Me.groupUmax.Controls.Add(Me.NumericUpDown4)
		Me.groupUmax.Controls.Add(Me.labelDescUwgu)
		Me.groupUmax.Controls.Add(Me.labelSymbolUwgU)
		Me.groupUmax.Controls.Add(Me.NumericUpDown3)
		Me.groupUmax.Controls.Add(Me.labelDescUwu)
		Me.groupUmax.Controls.Add(Me.labelSymbolUwu)
		Me.groupUmax.Controls.Add(Me.NumericUpDown2)
		Me.groupUmax.Controls.Add(Me.labelDescUrb)
		Me.groupUmax.Controls.Add(Me.labelSymbolUrb)
		Me.groupUmax.Controls.Add(Me.NumericUpDown1)
		Me.groupUmax.Controls.Add(Me.labelDescUru)
		Me.groupUmax.Controls.Add(Me.labelSymbolUru)
		Me.groupUmax.Controls.Add(Me.textU_Wg_max)
		Me.groupUmax.Controls.Add(Me.labelDescUwg)
		Me.groupUmax.Controls.Add(Me.labelSymbolUwg)
		Me.groupUmax.Controls.Add(Me.textU_W_max)
		Me.groupUmax.Controls.Add(Me.textU_FB_max)
		Me.groupUmax.Controls.Add(Me.labelDescUw)
		Me.groupUmax.Controls.Add(Me.labelSymbolUw)
		Me.groupUmax.Controls.Add(Me.labelDescUfb)
		Me.groupUmax.Controls.Add(Me.labelSymbolUfb)
		Me.groupUmax.Controls.Add(Me.textU_FU_max)
		Me.groupUmax.Controls.Add(Me.textU_TB_max)
		Me.groupUmax.Controls.Add(Me.labelDescUfu)
		Me.groupUmax.Controls.Add(Me.labelSymbolUfu)
		Me.groupUmax.Controls.Add(Me.labelDescUtb)
		Me.groupUmax.Controls.Add(Me.labelSymbolUtb)
		Me.groupUmax.Controls.Add(Me.textU_TU_max)
		Me.groupUmax.Controls.Add(Me.textU_FA_max)
		Me.groupUmax.Controls.Add(Me.labelDescUtu)
		Me.groupUmax.Controls.Add(Me.labelSymbolUtu)
		Me.groupUmax.Controls.Add(Me.labelDescUfa)
		Me.groupUmax.Controls.Add(Me.labelSymbolUfa)
		Me.groupUmax.Controls.Add(Me.textU_T_max)
		Me.groupUmax.Controls.Add(Me.textU_R_max)
		Me.groupUmax.Controls.Add(Me.labelDescUt)
		Me.groupUmax.Controls.Add(Me.labelSymbolUt)
		Me.groupUmax.Controls.Add(Me.labelDescUr)
		Me.groupUmax.Controls.Add(Me.labelSymbolUr)
		Me.groupUmax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.groupUmax.Location = New System.Drawing.Point(4, 14)
		Me.groupUmax.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.groupUmax.Name = "groupUmax"
		Me.groupUmax.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.groupUmax.Size = New System.Drawing.Size(1036, 695)
		Me.groupUmax.TabIndex = 1
		Me.groupUmax.TabStop = False
		Me.groupUmax.Text = "Μεγιστοι συντελεστές θερμοπερατότητας (Umax) [W/(m²·K)]"
		'
		'NumericUpDown4
		'
		Me.NumericUpDown4.Location = New System.Drawing.Point(885, 589)
		Me.NumericUpDown4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.NumericUpDown4.Name = "NumericUpDown4"
		Me.NumericUpDown4.Size = New System.Drawing.Size(105, 26)
		Me.NumericUpDown4.TabIndex = 183
		Me.NumericUpDown4.Tag = "object=ClimateZone property=U_WgU_max"
		'
		'labelDescUwgu
		'
		Me.labelDescUwgu.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUwgu.Location = New System.Drawing.Point(9, 588)
		Me.labelDescUwgu.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUwgu.Name = "labelDescUwgu"
		Me.labelDescUwgu.Size = New System.Drawing.Size(746, 32)
		Me.labelDescUwgu.TabIndex = 185
		Me.labelDescUwgu.Tag = " "
		Me.labelDescUwgu.Text = "Γυάλινη πρόσοψη κτηρίου μη ή μερικώς ανοιγόμενη σε επαφή με κλειστό μη θερμαινόμενο χώρο"
		Me.labelDescUwgu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUwgU
		'
		Me.labelSymbolUwgU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUwgU.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUwgU.Location = New System.Drawing.Point(762, 588)
		Me.labelSymbolUwgU.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUwgU.Name = "labelSymbolUwgU"
		Me.labelSymbolUwgU.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUwgU.TabIndex = 184
		Me.labelSymbolUwgU.Text = "UwgU,max"
		Me.labelSymbolUwgU.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'NumericUpDown3
		'
		Me.NumericUpDown3.Location = New System.Drawing.Point(885, 505)
		Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.NumericUpDown3.Name = "NumericUpDown3"
		Me.NumericUpDown3.Size = New System.Drawing.Size(105, 26)
		Me.NumericUpDown3.TabIndex = 180
		Me.NumericUpDown3.Tag = "object=ClimateZone property=U_WU_max"
		'
		'labelDescUwu
		'
		Me.labelDescUwu.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUwu.Location = New System.Drawing.Point(9, 502)
		Me.labelDescUwu.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUwu.Name = "labelDescUwu"
		Me.labelDescUwu.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUwu.TabIndex = 182
		Me.labelDescUwu.Tag = " "
		Me.labelDescUwu.Text = "Κούφωμα ανοίγματος με ή χωρίς υαλοπίνακα σε επαφή με κλειστό μη θερμαινόμενο χώρο"
		Me.labelDescUwu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUwu
		'
		Me.labelSymbolUwu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUwu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUwu.Location = New System.Drawing.Point(762, 502)
		Me.labelSymbolUwu.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUwu.Name = "labelSymbolUwu"
		Me.labelSymbolUwu.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUwu.TabIndex = 181
		Me.labelSymbolUwu.Text = "UwU,max"
		Me.labelSymbolUwu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'NumericUpDown2
		'
		Me.NumericUpDown2.Location = New System.Drawing.Point(885, 115)
		Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.NumericUpDown2.Name = "NumericUpDown2"
		Me.NumericUpDown2.Size = New System.Drawing.Size(105, 26)
		Me.NumericUpDown2.TabIndex = 177
		Me.NumericUpDown2.Tag = "object=ClimateZone property=U_RB_max"
		'
		'labelDescUrb
		'
		Me.labelDescUrb.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUrb.Location = New System.Drawing.Point(9, 112)
		Me.labelDescUrb.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUrb.Name = "labelDescUrb"
		Me.labelDescUrb.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUrb.TabIndex = 179
		Me.labelDescUrb.Tag = " "
		Me.labelDescUrb.Text = "Οριζόντια ή κεκλιμένη οροφή σε επαφή με το έδαφος"
		Me.labelDescUrb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUrb
		'
		Me.labelSymbolUrb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUrb.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUrb.Location = New System.Drawing.Point(762, 112)
		Me.labelSymbolUrb.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUrb.Name = "labelSymbolUrb"
		Me.labelSymbolUrb.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUrb.TabIndex = 178
		Me.labelSymbolUrb.Text = "U,RB,max"
		Me.labelSymbolUrb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'NumericUpDown1
		'
		Me.NumericUpDown1.Location = New System.Drawing.Point(885, 75)
		Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.NumericUpDown1.Name = "NumericUpDown1"
		Me.NumericUpDown1.Size = New System.Drawing.Size(105, 26)
		Me.NumericUpDown1.TabIndex = 174
		Me.NumericUpDown1.Tag = "object=ClimateZone property=U_RU_max"
		'
		'labelDescUru
		'
		Me.labelDescUru.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUru.Location = New System.Drawing.Point(9, 72)
		Me.labelDescUru.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUru.Name = "labelDescUru"
		Me.labelDescUru.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUru.TabIndex = 176
		Me.labelDescUru.Tag = " "
		Me.labelDescUru.Text = "Οριζόντια ή κεκλιμένη οροφή σε επαφή με κλειστό μη θερμαινόμενο χώρο"
		Me.labelDescUru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUru
		'
		Me.labelSymbolUru.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUru.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUru.Location = New System.Drawing.Point(762, 72)
		Me.labelSymbolUru.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUru.Name = "labelSymbolUru"
		Me.labelSymbolUru.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUru.TabIndex = 175
		Me.labelSymbolUru.Text = "U,RU,max"
		Me.labelSymbolUru.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'textU_Wg_max
		'
		Me.textU_Wg_max.Location = New System.Drawing.Point(885, 548)
		Me.textU_Wg_max.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textU_Wg_max.Name = "textU_Wg_max"
		Me.textU_Wg_max.Size = New System.Drawing.Size(105, 26)
		Me.textU_Wg_max.TabIndex = 8
		Me.textU_Wg_max.Tag = "object=ClimateZone property=U_Wg_max"
		'
		'labelDescUwg
		'
		Me.labelDescUwg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUwg.Location = New System.Drawing.Point(9, 545)
		Me.labelDescUwg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUwg.Name = "labelDescUwg"
		Me.labelDescUwg.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUwg.TabIndex = 173
		Me.labelDescUwg.Tag = " "
		Me.labelDescUwg.Text = "Γυάλινη πρόσοψη κτηρίου μη ή μερικώς ανοιγόμενη σε επαφή με τον εξωτερικό αέρα"
		Me.labelDescUwg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUwg
		'
		Me.labelSymbolUwg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUwg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUwg.Location = New System.Drawing.Point(762, 545)
		Me.labelSymbolUwg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUwg.Name = "labelSymbolUwg"
		Me.labelSymbolUwg.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUwg.TabIndex = 172
		Me.labelSymbolUwg.Text = "Uwg,max"
		Me.labelSymbolUwg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'textU_W_max
		'
		Me.textU_W_max.Location = New System.Drawing.Point(885, 462)
		Me.textU_W_max.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textU_W_max.Name = "textU_W_max"
		Me.textU_W_max.Size = New System.Drawing.Size(105, 26)
		Me.textU_W_max.TabIndex = 7
		Me.textU_W_max.Tag = "object=ClimateZone property=U_W_max"
		'
		'textU_FB_max
		'
		Me.textU_FB_max.Location = New System.Drawing.Point(885, 362)
		Me.textU_FB_max.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textU_FB_max.Name = "textU_FB_max"
		Me.textU_FB_max.Size = New System.Drawing.Size(105, 26)
		Me.textU_FB_max.TabIndex = 6
		Me.textU_FB_max.Tag = "object=ClimateZone property=U_FB_max"
		'
		'labelDescUw
		'
		Me.labelDescUw.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUw.Location = New System.Drawing.Point(9, 458)
		Me.labelDescUw.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUw.Name = "labelDescUw"
		Me.labelDescUw.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUw.TabIndex = 169
		Me.labelDescUw.Tag = " "
		Me.labelDescUw.Text = "Κούφωμα ανοίγματος με ή χωρίς υαλοπίνακα σε επαφή με τον εξωτερικό αέρα"
		Me.labelDescUw.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUw
		'
		Me.labelSymbolUw.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUw.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUw.Location = New System.Drawing.Point(762, 458)
		Me.labelSymbolUw.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUw.Name = "labelSymbolUw"
		Me.labelSymbolUw.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUw.TabIndex = 168
		Me.labelSymbolUw.Text = "Uw,max"
		Me.labelSymbolUw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'labelDescUfb
		'
		Me.labelDescUfb.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUfb.Location = New System.Drawing.Point(9, 358)
		Me.labelDescUfb.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUfb.Name = "labelDescUfb"
		Me.labelDescUfb.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUfb.TabIndex = 167
		Me.labelDescUfb.Tag = " "
		Me.labelDescUfb.Text = "Δάπεδο σε επαφή με το έδαφος"
		Me.labelDescUfb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUfb
		'
		Me.labelSymbolUfb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUfb.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUfb.Location = New System.Drawing.Point(762, 358)
		Me.labelSymbolUfb.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUfb.Name = "labelSymbolUfb"
		Me.labelSymbolUfb.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUfb.TabIndex = 166
		Me.labelSymbolUfb.Text = "U,FB,max"
		Me.labelSymbolUfb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'textU_FU_max
		'
		Me.textU_FU_max.Location = New System.Drawing.Point(885, 322)
		Me.textU_FU_max.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textU_FU_max.Name = "textU_FU_max"
		Me.textU_FU_max.Size = New System.Drawing.Size(105, 26)
		Me.textU_FU_max.TabIndex = 5
		Me.textU_FU_max.Tag = "object=ClimateZone property=U_FU_max"
		'
		'textU_TB_max
		'
		Me.textU_TB_max.Location = New System.Drawing.Point(885, 238)
		Me.textU_TB_max.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textU_TB_max.Name = "textU_TB_max"
		Me.textU_TB_max.Size = New System.Drawing.Size(105, 26)
		Me.textU_TB_max.TabIndex = 4
		Me.textU_TB_max.Tag = "object=ClimateZone property=U_TB_max"
		'
		'labelDescUfu
		'
		Me.labelDescUfu.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUfu.Location = New System.Drawing.Point(9, 318)
		Me.labelDescUfu.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUfu.Name = "labelDescUfu"
		Me.labelDescUfu.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUfu.TabIndex = 163
		Me.labelDescUfu.Tag = " "
		Me.labelDescUfu.Text = "Δάπεδο σε επαφή με κλειστό μη θερμαινόμενο χώρο"
		Me.labelDescUfu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUfu
		'
		Me.labelSymbolUfu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUfu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUfu.Location = New System.Drawing.Point(762, 318)
		Me.labelSymbolUfu.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUfu.Name = "labelSymbolUfu"
		Me.labelSymbolUfu.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUfu.TabIndex = 162
		Me.labelSymbolUfu.Text = "U,FU,max"
		Me.labelSymbolUfu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'labelDescUtb
		'
		Me.labelDescUtb.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUtb.Location = New System.Drawing.Point(9, 235)
		Me.labelDescUtb.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUtb.Name = "labelDescUtb"
		Me.labelDescUtb.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUtb.TabIndex = 161
		Me.labelDescUtb.Tag = " "
		Me.labelDescUtb.Text = "Τοίχος σε επαφή με το έδαφος"
		Me.labelDescUtb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUtb
		'
		Me.labelSymbolUtb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUtb.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUtb.Location = New System.Drawing.Point(762, 235)
		Me.labelSymbolUtb.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUtb.Name = "labelSymbolUtb"
		Me.labelSymbolUtb.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUtb.TabIndex = 160
		Me.labelSymbolUtb.Text = "U,TB,max"
		Me.labelSymbolUtb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'textU_TU_max
		'
		Me.textU_TU_max.Location = New System.Drawing.Point(885, 198)
		Me.textU_TU_max.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textU_TU_max.Name = "textU_TU_max"
		Me.textU_TU_max.Size = New System.Drawing.Size(105, 26)
		Me.textU_TU_max.TabIndex = 3
		Me.textU_TU_max.Tag = "object=ClimateZone property=U_TU_max"
		'
		'textU_FA_max
		'
		Me.textU_FA_max.Location = New System.Drawing.Point(885, 280)
		Me.textU_FA_max.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textU_FA_max.Name = "textU_FA_max"
		Me.textU_FA_max.Size = New System.Drawing.Size(105, 26)
		Me.textU_FA_max.TabIndex = 2
		Me.textU_FA_max.Tag = "object=ClimateZone property=U_FA_max"
		'
		'labelDescUtu
		'
		Me.labelDescUtu.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUtu.Location = New System.Drawing.Point(9, 195)
		Me.labelDescUtu.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUtu.Name = "labelDescUtu"
		Me.labelDescUtu.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUtu.TabIndex = 157
		Me.labelDescUtu.Tag = " "
		Me.labelDescUtu.Text = "Τοίχος σε επαφή με κλειστό μη θερμαινόμενο χώρο"
		Me.labelDescUtu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUtu
		'
		Me.labelSymbolUtu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUtu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUtu.Location = New System.Drawing.Point(762, 195)
		Me.labelSymbolUtu.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUtu.Name = "labelSymbolUtu"
		Me.labelSymbolUtu.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUtu.TabIndex = 156
		Me.labelSymbolUtu.Text = "U,TU,max"
		Me.labelSymbolUtu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'labelDescUfa
		'
		Me.labelDescUfa.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUfa.Location = New System.Drawing.Point(9, 277)
		Me.labelDescUfa.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUfa.Name = "labelDescUfa"
		Me.labelDescUfa.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUfa.TabIndex = 155
		Me.labelDescUfa.Tag = " "
		Me.labelDescUfa.Text = "Δάπεδο σε επαφή με τον εξωτερικό αέρα (pilotis)"
		Me.labelDescUfa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUfa
		'
		Me.labelSymbolUfa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUfa.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUfa.Location = New System.Drawing.Point(762, 277)
		Me.labelSymbolUfa.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUfa.Name = "labelSymbolUfa"
		Me.labelSymbolUfa.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUfa.TabIndex = 154
		Me.labelSymbolUfa.Text = "U,FA,max"
		Me.labelSymbolUfa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'textU_T_max
		'
		Me.textU_T_max.Location = New System.Drawing.Point(885, 157)
		Me.textU_T_max.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textU_T_max.Name = "textU_T_max"
		Me.textU_T_max.Size = New System.Drawing.Size(105, 26)
		Me.textU_T_max.TabIndex = 1
		Me.textU_T_max.Tag = "object=ClimateZone property=U_T_max"
		'
		'textU_R_max
		'
		Me.textU_R_max.Location = New System.Drawing.Point(885, 34)
		Me.textU_R_max.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textU_R_max.Name = "textU_R_max"
		Me.textU_R_max.Size = New System.Drawing.Size(105, 26)
		Me.textU_R_max.TabIndex = 0
		Me.textU_R_max.Tag = "object=ClimateZone property=U_R_max"
		'
		'labelDescUt
		'
		Me.labelDescUt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUt.Location = New System.Drawing.Point(9, 154)
		Me.labelDescUt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUt.Name = "labelDescUt"
		Me.labelDescUt.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUt.TabIndex = 143
		Me.labelDescUt.Tag = " "
		Me.labelDescUt.Text = "Eξωτερικός τοίχος σε επαφή με τον εξωτερικό αέρα"
		Me.labelDescUt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUt
		'
		Me.labelSymbolUt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUt.Location = New System.Drawing.Point(762, 154)
		Me.labelSymbolUt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUt.Name = "labelSymbolUt"
		Me.labelSymbolUt.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUt.TabIndex = 141
		Me.labelSymbolUt.Text = "U,T,max"
		Me.labelSymbolUt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'labelDescUr
		'
		Me.labelDescUr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelDescUr.Location = New System.Drawing.Point(9, 31)
		Me.labelDescUr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelDescUr.Name = "labelDescUr"
		Me.labelDescUr.Size = New System.Drawing.Size(720, 32)
		Me.labelDescUr.TabIndex = 139
		Me.labelDescUr.Tag = " "
		Me.labelDescUr.Text = "Εξωτερική οριζόντια ή κεκλιμένη επιφάνεια σε επαφή με τον εξωτερικό αέρα (οροφές)"
		Me.labelDescUr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelSymbolUr
		'
		Me.labelSymbolUr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelSymbolUr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.labelSymbolUr.Location = New System.Drawing.Point(762, 31)
		Me.labelSymbolUr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.labelSymbolUr.Name = "labelSymbolUr"
		Me.labelSymbolUr.Size = New System.Drawing.Size(114, 32)
		Me.labelSymbolUr.TabIndex = 137
		Me.labelSymbolUr.Text = "U,R,max"
		Me.labelSymbolUr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'tabFractionsHeating
		'
		Me.tabFractionsHeating.Controls.Add(Me.groupMonthlyFractionsHeating)
		Me.tabFractionsHeating.Location = New System.Drawing.Point(-10000, -10000)
		Me.tabFractionsHeating.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.tabFractionsHeating.Name = "tabFractionsHeating"
		Me.tabFractionsHeating.Size = New System.Drawing.Size(1084, 847)
		'
		'groupMonthlyFractionsHeating
		'
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_12)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_8)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_4)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_11)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_7)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_3)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_10)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_6)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_2)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_9)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_5)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH1)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.textf_H_z_1)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH12)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH5)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH8)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH9)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH4)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH2)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH11)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH6)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH7)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH10)
		Me.groupMonthlyFractionsHeating.Controls.Add(Me.labelMonthH3)
		Me.groupMonthlyFractionsHeating.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.groupMonthlyFractionsHeating.Location = New System.Drawing.Point(8, 14)
		Me.groupMonthlyFractionsHeating.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.groupMonthlyFractionsHeating.Name = "groupMonthlyFractionsHeating"
		Me.groupMonthlyFractionsHeating.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.groupMonthlyFractionsHeating.Size = New System.Drawing.Size(776, 183)
		Me.groupMonthlyFractionsHeating.TabIndex = 3
		Me.groupMonthlyFractionsHeating.TabStop = False
		Me.groupMonthlyFractionsHeating.Text = "Mηνιαίοι συντελεστές λειτουργίας θέρμανσης"
		'
		'textf_H_z_12
		'
		Me.textf_H_z_12.Location = New System.Drawing.Point(644, 131)
		Me.textf_H_z_12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textf_H_z_12.Name = "textf_H_z_12"
		Me.textf_H_z_12.Size = New System.Drawing.Size(105, 26)
		Me.textf_H_z_12.TabIndex = 242
		Me.textf_H_z_12.Tag = "object=ClimateZone property=F_H_z.Dec"
		'
		'textf_H_z_8
		'
		Me.textf_H_z_8.Location = New System.Drawing.Point(644, 89)
		Me.textf_H_z_8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textf_H_z_8.Name = "textf_H_z_8"
		Me.textf_H_z_8.Size = New System.Drawing.Size(105, 26)
		Me.textf_H_z_8.TabIndex = 241
		Me.textf_H_z_8.Tag = "object=ClimateZone property=F_H_z.Aug"
		'
		'textf_H_z_4
		'
		Me.textf_H_z_4.Location = New System.Drawing.Point(644, 49)
		Me.textf_H_z_4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textf_H_z_4.Name = "textf_H_z_4"
		Me.textf_H_z_4.Size = New System.Drawing.Size(105, 26)
		Me.textf_H_z_4.TabIndex = 240
		Me.textf_H_z_4.Tag = "object=ClimateZone property=F_H_z.Apr"
		'
		'textf_H_z_11
		'
		Me.textf_H_z_11.Location = New System.Drawing.Point(456, 131)
		Me.textf_H_z_11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textf_H_z_11.Name = "textf_H_z_11"
		Me.textf_H_z_11.Size = New System.Drawing.Size(105, 26)
		Me.textf_H_z_11.TabIndex = 239
		Me.textf_H_z_11.Tag = "object=ClimateZone property=F_H_z.Nov"
		'
		'textf_H_z_7
		'
		Me.textf_H_z_7.Location = New System.Drawing.Point(456, 89)
		Me.textf_H_z_7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textf_H_z_7.Name = "textf_H_z_7"
		Me.textf_H_z_7.Size = New System.Drawing.Size(105, 26)
		Me.textf_H_z_7.TabIndex = 238
		Me.textf_H_z_7.Tag = "object=ClimateZone property=F_H_z.Jul"
		'
		'textf_H_z_3
		'
		Me.textf_H_z_3.Location = New System.Drawing.Point(456, 48)
		Me.textf_H_z_3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.textf_H_z_3.Name = "textf_H_z_3"
		Me.textf_H_z_3.Size = New System.Drawing.Size(105, 26)
		Me.textf_H_z_3.TabIndex = 143
		Me.textf_H_z_3.Tag = "object=ClimateZone property=F_H_z.Mar"
		InitializeComponentPart2()
		InitializeComponentPart3()
		InitializeComponentPart4()
		InitializeComponentPart5()
	End Sub

End Class

End Namespace
