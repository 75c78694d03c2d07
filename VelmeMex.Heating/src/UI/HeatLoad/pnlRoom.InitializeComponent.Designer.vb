Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControls
Imports Infragistics.Win.UltraWinTree

Namespace UI.HeatLoad
Partial Public Class pnlRoom
    Inherits UserControl
    Implements VelmeMex.Undo.IDataChanger, IReceivesActions, IHasHelp

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tabSurfacesAndThermalBridges = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlRoomSurfaces = New VelmeMex.Heating.UI.HeatLoad.pnlRoomSurfaces()
        Me.pnlRoomThermalBridges = New VelmeMex.Heating.UI.HeatLoad.pnlRoomThermalBridges()
        Me.tabVentilation = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.groupDesignHeatLossesCoefficient = New System.Windows.Forms.GroupBox()
        Me.label_EN12831_H_V_i = New System.Windows.Forms.Label()
        Me.groupInfiltrationAirFlowRate = New System.Windows.Forms.GroupBox()
        Me.label_EN12831_Air_Flow_Rate_Infiltration = New System.Windows.Forms.Label()
        Me.label_EN12831_Height_Correction_Factor = New System.Windows.Forms.Label()
        Me.label_Volume2 = New System.Windows.Forms.Label()
        Me.label_EN12831_Shielding_Coefficient = New System.Windows.Forms.Label()
        Me.label_EN12831_n50 = New System.Windows.Forms.Label()
        Me.labelAirFlowRateInfiltration = New System.Windows.Forms.Label()
        Me.labelRoomVolume = New System.Windows.Forms.Label()
        Me.labelHeightCorrectionFactor = New System.Windows.Forms.Label()
        Me.labelShieldingCoefficient = New System.Windows.Forms.Label()
        Me.labelAirEchangeRate = New System.Windows.Forms.Label()
        Me.groupHygieneAirFlowRate = New System.Windows.Forms.GroupBox()
        Me.label_Volume3 = New System.Windows.Forms.Label()
        Me.labelROOM_N2 = New System.Windows.Forms.Label()
        Me.label_EN12831_Air_Flow_Rate_Hygienic = New System.Windows.Forms.Label()
        Me.labelAirFlow2 = New System.Windows.Forms.Label()
        Me.labelHygieneAirEchangeRate = New System.Windows.Forms.Label()
        Me.labelRoomVolume2 = New System.Windows.Forms.Label()
        Me.groupRoomNaturalAirFlowRate = New System.Windows.Forms.GroupBox()
        Me.label_EN12831_Air_Flow_Rate = New System.Windows.Forms.Label()
        Me.groupMechanicalAirFlowRate = New System.Windows.Forms.GroupBox()
        Me.labelUnitAirFlowRate3 = New System.Windows.Forms.Label()
        Me.labelUnitTemperature1 = New System.Windows.Forms.Label()
        Me.labelUnitAirFlowRate2 = New System.Windows.Forms.Label()
        Me.labelUnitAirFlowRate1 = New System.Windows.Forms.Label()
        Me.labelRoomTotalAirFlowRate = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.labelSurplusExhaustAirFlowRate = New System.Windows.Forms.Label()
        Me.LabelSymbol11 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.labelSupplyAirTemperatureFactor = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.labelSupplyAirTemperature = New System.Windows.Forms.Label()
        Me.LabelSymbol9 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.labelSupplyAirFlowRate = New System.Windows.Forms.Label()
        Me.LabelSymbol8 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.labelExhaustAirFlowRate = New System.Windows.Forms.Label()
        Me.LabelSymbol7 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.groupRoomVentilation = New System.Windows.Forms.GroupBox()
        Me.optionMechanicalVentilation = New System.Windows.Forms.RadioButton()
        Me.optionNaturalVentilation = New System.Windows.Forms.RadioButton()
        Me.groupRoomMechanicalAirFlowRate = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tabHeatLoad = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.PanelQNMode_byuser = New System.Windows.Forms.Panel()
        Me.GroupBoxQNModeByUser = New System.Windows.Forms.GroupBox()
        Me.btnShowRSHcalc = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelDesignTemperature = New System.Windows.Forms.Panel()
        Me.GroupRoomGeometry = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LabelEnvelopeArea = New System.Windows.Forms.Label()
        Me.label_Volume = New System.Windows.Forms.Label()
        Me.LabelInternalVolume = New System.Windows.Forms.Label()
        Me.label_Area = New System.Windows.Forms.Label()
        Me.LabelFloorArea = New System.Windows.Forms.Label()
        Me.groupAirChanges = New System.Windows.Forms.GroupBox()
        Me.picAirChanges = New System.Windows.Forms.PictureBox()
        Me.labelSymbolNMin2 = New System.Windows.Forms.Label()
        Me.textRoom_N = New System.Windows.Forms.NumericUpDown()
        Me.groupDesignTemperature = New System.Windows.Forms.GroupBox()
        Me.picDesignTemp = New System.Windows.Forms.PictureBox()
        Me.labelUnitTemperature4 = New System.Windows.Forms.Label()
        Me.labelSymbolThita_Int2 = New System.Windows.Forms.Label()
        Me.textRoom_T = New System.Windows.Forms.NumericUpDown()
        Me.PanelDIN4701 = New System.Windows.Forms.Panel()
        Me.groupInfiltrationLoss = New System.Windows.Forms.GroupBox()
        Me.labelSymbol_Rk = New System.Windows.Forms.Label()
        Me.labelSymbol_Hk = New System.Windows.Forms.Label()
        Me.textDIN4701_RK = New System.Windows.Forms.NumericUpDown()
        Me.labelRoom_RK = New System.Windows.Forms.Label()
        Me.textDIN4701_HK = New System.Windows.Forms.NumericUpDown()
        Me.labelRoom_HK = New System.Windows.Forms.Label()
        Me.groupIntermittentOperation2 = New System.Windows.Forms.GroupBox()
        Me.labelMeanTransmittance = New System.Windows.Forms.Label()
        Me.labelIncrease2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.labelEnvelope = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.groupIntermittentOperation1 = New System.Windows.Forms.GroupBox()
        Me.labelSymbolPct = New System.Windows.Forms.Label()
        Me.labelSymbol_zD1 = New System.Windows.Forms.Label()
        Me.textDIN4701_ZD_USER = New System.Windows.Forms.NumericUpDown()
        Me.labelIncrease3 = New System.Windows.Forms.Label()
        Me.groupRoomOrientation = New System.Windows.Forms.GroupBox()
        Me.labelDIN4701_ZH = New System.Windows.Forms.Label()
        Me.cbOrienID = New System.Windows.Forms.ComboBox()
        Me.labelIncrease1 = New System.Windows.Forms.Label()
        Me.groupDesignHeatloss2 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.labelSymbolLine2 = New System.Windows.Forms.Label()
        Me.labelSymbolLine1 = New System.Windows.Forms.Label()
        Me.label_Q_V = New System.Windows.Forms.Label()
        Me.label_DIN4701_Q_LEAKAGE = New System.Windows.Forms.Label()
        Me.label_QN = New System.Windows.Forms.Label()
        Me.label_Q_WALL = New System.Windows.Forms.Label()
        Me.label_QZ = New System.Windows.Forms.Label()
        Me.label_DIN4701_Q0 = New System.Windows.Forms.Label()
        Me.labelInfiltration = New System.Windows.Forms.Label()
        Me.labelSymbolSum2 = New System.Windows.Forms.Label()
        Me.labelSymbolSum1 = New System.Windows.Forms.Label()
        Me.labelTotal = New System.Windows.Forms.Label()
        Me.labelVentilation2 = New System.Windows.Forms.Label()
        Me.labelTransferTotal = New System.Windows.Forms.Label()
        Me.labelIncreases = New System.Windows.Forms.Label()
        Me.labelTransmission1 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PanelEN12831 = New System.Windows.Forms.Panel()
        Me.groupDesignTransmissionHeatloss = New System.Windows.Forms.GroupBox()
        Me.labelSymbolLine3 = New System.Windows.Forms.Label()
        Me.label_EN12831_H_T_i = New System.Windows.Forms.Label()
        Me.label_EN12831_H_T_i_j = New System.Windows.Forms.Label()
        Me.label_EN12831_H_T_i_g = New System.Windows.Forms.Label()
        Me.label_EN12831_H_T_i_u_e = New System.Windows.Forms.Label()
        Me.labelSymbolSum3 = New System.Windows.Forms.Label()
        Me.label_EN12831_H_T_i_e = New System.Windows.Forms.Label()
        Me.labelTransmissionHeatlossCoefficient = New System.Windows.Forms.Label()
        Me.labelToANeighbouringHeatedSpace = New System.Windows.Forms.Label()
        Me.labelToSteadyStateGround = New System.Windows.Forms.Label()
        Me.labelToTheExteriorThroughTheUnheatedSpace = New System.Windows.Forms.Label()
        Me.labelToTheExteriorThroughTheBuildingEnvelope = New System.Windows.Forms.Label()
        Me.groupDesignHeatloss = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.labelSymbolLine4 = New System.Windows.Forms.Label()
        Me.label_EN12831_PHI_HL = New System.Windows.Forms.Label()
        Me.labelSymbolSum4 = New System.Windows.Forms.Label()
        Me.label_EN12831_PHI_RH = New System.Windows.Forms.Label()
        Me.label_EN12831_PHI_V = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.labelSum = New System.Windows.Forms.Label()
        Me.labelReheat = New System.Windows.Forms.Label()
        Me.labelTransmission2 = New System.Windows.Forms.Label()
        Me.labelVentilation = New System.Windows.Forms.Label()
        Me.tbcRoomHeatLoad = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabSurfacesAndThermalBridges.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabVentilation.SuspendLayout()
        Me.groupDesignHeatLossesCoefficient.SuspendLayout()
        Me.groupInfiltrationAirFlowRate.SuspendLayout()
        Me.groupHygieneAirFlowRate.SuspendLayout()
        Me.groupRoomNaturalAirFlowRate.SuspendLayout()
        Me.groupMechanicalAirFlowRate.SuspendLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupRoomVentilation.SuspendLayout()
        Me.groupRoomMechanicalAirFlowRate.SuspendLayout()
        Me.tabHeatLoad.SuspendLayout()
        Me.PanelQNMode_byuser.SuspendLayout()
        Me.GroupBoxQNModeByUser.SuspendLayout()
        Me.PanelDesignTemperature.SuspendLayout()
        Me.GroupRoomGeometry.SuspendLayout()
        Me.groupAirChanges.SuspendLayout()
        CType(Me.picAirChanges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textRoom_N, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupDesignTemperature.SuspendLayout()
        CType(Me.picDesignTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textRoom_T, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDIN4701.SuspendLayout()
        Me.groupInfiltrationLoss.SuspendLayout()
        CType(Me.textDIN4701_RK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textDIN4701_HK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupIntermittentOperation2.SuspendLayout()
        Me.groupIntermittentOperation1.SuspendLayout()
        CType(Me.textDIN4701_ZD_USER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupRoomOrientation.SuspendLayout()
        Me.groupDesignHeatloss2.SuspendLayout()
        Me.PanelEN12831.SuspendLayout()
        Me.groupDesignTransmissionHeatloss.SuspendLayout()
        Me.groupDesignHeatloss.SuspendLayout()
        CType(Me.tbcRoomHeatLoad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcRoomHeatLoad.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabSurfacesAndThermalBridges
        '
        Me.tabSurfacesAndThermalBridges.Controls.Add(Me.SplitContainer1)
        Me.tabSurfacesAndThermalBridges.Location = New System.Drawing.Point(1, 23)
        Me.tabSurfacesAndThermalBridges.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tabSurfacesAndThermalBridges.Name = "tabSurfacesAndThermalBridges"
        Me.tabSurfacesAndThermalBridges.Size = New System.Drawing.Size(1733, 1177)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlRoomSurfaces)
        Me.SplitContainer1.Panel1MinSize = 200
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlRoomThermalBridges)
        Me.SplitContainer1.Panel2MinSize = 200
        Me.SplitContainer1.Size = New System.Drawing.Size(1733, 1177)
        Me.SplitContainer1.SplitterDistance = 415
        Me.SplitContainer1.TabIndex = 1
        '
        'pnlRoomSurfaces
        '
        Me.pnlRoomSurfaces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRoomSurfaces.Location = New System.Drawing.Point(0, 0)
        Me.pnlRoomSurfaces.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlRoomSurfaces.Name = "pnlRoomSurfaces"
        Me.pnlRoomSurfaces.Size = New System.Drawing.Size(1733, 415)
        Me.pnlRoomSurfaces.TabIndex = 0
        '
        'pnlRoomThermalBridges
        '
        Me.pnlRoomThermalBridges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRoomThermalBridges.Location = New System.Drawing.Point(0, 0)
        Me.pnlRoomThermalBridges.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlRoomThermalBridges.Name = "pnlRoomThermalBridges"
        Me.pnlRoomThermalBridges.Size = New System.Drawing.Size(1733, 758)
        Me.pnlRoomThermalBridges.TabIndex = 0
        '
        'tabVentilation
        '
        Me.tabVentilation.Controls.Add(Me.groupDesignHeatLossesCoefficient)
        Me.tabVentilation.Controls.Add(Me.groupInfiltrationAirFlowRate)
        Me.tabVentilation.Controls.Add(Me.groupHygieneAirFlowRate)
        Me.tabVentilation.Controls.Add(Me.groupRoomNaturalAirFlowRate)
        Me.tabVentilation.Controls.Add(Me.groupMechanicalAirFlowRate)
        Me.tabVentilation.Controls.Add(Me.groupRoomVentilation)
        Me.tabVentilation.Controls.Add(Me.groupRoomMechanicalAirFlowRate)
        Me.tabVentilation.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabVentilation.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tabVentilation.Name = "tabVentilation"
        Me.tabVentilation.Size = New System.Drawing.Size(1733, 1177)
        '
        'groupDesignHeatLossesCoefficient
        '
        Me.groupDesignHeatLossesCoefficient.Controls.Add(Me.label_EN12831_H_V_i)
        Me.groupDesignHeatLossesCoefficient.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDesignHeatLossesCoefficient.Location = New System.Drawing.Point(9, 417)
        Me.groupDesignHeatLossesCoefficient.Name = "groupDesignHeatLossesCoefficient"
        Me.groupDesignHeatLossesCoefficient.Size = New System.Drawing.Size(829, 49)
        Me.groupDesignHeatLossesCoefficient.TabIndex = 111
        Me.groupDesignHeatLossesCoefficient.TabStop = False
        Me.groupDesignHeatLossesCoefficient.Text = "Συντελεστής σχεδιασμού θερμικών απωλειών από αερισμό"
        '
        'label_EN12831_H_V_i
        '
        Me.label_EN12831_H_V_i.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label_EN12831_H_V_i.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_H_V_i.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_H_V_i.Location = New System.Drawing.Point(9, 16)
        Me.label_EN12831_H_V_i.Name = "label_EN12831_H_V_i"
        Me.label_EN12831_H_V_i.Size = New System.Drawing.Size(814, 29)
        Me.label_EN12831_H_V_i.TabIndex = 100
        Me.label_EN12831_H_V_i.Tag = "table=Room column=Hvi merge=H,V=ρα·cp·qv,i=0.34·qv,i= @ %unit%"
        Me.label_EN12831_H_V_i.Text = "H,V=ρα·cp·qv,i=0.34·qv,i= @ %unit%"
        Me.label_EN12831_H_V_i.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupInfiltrationAirFlowRate
        '
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.label_EN12831_Air_Flow_Rate_Infiltration)
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.label_EN12831_Height_Correction_Factor)
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.label_Volume2)
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.label_EN12831_Shielding_Coefficient)
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.label_EN12831_n50)
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.labelAirFlowRateInfiltration)
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.labelRoomVolume)
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.labelHeightCorrectionFactor)
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.labelShieldingCoefficient)
        Me.groupInfiltrationAirFlowRate.Controls.Add(Me.labelAirEchangeRate)
        Me.groupInfiltrationAirFlowRate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupInfiltrationAirFlowRate.Location = New System.Drawing.Point(7, 69)
        Me.groupInfiltrationAirFlowRate.Name = "groupInfiltrationAirFlowRate"
        Me.groupInfiltrationAirFlowRate.Size = New System.Drawing.Size(427, 159)
        Me.groupInfiltrationAirFlowRate.TabIndex = 110
        Me.groupInfiltrationAirFlowRate.TabStop = False
        Me.groupInfiltrationAirFlowRate.Text = "Αερισμός από χαραμάδες (Αθέλητος αερισμός)"
        '
        'label_EN12831_Air_Flow_Rate_Infiltration
        '
        Me.label_EN12831_Air_Flow_Rate_Infiltration.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_Air_Flow_Rate_Infiltration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_Air_Flow_Rate_Infiltration.Location = New System.Drawing.Point(203, 132)
        Me.label_EN12831_Air_Flow_Rate_Infiltration.Name = "label_EN12831_Air_Flow_Rate_Infiltration"
        Me.label_EN12831_Air_Flow_Rate_Infiltration.Size = New System.Drawing.Size(211, 18)
        Me.label_EN12831_Air_Flow_Rate_Infiltration.TabIndex = 94
        Me.label_EN12831_Air_Flow_Rate_Infiltration.Tag = "table=Room column=Vinf_i merge=qv,inf,i = 2*Vi*n50*ei*ε=@ %unit%"
        Me.label_EN12831_Air_Flow_Rate_Infiltration.Text = "qv,inf,i = @ %unit%"
        Me.label_EN12831_Air_Flow_Rate_Infiltration.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_EN12831_Height_Correction_Factor
        '
        Me.label_EN12831_Height_Correction_Factor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_Height_Correction_Factor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_Height_Correction_Factor.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.label_EN12831_Height_Correction_Factor.Location = New System.Drawing.Point(266, 76)
        Me.label_EN12831_Height_Correction_Factor.Name = "label_EN12831_Height_Correction_Factor"
        Me.label_EN12831_Height_Correction_Factor.Size = New System.Drawing.Size(148, 18)
        Me.label_EN12831_Height_Correction_Factor.TabIndex = 96
        Me.label_EN12831_Height_Correction_Factor.Tag = "table=Room column=epsilon merge=ε = @"
        Me.label_EN12831_Height_Correction_Factor.Text = "ε = @"
        Me.label_EN12831_Height_Correction_Factor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_Volume2
        '
        Me.label_Volume2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_Volume2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_Volume2.Location = New System.Drawing.Point(266, 104)
        Me.label_Volume2.Name = "label_Volume2"
        Me.label_Volume2.Size = New System.Drawing.Size(148, 18)
        Me.label_Volume2.TabIndex = 95
        Me.label_Volume2.Tag = "table=Room column=Volume merge=Vi = @ %unit%"
        Me.label_Volume2.Text = "Vi = @ %unit%"
        Me.label_Volume2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_EN12831_Shielding_Coefficient
        '
        Me.label_EN12831_Shielding_Coefficient.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_Shielding_Coefficient.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_Shielding_Coefficient.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.label_EN12831_Shielding_Coefficient.Location = New System.Drawing.Point(266, 48)
        Me.label_EN12831_Shielding_Coefficient.Name = "label_EN12831_Shielding_Coefficient"
        Me.label_EN12831_Shielding_Coefficient.Size = New System.Drawing.Size(148, 18)
        Me.label_EN12831_Shielding_Coefficient.TabIndex = 92
        Me.label_EN12831_Shielding_Coefficient.Tag = "table=Room column=e merge=e = @ "
        Me.label_EN12831_Shielding_Coefficient.Text = "e = @ "
        Me.label_EN12831_Shielding_Coefficient.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_EN12831_n50
        '
        Me.label_EN12831_n50.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_n50.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_n50.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.label_EN12831_n50.Location = New System.Drawing.Point(266, 20)
        Me.label_EN12831_n50.Name = "label_EN12831_n50"
        Me.label_EN12831_n50.Size = New System.Drawing.Size(148, 18)
        Me.label_EN12831_n50.TabIndex = 91
        Me.label_EN12831_n50.Tag = "table=Room column=Heating.EN12831Settings.n50 merge=n50 = @ 1/h"
        Me.label_EN12831_n50.Text = "n50 = @ 1/h"
        Me.label_EN12831_n50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelAirFlowRateInfiltration
        '
        Me.labelAirFlowRateInfiltration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelAirFlowRateInfiltration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAirFlowRateInfiltration.Location = New System.Drawing.Point(4, 131)
        Me.labelAirFlowRateInfiltration.Name = "labelAirFlowRateInfiltration"
        Me.labelAirFlowRateInfiltration.Size = New System.Drawing.Size(226, 20)
        Me.labelAirFlowRateInfiltration.TabIndex = 76
        Me.labelAirFlowRateInfiltration.Tag = " "
        Me.labelAirFlowRateInfiltration.Text = "Παροχή αέρα αθέλητου αερισμού"
        Me.labelAirFlowRateInfiltration.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelRoomVolume
        '
        Me.labelRoomVolume.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelRoomVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRoomVolume.Location = New System.Drawing.Point(4, 103)
        Me.labelRoomVolume.Name = "labelRoomVolume"
        Me.labelRoomVolume.Size = New System.Drawing.Size(226, 20)
        Me.labelRoomVolume.TabIndex = 74
        Me.labelRoomVolume.Tag = " "
        Me.labelRoomVolume.Text = "Εσωτερικός όγκος δωματίου"
        Me.labelRoomVolume.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelHeightCorrectionFactor
        '
        Me.labelHeightCorrectionFactor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelHeightCorrectionFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelHeightCorrectionFactor.Location = New System.Drawing.Point(4, 75)
        Me.labelHeightCorrectionFactor.Name = "labelHeightCorrectionFactor"
        Me.labelHeightCorrectionFactor.Size = New System.Drawing.Size(226, 20)
        Me.labelHeightCorrectionFactor.TabIndex = 72
        Me.labelHeightCorrectionFactor.Tag = " "
        Me.labelHeightCorrectionFactor.Text = "Συντελεστής διόρθωση ύψους"
        Me.labelHeightCorrectionFactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelShieldingCoefficient
        '
        Me.labelShieldingCoefficient.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelShieldingCoefficient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelShieldingCoefficient.Location = New System.Drawing.Point(4, 47)
        Me.labelShieldingCoefficient.Name = "labelShieldingCoefficient"
        Me.labelShieldingCoefficient.Size = New System.Drawing.Size(226, 20)
        Me.labelShieldingCoefficient.TabIndex = 70
        Me.labelShieldingCoefficient.Tag = " "
        Me.labelShieldingCoefficient.Text = "Συντελεστής κελύφους"
        Me.labelShieldingCoefficient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelAirEchangeRate
        '
        Me.labelAirEchangeRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelAirEchangeRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAirEchangeRate.Location = New System.Drawing.Point(4, 19)
        Me.labelAirEchangeRate.Name = "labelAirEchangeRate"
        Me.labelAirEchangeRate.Size = New System.Drawing.Size(226, 20)
        Me.labelAirEchangeRate.TabIndex = 68
        Me.labelAirEchangeRate.Tag = " "
        Me.labelAirEchangeRate.Text = "Εναλλαγές αέρα για διαφορά πίεσης 50 Pa"
        Me.labelAirEchangeRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupHygieneAirFlowRate
        '
        Me.groupHygieneAirFlowRate.Controls.Add(Me.label_Volume3)
        Me.groupHygieneAirFlowRate.Controls.Add(Me.labelROOM_N2)
        Me.groupHygieneAirFlowRate.Controls.Add(Me.label_EN12831_Air_Flow_Rate_Hygienic)
        Me.groupHygieneAirFlowRate.Controls.Add(Me.labelAirFlow2)
        Me.groupHygieneAirFlowRate.Controls.Add(Me.labelHygieneAirEchangeRate)
        Me.groupHygieneAirFlowRate.Controls.Add(Me.labelRoomVolume2)
        Me.groupHygieneAirFlowRate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupHygieneAirFlowRate.Location = New System.Drawing.Point(7, 233)
        Me.groupHygieneAirFlowRate.Name = "groupHygieneAirFlowRate"
        Me.groupHygieneAirFlowRate.Size = New System.Drawing.Size(427, 115)
        Me.groupHygieneAirFlowRate.TabIndex = 109
        Me.groupHygieneAirFlowRate.TabStop = False
        Me.groupHygieneAirFlowRate.Text = "Ελάχιστος αερισμός για λόγους υγιεινής "
        '
        'label_Volume3
        '
        Me.label_Volume3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_Volume3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_Volume3.Location = New System.Drawing.Point(266, 20)
        Me.label_Volume3.Name = "label_Volume3"
        Me.label_Volume3.Size = New System.Drawing.Size(148, 18)
        Me.label_Volume3.TabIndex = 100
        Me.label_Volume3.Tag = "table=Room column=Volume merge=Vi = @ %unit%"
        Me.label_Volume3.Text = "Vi = @ %unit%"
        Me.label_Volume3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelROOM_N2
        '
        Me.labelROOM_N2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelROOM_N2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelROOM_N2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelROOM_N2.Location = New System.Drawing.Point(266, 48)
        Me.labelROOM_N2.Name = "labelROOM_N2"
        Me.labelROOM_N2.Size = New System.Drawing.Size(148, 19)
        Me.labelROOM_N2.TabIndex = 99
        Me.labelROOM_N2.Tag = "table=Room column=n_min merge=n,min = @ 1/h"
        Me.labelROOM_N2.Text = "n,min = @ 1/h"
        Me.labelROOM_N2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_EN12831_Air_Flow_Rate_Hygienic
        '
        Me.label_EN12831_Air_Flow_Rate_Hygienic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_Air_Flow_Rate_Hygienic.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_Air_Flow_Rate_Hygienic.Location = New System.Drawing.Point(203, 76)
        Me.label_EN12831_Air_Flow_Rate_Hygienic.Name = "label_EN12831_Air_Flow_Rate_Hygienic"
        Me.label_EN12831_Air_Flow_Rate_Hygienic.Size = New System.Drawing.Size(211, 18)
        Me.label_EN12831_Air_Flow_Rate_Hygienic.TabIndex = 98
        Me.label_EN12831_Air_Flow_Rate_Hygienic.Tag = "table=Room column=Vmin_i merge=qv,min = Vi*n,min=@ %unit%"
        Me.label_EN12831_Air_Flow_Rate_Hygienic.Text = "qv,min = Vi*n,min=@ %unit%"
        Me.label_EN12831_Air_Flow_Rate_Hygienic.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelAirFlow2
        '
        Me.labelAirFlow2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelAirFlow2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAirFlow2.Location = New System.Drawing.Point(6, 75)
        Me.labelAirFlow2.Name = "labelAirFlow2"
        Me.labelAirFlow2.Size = New System.Drawing.Size(225, 20)
        Me.labelAirFlow2.TabIndex = 83
        Me.labelAirFlow2.Tag = " "
        Me.labelAirFlow2.Text = "Ελάχιστη παροχή αέρα"
        Me.labelAirFlow2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelHygieneAirEchangeRate
        '
        Me.labelHygieneAirEchangeRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelHygieneAirEchangeRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelHygieneAirEchangeRate.Location = New System.Drawing.Point(6, 47)
        Me.labelHygieneAirEchangeRate.Name = "labelHygieneAirEchangeRate"
        Me.labelHygieneAirEchangeRate.Size = New System.Drawing.Size(225, 20)
        Me.labelHygieneAirEchangeRate.TabIndex = 81
        Me.labelHygieneAirEchangeRate.Tag = " "
        Me.labelHygieneAirEchangeRate.Text = "Εναλλαγές αέρα για λόγους υγιεινής"
        Me.labelHygieneAirEchangeRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelRoomVolume2
        '
        Me.labelRoomVolume2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelRoomVolume2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRoomVolume2.Location = New System.Drawing.Point(6, 19)
        Me.labelRoomVolume2.Name = "labelRoomVolume2"
        Me.labelRoomVolume2.Size = New System.Drawing.Size(225, 20)
        Me.labelRoomVolume2.TabIndex = 79
        Me.labelRoomVolume2.Tag = " "
        Me.labelRoomVolume2.Text = "Εσωτερικός όγκος δωματίου"
        Me.labelRoomVolume2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupRoomNaturalAirFlowRate
        '
        Me.groupRoomNaturalAirFlowRate.Controls.Add(Me.label_EN12831_Air_Flow_Rate)
        Me.groupRoomNaturalAirFlowRate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupRoomNaturalAirFlowRate.Location = New System.Drawing.Point(9, 355)
        Me.groupRoomNaturalAirFlowRate.Name = "groupRoomNaturalAirFlowRate"
        Me.groupRoomNaturalAirFlowRate.Size = New System.Drawing.Size(427, 55)
        Me.groupRoomNaturalAirFlowRate.TabIndex = 108
        Me.groupRoomNaturalAirFlowRate.TabStop = False
        Me.groupRoomNaturalAirFlowRate.Text = "Παροχή αέρα δωματίου"
        '
        'label_EN12831_Air_Flow_Rate
        '
        Me.label_EN12831_Air_Flow_Rate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_Air_Flow_Rate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_Air_Flow_Rate.Location = New System.Drawing.Point(9, 20)
        Me.label_EN12831_Air_Flow_Rate.Name = "label_EN12831_Air_Flow_Rate"
        Me.label_EN12831_Air_Flow_Rate.Size = New System.Drawing.Size(405, 20)
        Me.label_EN12831_Air_Flow_Rate.TabIndex = 97
        Me.label_EN12831_Air_Flow_Rate.Tag = "table=Room column=Vi merge=qv,i=Max(qv,inf,i,qv,min,i)= @ %unit%"
        Me.label_EN12831_Air_Flow_Rate.Text = "qv,i=Max(qv,inf,i , qv,min,i)"
        Me.label_EN12831_Air_Flow_Rate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupMechanicalAirFlowRate
        '
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelUnitAirFlowRate3)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelUnitTemperature1)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelUnitAirFlowRate2)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelUnitAirFlowRate1)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelRoomTotalAirFlowRate)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.Label11)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelSurplusExhaustAirFlowRate)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.LabelSymbol11)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.NumericUpDown4)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelSupplyAirTemperatureFactor)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.Label9)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelSupplyAirTemperature)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.LabelSymbol9)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.NumericUpDown3)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelSupplyAirFlowRate)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.LabelSymbol8)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.NumericUpDown2)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.labelExhaustAirFlowRate)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.LabelSymbol7)
        Me.groupMechanicalAirFlowRate.Controls.Add(Me.NumericUpDown1)
        Me.groupMechanicalAirFlowRate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupMechanicalAirFlowRate.Location = New System.Drawing.Point(439, 69)
        Me.groupMechanicalAirFlowRate.Name = "groupMechanicalAirFlowRate"
        Me.groupMechanicalAirFlowRate.Size = New System.Drawing.Size(396, 280)
        Me.groupMechanicalAirFlowRate.TabIndex = 107
        Me.groupMechanicalAirFlowRate.TabStop = False
        Me.groupMechanicalAirFlowRate.Text = "Μηχανικός αερισμός"
        '
        'labelUnitAirFlowRate3
        '
        Me.labelUnitAirFlowRate3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitAirFlowRate3.Location = New System.Drawing.Point(353, 167)
        Me.labelUnitAirFlowRate3.Name = "labelUnitAirFlowRate3"
        Me.labelUnitAirFlowRate3.Size = New System.Drawing.Size(44, 20)
        Me.labelUnitAirFlowRate3.TabIndex = 103
        Me.labelUnitAirFlowRate3.Text = "xxx"
        Me.labelUnitAirFlowRate3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitTemperature1
        '
        Me.labelUnitTemperature1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature1.Location = New System.Drawing.Point(353, 85)
        Me.labelUnitTemperature1.Name = "labelUnitTemperature1"
        Me.labelUnitTemperature1.Size = New System.Drawing.Size(44, 20)
        Me.labelUnitTemperature1.TabIndex = 102
        Me.labelUnitTemperature1.Text = "xxx"
        Me.labelUnitTemperature1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitAirFlowRate2
        '
        Me.labelUnitAirFlowRate2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitAirFlowRate2.Location = New System.Drawing.Point(353, 61)
        Me.labelUnitAirFlowRate2.Name = "labelUnitAirFlowRate2"
        Me.labelUnitAirFlowRate2.Size = New System.Drawing.Size(44, 20)
        Me.labelUnitAirFlowRate2.TabIndex = 101
        Me.labelUnitAirFlowRate2.Text = "xxx"
        Me.labelUnitAirFlowRate2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitAirFlowRate1
        '
        Me.labelUnitAirFlowRate1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitAirFlowRate1.Location = New System.Drawing.Point(353, 34)
        Me.labelUnitAirFlowRate1.Name = "labelUnitAirFlowRate1"
        Me.labelUnitAirFlowRate1.Size = New System.Drawing.Size(44, 20)
        Me.labelUnitAirFlowRate1.TabIndex = 100
        Me.labelUnitAirFlowRate1.Text = "xxx"
        Me.labelUnitAirFlowRate1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelRoomTotalAirFlowRate
        '
        Me.labelRoomTotalAirFlowRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelRoomTotalAirFlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRoomTotalAirFlowRate.Location = New System.Drawing.Point(6, 206)
        Me.labelRoomTotalAirFlowRate.Name = "labelRoomTotalAirFlowRate"
        Me.labelRoomTotalAirFlowRate.Size = New System.Drawing.Size(192, 20)
        Me.labelRoomTotalAirFlowRate.TabIndex = 99
        Me.labelRoomTotalAirFlowRate.Tag = " "
        Me.labelRoomTotalAirFlowRate.Text = "Συνολική παροχή αέρα δωματίου"
        Me.labelRoomTotalAirFlowRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(8, 234)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(346, 25)
        Me.Label11.TabIndex = 98
        Me.Label11.Tag = "table=Room column=Vven_i merge=qv,ven,i=qv,ínf,i+qv,su,i*fv,i+qv,mech,inf,i=@ %u" & _
            "nit%"
        Me.Label11.Text = "qv,ven,i=qv,ínf,i+qv,su,i*fv,i+qv,mech,inf,i"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSurplusExhaustAirFlowRate
        '
        Me.labelSurplusExhaustAirFlowRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSurplusExhaustAirFlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSurplusExhaustAirFlowRate.Location = New System.Drawing.Point(6, 166)
        Me.labelSurplusExhaustAirFlowRate.Name = "labelSurplusExhaustAirFlowRate"
        Me.labelSurplusExhaustAirFlowRate.Size = New System.Drawing.Size(192, 20)
        Me.labelSurplusExhaustAirFlowRate.TabIndex = 84
        Me.labelSurplusExhaustAirFlowRate.Tag = " "
        Me.labelSurplusExhaustAirFlowRate.Text = "Πλεονάζουσα παροχή αέρας απαγωγής"
        Me.labelSurplusExhaustAirFlowRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSymbol11
        '
        Me.LabelSymbol11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol11.Location = New System.Drawing.Point(196, 167)
        Me.LabelSymbol11.Name = "LabelSymbol11"
        Me.LabelSymbol11.Size = New System.Drawing.Size(85, 20)
        Me.LabelSymbol11.TabIndex = 83
        Me.LabelSymbol11.Text = "qv,mech,inf,i"
        Me.LabelSymbol11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(287, 167)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDown4.TabIndex = 82
        Me.NumericUpDown4.Tag = "table=Room column=Vmech_inf_i"
        '
        'labelSupplyAirTemperatureFactor
        '
        Me.labelSupplyAirTemperatureFactor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSupplyAirTemperatureFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSupplyAirTemperatureFactor.Location = New System.Drawing.Point(6, 111)
        Me.labelSupplyAirTemperatureFactor.Name = "labelSupplyAirTemperatureFactor"
        Me.labelSupplyAirTemperatureFactor.Size = New System.Drawing.Size(268, 20)
        Me.labelSupplyAirTemperatureFactor.TabIndex = 81
        Me.labelSupplyAirTemperatureFactor.Tag = " "
        Me.labelSupplyAirTemperatureFactor.Text = "Συντελεστής μείωσης θερμοκρασίας αέρα προσαγωγής"
        Me.labelSupplyAirTemperatureFactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(6, 133)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(341, 20)
        Me.Label9.TabIndex = 80
        Me.Label9.Tag = "table=Room column=fV_i merge=fV,i =(θint,i-θsu,i)/(θint,i-θe)= @ "
        Me.Label9.Text = "fV,i =(θint,i-θsu,i)/(θint,i-θe)= @ "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSupplyAirTemperature
        '
        Me.labelSupplyAirTemperature.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSupplyAirTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSupplyAirTemperature.Location = New System.Drawing.Point(6, 84)
        Me.labelSupplyAirTemperature.Name = "labelSupplyAirTemperature"
        Me.labelSupplyAirTemperature.Size = New System.Drawing.Size(177, 20)
        Me.labelSupplyAirTemperature.TabIndex = 79
        Me.labelSupplyAirTemperature.Tag = " "
        Me.labelSupplyAirTemperature.Text = "Θερμοκρασία αέρα προσαγωγής"
        Me.labelSupplyAirTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSymbol9
        '
        Me.LabelSymbol9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol9.Location = New System.Drawing.Point(196, 85)
        Me.LabelSymbol9.Name = "LabelSymbol9"
        Me.LabelSymbol9.Size = New System.Drawing.Size(85, 20)
        Me.LabelSymbol9.TabIndex = 78
        Me.LabelSymbol9.Text = "θsu,i"
        Me.LabelSymbol9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(287, 85)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDown3.TabIndex = 77
        Me.NumericUpDown3.Tag = "table=Room column=thitasu_i"
        '
        'labelSupplyAirFlowRate
        '
        Me.labelSupplyAirFlowRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelSupplyAirFlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSupplyAirFlowRate.Location = New System.Drawing.Point(6, 59)
        Me.labelSupplyAirFlowRate.Name = "labelSupplyAirFlowRate"
        Me.labelSupplyAirFlowRate.Size = New System.Drawing.Size(177, 20)
        Me.labelSupplyAirFlowRate.TabIndex = 76
        Me.labelSupplyAirFlowRate.Tag = " "
        Me.labelSupplyAirFlowRate.Text = "Παροχή αέρα προσαγωγής"
        Me.labelSupplyAirFlowRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSymbol8
        '
        Me.LabelSymbol8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol8.Location = New System.Drawing.Point(196, 61)
        Me.LabelSymbol8.Name = "LabelSymbol8"
        Me.LabelSymbol8.Size = New System.Drawing.Size(85, 20)
        Me.LabelSymbol8.TabIndex = 75
        Me.LabelSymbol8.Text = "qv,su,i"
        Me.LabelSymbol8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(287, 61)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDown2.TabIndex = 74
        Me.NumericUpDown2.Tag = "table=Room column=Vsu_i"
        '
        'labelExhaustAirFlowRate
        '
        Me.labelExhaustAirFlowRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelExhaustAirFlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelExhaustAirFlowRate.Location = New System.Drawing.Point(6, 35)
        Me.labelExhaustAirFlowRate.Name = "labelExhaustAirFlowRate"
        Me.labelExhaustAirFlowRate.Size = New System.Drawing.Size(177, 20)
        Me.labelExhaustAirFlowRate.TabIndex = 73
        Me.labelExhaustAirFlowRate.Tag = " "
        Me.labelExhaustAirFlowRate.Text = "Παροχή αέρα απαγωγής"
        Me.labelExhaustAirFlowRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSymbol7
        '
        Me.LabelSymbol7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol7.Location = New System.Drawing.Point(196, 37)
        Me.LabelSymbol7.Name = "LabelSymbol7"
        Me.LabelSymbol7.Size = New System.Drawing.Size(85, 20)
        Me.LabelSymbol7.TabIndex = 72
        Me.LabelSymbol7.Text = "qv,ex,i"
        Me.LabelSymbol7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(287, 37)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDown1.TabIndex = 71
        Me.NumericUpDown1.Tag = "table=Room column=Vex_i"
        '
        'groupRoomVentilation
        '
        Me.groupRoomVentilation.Controls.Add(Me.optionMechanicalVentilation)
        Me.groupRoomVentilation.Controls.Add(Me.optionNaturalVentilation)
        Me.groupRoomVentilation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupRoomVentilation.Location = New System.Drawing.Point(7, 7)
        Me.groupRoomVentilation.Name = "groupRoomVentilation"
        Me.groupRoomVentilation.Size = New System.Drawing.Size(427, 56)
        Me.groupRoomVentilation.TabIndex = 106
        Me.groupRoomVentilation.TabStop = False
        Me.groupRoomVentilation.Text = "Αερισμός δωματίου"
        '
        'optionMechanicalVentilation
        '
        Me.optionMechanicalVentilation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optionMechanicalVentilation.Location = New System.Drawing.Point(9, 31)
        Me.optionMechanicalVentilation.Name = "optionMechanicalVentilation"
        Me.optionMechanicalVentilation.Size = New System.Drawing.Size(179, 22)
        Me.optionMechanicalVentilation.TabIndex = 3
        Me.optionMechanicalVentilation.TabStop = True
        Me.optionMechanicalVentilation.Tag = "table=room column=VentilationSystem value=2"
        Me.optionMechanicalVentilation.Text = "Μηχανικός αερισμός"
        Me.optionMechanicalVentilation.UseVisualStyleBackColor = True
        '
        'optionNaturalVentilation
        '
        Me.optionNaturalVentilation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optionNaturalVentilation.Location = New System.Drawing.Point(8, 12)
        Me.optionNaturalVentilation.Name = "optionNaturalVentilation"
        Me.optionNaturalVentilation.Size = New System.Drawing.Size(179, 22)
        Me.optionNaturalVentilation.TabIndex = 2
        Me.optionNaturalVentilation.TabStop = True
        Me.optionNaturalVentilation.Tag = "table=room column=VentilationSystem value=1"
        Me.optionNaturalVentilation.Text = "Φυσικός αερισμός"
        Me.optionNaturalVentilation.UseVisualStyleBackColor = True
        '
        'groupRoomMechanicalAirFlowRate
        '
        Me.groupRoomMechanicalAirFlowRate.Controls.Add(Me.Label5)
        Me.groupRoomMechanicalAirFlowRate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupRoomMechanicalAirFlowRate.Location = New System.Drawing.Point(441, 354)
        Me.groupRoomMechanicalAirFlowRate.Name = "groupRoomMechanicalAirFlowRate"
        Me.groupRoomMechanicalAirFlowRate.Size = New System.Drawing.Size(396, 55)
        Me.groupRoomMechanicalAirFlowRate.TabIndex = 105
        Me.groupRoomMechanicalAirFlowRate.TabStop = False
        Me.groupRoomMechanicalAirFlowRate.Text = "Παροχή αέρα δωματίου"
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(9, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(381, 20)
        Me.Label5.TabIndex = 97
        Me.Label5.Tag = "table=Room column=Vi merge=qv,i=Max(qv,ven,i,qv,min.i)= @ %unit%"
        Me.Label5.Text = "qv,i=Max(qv,ven,i,qv,min.i)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabHeatLoad
        '
        Me.tabHeatLoad.Controls.Add(Me.PanelQNMode_byuser)
        Me.tabHeatLoad.Controls.Add(Me.PanelDesignTemperature)
        Me.tabHeatLoad.Controls.Add(Me.PanelDIN4701)
        Me.tabHeatLoad.Controls.Add(Me.PanelEN12831)
        Me.tabHeatLoad.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabHeatLoad.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tabHeatLoad.Name = "tabHeatLoad"
        Me.tabHeatLoad.Size = New System.Drawing.Size(1733, 1177)
        '
        'PanelQNMode_byuser
        '
        Me.PanelQNMode_byuser.Controls.Add(Me.GroupBoxQNModeByUser)
        Me.PanelQNMode_byuser.Location = New System.Drawing.Point(0, 161)
        Me.PanelQNMode_byuser.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.PanelQNMode_byuser.Name = "PanelQNMode_byuser"
        Me.PanelQNMode_byuser.Size = New System.Drawing.Size(722, 68)
        Me.PanelQNMode_byuser.TabIndex = 119
        '
        'GroupBoxQNModeByUser
        '
        Me.GroupBoxQNModeByUser.Controls.Add(Me.btnShowRSHcalc)
        Me.GroupBoxQNModeByUser.Controls.Add(Me.Label7)
        Me.GroupBoxQNModeByUser.Controls.Add(Me.Label2)
        Me.GroupBoxQNModeByUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBoxQNModeByUser.Location = New System.Drawing.Point(3, 13)
        Me.GroupBoxQNModeByUser.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBoxQNModeByUser.Name = "GroupBoxQNModeByUser"
        Me.GroupBoxQNModeByUser.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBoxQNModeByUser.Size = New System.Drawing.Size(708, 53)
        Me.GroupBoxQNModeByUser.TabIndex = 157
        Me.GroupBoxQNModeByUser.TabStop = False
        Me.GroupBoxQNModeByUser.Text = "Το θερμικό φορτίο του δωματίου ορίζεται χειροκίνητα"
        '
        'btnShowRSHcalc
        '
        Me.btnShowRSHcalc.Location = New System.Drawing.Point(494, 18)
        Me.btnShowRSHcalc.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnShowRSHcalc.Name = "btnShowRSHcalc"
        Me.btnShowRSHcalc.Size = New System.Drawing.Size(143, 22)
        Me.btnShowRSHcalc.TabIndex = 159
        Me.btnShowRSHcalc.Text = "Show ΦHL,calc"
        Me.btnShowRSHcalc.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.LightGreen
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(331, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(147, 18)
        Me.Label7.TabIndex = 158
        Me.Label7.Tag = "table=Room column=QN_user merge=ΦHL,user=@ %unit%"
        Me.Label7.Text = "ΦHL,user=..."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label7.UseCompatibleTextRendering = True
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(309, 13)
        Me.Label2.TabIndex = 157
        Me.Label2.Text = "Θερμικό φορτίο δωματίου από χρήστη"
        '
        'PanelDesignTemperature
        '
        Me.PanelDesignTemperature.Controls.Add(Me.GroupRoomGeometry)
        Me.PanelDesignTemperature.Controls.Add(Me.groupAirChanges)
        Me.PanelDesignTemperature.Controls.Add(Me.groupDesignTemperature)
        Me.PanelDesignTemperature.Location = New System.Drawing.Point(0, 0)
        Me.PanelDesignTemperature.Name = "PanelDesignTemperature"
        Me.PanelDesignTemperature.Size = New System.Drawing.Size(919, 156)
        Me.PanelDesignTemperature.TabIndex = 118
        '
        'GroupRoomGeometry
        '
        Me.GroupRoomGeometry.Controls.Add(Me.Label8)
        Me.GroupRoomGeometry.Controls.Add(Me.LabelEnvelopeArea)
        Me.GroupRoomGeometry.Controls.Add(Me.label_Volume)
        Me.GroupRoomGeometry.Controls.Add(Me.LabelInternalVolume)
        Me.GroupRoomGeometry.Controls.Add(Me.label_Area)
        Me.GroupRoomGeometry.Controls.Add(Me.LabelFloorArea)
        Me.GroupRoomGeometry.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupRoomGeometry.Location = New System.Drawing.Point(603, 6)
        Me.GroupRoomGeometry.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupRoomGeometry.Name = "GroupRoomGeometry"
        Me.GroupRoomGeometry.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupRoomGeometry.Size = New System.Drawing.Size(251, 132)
        Me.GroupRoomGeometry.TabIndex = 156
        Me.GroupRoomGeometry.TabStop = False
        Me.GroupRoomGeometry.Text = "Γεωμετρία δωματίου"
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(119, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(127, 18)
        Me.Label8.TabIndex = 156
        Me.Label8.Tag = "object=Room property=Envelope merge=ΣAk = @ %unit%"
        Me.Label8.Text = "ΣAk ="
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelEnvelopeArea
        '
        Me.LabelEnvelopeArea.AutoSize = True
        Me.LabelEnvelopeArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelEnvelopeArea.Location = New System.Drawing.Point(5, 42)
        Me.LabelEnvelopeArea.Name = "LabelEnvelopeArea"
        Me.LabelEnvelopeArea.Size = New System.Drawing.Size(110, 13)
        Me.LabelEnvelopeArea.TabIndex = 157
        Me.LabelEnvelopeArea.Text = "Επιφάνεια κελύφους"
        '
        'label_Volume
        '
        Me.label_Volume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_Volume.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_Volume.Location = New System.Drawing.Point(119, 60)
        Me.label_Volume.Name = "label_Volume"
        Me.label_Volume.Size = New System.Drawing.Size(127, 18)
        Me.label_Volume.TabIndex = 152
        Me.label_Volume.Tag = "object=Room property=Volume merge=V= @ %unit%"
        Me.label_Volume.Text = "V=.."
        Me.label_Volume.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelInternalVolume
        '
        Me.LabelInternalVolume.AutoSize = True
        Me.LabelInternalVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelInternalVolume.Location = New System.Drawing.Point(5, 62)
        Me.LabelInternalVolume.Name = "LabelInternalVolume"
        Me.LabelInternalVolume.Size = New System.Drawing.Size(101, 13)
        Me.LabelInternalVolume.TabIndex = 155
        Me.LabelInternalVolume.Text = "Εσωτερικός όγκος "
        '
        'label_Area
        '
        Me.label_Area.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_Area.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_Area.Location = New System.Drawing.Point(119, 16)
        Me.label_Area.Name = "label_Area"
        Me.label_Area.Size = New System.Drawing.Size(127, 18)
        Me.label_Area.TabIndex = 153
        Me.label_Area.Tag = "object=Room property=Area merge=Af = @ %unit%"
        Me.label_Area.Text = "Af=..."
        Me.label_Area.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelFloorArea
        '
        Me.LabelFloorArea.AutoSize = True
        Me.LabelFloorArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelFloorArea.Location = New System.Drawing.Point(5, 20)
        Me.LabelFloorArea.Name = "LabelFloorArea"
        Me.LabelFloorArea.Size = New System.Drawing.Size(104, 13)
        Me.LabelFloorArea.TabIndex = 154
        Me.LabelFloorArea.Text = "Επιφένεια δαπέδου"
        '
        'groupAirChanges
        '
        Me.groupAirChanges.Controls.Add(Me.picAirChanges)
        Me.groupAirChanges.Controls.Add(Me.labelSymbolNMin2)
        Me.groupAirChanges.Controls.Add(Me.textRoom_N)
        Me.groupAirChanges.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupAirChanges.Location = New System.Drawing.Point(293, 6)
        Me.groupAirChanges.Name = "groupAirChanges"
        Me.groupAirChanges.Size = New System.Drawing.Size(306, 132)
        Me.groupAirChanges.TabIndex = 151
        Me.groupAirChanges.TabStop = False
        Me.groupAirChanges.Text = "Ελάχιστος αριθμός εναλλαγών για λόγους υγιεινής"
        '
        'picAirChanges
        '
        Me.picAirChanges.Location = New System.Drawing.Point(182, 19)
        Me.picAirChanges.Name = "picAirChanges"
        Me.picAirChanges.Size = New System.Drawing.Size(119, 107)
        Me.picAirChanges.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picAirChanges.TabIndex = 142
        Me.picAirChanges.TabStop = False
        '
        'labelSymbolNMin2
        '
        Me.labelSymbolNMin2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolNMin2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolNMin2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolNMin2.Location = New System.Drawing.Point(7, 22)
        Me.labelSymbolNMin2.Name = "labelSymbolNMin2"
        Me.labelSymbolNMin2.Size = New System.Drawing.Size(85, 20)
        Me.labelSymbolNMin2.TabIndex = 68
        Me.labelSymbolNMin2.Text = "n,min"
        Me.labelSymbolNMin2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textRoom_N
        '
        Me.textRoom_N.Location = New System.Drawing.Point(97, 22)
        Me.textRoom_N.Name = "textRoom_N"
        Me.textRoom_N.Size = New System.Drawing.Size(74, 20)
        Me.textRoom_N.TabIndex = 67
        Me.textRoom_N.Tag = "table=Room column=n_min"
        '
        'groupDesignTemperature
        '
        Me.groupDesignTemperature.Controls.Add(Me.picDesignTemp)
        Me.groupDesignTemperature.Controls.Add(Me.labelUnitTemperature4)
        Me.groupDesignTemperature.Controls.Add(Me.labelSymbolThita_Int2)
        Me.groupDesignTemperature.Controls.Add(Me.textRoom_T)
        Me.groupDesignTemperature.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDesignTemperature.Location = New System.Drawing.Point(9, 6)
        Me.groupDesignTemperature.Name = "groupDesignTemperature"
        Me.groupDesignTemperature.Size = New System.Drawing.Size(278, 132)
        Me.groupDesignTemperature.TabIndex = 150
        Me.groupDesignTemperature.TabStop = False
        Me.groupDesignTemperature.Text = "Θερμ.σχεδιασμού αέρα δωματίου το χειμώνα"
        '
        'picDesignTemp
        '
        Me.picDesignTemp.Location = New System.Drawing.Point(179, 16)
        Me.picDesignTemp.Name = "picDesignTemp"
        Me.picDesignTemp.Size = New System.Drawing.Size(97, 109)
        Me.picDesignTemp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDesignTemp.TabIndex = 141
        Me.picDesignTemp.TabStop = False
        '
        'labelUnitTemperature4
        '
        Me.labelUnitTemperature4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature4.Location = New System.Drawing.Point(144, 23)
        Me.labelUnitTemperature4.Name = "labelUnitTemperature4"
        Me.labelUnitTemperature4.Size = New System.Drawing.Size(29, 20)
        Me.labelUnitTemperature4.TabIndex = 70
        Me.labelUnitTemperature4.Text = "°C"
        Me.labelUnitTemperature4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolThita_Int2
        '
        Me.labelSymbolThita_Int2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThita_Int2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThita_Int2.Location = New System.Drawing.Point(8, 23)
        Me.labelSymbolThita_Int2.Name = "labelSymbolThita_Int2"
        Me.labelSymbolThita_Int2.Size = New System.Drawing.Size(55, 20)
        Me.labelSymbolThita_Int2.TabIndex = 69
        Me.labelSymbolThita_Int2.Text = "θint,i"
        Me.labelSymbolThita_Int2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textRoom_T
        '
        Me.textRoom_T.Location = New System.Drawing.Point(64, 23)
        Me.textRoom_T.Name = "textRoom_T"
        Me.textRoom_T.Size = New System.Drawing.Size(74, 20)
        Me.textRoom_T.TabIndex = 68
        Me.textRoom_T.Tag = "table=Room column=Thita_i"
        '
        'PanelDIN4701
        '
        Me.PanelDIN4701.Controls.Add(Me.groupInfiltrationLoss)
        Me.PanelDIN4701.Controls.Add(Me.groupIntermittentOperation2)
        Me.PanelDIN4701.Controls.Add(Me.groupIntermittentOperation1)
        Me.PanelDIN4701.Controls.Add(Me.groupRoomOrientation)
        Me.PanelDIN4701.Controls.Add(Me.groupDesignHeatloss2)
        Me.PanelDIN4701.Location = New System.Drawing.Point(2, 236)
        Me.PanelDIN4701.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.PanelDIN4701.Name = "PanelDIN4701"
        Me.PanelDIN4701.Size = New System.Drawing.Size(917, 382)
        Me.PanelDIN4701.TabIndex = 123
        '
        'groupInfiltrationLoss
        '
        Me.groupInfiltrationLoss.Controls.Add(Me.labelSymbol_Rk)
        Me.groupInfiltrationLoss.Controls.Add(Me.labelSymbol_Hk)
        Me.groupInfiltrationLoss.Controls.Add(Me.textDIN4701_RK)
        Me.groupInfiltrationLoss.Controls.Add(Me.labelRoom_RK)
        Me.groupInfiltrationLoss.Controls.Add(Me.textDIN4701_HK)
        Me.groupInfiltrationLoss.Controls.Add(Me.labelRoom_HK)
        Me.groupInfiltrationLoss.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupInfiltrationLoss.Location = New System.Drawing.Point(3, 177)
        Me.groupInfiltrationLoss.Name = "groupInfiltrationLoss"
        Me.groupInfiltrationLoss.Size = New System.Drawing.Size(361, 72)
        Me.groupInfiltrationLoss.TabIndex = 113
        Me.groupInfiltrationLoss.TabStop = False
        Me.groupInfiltrationLoss.Text = "Απώλειες από χαραμάδες"
        '
        'labelSymbol_Rk
        '
        Me.labelSymbol_Rk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol_Rk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol_Rk.Location = New System.Drawing.Point(226, 47)
        Me.labelSymbol_Rk.Name = "labelSymbol_Rk"
        Me.labelSymbol_Rk.Size = New System.Drawing.Size(55, 18)
        Me.labelSymbol_Rk.TabIndex = 135
        Me.labelSymbol_Rk.Text = "Rk"
        Me.labelSymbol_Rk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbol_Hk
        '
        Me.labelSymbol_Hk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol_Hk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol_Hk.Location = New System.Drawing.Point(226, 21)
        Me.labelSymbol_Hk.Name = "labelSymbol_Hk"
        Me.labelSymbol_Hk.Size = New System.Drawing.Size(55, 18)
        Me.labelSymbol_Hk.TabIndex = 134
        Me.labelSymbol_Hk.Text = "Hk"
        Me.labelSymbol_Hk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textDIN4701_RK
        '
        Me.textDIN4701_RK.Location = New System.Drawing.Point(287, 45)
        Me.textDIN4701_RK.Name = "textDIN4701_RK"
        Me.textDIN4701_RK.Size = New System.Drawing.Size(55, 20)
        Me.textDIN4701_RK.TabIndex = 51
        Me.textDIN4701_RK.Tag = "table=Room column=DIN4701_RK"
        '
        'labelRoom_RK
        '
        Me.labelRoom_RK.ForeColor = System.Drawing.Color.Black
        Me.labelRoom_RK.Location = New System.Drawing.Point(6, 46)
        Me.labelRoom_RK.Name = "labelRoom_RK"
        Me.labelRoom_RK.Size = New System.Drawing.Size(115, 20)
        Me.labelRoom_RK.TabIndex = 53
        Me.labelRoom_RK.Tag = "Rooms"
        Me.labelRoom_RK.Text = "Αριθμός R :"
        Me.labelRoom_RK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textDIN4701_HK
        '
        Me.textDIN4701_HK.Location = New System.Drawing.Point(287, 20)
        Me.textDIN4701_HK.Name = "textDIN4701_HK"
        Me.textDIN4701_HK.Size = New System.Drawing.Size(55, 20)
        Me.textDIN4701_HK.TabIndex = 50
        Me.textDIN4701_HK.Tag = "table=Room column=DIN4701_HK"
        '
        'labelRoom_HK
        '
        Me.labelRoom_HK.ForeColor = System.Drawing.Color.Black
        Me.labelRoom_HK.Location = New System.Drawing.Point(6, 21)
        Me.labelRoom_HK.Name = "labelRoom_HK"
        Me.labelRoom_HK.Size = New System.Drawing.Size(115, 20)
        Me.labelRoom_HK.TabIndex = 52
        Me.labelRoom_HK.Tag = "Rooms"
        Me.labelRoom_HK.Text = "Αριθμός Η :"
        Me.labelRoom_HK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupIntermittentOperation2
        '
        Me.groupIntermittentOperation2.Controls.Add(Me.labelMeanTransmittance)
        Me.groupIntermittentOperation2.Controls.Add(Me.labelIncrease2)
        Me.groupIntermittentOperation2.Controls.Add(Me.Label4)
        Me.groupIntermittentOperation2.Controls.Add(Me.Label3)
        Me.groupIntermittentOperation2.Controls.Add(Me.labelEnvelope)
        Me.groupIntermittentOperation2.Controls.Add(Me.Label6)
        Me.groupIntermittentOperation2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupIntermittentOperation2.Location = New System.Drawing.Point(3, 80)
        Me.groupIntermittentOperation2.Name = "groupIntermittentOperation2"
        Me.groupIntermittentOperation2.Size = New System.Drawing.Size(361, 91)
        Me.groupIntermittentOperation2.TabIndex = 111
        Me.groupIntermittentOperation2.TabStop = False
        Me.groupIntermittentOperation2.Text = "Διακοπτόμενη λειτουργία"
        '
        'labelMeanTransmittance
        '
        Me.labelMeanTransmittance.ForeColor = System.Drawing.Color.Black
        Me.labelMeanTransmittance.Location = New System.Drawing.Point(7, 40)
        Me.labelMeanTransmittance.Name = "labelMeanTransmittance"
        Me.labelMeanTransmittance.Size = New System.Drawing.Size(206, 18)
        Me.labelMeanTransmittance.TabIndex = 130
        Me.labelMeanTransmittance.Tag = "Rooms"
        Me.labelMeanTransmittance.Text = "Μέση U-τιμή δωματίου"
        Me.labelMeanTransmittance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelIncrease2
        '
        Me.labelIncrease2.ForeColor = System.Drawing.Color.Black
        Me.labelIncrease2.Location = New System.Drawing.Point(7, 60)
        Me.labelIncrease2.Name = "labelIncrease2"
        Me.labelIncrease2.Size = New System.Drawing.Size(206, 18)
        Me.labelIncrease2.TabIndex = 128
        Me.labelIncrease2.Tag = "Rooms"
        Me.labelIncrease2.Text = "Συντελεστής προσαύξησης"
        Me.labelIncrease2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(213, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 18)
        Me.Label4.TabIndex = 126
        Me.Label4.Tag = "table=Room column=DIN4701_D_factor  merge=D=@ %unit%"
        Me.Label4.Text = "D = .. W/(m2K)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(213, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 18)
        Me.Label3.TabIndex = 123
        Me.Label3.Tag = "table=Room column=Envelope merge=ΣAi=@ %unit%"
        Me.Label3.Text = "SumAi = ... m2"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelEnvelope
        '
        Me.labelEnvelope.ForeColor = System.Drawing.Color.Black
        Me.labelEnvelope.Location = New System.Drawing.Point(7, 20)
        Me.labelEnvelope.Name = "labelEnvelope"
        Me.labelEnvelope.Size = New System.Drawing.Size(206, 18)
        Me.labelEnvelope.TabIndex = 122
        Me.labelEnvelope.Tag = "Rooms"
        Me.labelEnvelope.Text = "Επιφάνεια δωματίου"
        Me.labelEnvelope.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(213, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 18)
        Me.Label6.TabIndex = 129
        Me.Label6.Tag = "table=Room column=DIN4701_ZD_calculated  merge=zD=@ %"
        Me.Label6.Text = "zD =..%"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupIntermittentOperation1
        '
        Me.groupIntermittentOperation1.Controls.Add(Me.labelSymbolPct)
        Me.groupIntermittentOperation1.Controls.Add(Me.labelSymbol_zD1)
        Me.groupIntermittentOperation1.Controls.Add(Me.textDIN4701_ZD_USER)
        Me.groupIntermittentOperation1.Controls.Add(Me.labelIncrease3)
        Me.groupIntermittentOperation1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupIntermittentOperation1.Location = New System.Drawing.Point(369, 3)
        Me.groupIntermittentOperation1.Name = "groupIntermittentOperation1"
        Me.groupIntermittentOperation1.Size = New System.Drawing.Size(361, 91)
        Me.groupIntermittentOperation1.TabIndex = 114
        Me.groupIntermittentOperation1.TabStop = False
        Me.groupIntermittentOperation1.Text = "Διακοπτόμενη λειτουργία"
        '
        'labelSymbolPct
        '
        Me.labelSymbolPct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolPct.Location = New System.Drawing.Point(325, 22)
        Me.labelSymbolPct.Name = "labelSymbolPct"
        Me.labelSymbolPct.Size = New System.Drawing.Size(22, 19)
        Me.labelSymbolPct.TabIndex = 134
        Me.labelSymbolPct.Text = "%"
        Me.labelSymbolPct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbol_zD1
        '
        Me.labelSymbol_zD1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbol_zD1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbol_zD1.Location = New System.Drawing.Point(201, 22)
        Me.labelSymbol_zD1.Name = "labelSymbol_zD1"
        Me.labelSymbol_zD1.Size = New System.Drawing.Size(55, 18)
        Me.labelSymbol_zD1.TabIndex = 133
        Me.labelSymbol_zD1.Text = "zD"
        Me.labelSymbol_zD1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textDIN4701_ZD_USER
        '
        Me.textDIN4701_ZD_USER.Location = New System.Drawing.Point(262, 20)
        Me.textDIN4701_ZD_USER.Name = "textDIN4701_ZD_USER"
        Me.textDIN4701_ZD_USER.Size = New System.Drawing.Size(55, 20)
        Me.textDIN4701_ZD_USER.TabIndex = 46
        Me.textDIN4701_ZD_USER.Tag = "table=Room column=DIN4701_ZD_USER"
        '
        'labelIncrease3
        '
        Me.labelIncrease3.ForeColor = System.Drawing.Color.Black
        Me.labelIncrease3.Location = New System.Drawing.Point(6, 21)
        Me.labelIncrease3.Name = "labelIncrease3"
        Me.labelIncrease3.Size = New System.Drawing.Size(189, 20)
        Me.labelIncrease3.TabIndex = 47
        Me.labelIncrease3.Tag = "Rooms"
        Me.labelIncrease3.Text = "Συντελεστής προσαύξησης"
        Me.labelIncrease3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupRoomOrientation
        '
        Me.groupRoomOrientation.Controls.Add(Me.labelDIN4701_ZH)
        Me.groupRoomOrientation.Controls.Add(Me.cbOrienID)
        Me.groupRoomOrientation.Controls.Add(Me.labelIncrease1)
        Me.groupRoomOrientation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupRoomOrientation.Location = New System.Drawing.Point(3, 3)
        Me.groupRoomOrientation.Name = "groupRoomOrientation"
        Me.groupRoomOrientation.Size = New System.Drawing.Size(361, 70)
        Me.groupRoomOrientation.TabIndex = 112
        Me.groupRoomOrientation.TabStop = False
        Me.groupRoomOrientation.Text = "Προσανατολισμός δωματίου"
        '
        'labelDIN4701_ZH
        '
        Me.labelDIN4701_ZH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelDIN4701_ZH.ForeColor = System.Drawing.Color.Blue
        Me.labelDIN4701_ZH.Location = New System.Drawing.Point(213, 45)
        Me.labelDIN4701_ZH.Name = "labelDIN4701_ZH"
        Me.labelDIN4701_ZH.Size = New System.Drawing.Size(136, 18)
        Me.labelDIN4701_ZH.TabIndex = 96
        Me.labelDIN4701_ZH.Tag = "table=Room column=DIN4701_ZH merge=zH=@ %"
        Me.labelDIN4701_ZH.Text = "zH =....%"
        Me.labelDIN4701_ZH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbOrienID
        '
        Me.cbOrienID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOrienID.FormattingEnabled = True
        Me.cbOrienID.Location = New System.Drawing.Point(6, 18)
        Me.cbOrienID.Name = "cbOrienID"
        Me.cbOrienID.Size = New System.Drawing.Size(343, 21)
        Me.cbOrienID.TabIndex = 93
        Me.cbOrienID.Tag = "table=Room column=ArchRoom.Orientation"
        '
        'labelIncrease1
        '
        Me.labelIncrease1.ForeColor = System.Drawing.Color.Black
        Me.labelIncrease1.Location = New System.Drawing.Point(8, 45)
        Me.labelIncrease1.Name = "labelIncrease1"
        Me.labelIncrease1.Size = New System.Drawing.Size(205, 18)
        Me.labelIncrease1.TabIndex = 94
        Me.labelIncrease1.Tag = "Rooms"
        Me.labelIncrease1.Text = "Συντελεστής προσαύξησης"
        Me.labelIncrease1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupDesignHeatloss2
        '
        Me.groupDesignHeatloss2.Controls.Add(Me.Label22)
        Me.groupDesignHeatloss2.Controls.Add(Me.Label17)
        Me.groupDesignHeatloss2.Controls.Add(Me.Label19)
        Me.groupDesignHeatloss2.Controls.Add(Me.Label20)
        Me.groupDesignHeatloss2.Controls.Add(Me.Label21)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelSymbolLine2)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelSymbolLine1)
        Me.groupDesignHeatloss2.Controls.Add(Me.label_Q_V)
        Me.groupDesignHeatloss2.Controls.Add(Me.label_DIN4701_Q_LEAKAGE)
        Me.groupDesignHeatloss2.Controls.Add(Me.label_QN)
        Me.groupDesignHeatloss2.Controls.Add(Me.label_Q_WALL)
        Me.groupDesignHeatloss2.Controls.Add(Me.label_QZ)
        Me.groupDesignHeatloss2.Controls.Add(Me.label_DIN4701_Q0)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelInfiltration)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelSymbolSum2)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelSymbolSum1)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelTotal)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelVentilation2)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelTransferTotal)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelIncreases)
        Me.groupDesignHeatloss2.Controls.Add(Me.labelTransmission1)
        Me.groupDesignHeatloss2.Controls.Add(Me.Label18)
        Me.groupDesignHeatloss2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDesignHeatloss2.Location = New System.Drawing.Point(369, 139)
        Me.groupDesignHeatloss2.Name = "groupDesignHeatloss2"
        Me.groupDesignHeatloss2.Size = New System.Drawing.Size(479, 224)
        Me.groupDesignHeatloss2.TabIndex = 110
        Me.groupDesignHeatloss2.TabStop = False
        Me.groupDesignHeatloss2.Text = "Θερμικές απώλειες δωματίου"
        '
        'Label22
        '
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label22.Location = New System.Drawing.Point(215, 186)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(230, 2)
        Me.Label22.TabIndex = 161
        Me.Label22.Tag = " "
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(10, 193)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(144, 18)
        Me.Label17.TabIndex = 160
        Me.Label17.Tag = "Rooms"
        Me.Label17.Text = "Θερμικό φορτίο δωματίου"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(433, 167)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(12, 13)
        Me.Label19.TabIndex = 158
        Me.Label19.Text = "x"
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(10, 167)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(138, 18)
        Me.Label20.TabIndex = 157
        Me.Label20.Tag = "Rooms"
        Me.Label20.Text = "Συντελεστής διόρθωσης"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(271, 164)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(147, 18)
        Me.Label21.TabIndex = 156
        Me.Label21.Tag = "table=Settings column=CorrectionFactor merge=cf =  @"
        Me.Label21.Text = "cf=..."
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolLine2
        '
        Me.labelSymbolLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labelSymbolLine2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labelSymbolLine2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolLine2.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelSymbolLine2.Location = New System.Drawing.Point(222, 136)
        Me.labelSymbolLine2.Name = "labelSymbolLine2"
        Me.labelSymbolLine2.Size = New System.Drawing.Size(230, 2)
        Me.labelSymbolLine2.TabIndex = 148
        Me.labelSymbolLine2.Tag = " "
        Me.labelSymbolLine2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolLine1
        '
        Me.labelSymbolLine1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labelSymbolLine1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labelSymbolLine1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolLine1.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelSymbolLine1.Location = New System.Drawing.Point(222, 65)
        Me.labelSymbolLine1.Name = "labelSymbolLine1"
        Me.labelSymbolLine1.Size = New System.Drawing.Size(230, 2)
        Me.labelSymbolLine1.TabIndex = 148
        Me.labelSymbolLine1.Tag = " "
        Me.labelSymbolLine1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_Q_V
        '
        Me.label_Q_V.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_Q_V.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_Q_V.Location = New System.Drawing.Point(271, 110)
        Me.label_Q_V.Name = "label_Q_V"
        Me.label_Q_V.Size = New System.Drawing.Size(144, 18)
        Me.label_Q_V.TabIndex = 118
        Me.label_Q_V.Tag = "table=Room column=DIN4701_QV merge=Qair = @ %unit%"
        Me.label_Q_V.Text = "Q_V"
        Me.label_Q_V.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_DIN4701_Q_LEAKAGE
        '
        Me.label_DIN4701_Q_LEAKAGE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_DIN4701_Q_LEAKAGE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_DIN4701_Q_LEAKAGE.Location = New System.Drawing.Point(271, 90)
        Me.label_DIN4701_Q_LEAKAGE.Name = "label_DIN4701_Q_LEAKAGE"
        Me.label_DIN4701_Q_LEAKAGE.Size = New System.Drawing.Size(144, 18)
        Me.label_DIN4701_Q_LEAKAGE.TabIndex = 117
        Me.label_DIN4701_Q_LEAKAGE.Tag = "table=Room column=DIN4701_QINF merge=Ql = @ %unit%"
        Me.label_DIN4701_Q_LEAKAGE.Text = "Ql"
        Me.label_DIN4701_Q_LEAKAGE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_QN
        '
        Me.label_QN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_QN.Location = New System.Drawing.Point(215, 140)
        Me.label_QN.Name = "label_QN"
        Me.label_QN.Size = New System.Drawing.Size(201, 18)
        Me.label_QN.TabIndex = 116
        Me.label_QN.Tag = "table=Room column=QN_4701 merge=Qo+Ql+Qair = @ %unit%"
        Me.label_QN.Text = "QN"
        Me.label_QN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_Q_WALL
        '
        Me.label_Q_WALL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_Q_WALL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_Q_WALL.Location = New System.Drawing.Point(271, 70)
        Me.label_Q_WALL.Name = "label_Q_WALL"
        Me.label_Q_WALL.Size = New System.Drawing.Size(144, 18)
        Me.label_Q_WALL.TabIndex = 115
        Me.label_Q_WALL.Tag = "table=Room column=DIN4701_QT merge=Qt = @ %unit%"
        Me.label_Q_WALL.Text = "Qt"
        Me.label_Q_WALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_QZ
        '
        Me.label_QZ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_QZ.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_QZ.Location = New System.Drawing.Point(271, 40)
        Me.label_QZ.Name = "label_QZ"
        Me.label_QZ.Size = New System.Drawing.Size(144, 18)
        Me.label_QZ.TabIndex = 114
        Me.label_QZ.Tag = "table=Room column=DIN4701_QZ merge=Qz = @ %unit%"
        Me.label_QZ.Text = "QZ"
        Me.label_QZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_DIN4701_Q0
        '
        Me.label_DIN4701_Q0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_DIN4701_Q0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_DIN4701_Q0.Location = New System.Drawing.Point(271, 20)
        Me.label_DIN4701_Q0.Name = "label_DIN4701_Q0"
        Me.label_DIN4701_Q0.Size = New System.Drawing.Size(144, 18)
        Me.label_DIN4701_Q0.TabIndex = 113
        Me.label_DIN4701_Q0.Tag = "table=Room column=DIN4701_Q0 merge=Qo = @ %unit%"
        Me.label_DIN4701_Q0.Text = "Q0"
        Me.label_DIN4701_Q0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelInfiltration
        '
        Me.labelInfiltration.ForeColor = System.Drawing.Color.Black
        Me.labelInfiltration.Location = New System.Drawing.Point(10, 90)
        Me.labelInfiltration.Name = "labelInfiltration"
        Me.labelInfiltration.Size = New System.Drawing.Size(141, 20)
        Me.labelInfiltration.TabIndex = 107
        Me.labelInfiltration.Tag = "Rooms"
        Me.labelInfiltration.Text = "Χαραμάδες"
        Me.labelInfiltration.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolSum2
        '
        Me.labelSymbolSum2.AutoSize = True
        Me.labelSymbolSum2.Location = New System.Drawing.Point(422, 42)
        Me.labelSymbolSum2.Name = "labelSymbolSum2"
        Me.labelSymbolSum2.Size = New System.Drawing.Size(13, 13)
        Me.labelSymbolSum2.TabIndex = 112
        Me.labelSymbolSum2.Text = "+"
        '
        'labelSymbolSum1
        '
        Me.labelSymbolSum1.AutoSize = True
        Me.labelSymbolSum1.Location = New System.Drawing.Point(422, 112)
        Me.labelSymbolSum1.Name = "labelSymbolSum1"
        Me.labelSymbolSum1.Size = New System.Drawing.Size(13, 13)
        Me.labelSymbolSum1.TabIndex = 111
        Me.labelSymbolSum1.Text = "+"
        '
        'labelTotal
        '
        Me.labelTotal.ForeColor = System.Drawing.Color.Black
        Me.labelTotal.Location = New System.Drawing.Point(10, 140)
        Me.labelTotal.Name = "labelTotal"
        Me.labelTotal.Size = New System.Drawing.Size(141, 20)
        Me.labelTotal.TabIndex = 110
        Me.labelTotal.Tag = "Rooms"
        Me.labelTotal.Text = "Συνολο"
        Me.labelTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelVentilation2
        '
        Me.labelVentilation2.ForeColor = System.Drawing.Color.Black
        Me.labelVentilation2.Location = New System.Drawing.Point(10, 110)
        Me.labelVentilation2.Name = "labelVentilation2"
        Me.labelVentilation2.Size = New System.Drawing.Size(141, 20)
        Me.labelVentilation2.TabIndex = 109
        Me.labelVentilation2.Tag = "Rooms"
        Me.labelVentilation2.Text = "Αερισμού "
        Me.labelVentilation2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelTransferTotal
        '
        Me.labelTransferTotal.ForeColor = System.Drawing.Color.Black
        Me.labelTransferTotal.Location = New System.Drawing.Point(10, 70)
        Me.labelTransferTotal.Name = "labelTransferTotal"
        Me.labelTransferTotal.Size = New System.Drawing.Size(141, 20)
        Me.labelTransferTotal.TabIndex = 108
        Me.labelTransferTotal.Tag = "Rooms"
        Me.labelTransferTotal.Text = "Μεταφοράς "
        Me.labelTransferTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelIncreases
        '
        Me.labelIncreases.ForeColor = System.Drawing.Color.Black
        Me.labelIncreases.Location = New System.Drawing.Point(10, 40)
        Me.labelIncreases.Name = "labelIncreases"
        Me.labelIncreases.Size = New System.Drawing.Size(141, 20)
        Me.labelIncreases.TabIndex = 106
        Me.labelIncreases.Tag = "Rooms"
        Me.labelIncreases.Text = "Προσαυξήσεις"
        Me.labelIncreases.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelTransmission1
        '
        Me.labelTransmission1.ForeColor = System.Drawing.Color.Black
        Me.labelTransmission1.Location = New System.Drawing.Point(10, 19)
        Me.labelTransmission1.Name = "labelTransmission1"
        Me.labelTransmission1.Size = New System.Drawing.Size(141, 20)
        Me.labelTransmission1.TabIndex = 105
        Me.labelTransmission1.Tag = "Rooms"
        Me.labelTransmission1.Text = "Μεταφοράς"
        Me.labelTransmission1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(215, 190)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(233, 18)
        Me.Label18.TabIndex = 159
        Me.Label18.Tag = "table=Room column=QN_calculated merge=QN = cf*(Qo+Ql+Qair) = @ %unit%"
        Me.Label18.Text = "QN = cf*(Qo + Ql + Qair) "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PanelEN12831
        '
        Me.PanelEN12831.Controls.Add(Me.groupDesignTransmissionHeatloss)
        Me.PanelEN12831.Controls.Add(Me.groupDesignHeatloss)
        Me.PanelEN12831.Location = New System.Drawing.Point(2, 236)
        Me.PanelEN12831.Name = "PanelEN12831"
        Me.PanelEN12831.Size = New System.Drawing.Size(673, 350)
        Me.PanelEN12831.TabIndex = 121
        '
        'groupDesignTransmissionHeatloss
        '
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.labelSymbolLine3)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.label_EN12831_H_T_i)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.label_EN12831_H_T_i_j)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.label_EN12831_H_T_i_g)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.label_EN12831_H_T_i_u_e)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.labelSymbolSum3)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.label_EN12831_H_T_i_e)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.labelTransmissionHeatlossCoefficient)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.labelToANeighbouringHeatedSpace)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.labelToSteadyStateGround)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.labelToTheExteriorThroughTheUnheatedSpace)
        Me.groupDesignTransmissionHeatloss.Controls.Add(Me.labelToTheExteriorThroughTheBuildingEnvelope)
        Me.groupDesignTransmissionHeatloss.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDesignTransmissionHeatloss.Location = New System.Drawing.Point(6, 4)
        Me.groupDesignTransmissionHeatloss.Name = "groupDesignTransmissionHeatloss"
        Me.groupDesignTransmissionHeatloss.Size = New System.Drawing.Size(634, 160)
        Me.groupDesignTransmissionHeatloss.TabIndex = 64
        Me.groupDesignTransmissionHeatloss.TabStop = False
        Me.groupDesignTransmissionHeatloss.Text = "Συντελεστές μετάδοσης θερμότητας από μεταφορά (EN 12831.7.1)"
        '
        'labelSymbolLine3
        '
        Me.labelSymbolLine3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labelSymbolLine3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labelSymbolLine3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolLine3.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelSymbolLine3.Location = New System.Drawing.Point(398, 126)
        Me.labelSymbolLine3.Name = "labelSymbolLine3"
        Me.labelSymbolLine3.Size = New System.Drawing.Size(230, 2)
        Me.labelSymbolLine3.TabIndex = 149
        Me.labelSymbolLine3.Tag = " "
        Me.labelSymbolLine3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_EN12831_H_T_i
        '
        Me.label_EN12831_H_T_i.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_H_T_i.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_H_T_i.Location = New System.Drawing.Point(404, 132)
        Me.label_EN12831_H_T_i.Name = "label_EN12831_H_T_i"
        Me.label_EN12831_H_T_i.Size = New System.Drawing.Size(206, 18)
        Me.label_EN12831_H_T_i.TabIndex = 103
        Me.label_EN12831_H_T_i.Tag = "table=Room column=HTi merge=H,T,i = @ %unit%"
        Me.label_EN12831_H_T_i.Text = "H,T,i = ...."
        Me.label_EN12831_H_T_i.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_EN12831_H_T_i_j
        '
        Me.label_EN12831_H_T_i_j.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_H_T_i_j.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_H_T_i_j.Location = New System.Drawing.Point(404, 104)
        Me.label_EN12831_H_T_i_j.Name = "label_EN12831_H_T_i_j"
        Me.label_EN12831_H_T_i_j.Size = New System.Drawing.Size(206, 18)
        Me.label_EN12831_H_T_i_j.TabIndex = 102
        Me.label_EN12831_H_T_i_j.Tag = "table=Room column=HTij merge=H,T,ij = @ %unit%"
        Me.label_EN12831_H_T_i_j.Text = "H,T,ij = ...."
        Me.label_EN12831_H_T_i_j.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_EN12831_H_T_i_g
        '
        Me.label_EN12831_H_T_i_g.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_H_T_i_g.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_H_T_i_g.Location = New System.Drawing.Point(404, 76)
        Me.label_EN12831_H_T_i_g.Name = "label_EN12831_H_T_i_g"
        Me.label_EN12831_H_T_i_g.Size = New System.Drawing.Size(206, 18)
        Me.label_EN12831_H_T_i_g.TabIndex = 101
        Me.label_EN12831_H_T_i_g.Tag = "table=Room column=HTig  merge=H,T,ig = @ %unit%"
        Me.label_EN12831_H_T_i_g.Text = "H,T,ig = ...."
        Me.label_EN12831_H_T_i_g.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_EN12831_H_T_i_u_e
        '
        Me.label_EN12831_H_T_i_u_e.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_H_T_i_u_e.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_H_T_i_u_e.Location = New System.Drawing.Point(404, 48)
        Me.label_EN12831_H_T_i_u_e.Name = "label_EN12831_H_T_i_u_e"
        Me.label_EN12831_H_T_i_u_e.Size = New System.Drawing.Size(206, 18)
        Me.label_EN12831_H_T_i_u_e.TabIndex = 100
        Me.label_EN12831_H_T_i_u_e.Tag = "table=Room column=HTiue merge=H,T,iue = @ %unit%"
        Me.label_EN12831_H_T_i_u_e.Text = "H,T,iue = ..."
        Me.label_EN12831_H_T_i_u_e.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolSum3
        '
        Me.labelSymbolSum3.AutoSize = True
        Me.labelSymbolSum3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolSum3.Location = New System.Drawing.Point(615, 107)
        Me.labelSymbolSum3.Name = "labelSymbolSum3"
        Me.labelSymbolSum3.Size = New System.Drawing.Size(13, 13)
        Me.labelSymbolSum3.TabIndex = 83
        Me.labelSymbolSum3.Text = "+"
        '
        'label_EN12831_H_T_i_e
        '
        Me.label_EN12831_H_T_i_e.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_H_T_i_e.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_H_T_i_e.Location = New System.Drawing.Point(404, 20)
        Me.label_EN12831_H_T_i_e.Name = "label_EN12831_H_T_i_e"
        Me.label_EN12831_H_T_i_e.Size = New System.Drawing.Size(206, 18)
        Me.label_EN12831_H_T_i_e.TabIndex = 99
        Me.label_EN12831_H_T_i_e.Tag = "table=Room column=HTie merge=H,T,ie = @ %unit%"
        Me.label_EN12831_H_T_i_e.Text = "H,T,ie = ..."
        Me.label_EN12831_H_T_i_e.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelTransmissionHeatlossCoefficient
        '
        Me.labelTransmissionHeatlossCoefficient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelTransmissionHeatlossCoefficient.Location = New System.Drawing.Point(6, 131)
        Me.labelTransmissionHeatlossCoefficient.Name = "labelTransmissionHeatlossCoefficient"
        Me.labelTransmissionHeatlossCoefficient.Size = New System.Drawing.Size(392, 20)
        Me.labelTransmissionHeatlossCoefficient.TabIndex = 76
        Me.labelTransmissionHeatlossCoefficient.Tag = "Rooms"
        Me.labelTransmissionHeatlossCoefficient.Text = "Συντελεστής θερμικών απωλειών από μεταφορά"
        Me.labelTransmissionHeatlossCoefficient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelToANeighbouringHeatedSpace
        '
        Me.labelToANeighbouringHeatedSpace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelToANeighbouringHeatedSpace.Location = New System.Drawing.Point(6, 103)
        Me.labelToANeighbouringHeatedSpace.Name = "labelToANeighbouringHeatedSpace"
        Me.labelToANeighbouringHeatedSpace.Size = New System.Drawing.Size(392, 20)
        Me.labelToANeighbouringHeatedSpace.TabIndex = 74
        Me.labelToANeighbouringHeatedSpace.Tag = "Rooms"
        Me.labelToANeighbouringHeatedSpace.Text = "Στο θερμαινόμενο γειτονικό χώρο (j) "
        Me.labelToANeighbouringHeatedSpace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelToSteadyStateGround
        '
        Me.labelToSteadyStateGround.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelToSteadyStateGround.Location = New System.Drawing.Point(6, 75)
        Me.labelToSteadyStateGround.Name = "labelToSteadyStateGround"
        Me.labelToSteadyStateGround.Size = New System.Drawing.Size(392, 20)
        Me.labelToSteadyStateGround.TabIndex = 72
        Me.labelToSteadyStateGround.Tag = "Rooms"
        Me.labelToSteadyStateGround.Text = "Στο έδαφος (g)"
        Me.labelToSteadyStateGround.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelToTheExteriorThroughTheUnheatedSpace
        '
        Me.labelToTheExteriorThroughTheUnheatedSpace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelToTheExteriorThroughTheUnheatedSpace.Location = New System.Drawing.Point(6, 47)
        Me.labelToTheExteriorThroughTheUnheatedSpace.Name = "labelToTheExteriorThroughTheUnheatedSpace"
        Me.labelToTheExteriorThroughTheUnheatedSpace.Size = New System.Drawing.Size(392, 20)
        Me.labelToTheExteriorThroughTheUnheatedSpace.TabIndex = 70
        Me.labelToTheExteriorThroughTheUnheatedSpace.Tag = "Rooms"
        Me.labelToTheExteriorThroughTheUnheatedSpace.Text = "lΣτο εξωτερικό (e) μέσω μη θερμαινόμενου χώρου (u)"
        Me.labelToTheExteriorThroughTheUnheatedSpace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelToTheExteriorThroughTheBuildingEnvelope
        '
        Me.labelToTheExteriorThroughTheBuildingEnvelope.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelToTheExteriorThroughTheBuildingEnvelope.Location = New System.Drawing.Point(6, 19)
        Me.labelToTheExteriorThroughTheBuildingEnvelope.Name = "labelToTheExteriorThroughTheBuildingEnvelope"
        Me.labelToTheExteriorThroughTheBuildingEnvelope.Size = New System.Drawing.Size(392, 20)
        Me.labelToTheExteriorThroughTheBuildingEnvelope.TabIndex = 68
        Me.labelToTheExteriorThroughTheBuildingEnvelope.Tag = "Rooms"
        Me.labelToTheExteriorThroughTheBuildingEnvelope.Text = "Στο εξωτερικό (e) διά του περιβλήματος"
        Me.labelToTheExteriorThroughTheBuildingEnvelope.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupDesignHeatloss
        '
        Me.groupDesignHeatloss.Controls.Add(Me.Label16)
        Me.groupDesignHeatloss.Controls.Add(Me.Label15)
        Me.groupDesignHeatloss.Controls.Add(Me.Label13)
        Me.groupDesignHeatloss.Controls.Add(Me.Label14)
        Me.groupDesignHeatloss.Controls.Add(Me.Label12)
        Me.groupDesignHeatloss.Controls.Add(Me.Label10)
        Me.groupDesignHeatloss.Controls.Add(Me.labelSymbolLine4)
        Me.groupDesignHeatloss.Controls.Add(Me.label_EN12831_PHI_HL)
        Me.groupDesignHeatloss.Controls.Add(Me.labelSymbolSum4)
        Me.groupDesignHeatloss.Controls.Add(Me.label_EN12831_PHI_RH)
        Me.groupDesignHeatloss.Controls.Add(Me.label_EN12831_PHI_V)
        Me.groupDesignHeatloss.Controls.Add(Me.Label1)
        Me.groupDesignHeatloss.Controls.Add(Me.labelSum)
        Me.groupDesignHeatloss.Controls.Add(Me.labelReheat)
        Me.groupDesignHeatloss.Controls.Add(Me.labelTransmission2)
        Me.groupDesignHeatloss.Controls.Add(Me.labelVentilation)
        Me.groupDesignHeatloss.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDesignHeatloss.Location = New System.Drawing.Point(3, 170)
        Me.groupDesignHeatloss.Name = "groupDesignHeatloss"
        Me.groupDesignHeatloss.Size = New System.Drawing.Size(634, 168)
        Me.groupDesignHeatloss.TabIndex = 65
        Me.groupDesignHeatloss.TabStop = False
        Me.groupDesignHeatloss.Text = "Θερμικό φορτίο δωματίου από υπολογισμό (EN 12831.8)"
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(9, 141)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(284, 18)
        Me.Label16.TabIndex = 155
        Me.Label16.Tag = "Rooms"
        Me.Label16.Text = "Θερμικό φορτίο δωματίου"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(296, 141)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(314, 18)
        Me.Label15.TabIndex = 154
        Me.Label15.Tag = "table=Room column=QN_calculated merge=Φ,HL,i = cf*(Φ,T,i+Φ,V,i+Φ,RH,i) = @ %unit" & _
            "%"
        Me.Label15.Text = "Φ,HL,i = cf*(Φ,T,i+Φ,V,i+Φ,RH,i)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label13.Location = New System.Drawing.Point(398, 135)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(230, 2)
        Me.Label13.TabIndex = 153
        Me.Label13.Tag = " "
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(615, 116)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(12, 13)
        Me.Label14.TabIndex = 152
        Me.Label14.Text = "x"
        '
        'Label12
        '
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(9, 114)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(284, 18)
        Me.Label12.TabIndex = 151
        Me.Label12.Tag = "Rooms"
        Me.Label12.Text = "Συντελεστής διόρθωσης"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(296, 114)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(314, 18)
        Me.Label10.TabIndex = 150
        Me.Label10.Tag = "table=Settings column=CorrectionFactor merge=cf =  @"
        Me.Label10.Text = "cf=..."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolLine4
        '
        Me.labelSymbolLine4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labelSymbolLine4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labelSymbolLine4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolLine4.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelSymbolLine4.Location = New System.Drawing.Point(399, 92)
        Me.labelSymbolLine4.Name = "labelSymbolLine4"
        Me.labelSymbolLine4.Size = New System.Drawing.Size(230, 2)
        Me.labelSymbolLine4.TabIndex = 149
        Me.labelSymbolLine4.Tag = " "
        Me.labelSymbolLine4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_EN12831_PHI_HL
        '
        Me.label_EN12831_PHI_HL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_PHI_HL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_PHI_HL.Location = New System.Drawing.Point(296, 94)
        Me.label_EN12831_PHI_HL.Name = "label_EN12831_PHI_HL"
        Me.label_EN12831_PHI_HL.Size = New System.Drawing.Size(314, 18)
        Me.label_EN12831_PHI_HL.TabIndex = 107
        Me.label_EN12831_PHI_HL.Tag = "table=Room column=PhiHLi merge= Φ,T,i+Φ,V,i+Φ,RH,i = @ %unit%"
        Me.label_EN12831_PHI_HL.Text = " Φ,T,i+Φ,V,i+Φ,RH,i"
        Me.label_EN12831_PHI_HL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSymbolSum4
        '
        Me.labelSymbolSum4.AutoSize = True
        Me.labelSymbolSum4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolSum4.Location = New System.Drawing.Point(616, 72)
        Me.labelSymbolSum4.Name = "labelSymbolSum4"
        Me.labelSymbolSum4.Size = New System.Drawing.Size(13, 13)
        Me.labelSymbolSum4.TabIndex = 83
        Me.labelSymbolSum4.Text = "+"
        '
        'label_EN12831_PHI_RH
        '
        Me.label_EN12831_PHI_RH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_PHI_RH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_PHI_RH.Location = New System.Drawing.Point(296, 66)
        Me.label_EN12831_PHI_RH.Name = "label_EN12831_PHI_RH"
        Me.label_EN12831_PHI_RH.Size = New System.Drawing.Size(314, 18)
        Me.label_EN12831_PHI_RH.TabIndex = 106
        Me.label_EN12831_PHI_RH.Tag = "table=Room column=PhiRHi merge=Φ,RH,i = f,RH·Af = @ %unit%"
        Me.label_EN12831_PHI_RH.Text = "Φ,RH,i = f,RH · Ai = ..."
        Me.label_EN12831_PHI_RH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label_EN12831_PHI_V
        '
        Me.label_EN12831_PHI_V.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.label_EN12831_PHI_V.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label_EN12831_PHI_V.Location = New System.Drawing.Point(296, 42)
        Me.label_EN12831_PHI_V.Name = "label_EN12831_PHI_V"
        Me.label_EN12831_PHI_V.Size = New System.Drawing.Size(314, 18)
        Me.label_EN12831_PHI_V.TabIndex = 105
        Me.label_EN12831_PHI_V.Tag = "table=Room column=PhiVI merge=Φ,V,i = H,V,i·(θint,i-θe) = @ %unit%"
        Me.label_EN12831_PHI_V.Text = "Φ,V,i = H,V,i · (θint,i - θe) = ...."
        Me.label_EN12831_PHI_V.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(296, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(314, 18)
        Me.Label1.TabIndex = 104
        Me.Label1.Tag = "table=Room column=PhiTI merge=Φ,T,i = H,T,i·(θint,i-θe) = @ %unit%"
        Me.Label1.Text = "Φ,T,i = H,T,i · (θint,i - θe) = ..."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSum
        '
        Me.labelSum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSum.Location = New System.Drawing.Point(6, 93)
        Me.labelSum.Name = "labelSum"
        Me.labelSum.Size = New System.Drawing.Size(284, 18)
        Me.labelSum.TabIndex = 76
        Me.labelSum.Tag = "Rooms"
        Me.labelSum.Text = "Σύνολο"
        Me.labelSum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelReheat
        '
        Me.labelReheat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelReheat.Location = New System.Drawing.Point(6, 66)
        Me.labelReheat.Name = "labelReheat"
        Me.labelReheat.Size = New System.Drawing.Size(284, 18)
        Me.labelReheat.TabIndex = 72
        Me.labelReheat.Tag = "Rooms"
        Me.labelReheat.Text = "Ικανότητα αναθέρμανσης"
        Me.labelReheat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelTransmission2
        '
        Me.labelTransmission2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelTransmission2.Location = New System.Drawing.Point(6, 18)
        Me.labelTransmission2.Name = "labelTransmission2"
        Me.labelTransmission2.Size = New System.Drawing.Size(284, 18)
        Me.labelTransmission2.TabIndex = 68
        Me.labelTransmission2.Tag = "Rooms"
        Me.labelTransmission2.Text = "Θερμικές απώλειες από μεταφορά"
        Me.labelTransmission2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelVentilation
        '
        Me.labelVentilation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelVentilation.Location = New System.Drawing.Point(6, 42)
        Me.labelVentilation.Name = "labelVentilation"
        Me.labelVentilation.Size = New System.Drawing.Size(284, 18)
        Me.labelVentilation.TabIndex = 70
        Me.labelVentilation.Tag = "Rooms"
        Me.labelVentilation.Text = "Θερμικές απώλειες από αερισμό"
        Me.labelVentilation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbcRoomHeatLoad
        '
        Me.tbcRoomHeatLoad.Controls.Add(Me.tabVentilation)
        Me.tbcRoomHeatLoad.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbcRoomHeatLoad.Controls.Add(Me.tabSurfacesAndThermalBridges)
        Me.tbcRoomHeatLoad.Controls.Add(Me.tabHeatLoad)
        Me.tbcRoomHeatLoad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcRoomHeatLoad.Location = New System.Drawing.Point(0, 0)
        Me.tbcRoomHeatLoad.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tbcRoomHeatLoad.Name = "tbcRoomHeatLoad"
        Me.tbcRoomHeatLoad.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbcRoomHeatLoad.Size = New System.Drawing.Size(1737, 1203)
        Me.tbcRoomHeatLoad.TabIndex = 149
        UltraTab1.TabPage = Me.tabSurfacesAndThermalBridges
        UltraTab1.Text = "Κέλυφος και θερμογέφυρες"
        UltraTab2.TabPage = Me.tabVentilation
        UltraTab2.Text = "Αερισμός"
        UltraTab4.TabPage = Me.tabHeatLoad
        UltraTab4.Text = "Θερμικό φορτίο"
        Me.tbcRoomHeatLoad.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab4})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1733, 1177)
        '
        'pnlRoom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbcRoomHeatLoad)
        Me.Name = "pnlRoom"
        Me.Size = New System.Drawing.Size(1737, 1203)
        Me.tabSurfacesAndThermalBridges.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabVentilation.ResumeLayout(False)
        Me.groupDesignHeatLossesCoefficient.ResumeLayout(False)
        Me.groupInfiltrationAirFlowRate.ResumeLayout(False)
        Me.groupHygieneAirFlowRate.ResumeLayout(False)
        Me.groupRoomNaturalAirFlowRate.ResumeLayout(False)
        Me.groupMechanicalAirFlowRate.ResumeLayout(False)
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupRoomVentilation.ResumeLayout(False)
        Me.groupRoomMechanicalAirFlowRate.ResumeLayout(False)
        Me.tabHeatLoad.ResumeLayout(False)
        Me.PanelQNMode_byuser.ResumeLayout(False)
        Me.GroupBoxQNModeByUser.ResumeLayout(False)
        Me.PanelDesignTemperature.ResumeLayout(False)
        Me.GroupRoomGeometry.ResumeLayout(False)
        Me.GroupRoomGeometry.PerformLayout()
        Me.groupAirChanges.ResumeLayout(False)
        CType(Me.picAirChanges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textRoom_N, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupDesignTemperature.ResumeLayout(False)
        CType(Me.picDesignTemp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textRoom_T, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDIN4701.ResumeLayout(False)
        Me.groupInfiltrationLoss.ResumeLayout(False)
        CType(Me.textDIN4701_RK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textDIN4701_HK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupIntermittentOperation2.ResumeLayout(False)
        Me.groupIntermittentOperation1.ResumeLayout(False)
        CType(Me.textDIN4701_ZD_USER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupRoomOrientation.ResumeLayout(False)
        Me.groupDesignHeatloss2.ResumeLayout(False)
        Me.groupDesignHeatloss2.PerformLayout()
        Me.PanelEN12831.ResumeLayout(False)
        Me.groupDesignTransmissionHeatloss.ResumeLayout(False)
        Me.groupDesignTransmissionHeatloss.PerformLayout()
        Me.groupDesignHeatloss.ResumeLayout(False)
        Me.groupDesignHeatloss.PerformLayout()
        CType(Me.tbcRoomHeatLoad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcRoomHeatLoad.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
