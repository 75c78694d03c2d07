Namespace UI.CoolingLoad
Partial Class pnlZonePsychrometry
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TabGroupLoads As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim tabGroupRoomData As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim tabGroupOA As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim tabGroupSA As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim tabGroupSFan As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim tabGroupRFan As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim tabGroupCoil As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim tabGroupDucts As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.tabLoads = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupReheat = New System.Windows.Forms.GroupBox()
        Me.pnlReatCoilDT = New System.Windows.Forms.Panel()
        Me.LabelReheatAsPercent = New System.Windows.Forms.Label()
        Me.LabelUnitPercent7 = New System.Windows.Forms.Label()
        Me.NumericUpDown12 = New System.Windows.Forms.NumericUpDown()
        Me.LabelReheatDT = New System.Windows.Forms.Label()
        Me.LabelUnitTemperature7 = New System.Windows.Forms.Label()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.CheckReheatCoil = New System.Windows.Forms.CheckBox()
        Me.LabelWarningMakeReheat = New System.Windows.Forms.Label()
        Me.GroupSummerLoad = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelSHF = New System.Windows.Forms.Label()
        Me.optSpaceLoadsAreDefinedManually = New System.Windows.Forms.RadioButton()
        Me.optSpaceLoadsAreCalculated = New System.Windows.Forms.RadioButton()
        Me.LabelSymbol2 = New System.Windows.Forms.Label()
        Me.LabelSymbol4 = New System.Windows.Forms.Label()
        Me.LabelSymbol5 = New System.Windows.Forms.Label()
        Me.LabelLatentLoad = New System.Windows.Forms.Label()
        Me.LabelSensibleLoad = New System.Windows.Forms.Label()
        Me.pnlZoneLoadsFromUser = New System.Windows.Forms.Panel()
        Me.LabelUnitPower2 = New System.Windows.Forms.Label()
        Me.LabelUnitPower1 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.pnlZoneLoadsFromCalculation = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.tabRoomData = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupRoomAir = New System.Windows.Forms.GroupBox()
        Me.LabelUnitTemperature4 = New System.Windows.Forms.Label()
        Me.LabelUnitPercent6 = New System.Windows.Forms.Label()
        Me.NumericUpDown18 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown19 = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LabelRelativeHumidity1 = New System.Windows.Forms.Label()
        Me.LabelDryBulbTemperature1 = New System.Windows.Forms.Label()
        Me.tabOA = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupOutsideAirFlowRate = New System.Windows.Forms.GroupBox()
        Me.pnlOutsideAirFlowRateAsPercent = New System.Windows.Forms.Panel()
        Me.LabelUnitPercent5 = New System.Windows.Forms.Label()
        Me.NumericUpDown25 = New System.Windows.Forms.NumericUpDown()
        Me.optCalcualtedFromRooms = New System.Windows.Forms.RadioButton()
        Me.optDefinedManually2 = New System.Windows.Forms.RadioButton()
        Me.optAsPercentOfSupplyAir = New System.Windows.Forms.RadioButton()
        Me.pnlOutsideAirFlowRateFromUser = New System.Windows.Forms.Panel()
        Me.LabelSymbol48 = New System.Windows.Forms.Label()
        Me.LabelUnitAirFlowRate1 = New System.Windows.Forms.Label()
        Me.NumericUpDown24 = New System.Windows.Forms.NumericUpDown()
        Me.pnlOutsideAirFlowRateFromRooms = New System.Windows.Forms.Panel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.GroupOutsideAir = New System.Windows.Forms.GroupBox()
        Me.optDefinedManually1 = New System.Windows.Forms.RadioButton()
        Me.optFromWeatherAtMaxTDbulb = New System.Windows.Forms.RadioButton()
        Me.optFromWeatherFileAtPeakTime = New System.Windows.Forms.RadioButton()
        Me.LabelSymbol37 = New System.Windows.Forms.Label()
        Me.LabelSymbol38 = New System.Windows.Forms.Label()
        Me.LabelRelativeHumidity2 = New System.Windows.Forms.Label()
        Me.LabelDryBulbTemperature2 = New System.Windows.Forms.Label()
        Me.pnlOutsideAirFromLibrary = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnlOutsideAirFromUser = New System.Windows.Forms.Panel()
        Me.LabelUnitTemperature3 = New System.Windows.Forms.Label()
        Me.LabelPercent5 = New System.Windows.Forms.Label()
        Me.NumericUpDown16 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown17 = New System.Windows.Forms.NumericUpDown()
        Me.tabSA = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupSupplyAirFlowRate = New System.Windows.Forms.GroupBox()
        Me.pnlSupplyAirFlowrateByUser = New System.Windows.Forms.Panel()
        Me.NumericUpDown120 = New System.Windows.Forms.NumericUpDown()
        Me.LabelUnitAirFlowRate2 = New System.Windows.Forms.Label()
        Me.LabelSymbol35 = New System.Windows.Forms.Label()
        Me.optDefinedManually3 = New System.Windows.Forms.RadioButton()
        Me.optCalculateFromFormula = New System.Windows.Forms.RadioButton()
        Me.LabelVc = New System.Windows.Forms.Label()
        Me.GroupSupplyAirTemperature = New System.Windows.Forms.GroupBox()
        Me.LabelUnitTemperature6 = New System.Windows.Forms.Label()
        Me.LabelUnitTemperature5 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.LabelSupplyAirTemperature = New System.Windows.Forms.Label()
        Me.NumericUpDown13 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown14 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol29 = New System.Windows.Forms.Label()
        Me.LabelSymbol30 = New System.Windows.Forms.Label()
        Me.LabelMaxPermissibleTemperature = New System.Windows.Forms.Label()
        Me.LabelMinPermissibleTemperature = New System.Windows.Forms.Label()
        Me.tabSFan = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupMotorLocation = New System.Windows.Forms.GroupBox()
        Me.optNowhere = New System.Windows.Forms.RadioButton()
        Me.optInsideReturnFlow = New System.Windows.Forms.RadioButton()
        Me.optInsideSupplyFlow = New System.Windows.Forms.RadioButton()
        Me.GroupFanLocation = New System.Windows.Forms.GroupBox()
        Me.optBeforeCoolingCoil = New System.Windows.Forms.RadioButton()
        Me.optAfterCoolingCoil = New System.Windows.Forms.RadioButton()
        Me.GroupSupplyFan = New System.Windows.Forms.GroupBox()
        Me.LabelSupplyFanTemperatureRise = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelUnitPercent2 = New System.Windows.Forms.Label()
        Me.LabelUnitAirPressureDrop1 = New System.Windows.Forms.Label()
        Me.LabelUnitPercent1 = New System.Windows.Forms.Label()
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol21 = New System.Windows.Forms.Label()
        Me.LabelMechanicalEfficiency1 = New System.Windows.Forms.Label()
        Me.NumericUpDown10 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown11 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol23 = New System.Windows.Forms.Label()
        Me.LabelSymbol24 = New System.Windows.Forms.Label()
        Me.LabelMotorEfficiency1 = New System.Windows.Forms.Label()
        Me.LabelStaticPressure1 = New System.Windows.Forms.Label()
        Me.tabRFan = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupReturnFan = New System.Windows.Forms.GroupBox()
        Me.LabelReturnFanTemperatureRise = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LabelUnitPercent4 = New System.Windows.Forms.Label()
        Me.LabelUnitAirPressureDrop2 = New System.Windows.Forms.Label()
        Me.LabelUnitPercent3 = New System.Windows.Forms.Label()
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol19 = New System.Windows.Forms.Label()
        Me.LabelMechanicalEfficiency2 = New System.Windows.Forms.Label()
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol15 = New System.Windows.Forms.Label()
        Me.LabelSymbol16 = New System.Windows.Forms.Label()
        Me.LabelMotorEfficiency2 = New System.Windows.Forms.Label()
        Me.LabelStaticPressure2 = New System.Windows.Forms.Label()
        Me.tabCoil = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.NumericUpDown23 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol13 = New System.Windows.Forms.Label()
        Me.LabelBypassFactor = New System.Windows.Forms.Label()
        Me.GroupCoolingCoilWaterTemperature = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown20 = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol7 = New System.Windows.Forms.Label()
        Me.LabelSymbol6 = New System.Windows.Forms.Label()
        Me.LabelWaterReturnTemperatute = New System.Windows.Forms.Label()
        Me.LabelWaterSupplyTemperatute = New System.Windows.Forms.Label()
        Me.tabDucts = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupReturnDuct = New System.Windows.Forms.GroupBox()
        Me.LabelUnitTemperature2 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol14 = New System.Windows.Forms.Label()
        Me.LabelHeatLossExpressedAsTemperatureRise2 = New System.Windows.Forms.Label()
        Me.GroupSupplyDuct = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelUnitTemperature1 = New System.Windows.Forms.Label()
        Me.NumericUpDown22 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbol31 = New System.Windows.Forms.Label()
        Me.LabelFrictionLossExpressedAsTemperatureRise = New System.Windows.Forms.Label()
        Me.LabelHeatLossExpressedAsTemperatureRise1 = New System.Windows.Forms.Label()
        Me.OuterSplitter = New System.Windows.Forms.SplitContainer()
        Me.tbcFlatPsychrometry = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.pnlEmpty = New System.Windows.Forms.Panel()
        Me.LabelInformation = New System.Windows.Forms.Label()
        Me.LabelExclamation = New System.Windows.Forms.Label()
        Me.ChartAndSplitter = New System.Windows.Forms.SplitContainer()
        Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.GridAndListbox = New System.Windows.Forms.SplitContainer()
        Me.GridChartSegments = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.tabLoads.SuspendLayout()
        Me.GroupReheat.SuspendLayout()
        Me.pnlReatCoilDT.SuspendLayout()
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupSummerLoad.SuspendLayout()
        Me.pnlZoneLoadsFromUser.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlZoneLoadsFromCalculation.SuspendLayout()
        Me.tabRoomData.SuspendLayout()
        Me.GroupRoomAir.SuspendLayout()
        CType(Me.NumericUpDown18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown19, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOA.SuspendLayout()
        Me.GroupOutsideAirFlowRate.SuspendLayout()
        Me.pnlOutsideAirFlowRateAsPercent.SuspendLayout()
        CType(Me.NumericUpDown25, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOutsideAirFlowRateFromUser.SuspendLayout()
        CType(Me.NumericUpDown24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOutsideAirFlowRateFromRooms.SuspendLayout()
        Me.GroupOutsideAir.SuspendLayout()
        Me.pnlOutsideAirFromLibrary.SuspendLayout()
        Me.pnlOutsideAirFromUser.SuspendLayout()
        CType(Me.NumericUpDown16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSA.SuspendLayout()
        Me.GroupSupplyAirFlowRate.SuspendLayout()
        Me.pnlSupplyAirFlowrateByUser.SuspendLayout()
        CType(Me.NumericUpDown120, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupSupplyAirTemperature.SuspendLayout()
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSFan.SuspendLayout()
        Me.GroupMotorLocation.SuspendLayout()
        Me.GroupFanLocation.SuspendLayout()
        Me.GroupSupplyFan.SuspendLayout()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRFan.SuspendLayout()
        Me.GroupReturnFan.SuspendLayout()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCoil.SuspendLayout()
        CType(Me.NumericUpDown23, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupCoolingCoilWaterTemperature.SuspendLayout()
        CType(Me.NumericUpDown20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDucts.SuspendLayout()
        Me.GroupReturnDuct.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupSupplyDuct.SuspendLayout()
        CType(Me.NumericUpDown22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OuterSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OuterSplitter.Panel1.SuspendLayout()
        Me.OuterSplitter.Panel2.SuspendLayout()
        Me.OuterSplitter.SuspendLayout()
        CType(Me.tbcFlatPsychrometry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcFlatPsychrometry.SuspendLayout()
        Me.pnlEmpty.SuspendLayout()
        CType(Me.ChartAndSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ChartAndSplitter.Panel1.SuspendLayout()
        Me.ChartAndSplitter.Panel2.SuspendLayout()
        Me.ChartAndSplitter.SuspendLayout()
        CType(Me.GridAndListbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GridAndListbox.Panel1.SuspendLayout()
        Me.GridAndListbox.Panel2.SuspendLayout()
        Me.GridAndListbox.SuspendLayout()
        CType(Me.GridChartSegments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabLoads
        '
        Me.tabLoads.Controls.Add(Me.GroupReheat)
        Me.tabLoads.Controls.Add(Me.GroupSummerLoad)
        Me.tabLoads.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabLoads.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabLoads.Name = "tabLoads"
        Me.tabLoads.Size = New System.Drawing.Size(1633, 325)
        '
        'GroupReheat
        '
        Me.GroupReheat.Controls.Add(Me.pnlReatCoilDT)
        Me.GroupReheat.Controls.Add(Me.CheckReheatCoil)
        Me.GroupReheat.Controls.Add(Me.LabelWarningMakeReheat)
        Me.GroupReheat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupReheat.Location = New System.Drawing.Point(740, 15)
        Me.GroupReheat.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupReheat.Name = "GroupReheat"
        Me.GroupReheat.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupReheat.Size = New System.Drawing.Size(722, 262)
        Me.GroupReheat.TabIndex = 160
        Me.GroupReheat.TabStop = False
        Me.GroupReheat.Text = "Αναθέρμανση  "
        '
        'pnlReatCoilDT
        '
        Me.pnlReatCoilDT.Controls.Add(Me.LabelReheatAsPercent)
        Me.pnlReatCoilDT.Controls.Add(Me.LabelUnitPercent7)
        Me.pnlReatCoilDT.Controls.Add(Me.NumericUpDown12)
        Me.pnlReatCoilDT.Controls.Add(Me.LabelReheatDT)
        Me.pnlReatCoilDT.Controls.Add(Me.LabelUnitTemperature7)
        Me.pnlReatCoilDT.Controls.Add(Me.NumericUpDown5)
        Me.pnlReatCoilDT.Location = New System.Drawing.Point(117, 164)
        Me.pnlReatCoilDT.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlReatCoilDT.Name = "pnlReatCoilDT"
        Me.pnlReatCoilDT.Size = New System.Drawing.Size(571, 88)
        Me.pnlReatCoilDT.TabIndex = 173
        '
        'LabelReheatAsPercent
        '
        Me.LabelReheatAsPercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelReheatAsPercent.Location = New System.Drawing.Point(59, 12)
        Me.LabelReheatAsPercent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelReheatAsPercent.Name = "LabelReheatAsPercent"
        Me.LabelReheatAsPercent.Size = New System.Drawing.Size(299, 31)
        Me.LabelReheatAsPercent.TabIndex = 179
        Me.LabelReheatAsPercent.Tag = " "
        Me.LabelReheatAsPercent.Text = "Αναθέρμανση σαν ποσοστό του RSH"
        Me.LabelReheatAsPercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelUnitPercent7
        '
        Me.LabelUnitPercent7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUnitPercent7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitPercent7.Location = New System.Drawing.Point(485, 14)
        Me.LabelUnitPercent7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPercent7.Name = "LabelUnitPercent7"
        Me.LabelUnitPercent7.Size = New System.Drawing.Size(66, 31)
        Me.LabelUnitPercent7.TabIndex = 178
        Me.LabelUnitPercent7.Tag = " "
        Me.LabelUnitPercent7.Text = "xx"
        Me.LabelUnitPercent7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown12
        '
        Me.NumericUpDown12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown12.Location = New System.Drawing.Point(366, 14)
        Me.NumericUpDown12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown12.Name = "NumericUpDown12"
        Me.NumericUpDown12.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown12.TabIndex = 177
        Me.NumericUpDown12.Tag = "table=psychdata column=ReheatCoilPercentOfRSH"
        '
        'LabelReheatDT
        '
        Me.LabelReheatDT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelReheatDT.Location = New System.Drawing.Point(59, 48)
        Me.LabelReheatDT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelReheatDT.Name = "LabelReheatDT"
        Me.LabelReheatDT.Size = New System.Drawing.Size(299, 31)
        Me.LabelReheatDT.TabIndex = 176
        Me.LabelReheatDT.Tag = " "
        Me.LabelReheatDT.Text = "Αναθέρμανση σαν ποσοστό του RSH"
        Me.LabelReheatDT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelUnitTemperature7
        '
        Me.LabelUnitTemperature7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUnitTemperature7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitTemperature7.Location = New System.Drawing.Point(485, 50)
        Me.LabelUnitTemperature7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitTemperature7.Name = "LabelUnitTemperature7"
        Me.LabelUnitTemperature7.Size = New System.Drawing.Size(66, 31)
        Me.LabelUnitTemperature7.TabIndex = 175
        Me.LabelUnitTemperature7.Tag = " "
        Me.LabelUnitTemperature7.Text = "xx"
        Me.LabelUnitTemperature7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown5.Location = New System.Drawing.Point(366, 50)
        Me.NumericUpDown5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown5.TabIndex = 174
        Me.NumericUpDown5.Tag = "table=psychdata column=ReheatCoilDT"
        '
        'CheckReheatCoil
        '
        Me.CheckReheatCoil.AutoSize = True
        Me.CheckReheatCoil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckReheatCoil.Location = New System.Drawing.Point(19, 29)
        Me.CheckReheatCoil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckReheatCoil.Name = "CheckReheatCoil"
        Me.CheckReheatCoil.Size = New System.Drawing.Size(290, 24)
        Me.CheckReheatCoil.TabIndex = 164
        Me.CheckReheatCoil.Tag = "table=psychdata column=IsReheatCoil"
        Me.CheckReheatCoil.Text = "Στοιχείο αναθέρμανσης (reheat coil)"
        Me.CheckReheatCoil.UseVisualStyleBackColor = True
        '
        'LabelWarningMakeReheat
        '
        Me.LabelWarningMakeReheat.BackColor = System.Drawing.Color.Yellow
        Me.LabelWarningMakeReheat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelWarningMakeReheat.ForeColor = System.Drawing.Color.Red
        Me.LabelWarningMakeReheat.Location = New System.Drawing.Point(14, 62)
        Me.LabelWarningMakeReheat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWarningMakeReheat.Name = "LabelWarningMakeReheat"
        Me.LabelWarningMakeReheat.Size = New System.Drawing.Size(674, 91)
        Me.LabelWarningMakeReheat.TabIndex = 163
        Me.LabelWarningMakeReheat.Text = "Warning"
        Me.LabelWarningMakeReheat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupSummerLoad
        '
        Me.GroupSummerLoad.Controls.Add(Me.Label3)
        Me.GroupSummerLoad.Controls.Add(Me.LabelSHF)
        Me.GroupSummerLoad.Controls.Add(Me.optSpaceLoadsAreDefinedManually)
        Me.GroupSummerLoad.Controls.Add(Me.optSpaceLoadsAreCalculated)
        Me.GroupSummerLoad.Controls.Add(Me.LabelSymbol2)
        Me.GroupSummerLoad.Controls.Add(Me.LabelSymbol4)
        Me.GroupSummerLoad.Controls.Add(Me.LabelSymbol5)
        Me.GroupSummerLoad.Controls.Add(Me.LabelLatentLoad)
        Me.GroupSummerLoad.Controls.Add(Me.LabelSensibleLoad)
        Me.GroupSummerLoad.Controls.Add(Me.pnlZoneLoadsFromUser)
        Me.GroupSummerLoad.Controls.Add(Me.pnlZoneLoadsFromCalculation)
        Me.GroupSummerLoad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupSummerLoad.Location = New System.Drawing.Point(15, 15)
        Me.GroupSummerLoad.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSummerLoad.Name = "GroupSummerLoad"
        Me.GroupSummerLoad.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSummerLoad.Size = New System.Drawing.Size(717, 262)
        Me.GroupSummerLoad.TabIndex = 159
        Me.GroupSummerLoad.TabStop = False
        Me.GroupSummerLoad.Text = "Καλοκαίρι, Φορτία χώρου             "
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(616, 115)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 28)
        Me.Label3.TabIndex = 175
        Me.Label3.Tag = "table=psychdata column=SHF "
        Me.Label3.Text = "SHF"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSHF
        '
        Me.LabelSHF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelSHF.Location = New System.Drawing.Point(9, 112)
        Me.LabelSHF.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSHF.Name = "LabelSHF"
        Me.LabelSHF.Size = New System.Drawing.Size(350, 31)
        Me.LabelSHF.TabIndex = 174
        Me.LabelSHF.Tag = " "
        Me.LabelSHF.Text = "Συντελεστής αισθητής θερμότητας"
        Me.LabelSHF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'optSpaceLoadsAreDefinedManually
        '
        Me.optSpaceLoadsAreDefinedManually.AutoSize = True
        Me.optSpaceLoadsAreDefinedManually.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSpaceLoadsAreDefinedManually.Location = New System.Drawing.Point(14, 223)
        Me.optSpaceLoadsAreDefinedManually.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optSpaceLoadsAreDefinedManually.Name = "optSpaceLoadsAreDefinedManually"
        Me.optSpaceLoadsAreDefinedManually.Size = New System.Drawing.Size(213, 24)
        Me.optSpaceLoadsAreDefinedManually.TabIndex = 167
        Me.optSpaceLoadsAreDefinedManually.TabStop = True
        Me.optSpaceLoadsAreDefinedManually.Tag = "table=psychdata column=ZoneLoadSource value=2"
        Me.optSpaceLoadsAreDefinedManually.Text = "Ορίζονται χειροκίνητα     "
        Me.optSpaceLoadsAreDefinedManually.UseVisualStyleBackColor = True
        '
        'optSpaceLoadsAreCalculated
        '
        Me.optSpaceLoadsAreCalculated.AutoSize = True
        Me.optSpaceLoadsAreCalculated.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSpaceLoadsAreCalculated.Location = New System.Drawing.Point(14, 183)
        Me.optSpaceLoadsAreCalculated.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optSpaceLoadsAreCalculated.Name = "optSpaceLoadsAreCalculated"
        Me.optSpaceLoadsAreCalculated.Size = New System.Drawing.Size(323, 24)
        Me.optSpaceLoadsAreCalculated.TabIndex = 166
        Me.optSpaceLoadsAreCalculated.TabStop = True
        Me.optSpaceLoadsAreCalculated.Tag = "table=psychdata column=ZoneLoadSource value=1"
        Me.optSpaceLoadsAreCalculated.Text = "Υπολογίζονται από το πρόγραμμα            "
        Me.optSpaceLoadsAreCalculated.UseVisualStyleBackColor = True
        '
        'LabelSymbol2
        '
        Me.LabelSymbol2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol2.Location = New System.Drawing.Point(366, 115)
        Me.LabelSymbol2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol2.Name = "LabelSymbol2"
        Me.LabelSymbol2.Size = New System.Drawing.Size(237, 28)
        Me.LabelSymbol2.TabIndex = 163
        Me.LabelSymbol2.Text = "SHF = RSH/(RSH + RLH)"
        Me.LabelSymbol2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbol4
        '
        Me.LabelSymbol4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol4.Location = New System.Drawing.Point(366, 69)
        Me.LabelSymbol4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol4.Name = "LabelSymbol4"
        Me.LabelSymbol4.Size = New System.Drawing.Size(138, 28)
        Me.LabelSymbol4.TabIndex = 160
        Me.LabelSymbol4.Text = "RLH"
        Me.LabelSymbol4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbol5
        '
        Me.LabelSymbol5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol5.Location = New System.Drawing.Point(366, 29)
        Me.LabelSymbol5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol5.Name = "LabelSymbol5"
        Me.LabelSymbol5.Size = New System.Drawing.Size(138, 28)
        Me.LabelSymbol5.TabIndex = 159
        Me.LabelSymbol5.Text = "RSH"
        Me.LabelSymbol5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelLatentLoad
        '
        Me.LabelLatentLoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLatentLoad.Location = New System.Drawing.Point(9, 68)
        Me.LabelLatentLoad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLatentLoad.Name = "LabelLatentLoad"
        Me.LabelLatentLoad.Size = New System.Drawing.Size(350, 31)
        Me.LabelLatentLoad.TabIndex = 158
        Me.LabelLatentLoad.Tag = " "
        Me.LabelLatentLoad.Text = "Λανθάνον φορτίο χώρου  "
        Me.LabelLatentLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelSensibleLoad
        '
        Me.LabelSensibleLoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelSensibleLoad.Location = New System.Drawing.Point(9, 28)
        Me.LabelSensibleLoad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSensibleLoad.Name = "LabelSensibleLoad"
        Me.LabelSensibleLoad.Size = New System.Drawing.Size(350, 31)
        Me.LabelSensibleLoad.TabIndex = 157
        Me.LabelSensibleLoad.Tag = " "
        Me.LabelSensibleLoad.Text = "Αισθητό φορτίο χώρου "
        Me.LabelSensibleLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlZoneLoadsFromUser
        '
        Me.pnlZoneLoadsFromUser.Controls.Add(Me.LabelUnitPower2)
        Me.pnlZoneLoadsFromUser.Controls.Add(Me.LabelUnitPower1)
        Me.pnlZoneLoadsFromUser.Controls.Add(Me.NumericUpDown1)
        Me.pnlZoneLoadsFromUser.Controls.Add(Me.NumericUpDown2)
        Me.pnlZoneLoadsFromUser.Location = New System.Drawing.Point(512, 11)
        Me.pnlZoneLoadsFromUser.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlZoneLoadsFromUser.Name = "pnlZoneLoadsFromUser"
        Me.pnlZoneLoadsFromUser.Size = New System.Drawing.Size(197, 108)
        Me.pnlZoneLoadsFromUser.TabIndex = 172
        '
        'LabelUnitPower2
        '
        Me.LabelUnitPower2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitPower2.Location = New System.Drawing.Point(126, 58)
        Me.LabelUnitPower2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPower2.Name = "LabelUnitPower2"
        Me.LabelUnitPower2.Size = New System.Drawing.Size(67, 31)
        Me.LabelUnitPower2.TabIndex = 175
        Me.LabelUnitPower2.Tag = " "
        Me.LabelUnitPower2.Text = "xx"
        Me.LabelUnitPower2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUnitPower1
        '
        Me.LabelUnitPower1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitPower1.Location = New System.Drawing.Point(126, 18)
        Me.LabelUnitPower1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPower1.Name = "LabelUnitPower1"
        Me.LabelUnitPower1.Size = New System.Drawing.Size(67, 31)
        Me.LabelUnitPower1.TabIndex = 174
        Me.LabelUnitPower1.Tag = " "
        Me.LabelUnitPower1.Text = "xx"
        Me.LabelUnitPower1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(4, 58)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown1.TabIndex = 173
        Me.NumericUpDown1.Tag = "table=psychdata column=RLH_FromUser"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(6, 18)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown2.TabIndex = 172
        Me.NumericUpDown2.Tag = "table=psychdata column=RSH_FromUser"
        '
        'pnlZoneLoadsFromCalculation
        '
        Me.pnlZoneLoadsFromCalculation.Controls.Add(Me.Label30)
        Me.pnlZoneLoadsFromCalculation.Controls.Add(Me.Label13)
        Me.pnlZoneLoadsFromCalculation.Location = New System.Drawing.Point(512, 11)
        Me.pnlZoneLoadsFromCalculation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlZoneLoadsFromCalculation.Name = "pnlZoneLoadsFromCalculation"
        Me.pnlZoneLoadsFromCalculation.Size = New System.Drawing.Size(197, 108)
        Me.pnlZoneLoadsFromCalculation.TabIndex = 173
        '
        'Label30
        '
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label30.Location = New System.Drawing.Point(4, 60)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(164, 28)
        Me.Label30.TabIndex = 171
        Me.Label30.Tag = "table=flat column=RLH merge=@ %unit%"
        Me.Label30.Text = ".... W"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(4, 20)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(164, 28)
        Me.Label13.TabIndex = 170
        Me.Label13.Tag = "table=flat column=RSH merge=@ %unit%"
        Me.Label13.Text = ".... W"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabRoomData
        '
        Me.tabRoomData.Controls.Add(Me.GroupRoomAir)
        Me.tabRoomData.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabRoomData.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabRoomData.Name = "tabRoomData"
        Me.tabRoomData.Size = New System.Drawing.Size(1633, 325)
        '
        'GroupRoomAir
        '
        Me.GroupRoomAir.Controls.Add(Me.LabelUnitTemperature4)
        Me.GroupRoomAir.Controls.Add(Me.LabelUnitPercent6)
        Me.GroupRoomAir.Controls.Add(Me.NumericUpDown18)
        Me.GroupRoomAir.Controls.Add(Me.NumericUpDown19)
        Me.GroupRoomAir.Controls.Add(Me.Label12)
        Me.GroupRoomAir.Controls.Add(Me.Label15)
        Me.GroupRoomAir.Controls.Add(Me.LabelRelativeHumidity1)
        Me.GroupRoomAir.Controls.Add(Me.LabelDryBulbTemperature1)
        Me.GroupRoomAir.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupRoomAir.Location = New System.Drawing.Point(15, 15)
        Me.GroupRoomAir.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupRoomAir.Name = "GroupRoomAir"
        Me.GroupRoomAir.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupRoomAir.Size = New System.Drawing.Size(758, 175)
        Me.GroupRoomAir.TabIndex = 159
        Me.GroupRoomAir.TabStop = False
        Me.GroupRoomAir.Text = "Αέρας δωματίου (Room air) (Σημείο 1)"
        '
        'LabelUnitTemperature4
        '
        Me.LabelUnitTemperature4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitTemperature4.Location = New System.Drawing.Point(711, 29)
        Me.LabelUnitTemperature4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitTemperature4.Name = "LabelUnitTemperature4"
        Me.LabelUnitTemperature4.Size = New System.Drawing.Size(40, 31)
        Me.LabelUnitTemperature4.TabIndex = 168
        Me.LabelUnitTemperature4.Tag = " "
        Me.LabelUnitTemperature4.Text = "xx"
        Me.LabelUnitTemperature4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUnitPercent6
        '
        Me.LabelUnitPercent6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitPercent6.Location = New System.Drawing.Point(712, 72)
        Me.LabelUnitPercent6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPercent6.Name = "LabelUnitPercent6"
        Me.LabelUnitPercent6.Size = New System.Drawing.Size(40, 31)
        Me.LabelUnitPercent6.TabIndex = 167
        Me.LabelUnitPercent6.Tag = " "
        Me.LabelUnitPercent6.Text = "xx"
        Me.LabelUnitPercent6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown18
        '
        Me.NumericUpDown18.Location = New System.Drawing.Point(592, 72)
        Me.NumericUpDown18.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown18.Name = "NumericUpDown18"
        Me.NumericUpDown18.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown18.TabIndex = 161
        Me.NumericUpDown18.Tag = "table=psychdata column=RoomRHCooling"
        '
        'NumericUpDown19
        '
        Me.NumericUpDown19.Location = New System.Drawing.Point(594, 29)
        Me.NumericUpDown19.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown19.Name = "NumericUpDown19"
        Me.NumericUpDown19.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown19.TabIndex = 156
        Me.NumericUpDown19.Tag = "table=psychdata column=RoomDBulbCooling"
        '
        'Label12
        '
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(422, 74)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(164, 28)
        Me.Label12.TabIndex = 160
        Me.Label12.Text = "RMRH"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(422, 31)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(164, 28)
        Me.Label15.TabIndex = 159
        Me.Label15.Text = "RMDB"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelRelativeHumidity1
        '
        Me.LabelRelativeHumidity1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelRelativeHumidity1.Location = New System.Drawing.Point(16, 72)
        Me.LabelRelativeHumidity1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRelativeHumidity1.Name = "LabelRelativeHumidity1"
        Me.LabelRelativeHumidity1.Size = New System.Drawing.Size(396, 31)
        Me.LabelRelativeHumidity1.TabIndex = 158
        Me.LabelRelativeHumidity1.Tag = " "
        Me.LabelRelativeHumidity1.Text = "Σχετική υγρασία (λόγος υγρασίας) "
        Me.LabelRelativeHumidity1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDryBulbTemperature1
        '
        Me.LabelDryBulbTemperature1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDryBulbTemperature1.Location = New System.Drawing.Point(16, 29)
        Me.LabelDryBulbTemperature1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDryBulbTemperature1.Name = "LabelDryBulbTemperature1"
        Me.LabelDryBulbTemperature1.Size = New System.Drawing.Size(396, 31)
        Me.LabelDryBulbTemperature1.TabIndex = 157
        Me.LabelDryBulbTemperature1.Tag = " "
        Me.LabelDryBulbTemperature1.Text = "Θερμοκρασία ξηρού βολβού"
        Me.LabelDryBulbTemperature1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabOA
        '
        Me.tabOA.Controls.Add(Me.GroupOutsideAirFlowRate)
        Me.tabOA.Controls.Add(Me.GroupOutsideAir)
        Me.tabOA.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabOA.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabOA.Name = "tabOA"
        Me.tabOA.Size = New System.Drawing.Size(1633, 325)
        '
        'GroupOutsideAirFlowRate
        '
        Me.GroupOutsideAirFlowRate.Controls.Add(Me.pnlOutsideAirFlowRateAsPercent)
        Me.GroupOutsideAirFlowRate.Controls.Add(Me.optCalcualtedFromRooms)
        Me.GroupOutsideAirFlowRate.Controls.Add(Me.optDefinedManually2)
        Me.GroupOutsideAirFlowRate.Controls.Add(Me.optAsPercentOfSupplyAir)
        Me.GroupOutsideAirFlowRate.Controls.Add(Me.pnlOutsideAirFlowRateFromUser)
        Me.GroupOutsideAirFlowRate.Controls.Add(Me.pnlOutsideAirFlowRateFromRooms)
        Me.GroupOutsideAirFlowRate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupOutsideAirFlowRate.Location = New System.Drawing.Point(843, 15)
        Me.GroupOutsideAirFlowRate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupOutsideAirFlowRate.Name = "GroupOutsideAirFlowRate"
        Me.GroupOutsideAirFlowRate.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupOutsideAirFlowRate.Size = New System.Drawing.Size(804, 198)
        Me.GroupOutsideAirFlowRate.TabIndex = 160
        Me.GroupOutsideAirFlowRate.TabStop = False
        Me.GroupOutsideAirFlowRate.Text = "Παροχή νωπού αέρα (Voa)"
        '
        'pnlOutsideAirFlowRateAsPercent
        '
        Me.pnlOutsideAirFlowRateAsPercent.Controls.Add(Me.LabelUnitPercent5)
        Me.pnlOutsideAirFlowRateAsPercent.Controls.Add(Me.NumericUpDown25)
        Me.pnlOutsideAirFlowRateAsPercent.Location = New System.Drawing.Point(560, 14)
        Me.pnlOutsideAirFlowRateAsPercent.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlOutsideAirFlowRateAsPercent.Name = "pnlOutsideAirFlowRateAsPercent"
        Me.pnlOutsideAirFlowRateAsPercent.Size = New System.Drawing.Size(225, 46)
        Me.pnlOutsideAirFlowRateAsPercent.TabIndex = 171
        '
        'LabelUnitPercent5
        '
        Me.LabelUnitPercent5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUnitPercent5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitPercent5.Location = New System.Drawing.Point(159, 12)
        Me.LabelUnitPercent5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPercent5.Name = "LabelUnitPercent5"
        Me.LabelUnitPercent5.Size = New System.Drawing.Size(52, 31)
        Me.LabelUnitPercent5.TabIndex = 174
        Me.LabelUnitPercent5.Tag = " "
        Me.LabelUnitPercent5.Text = "xx"
        Me.LabelUnitPercent5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown25
        '
        Me.NumericUpDown25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown25.Location = New System.Drawing.Point(39, 11)
        Me.NumericUpDown25.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown25.Name = "NumericUpDown25"
        Me.NumericUpDown25.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown25.TabIndex = 171
        Me.NumericUpDown25.Tag = "table=psychdata column=OAFlowRateAsPercentOfSupplyAir"
        '
        'optCalcualtedFromRooms
        '
        Me.optCalcualtedFromRooms.AutoSize = True
        Me.optCalcualtedFromRooms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCalcualtedFromRooms.Location = New System.Drawing.Point(21, 120)
        Me.optCalcualtedFromRooms.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optCalcualtedFromRooms.Name = "optCalcualtedFromRooms"
        Me.optCalcualtedFromRooms.Size = New System.Drawing.Size(380, 24)
        Me.optCalcualtedFromRooms.TabIndex = 166
        Me.optCalcualtedFromRooms.TabStop = True
        Me.optCalcualtedFromRooms.Tag = "table=psychdata column=OAFlowRateEnum value=3"
        Me.optCalcualtedFromRooms.Text = "Aάθροισμα των παροχων των δωματίων της ζώνης"
        Me.optCalcualtedFromRooms.UseVisualStyleBackColor = True
        '
        'optDefinedManually2
        '
        Me.optDefinedManually2.AutoSize = True
        Me.optDefinedManually2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDefinedManually2.Location = New System.Drawing.Point(21, 75)
        Me.optDefinedManually2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDefinedManually2.Name = "optDefinedManually2"
        Me.optDefinedManually2.Size = New System.Drawing.Size(221, 24)
        Me.optDefinedManually2.TabIndex = 165
        Me.optDefinedManually2.TabStop = True
        Me.optDefinedManually2.Tag = "table=psychdata column=OAFlowRateEnum value=2"
        Me.optDefinedManually2.Text = "Ορίζεται χειροκίνητα         "
        Me.optDefinedManually2.UseVisualStyleBackColor = True
        '
        'optAsPercentOfSupplyAir
        '
        Me.optAsPercentOfSupplyAir.AutoSize = True
        Me.optAsPercentOfSupplyAir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAsPercentOfSupplyAir.Location = New System.Drawing.Point(21, 31)
        Me.optAsPercentOfSupplyAir.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optAsPercentOfSupplyAir.Name = "optAsPercentOfSupplyAir"
        Me.optAsPercentOfSupplyAir.Size = New System.Drawing.Size(438, 24)
        Me.optAsPercentOfSupplyAir.TabIndex = 164
        Me.optAsPercentOfSupplyAir.TabStop = True
        Me.optAsPercentOfSupplyAir.Tag = "table=psychdata column=OAFlowRateEnum value=1"
        Me.optAsPercentOfSupplyAir.Text = "Σαν ποσοστό  της παροχής του προσαγόμενου αέρα (Vc)"
        Me.optAsPercentOfSupplyAir.UseVisualStyleBackColor = True
        '
        'pnlOutsideAirFlowRateFromUser
        '
        Me.pnlOutsideAirFlowRateFromUser.Controls.Add(Me.LabelSymbol48)
        Me.pnlOutsideAirFlowRateFromUser.Controls.Add(Me.LabelUnitAirFlowRate1)
        Me.pnlOutsideAirFlowRateFromUser.Controls.Add(Me.NumericUpDown24)
        Me.pnlOutsideAirFlowRateFromUser.Location = New System.Drawing.Point(410, 63)
        Me.pnlOutsideAirFlowRateFromUser.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlOutsideAirFlowRateFromUser.Name = "pnlOutsideAirFlowRateFromUser"
        Me.pnlOutsideAirFlowRateFromUser.Size = New System.Drawing.Size(349, 49)
        Me.pnlOutsideAirFlowRateFromUser.TabIndex = 172
        '
        'LabelSymbol48
        '
        Me.LabelSymbol48.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol48.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol48.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol48.Location = New System.Drawing.Point(30, 6)
        Me.LabelSymbol48.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol48.Name = "LabelSymbol48"
        Me.LabelSymbol48.Size = New System.Drawing.Size(106, 28)
        Me.LabelSymbol48.TabIndex = 176
        Me.LabelSymbol48.Text = "Voa"
        Me.LabelSymbol48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelUnitAirFlowRate1
        '
        Me.LabelUnitAirFlowRate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUnitAirFlowRate1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitAirFlowRate1.Location = New System.Drawing.Point(267, 6)
        Me.LabelUnitAirFlowRate1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitAirFlowRate1.Name = "LabelUnitAirFlowRate1"
        Me.LabelUnitAirFlowRate1.Size = New System.Drawing.Size(66, 31)
        Me.LabelUnitAirFlowRate1.TabIndex = 175
        Me.LabelUnitAirFlowRate1.Tag = " "
        Me.LabelUnitAirFlowRate1.Text = "xx"
        Me.LabelUnitAirFlowRate1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown24
        '
        Me.NumericUpDown24.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown24.Location = New System.Drawing.Point(144, 5)
        Me.NumericUpDown24.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown24.Name = "NumericUpDown24"
        Me.NumericUpDown24.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown24.TabIndex = 174
        Me.NumericUpDown24.Tag = "table=psychdata column=OAFlowRateCoolingFromUser"
        '
        'pnlOutsideAirFlowRateFromRooms
        '
        Me.pnlOutsideAirFlowRateFromRooms.Controls.Add(Me.Label41)
        Me.pnlOutsideAirFlowRateFromRooms.Location = New System.Drawing.Point(541, 112)
        Me.pnlOutsideAirFlowRateFromRooms.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlOutsideAirFlowRateFromRooms.Name = "pnlOutsideAirFlowRateFromRooms"
        Me.pnlOutsideAirFlowRateFromRooms.Size = New System.Drawing.Size(197, 49)
        Me.pnlOutsideAirFlowRateFromRooms.TabIndex = 173
        '
        'Label41
        '
        Me.Label41.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label41.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label41.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label41.Location = New System.Drawing.Point(12, 3)
        Me.Label41.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(164, 28)
        Me.Label41.TabIndex = 169
        Me.Label41.Tag = "table=psychdata column=OAFlowRateCalculatedFromRooms merge=Voa =@ %unit%"
        Me.Label41.Text = "....."
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupOutsideAir
        '
        Me.GroupOutsideAir.Controls.Add(Me.optDefinedManually1)
        Me.GroupOutsideAir.Controls.Add(Me.optFromWeatherAtMaxTDbulb)
        Me.GroupOutsideAir.Controls.Add(Me.optFromWeatherFileAtPeakTime)
        Me.GroupOutsideAir.Controls.Add(Me.LabelSymbol37)
        Me.GroupOutsideAir.Controls.Add(Me.LabelSymbol38)
        Me.GroupOutsideAir.Controls.Add(Me.LabelRelativeHumidity2)
        Me.GroupOutsideAir.Controls.Add(Me.LabelDryBulbTemperature2)
        Me.GroupOutsideAir.Controls.Add(Me.pnlOutsideAirFromLibrary)
        Me.GroupOutsideAir.Controls.Add(Me.pnlOutsideAirFromUser)
        Me.GroupOutsideAir.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupOutsideAir.Location = New System.Drawing.Point(15, 15)
        Me.GroupOutsideAir.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupOutsideAir.Name = "GroupOutsideAir"
        Me.GroupOutsideAir.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupOutsideAir.Size = New System.Drawing.Size(804, 257)
        Me.GroupOutsideAir.TabIndex = 159
        Me.GroupOutsideAir.TabStop = False
        Me.GroupOutsideAir.Text = "Νωπός Αέρας (Outside Air) (Σημείο 4)"
        '
        'optDefinedManually1
        '
        Me.optDefinedManually1.AutoSize = True
        Me.optDefinedManually1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDefinedManually1.Location = New System.Drawing.Point(21, 208)
        Me.optDefinedManually1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDefinedManually1.Name = "optDefinedManually1"
        Me.optDefinedManually1.Size = New System.Drawing.Size(245, 24)
        Me.optDefinedManually1.TabIndex = 166
        Me.optDefinedManually1.TabStop = True
        Me.optDefinedManually1.Tag = "table=psychdata column=OADataSource value=3"
        Me.optDefinedManually1.Text = "Ορίζεται χειροκίνητα               "
        Me.optDefinedManually1.UseVisualStyleBackColor = True
        '
        'optFromWeatherAtMaxTDbulb
        '
        Me.optFromWeatherAtMaxTDbulb.AutoSize = True
        Me.optFromWeatherAtMaxTDbulb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFromWeatherAtMaxTDbulb.Location = New System.Drawing.Point(21, 172)
        Me.optFromWeatherAtMaxTDbulb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optFromWeatherAtMaxTDbulb.Name = "optFromWeatherAtMaxTDbulb"
        Me.optFromWeatherAtMaxTDbulb.Size = New System.Drawing.Size(530, 24)
        Me.optFromWeatherAtMaxTDbulb.TabIndex = 165
        Me.optFromWeatherAtMaxTDbulb.TabStop = True
        Me.optFromWeatherAtMaxTDbulb.Tag = "table=psychdata column=OADataSource value=2"
        Me.optFromWeatherAtMaxTDbulb.Text = "Από το αρχείο καιρού την χρονική στιγμή της μέγιστης TDbulb             "
        Me.optFromWeatherAtMaxTDbulb.UseVisualStyleBackColor = True
        '
        'optFromWeatherFileAtPeakTime
        '
        Me.optFromWeatherFileAtPeakTime.AutoSize = True
        Me.optFromWeatherFileAtPeakTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFromWeatherFileAtPeakTime.Location = New System.Drawing.Point(21, 132)
        Me.optFromWeatherFileAtPeakTime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optFromWeatherFileAtPeakTime.Name = "optFromWeatherFileAtPeakTime"
        Me.optFromWeatherFileAtPeakTime.Size = New System.Drawing.Size(521, 24)
        Me.optFromWeatherFileAtPeakTime.TabIndex = 164
        Me.optFromWeatherFileAtPeakTime.TabStop = True
        Me.optFromWeatherFileAtPeakTime.Tag = "table=psychdata column=OADataSource value=1"
        Me.optFromWeatherFileAtPeakTime.Text = "Από το αρχείο καιρού την χρονική στιγμή της κορυφής                         "
        Me.optFromWeatherFileAtPeakTime.UseVisualStyleBackColor = True
        '
        'LabelSymbol37
        '
        Me.LabelSymbol37.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol37.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol37.Location = New System.Drawing.Point(426, 74)
        Me.LabelSymbol37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol37.Name = "LabelSymbol37"
        Me.LabelSymbol37.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol37.TabIndex = 160
        Me.LabelSymbol37.Text = "OARH"
        Me.LabelSymbol37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbol38
        '
        Me.LabelSymbol38.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol38.Location = New System.Drawing.Point(426, 31)
        Me.LabelSymbol38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol38.Name = "LabelSymbol38"
        Me.LabelSymbol38.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol38.TabIndex = 159
        Me.LabelSymbol38.Text = "OADB"
        Me.LabelSymbol38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelRelativeHumidity2
        '
        Me.LabelRelativeHumidity2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelRelativeHumidity2.Location = New System.Drawing.Point(16, 72)
        Me.LabelRelativeHumidity2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRelativeHumidity2.Name = "LabelRelativeHumidity2"
        Me.LabelRelativeHumidity2.Size = New System.Drawing.Size(400, 31)
        Me.LabelRelativeHumidity2.TabIndex = 158
        Me.LabelRelativeHumidity2.Tag = " "
        Me.LabelRelativeHumidity2.Text = "Σχετική υγρασία (λόγος υγρασίας)"
        Me.LabelRelativeHumidity2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDryBulbTemperature2
        '
        Me.LabelDryBulbTemperature2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDryBulbTemperature2.Location = New System.Drawing.Point(16, 29)
        Me.LabelDryBulbTemperature2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDryBulbTemperature2.Name = "LabelDryBulbTemperature2"
        Me.LabelDryBulbTemperature2.Size = New System.Drawing.Size(400, 31)
        Me.LabelDryBulbTemperature2.TabIndex = 157
        Me.LabelDryBulbTemperature2.Tag = " "
        Me.LabelDryBulbTemperature2.Text = "Θερμοκρασία ξηρού βολβού"
        Me.LabelDryBulbTemperature2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlOutsideAirFromLibrary
        '
        Me.pnlOutsideAirFromLibrary.Controls.Add(Me.Label1)
        Me.pnlOutsideAirFromLibrary.Controls.Add(Me.Label38)
        Me.pnlOutsideAirFromLibrary.Controls.Add(Me.Label37)
        Me.pnlOutsideAirFromLibrary.Controls.Add(Me.Label24)
        Me.pnlOutsideAirFromLibrary.Controls.Add(Me.Label11)
        Me.pnlOutsideAirFromLibrary.Location = New System.Drawing.Point(598, 12)
        Me.pnlOutsideAirFromLibrary.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlOutsideAirFromLibrary.Name = "pnlOutsideAirFromLibrary"
        Me.pnlOutsideAirFromLibrary.Size = New System.Drawing.Size(182, 220)
        Me.pnlOutsideAirFromLibrary.TabIndex = 172
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(10, 176)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 28)
        Me.Label1.TabIndex = 173
        Me.Label1.Tag = "table=psychdata column=Location"
        Me.Label1.Text = "Location"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label38.Location = New System.Drawing.Point(9, 135)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(164, 28)
        Me.Label38.TabIndex = 172
        Me.Label38.Tag = "table=psychdata column=nOAHourMaxTDb merge= Hour=  @"
        Me.Label38.Text = "Hour"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label37.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label37.Location = New System.Drawing.Point(9, 100)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(164, 28)
        Me.Label37.TabIndex = 171
        Me.Label37.Tag = "table=psychdata column=nOAMonthMaxTDb merge= Month=  @"
        Me.Label37.Text = "Month"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(9, 60)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(164, 28)
        Me.Label24.TabIndex = 170
        Me.Label24.Tag = "table=psychdata column=OARHCoolingFromLibrary merge=@ %unit%"
        Me.Label24.Text = "....."
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(9, 17)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(164, 28)
        Me.Label11.TabIndex = 169
        Me.Label11.Tag = "table=psychdata column=OADBulbCoolingFromLibrary merge=@ %unit%"
        Me.Label11.Text = "....."
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlOutsideAirFromUser
        '
        Me.pnlOutsideAirFromUser.Controls.Add(Me.LabelUnitTemperature3)
        Me.pnlOutsideAirFromUser.Controls.Add(Me.LabelPercent5)
        Me.pnlOutsideAirFromUser.Controls.Add(Me.NumericUpDown16)
        Me.pnlOutsideAirFromUser.Controls.Add(Me.NumericUpDown17)
        Me.pnlOutsideAirFromUser.Location = New System.Drawing.Point(598, 12)
        Me.pnlOutsideAirFromUser.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlOutsideAirFromUser.Name = "pnlOutsideAirFromUser"
        Me.pnlOutsideAirFromUser.Size = New System.Drawing.Size(182, 105)
        Me.pnlOutsideAirFromUser.TabIndex = 171
        '
        'LabelUnitTemperature3
        '
        Me.LabelUnitTemperature3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitTemperature3.Location = New System.Drawing.Point(130, 17)
        Me.LabelUnitTemperature3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitTemperature3.Name = "LabelUnitTemperature3"
        Me.LabelUnitTemperature3.Size = New System.Drawing.Size(40, 31)
        Me.LabelUnitTemperature3.TabIndex = 174
        Me.LabelUnitTemperature3.Tag = " "
        Me.LabelUnitTemperature3.Text = "xx"
        Me.LabelUnitTemperature3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelPercent5
        '
        Me.LabelPercent5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPercent5.Location = New System.Drawing.Point(132, 60)
        Me.LabelPercent5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPercent5.Name = "LabelPercent5"
        Me.LabelPercent5.Size = New System.Drawing.Size(40, 31)
        Me.LabelPercent5.TabIndex = 173
        Me.LabelPercent5.Tag = " "
        Me.LabelPercent5.Text = "xx"
        Me.LabelPercent5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown16
        '
        Me.NumericUpDown16.Location = New System.Drawing.Point(9, 58)
        Me.NumericUpDown16.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown16.Name = "NumericUpDown16"
        Me.NumericUpDown16.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown16.TabIndex = 172
        Me.NumericUpDown16.Tag = "table=psychdata column=OARHCoolingFromUser"
        '
        'NumericUpDown17
        '
        Me.NumericUpDown17.Location = New System.Drawing.Point(10, 15)
        Me.NumericUpDown17.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown17.Name = "NumericUpDown17"
        Me.NumericUpDown17.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown17.TabIndex = 171
        Me.NumericUpDown17.Tag = "table=psychdata column=OADBulbCoolingFromUser"
        '
        'tabSA
        '
        Me.tabSA.Controls.Add(Me.GroupSupplyAirFlowRate)
        Me.tabSA.Controls.Add(Me.GroupSupplyAirTemperature)
        Me.tabSA.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSA.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabSA.Name = "tabSA"
        Me.tabSA.Size = New System.Drawing.Size(1633, 325)
        '
        'GroupSupplyAirFlowRate
        '
        Me.GroupSupplyAirFlowRate.Controls.Add(Me.pnlSupplyAirFlowrateByUser)
        Me.GroupSupplyAirFlowRate.Controls.Add(Me.optDefinedManually3)
        Me.GroupSupplyAirFlowRate.Controls.Add(Me.optCalculateFromFormula)
        Me.GroupSupplyAirFlowRate.Controls.Add(Me.LabelVc)
        Me.GroupSupplyAirFlowRate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupSupplyAirFlowRate.Location = New System.Drawing.Point(788, 18)
        Me.GroupSupplyAirFlowRate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSupplyAirFlowRate.Name = "GroupSupplyAirFlowRate"
        Me.GroupSupplyAirFlowRate.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSupplyAirFlowRate.Size = New System.Drawing.Size(886, 157)
        Me.GroupSupplyAirFlowRate.TabIndex = 159
        Me.GroupSupplyAirFlowRate.TabStop = False
        Me.GroupSupplyAirFlowRate.Text = "Παροχή προσαγόμενου αέρα (Vc)"
        '
        'pnlSupplyAirFlowrateByUser
        '
        Me.pnlSupplyAirFlowrateByUser.Controls.Add(Me.NumericUpDown120)
        Me.pnlSupplyAirFlowrateByUser.Controls.Add(Me.LabelUnitAirFlowRate2)
        Me.pnlSupplyAirFlowrateByUser.Controls.Add(Me.LabelSymbol35)
        Me.pnlSupplyAirFlowrateByUser.Location = New System.Drawing.Point(492, 71)
        Me.pnlSupplyAirFlowrateByUser.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlSupplyAirFlowrateByUser.Name = "pnlSupplyAirFlowrateByUser"
        Me.pnlSupplyAirFlowrateByUser.Size = New System.Drawing.Size(386, 45)
        Me.pnlSupplyAirFlowrateByUser.TabIndex = 178
        '
        'NumericUpDown120
        '
        Me.NumericUpDown120.Location = New System.Drawing.Point(177, 8)
        Me.NumericUpDown120.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown120.Name = "NumericUpDown120"
        Me.NumericUpDown120.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown120.TabIndex = 180
        Me.NumericUpDown120.Tag = "table=psychdata column=SAFlowRateCoolingFromUser"
        '
        'LabelUnitAirFlowRate2
        '
        Me.LabelUnitAirFlowRate2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitAirFlowRate2.Location = New System.Drawing.Point(296, 5)
        Me.LabelUnitAirFlowRate2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitAirFlowRate2.Name = "LabelUnitAirFlowRate2"
        Me.LabelUnitAirFlowRate2.Size = New System.Drawing.Size(86, 31)
        Me.LabelUnitAirFlowRate2.TabIndex = 180
        Me.LabelUnitAirFlowRate2.Tag = " "
        Me.LabelUnitAirFlowRate2.Text = "xx"
        Me.LabelUnitAirFlowRate2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSymbol35
        '
        Me.LabelSymbol35.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol35.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol35.Location = New System.Drawing.Point(4, 6)
        Me.LabelSymbol35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol35.Name = "LabelSymbol35"
        Me.LabelSymbol35.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol35.TabIndex = 178
        Me.LabelSymbol35.Text = "Vc"
        Me.LabelSymbol35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optDefinedManually3
        '
        Me.optDefinedManually3.AutoSize = True
        Me.optDefinedManually3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDefinedManually3.Location = New System.Drawing.Point(9, 75)
        Me.optDefinedManually3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDefinedManually3.Name = "optDefinedManually3"
        Me.optDefinedManually3.Size = New System.Drawing.Size(185, 24)
        Me.optDefinedManually3.TabIndex = 165
        Me.optDefinedManually3.TabStop = True
        Me.optDefinedManually3.Tag = "table=psychdata column=SAFlowRateIndex value=2"
        Me.optDefinedManually3.Text = "Ορίζεται χειροκίνητα"
        Me.optDefinedManually3.UseVisualStyleBackColor = True
        '
        'optCalculateFromFormula
        '
        Me.optCalculateFromFormula.AutoSize = True
        Me.optCalculateFromFormula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCalculateFromFormula.Location = New System.Drawing.Point(9, 32)
        Me.optCalculateFromFormula.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optCalculateFromFormula.Name = "optCalculateFromFormula"
        Me.optCalculateFromFormula.Size = New System.Drawing.Size(445, 24)
        Me.optCalculateFromFormula.TabIndex = 164
        Me.optCalculateFromFormula.TabStop = True
        Me.optCalculateFromFormula.Tag = "table=psychdata column=SAFlowRateIndex value=1"
        Me.optCalculateFromFormula.Text = "Υπολογίζεται από την εξίσωση Vc=k*RSH/(RMDB-SADB)"
        Me.optCalculateFromFormula.UseVisualStyleBackColor = True
        '
        'LabelVc
        '
        Me.LabelVc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelVc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelVc.Location = New System.Drawing.Point(492, 29)
        Me.LabelVc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelVc.Name = "LabelVc"
        Me.LabelVc.Size = New System.Drawing.Size(282, 28)
        Me.LabelVc.TabIndex = 159
        Me.LabelVc.Tag = "table=psychdata column=SAFlowRateCoolingFromPsychrometry merge=Vc= @ %unit%"
        Me.LabelVc.Text = "Vc=..."
        Me.LabelVc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupSupplyAirTemperature
        '
        Me.GroupSupplyAirTemperature.Controls.Add(Me.LabelUnitTemperature6)
        Me.GroupSupplyAirTemperature.Controls.Add(Me.LabelUnitTemperature5)
        Me.GroupSupplyAirTemperature.Controls.Add(Me.Label43)
        Me.GroupSupplyAirTemperature.Controls.Add(Me.LabelSupplyAirTemperature)
        Me.GroupSupplyAirTemperature.Controls.Add(Me.NumericUpDown13)
        Me.GroupSupplyAirTemperature.Controls.Add(Me.NumericUpDown14)
        Me.GroupSupplyAirTemperature.Controls.Add(Me.LabelSymbol29)
        Me.GroupSupplyAirTemperature.Controls.Add(Me.LabelSymbol30)
        Me.GroupSupplyAirTemperature.Controls.Add(Me.LabelMaxPermissibleTemperature)
        Me.GroupSupplyAirTemperature.Controls.Add(Me.LabelMinPermissibleTemperature)
        Me.GroupSupplyAirTemperature.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupSupplyAirTemperature.Location = New System.Drawing.Point(12, 18)
        Me.GroupSupplyAirTemperature.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSupplyAirTemperature.Name = "GroupSupplyAirTemperature"
        Me.GroupSupplyAirTemperature.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSupplyAirTemperature.Size = New System.Drawing.Size(758, 249)
        Me.GroupSupplyAirTemperature.TabIndex = 158
        Me.GroupSupplyAirTemperature.TabStop = False
        Me.GroupSupplyAirTemperature.Text = "Θερμοκρασία προσαγόμενου αέρα (Supply air) (Σημείο 10')"
        '
        'LabelUnitTemperature6
        '
        Me.LabelUnitTemperature6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUnitTemperature6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitTemperature6.Location = New System.Drawing.Point(708, 83)
        Me.LabelUnitTemperature6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitTemperature6.Name = "LabelUnitTemperature6"
        Me.LabelUnitTemperature6.Size = New System.Drawing.Size(44, 31)
        Me.LabelUnitTemperature6.TabIndex = 176
        Me.LabelUnitTemperature6.Tag = " "
        Me.LabelUnitTemperature6.Text = "xx"
        Me.LabelUnitTemperature6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUnitTemperature5
        '
        Me.LabelUnitTemperature5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUnitTemperature5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitTemperature5.Location = New System.Drawing.Point(708, 40)
        Me.LabelUnitTemperature5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitTemperature5.Name = "LabelUnitTemperature5"
        Me.LabelUnitTemperature5.Size = New System.Drawing.Size(50, 31)
        Me.LabelUnitTemperature5.TabIndex = 175
        Me.LabelUnitTemperature5.Tag = " "
        Me.LabelUnitTemperature5.Text = "xx"
        Me.LabelUnitTemperature5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label43
        '
        Me.Label43.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label43.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label43.Location = New System.Drawing.Point(416, 129)
        Me.Label43.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(284, 28)
        Me.Label43.TabIndex = 164
        Me.Label43.Tag = "table=psychdata column=SATemperatureCoolingFromPsychrometry merge=SADBC= @ %unit%"
        Me.Label43.Text = "SADBC = ..."
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSupplyAirTemperature
        '
        Me.LabelSupplyAirTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelSupplyAirTemperature.Location = New System.Drawing.Point(27, 126)
        Me.LabelSupplyAirTemperature.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSupplyAirTemperature.Name = "LabelSupplyAirTemperature"
        Me.LabelSupplyAirTemperature.Size = New System.Drawing.Size(380, 31)
        Me.LabelSupplyAirTemperature.TabIndex = 162
        Me.LabelSupplyAirTemperature.Tag = " "
        Me.LabelSupplyAirTemperature.Text = "Θερμοκρασία αέρα προσαγωγής"
        Me.LabelSupplyAirTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown13
        '
        Me.NumericUpDown13.Location = New System.Drawing.Point(588, 83)
        Me.NumericUpDown13.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown13.Name = "NumericUpDown13"
        Me.NumericUpDown13.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown13.TabIndex = 161
        Me.NumericUpDown13.Tag = "table=psychdata column=SAMaximumTemperature"
        '
        'NumericUpDown14
        '
        Me.NumericUpDown14.Location = New System.Drawing.Point(588, 40)
        Me.NumericUpDown14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown14.Name = "NumericUpDown14"
        Me.NumericUpDown14.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown14.TabIndex = 156
        Me.NumericUpDown14.Tag = "table=psychdata column=SAMinimumTemperature"
        '
        'LabelSymbol29
        '
        Me.LabelSymbol29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol29.Location = New System.Drawing.Point(416, 85)
        Me.LabelSymbol29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol29.Name = "LabelSymbol29"
        Me.LabelSymbol29.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol29.TabIndex = 160
        Me.LabelSymbol29.Text = "SADBMAXC"
        Me.LabelSymbol29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbol30
        '
        Me.LabelSymbol30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol30.Location = New System.Drawing.Point(416, 42)
        Me.LabelSymbol30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol30.Name = "LabelSymbol30"
        Me.LabelSymbol30.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol30.TabIndex = 159
        Me.LabelSymbol30.Text = "SADBMINC"
        Me.LabelSymbol30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMaxPermissibleTemperature
        '
        Me.LabelMaxPermissibleTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMaxPermissibleTemperature.Location = New System.Drawing.Point(27, 83)
        Me.LabelMaxPermissibleTemperature.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMaxPermissibleTemperature.Name = "LabelMaxPermissibleTemperature"
        Me.LabelMaxPermissibleTemperature.Size = New System.Drawing.Size(380, 31)
        Me.LabelMaxPermissibleTemperature.TabIndex = 158
        Me.LabelMaxPermissibleTemperature.Tag = " "
        Me.LabelMaxPermissibleTemperature.Text = "Μέγιστη επιτρεπόμενη θερμοκρασία"
        Me.LabelMaxPermissibleTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelMinPermissibleTemperature
        '
        Me.LabelMinPermissibleTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMinPermissibleTemperature.Location = New System.Drawing.Point(16, 40)
        Me.LabelMinPermissibleTemperature.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMinPermissibleTemperature.Name = "LabelMinPermissibleTemperature"
        Me.LabelMinPermissibleTemperature.Size = New System.Drawing.Size(390, 31)
        Me.LabelMinPermissibleTemperature.TabIndex = 157
        Me.LabelMinPermissibleTemperature.Tag = " "
        Me.LabelMinPermissibleTemperature.Text = "Ελάχιστη επιτρεπόμενη θερμοκρασία"
        Me.LabelMinPermissibleTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabSFan
        '
        Me.tabSFan.Controls.Add(Me.GroupMotorLocation)
        Me.tabSFan.Controls.Add(Me.GroupFanLocation)
        Me.tabSFan.Controls.Add(Me.GroupSupplyFan)
        Me.tabSFan.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSFan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabSFan.Name = "tabSFan"
        Me.tabSFan.Size = New System.Drawing.Size(1633, 325)
        '
        'GroupMotorLocation
        '
        Me.GroupMotorLocation.Controls.Add(Me.optNowhere)
        Me.GroupMotorLocation.Controls.Add(Me.optInsideReturnFlow)
        Me.GroupMotorLocation.Controls.Add(Me.optInsideSupplyFlow)
        Me.GroupMotorLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupMotorLocation.Location = New System.Drawing.Point(884, 123)
        Me.GroupMotorLocation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMotorLocation.Name = "GroupMotorLocation"
        Me.GroupMotorLocation.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMotorLocation.Size = New System.Drawing.Size(352, 132)
        Me.GroupMotorLocation.TabIndex = 159
        Me.GroupMotorLocation.TabStop = False
        Me.GroupMotorLocation.Text = "Θέση ηλεκτρικού μοτέρ"
        '
        'optNowhere
        '
        Me.optNowhere.AutoSize = True
        Me.optNowhere.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNowhere.Location = New System.Drawing.Point(12, 100)
        Me.optNowhere.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optNowhere.Name = "optNowhere"
        Me.optNowhere.Size = New System.Drawing.Size(97, 24)
        Me.optNowhere.TabIndex = 2
        Me.optNowhere.TabStop = True
        Me.optNowhere.Tag = "table=psychdata column=SFAN_MotorLocation value=3"
        Me.optNowhere.Text = "Πουθενά"
        Me.optNowhere.UseVisualStyleBackColor = True
        '
        'optInsideReturnFlow
        '
        Me.optInsideReturnFlow.AutoSize = True
        Me.optInsideReturnFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInsideReturnFlow.Location = New System.Drawing.Point(12, 63)
        Me.optInsideReturnFlow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optInsideReturnFlow.Name = "optInsideReturnFlow"
        Me.optInsideReturnFlow.Size = New System.Drawing.Size(203, 24)
        Me.optInsideReturnFlow.TabIndex = 1
        Me.optInsideReturnFlow.TabStop = True
        Me.optInsideReturnFlow.Tag = "table=psychdata column=SFAN_MotorLocation value=2"
        Me.optInsideReturnFlow.Text = "Στο ρεύμα επιστροφής "
        Me.optInsideReturnFlow.UseVisualStyleBackColor = True
        '
        'optInsideSupplyFlow
        '
        Me.optInsideSupplyFlow.AutoSize = True
        Me.optInsideSupplyFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInsideSupplyFlow.Location = New System.Drawing.Point(12, 28)
        Me.optInsideSupplyFlow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optInsideSupplyFlow.Name = "optInsideSupplyFlow"
        Me.optInsideSupplyFlow.Size = New System.Drawing.Size(201, 24)
        Me.optInsideSupplyFlow.TabIndex = 0
        Me.optInsideSupplyFlow.TabStop = True
        Me.optInsideSupplyFlow.Tag = "table=psychdata column=SFAN_MotorLocation value=1"
        Me.optInsideSupplyFlow.Text = "Στο ρεύμα προσαγωγής"
        Me.optInsideSupplyFlow.UseVisualStyleBackColor = True
        '
        'GroupFanLocation
        '
        Me.GroupFanLocation.Controls.Add(Me.optBeforeCoolingCoil)
        Me.GroupFanLocation.Controls.Add(Me.optAfterCoolingCoil)
        Me.GroupFanLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupFanLocation.Location = New System.Drawing.Point(884, 15)
        Me.GroupFanLocation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupFanLocation.Name = "GroupFanLocation"
        Me.GroupFanLocation.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupFanLocation.Size = New System.Drawing.Size(352, 102)
        Me.GroupFanLocation.TabIndex = 158
        Me.GroupFanLocation.TabStop = False
        Me.GroupFanLocation.Text = "Θέση ανεμιστήρα"
        '
        'optBeforeCoolingCoil
        '
        Me.optBeforeCoolingCoil.AutoSize = True
        Me.optBeforeCoolingCoil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBeforeCoolingCoil.Location = New System.Drawing.Point(12, 60)
        Me.optBeforeCoolingCoil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optBeforeCoolingCoil.Name = "optBeforeCoolingCoil"
        Me.optBeforeCoolingCoil.Size = New System.Drawing.Size(272, 24)
        Me.optBeforeCoolingCoil.TabIndex = 1
        Me.optBeforeCoolingCoil.TabStop = True
        Me.optBeforeCoolingCoil.Tag = "table=psychdata column=SFAN_Location value=2"
        Me.optBeforeCoolingCoil.Text = "Πριν το ψυκτικό στοιχείο (BLOW)"
        Me.optBeforeCoolingCoil.UseVisualStyleBackColor = True
        '
        'optAfterCoolingCoil
        '
        Me.optAfterCoolingCoil.AutoSize = True
        Me.optAfterCoolingCoil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAfterCoolingCoil.Location = New System.Drawing.Point(12, 28)
        Me.optAfterCoolingCoil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optAfterCoolingCoil.Name = "optAfterCoolingCoil"
        Me.optAfterCoolingCoil.Size = New System.Drawing.Size(282, 24)
        Me.optAfterCoolingCoil.TabIndex = 0
        Me.optAfterCoolingCoil.TabStop = True
        Me.optAfterCoolingCoil.Tag = "table=psychdata column=SFAN_Location value=1"
        Me.optAfterCoolingCoil.Text = "Μετά το ψυκτικό στοιχείο (DRAW)"
        Me.optAfterCoolingCoil.UseVisualStyleBackColor = True
        '
        'GroupSupplyFan
        '
        Me.GroupSupplyFan.Controls.Add(Me.LabelSupplyFanTemperatureRise)
        Me.GroupSupplyFan.Controls.Add(Me.Label2)
        Me.GroupSupplyFan.Controls.Add(Me.LabelUnitPercent2)
        Me.GroupSupplyFan.Controls.Add(Me.LabelUnitAirPressureDrop1)
        Me.GroupSupplyFan.Controls.Add(Me.LabelUnitPercent1)
        Me.GroupSupplyFan.Controls.Add(Me.NumericUpDown9)
        Me.GroupSupplyFan.Controls.Add(Me.LabelSymbol21)
        Me.GroupSupplyFan.Controls.Add(Me.LabelMechanicalEfficiency1)
        Me.GroupSupplyFan.Controls.Add(Me.NumericUpDown10)
        Me.GroupSupplyFan.Controls.Add(Me.NumericUpDown11)
        Me.GroupSupplyFan.Controls.Add(Me.LabelSymbol23)
        Me.GroupSupplyFan.Controls.Add(Me.LabelSymbol24)
        Me.GroupSupplyFan.Controls.Add(Me.LabelMotorEfficiency1)
        Me.GroupSupplyFan.Controls.Add(Me.LabelStaticPressure1)
        Me.GroupSupplyFan.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupSupplyFan.Location = New System.Drawing.Point(15, 15)
        Me.GroupSupplyFan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSupplyFan.Name = "GroupSupplyFan"
        Me.GroupSupplyFan.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSupplyFan.Size = New System.Drawing.Size(846, 240)
        Me.GroupSupplyFan.TabIndex = 157
        Me.GroupSupplyFan.TabStop = False
        Me.GroupSupplyFan.Text = "Ανεμιστήρας Προσαγωγής (Supply Fan) (Σημείο 8')"
        '
        'LabelSupplyFanTemperatureRise
        '
        Me.LabelSupplyFanTemperatureRise.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelSupplyFanTemperatureRise.Location = New System.Drawing.Point(9, 160)
        Me.LabelSupplyFanTemperatureRise.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSupplyFanTemperatureRise.Name = "LabelSupplyFanTemperatureRise"
        Me.LabelSupplyFanTemperatureRise.Size = New System.Drawing.Size(454, 31)
        Me.LabelSupplyFanTemperatureRise.TabIndex = 173
        Me.LabelSupplyFanTemperatureRise.Tag = " "
        Me.LabelSupplyFanTemperatureRise.Text = "Ανύψωση θερμοκρασίας αέρα προσαγωγής λόγω του ανεμιστήρα"
        Me.LabelSupplyFanTemperatureRise.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(468, 163)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(284, 28)
        Me.Label2.TabIndex = 168
        Me.Label2.Tag = "table=psychdata column=SFAN_TemperatureDifference merge=FANTDs=@ %unit%"
        Me.Label2.Text = "FANTDS=@ %unit%"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelUnitPercent2
        '
        Me.LabelUnitPercent2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitPercent2.Location = New System.Drawing.Point(759, 118)
        Me.LabelUnitPercent2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPercent2.Name = "LabelUnitPercent2"
        Me.LabelUnitPercent2.Size = New System.Drawing.Size(40, 31)
        Me.LabelUnitPercent2.TabIndex = 167
        Me.LabelUnitPercent2.Tag = " "
        Me.LabelUnitPercent2.Text = "xx"
        Me.LabelUnitPercent2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUnitAirPressureDrop1
        '
        Me.LabelUnitAirPressureDrop1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitAirPressureDrop1.Location = New System.Drawing.Point(760, 34)
        Me.LabelUnitAirPressureDrop1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitAirPressureDrop1.Name = "LabelUnitAirPressureDrop1"
        Me.LabelUnitAirPressureDrop1.Size = New System.Drawing.Size(87, 31)
        Me.LabelUnitAirPressureDrop1.TabIndex = 166
        Me.LabelUnitAirPressureDrop1.Tag = " "
        Me.LabelUnitAirPressureDrop1.Text = "xx"
        Me.LabelUnitAirPressureDrop1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUnitPercent1
        '
        Me.LabelUnitPercent1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitPercent1.Location = New System.Drawing.Point(760, 75)
        Me.LabelUnitPercent1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPercent1.Name = "LabelUnitPercent1"
        Me.LabelUnitPercent1.Size = New System.Drawing.Size(40, 31)
        Me.LabelUnitPercent1.TabIndex = 165
        Me.LabelUnitPercent1.Tag = " "
        Me.LabelUnitPercent1.Text = "xx"
        Me.LabelUnitPercent1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown9
        '
        Me.NumericUpDown9.Location = New System.Drawing.Point(640, 118)
        Me.NumericUpDown9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown9.TabIndex = 164
        Me.NumericUpDown9.Tag = "table=psychdata column=SFAN_MechanicalEfficiency"
        '
        'LabelSymbol21
        '
        Me.LabelSymbol21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol21.Location = New System.Drawing.Point(468, 120)
        Me.LabelSymbol21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol21.Name = "LabelSymbol21"
        Me.LabelSymbol21.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol21.TabIndex = 163
        Me.LabelSymbol21.Text = "BLDEFs"
        Me.LabelSymbol21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMechanicalEfficiency1
        '
        Me.LabelMechanicalEfficiency1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMechanicalEfficiency1.Location = New System.Drawing.Point(40, 118)
        Me.LabelMechanicalEfficiency1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMechanicalEfficiency1.Name = "LabelMechanicalEfficiency1"
        Me.LabelMechanicalEfficiency1.Size = New System.Drawing.Size(423, 31)
        Me.LabelMechanicalEfficiency1.TabIndex = 162
        Me.LabelMechanicalEfficiency1.Tag = " "
        Me.LabelMechanicalEfficiency1.Text = "Βαθμός μηχανικής απόδοσης φτερωτής"
        Me.LabelMechanicalEfficiency1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown10
        '
        Me.NumericUpDown10.Location = New System.Drawing.Point(640, 75)
        Me.NumericUpDown10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown10.Name = "NumericUpDown10"
        Me.NumericUpDown10.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown10.TabIndex = 161
        Me.NumericUpDown10.Tag = "table=psychdata column=SFAN_MotorEfficiency"
        '
        'NumericUpDown11
        '
        Me.NumericUpDown11.Location = New System.Drawing.Point(640, 32)
        Me.NumericUpDown11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown11.Name = "NumericUpDown11"
        Me.NumericUpDown11.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown11.TabIndex = 156
        Me.NumericUpDown11.Tag = "table=psychdata column=SFAN_StaticPressure"
        '
        'LabelSymbol23
        '
        Me.LabelSymbol23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol23.Location = New System.Drawing.Point(468, 77)
        Me.LabelSymbol23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol23.Name = "LabelSymbol23"
        Me.LabelSymbol23.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol23.TabIndex = 160
        Me.LabelSymbol23.Text = "MTREFs"
        Me.LabelSymbol23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbol24
        '
        Me.LabelSymbol24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol24.Location = New System.Drawing.Point(468, 34)
        Me.LabelSymbol24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol24.Name = "LabelSymbol24"
        Me.LabelSymbol24.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol24.TabIndex = 159
        Me.LabelSymbol24.Text = "FANSPs"
        Me.LabelSymbol24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMotorEfficiency1
        '
        Me.LabelMotorEfficiency1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMotorEfficiency1.Location = New System.Drawing.Point(40, 75)
        Me.LabelMotorEfficiency1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMotorEfficiency1.Name = "LabelMotorEfficiency1"
        Me.LabelMotorEfficiency1.Size = New System.Drawing.Size(423, 31)
        Me.LabelMotorEfficiency1.TabIndex = 158
        Me.LabelMotorEfficiency1.Tag = " "
        Me.LabelMotorEfficiency1.Text = "Βαθμός απόδοσης ηλεκτρικού μοτέρ"
        Me.LabelMotorEfficiency1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelStaticPressure1
        '
        Me.LabelStaticPressure1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelStaticPressure1.Location = New System.Drawing.Point(40, 32)
        Me.LabelStaticPressure1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelStaticPressure1.Name = "LabelStaticPressure1"
        Me.LabelStaticPressure1.Size = New System.Drawing.Size(423, 31)
        Me.LabelStaticPressure1.TabIndex = 157
        Me.LabelStaticPressure1.Tag = " "
        Me.LabelStaticPressure1.Text = "Στατική πίεση"
        Me.LabelStaticPressure1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabRFan
        '
        Me.tabRFan.Controls.Add(Me.GroupReturnFan)
        Me.tabRFan.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabRFan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabRFan.Name = "tabRFan"
        Me.tabRFan.Size = New System.Drawing.Size(1633, 325)
        '
        'GroupReturnFan
        '
        Me.GroupReturnFan.Controls.Add(Me.LabelReturnFanTemperatureRise)
        Me.GroupReturnFan.Controls.Add(Me.Label17)
        Me.GroupReturnFan.Controls.Add(Me.LabelUnitPercent4)
        Me.GroupReturnFan.Controls.Add(Me.LabelUnitAirPressureDrop2)
        Me.GroupReturnFan.Controls.Add(Me.LabelUnitPercent3)
        Me.GroupReturnFan.Controls.Add(Me.NumericUpDown8)
        Me.GroupReturnFan.Controls.Add(Me.LabelSymbol19)
        Me.GroupReturnFan.Controls.Add(Me.LabelMechanicalEfficiency2)
        Me.GroupReturnFan.Controls.Add(Me.NumericUpDown6)
        Me.GroupReturnFan.Controls.Add(Me.NumericUpDown7)
        Me.GroupReturnFan.Controls.Add(Me.LabelSymbol15)
        Me.GroupReturnFan.Controls.Add(Me.LabelSymbol16)
        Me.GroupReturnFan.Controls.Add(Me.LabelMotorEfficiency2)
        Me.GroupReturnFan.Controls.Add(Me.LabelStaticPressure2)
        Me.GroupReturnFan.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupReturnFan.Location = New System.Drawing.Point(15, 15)
        Me.GroupReturnFan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupReturnFan.Name = "GroupReturnFan"
        Me.GroupReturnFan.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupReturnFan.Size = New System.Drawing.Size(874, 240)
        Me.GroupReturnFan.TabIndex = 156
        Me.GroupReturnFan.TabStop = False
        Me.GroupReturnFan.Text = "Ανεμιστήρας Επιστροφής (Return Fan) (Σημείο 2'')"
        '
        'LabelReturnFanTemperatureRise
        '
        Me.LabelReturnFanTemperatureRise.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelReturnFanTemperatureRise.Location = New System.Drawing.Point(16, 162)
        Me.LabelReturnFanTemperatureRise.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelReturnFanTemperatureRise.Name = "LabelReturnFanTemperatureRise"
        Me.LabelReturnFanTemperatureRise.Size = New System.Drawing.Size(477, 31)
        Me.LabelReturnFanTemperatureRise.TabIndex = 172
        Me.LabelReturnFanTemperatureRise.Tag = " "
        Me.LabelReturnFanTemperatureRise.Text = "Ανύψωση θερμοκρασίας αέρα επιστροφής λόγω του ανεμιστήρα"
        Me.LabelReturnFanTemperatureRise.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(502, 163)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(284, 28)
        Me.Label17.TabIndex = 171
        Me.Label17.Tag = "table=psychdata column=RFAN_TemperatureDifference merge=FANTDr=@ %unit%"
        Me.Label17.Text = "FANTDS=@ %unit%"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelUnitPercent4
        '
        Me.LabelUnitPercent4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitPercent4.Location = New System.Drawing.Point(794, 118)
        Me.LabelUnitPercent4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPercent4.Name = "LabelUnitPercent4"
        Me.LabelUnitPercent4.Size = New System.Drawing.Size(40, 31)
        Me.LabelUnitPercent4.TabIndex = 170
        Me.LabelUnitPercent4.Tag = " "
        Me.LabelUnitPercent4.Text = "xx"
        Me.LabelUnitPercent4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUnitAirPressureDrop2
        '
        Me.LabelUnitAirPressureDrop2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitAirPressureDrop2.Location = New System.Drawing.Point(794, 32)
        Me.LabelUnitAirPressureDrop2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitAirPressureDrop2.Name = "LabelUnitAirPressureDrop2"
        Me.LabelUnitAirPressureDrop2.Size = New System.Drawing.Size(72, 31)
        Me.LabelUnitAirPressureDrop2.TabIndex = 169
        Me.LabelUnitAirPressureDrop2.Tag = " "
        Me.LabelUnitAirPressureDrop2.Text = "xx"
        Me.LabelUnitAirPressureDrop2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUnitPercent3
        '
        Me.LabelUnitPercent3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitPercent3.Location = New System.Drawing.Point(795, 75)
        Me.LabelUnitPercent3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPercent3.Name = "LabelUnitPercent3"
        Me.LabelUnitPercent3.Size = New System.Drawing.Size(40, 31)
        Me.LabelUnitPercent3.TabIndex = 168
        Me.LabelUnitPercent3.Tag = " "
        Me.LabelUnitPercent3.Text = "xx"
        Me.LabelUnitPercent3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown8
        '
        Me.NumericUpDown8.Location = New System.Drawing.Point(674, 118)
        Me.NumericUpDown8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown8.TabIndex = 164
        Me.NumericUpDown8.Tag = "table=psychdata column=RFAN_MechanicalEfficiency"
        '
        'LabelSymbol19
        '
        Me.LabelSymbol19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol19.Location = New System.Drawing.Point(502, 120)
        Me.LabelSymbol19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol19.Name = "LabelSymbol19"
        Me.LabelSymbol19.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol19.TabIndex = 163
        Me.LabelSymbol19.Text = "BLDEFr"
        Me.LabelSymbol19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMechanicalEfficiency2
        '
        Me.LabelMechanicalEfficiency2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMechanicalEfficiency2.Location = New System.Drawing.Point(16, 118)
        Me.LabelMechanicalEfficiency2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMechanicalEfficiency2.Name = "LabelMechanicalEfficiency2"
        Me.LabelMechanicalEfficiency2.Size = New System.Drawing.Size(477, 31)
        Me.LabelMechanicalEfficiency2.TabIndex = 162
        Me.LabelMechanicalEfficiency2.Tag = " "
        Me.LabelMechanicalEfficiency2.Text = "Βαθμός μηχανικής απόδοσης φτερωτής"
        Me.LabelMechanicalEfficiency2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown6
        '
        Me.NumericUpDown6.Location = New System.Drawing.Point(674, 75)
        Me.NumericUpDown6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown6.TabIndex = 161
        Me.NumericUpDown6.Tag = "table=psychdata column=RFAN_MotorEfficiency"
        '
        'NumericUpDown7
        '
        Me.NumericUpDown7.Location = New System.Drawing.Point(675, 32)
        Me.NumericUpDown7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown7.TabIndex = 156
        Me.NumericUpDown7.Tag = "table=psychdata column=RFAN_StaticPressure"
        '
        'LabelSymbol15
        '
        Me.LabelSymbol15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol15.Location = New System.Drawing.Point(502, 77)
        Me.LabelSymbol15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol15.Name = "LabelSymbol15"
        Me.LabelSymbol15.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol15.TabIndex = 160
        Me.LabelSymbol15.Text = "MTREFr"
        Me.LabelSymbol15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbol16
        '
        Me.LabelSymbol16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol16.Location = New System.Drawing.Point(502, 34)
        Me.LabelSymbol16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol16.Name = "LabelSymbol16"
        Me.LabelSymbol16.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol16.TabIndex = 159
        Me.LabelSymbol16.Text = "FANSPr"
        Me.LabelSymbol16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMotorEfficiency2
        '
        Me.LabelMotorEfficiency2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMotorEfficiency2.Location = New System.Drawing.Point(16, 75)
        Me.LabelMotorEfficiency2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMotorEfficiency2.Name = "LabelMotorEfficiency2"
        Me.LabelMotorEfficiency2.Size = New System.Drawing.Size(477, 31)
        Me.LabelMotorEfficiency2.TabIndex = 158
        Me.LabelMotorEfficiency2.Tag = " "
        Me.LabelMotorEfficiency2.Text = "Βαθμός απόδοσης ηλεκτρικού μοτέρ"
        Me.LabelMotorEfficiency2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelStaticPressure2
        '
        Me.LabelStaticPressure2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelStaticPressure2.Location = New System.Drawing.Point(16, 32)
        Me.LabelStaticPressure2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelStaticPressure2.Name = "LabelStaticPressure2"
        Me.LabelStaticPressure2.Size = New System.Drawing.Size(477, 31)
        Me.LabelStaticPressure2.TabIndex = 157
        Me.LabelStaticPressure2.Tag = " "
        Me.LabelStaticPressure2.Text = "Στατική πίεση"
        Me.LabelStaticPressure2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabCoil
        '
        Me.tabCoil.Controls.Add(Me.NumericUpDown23)
        Me.tabCoil.Controls.Add(Me.LabelSymbol13)
        Me.tabCoil.Controls.Add(Me.LabelBypassFactor)
        Me.tabCoil.Controls.Add(Me.GroupCoolingCoilWaterTemperature)
        Me.tabCoil.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabCoil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabCoil.Name = "tabCoil"
        Me.tabCoil.Size = New System.Drawing.Size(1633, 325)
        '
        'NumericUpDown23
        '
        Me.NumericUpDown23.Location = New System.Drawing.Point(772, 20)
        Me.NumericUpDown23.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown23.Name = "NumericUpDown23"
        Me.NumericUpDown23.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown23.TabIndex = 162
        Me.NumericUpDown23.Tag = "table=psychdata column=CoilBypassFactor"
        '
        'LabelSymbol13
        '
        Me.LabelSymbol13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol13.Location = New System.Drawing.Point(600, 22)
        Me.LabelSymbol13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol13.Name = "LabelSymbol13"
        Me.LabelSymbol13.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol13.TabIndex = 164
        Me.LabelSymbol13.Text = "Bf"
        Me.LabelSymbol13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelBypassFactor
        '
        Me.LabelBypassFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelBypassFactor.Location = New System.Drawing.Point(94, 20)
        Me.LabelBypassFactor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBypassFactor.Name = "LabelBypassFactor"
        Me.LabelBypassFactor.Size = New System.Drawing.Size(496, 31)
        Me.LabelBypassFactor.TabIndex = 163
        Me.LabelBypassFactor.Tag = " "
        Me.LabelBypassFactor.Text = "Συντελεστής παράκαμψης"
        Me.LabelBypassFactor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupCoolingCoilWaterTemperature
        '
        Me.GroupCoolingCoilWaterTemperature.Controls.Add(Me.NumericUpDown20)
        Me.GroupCoolingCoilWaterTemperature.Controls.Add(Me.Label14)
        Me.GroupCoolingCoilWaterTemperature.Controls.Add(Me.NumericUpDown4)
        Me.GroupCoolingCoilWaterTemperature.Controls.Add(Me.LabelSymbol7)
        Me.GroupCoolingCoilWaterTemperature.Controls.Add(Me.LabelSymbol6)
        Me.GroupCoolingCoilWaterTemperature.Controls.Add(Me.LabelWaterReturnTemperatute)
        Me.GroupCoolingCoilWaterTemperature.Controls.Add(Me.LabelWaterSupplyTemperatute)
        Me.GroupCoolingCoilWaterTemperature.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCoolingCoilWaterTemperature.Location = New System.Drawing.Point(15, 85)
        Me.GroupCoolingCoilWaterTemperature.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupCoolingCoilWaterTemperature.Name = "GroupCoolingCoilWaterTemperature"
        Me.GroupCoolingCoilWaterTemperature.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupCoolingCoilWaterTemperature.Size = New System.Drawing.Size(938, 135)
        Me.GroupCoolingCoilWaterTemperature.TabIndex = 161
        Me.GroupCoolingCoilWaterTemperature.TabStop = False
        Me.GroupCoolingCoilWaterTemperature.Text = "Κρύο νερό στο ψυκτικό στοιχείο"
        '
        'NumericUpDown20
        '
        Me.NumericUpDown20.Location = New System.Drawing.Point(758, 71)
        Me.NumericUpDown20.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown20.Name = "NumericUpDown20"
        Me.NumericUpDown20.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown20.TabIndex = 169
        Me.NumericUpDown20.Tag = "table=psychdata column=CoilCoolingWaterOutletTemperature"
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(874, 29)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 31)
        Me.Label14.TabIndex = 168
        Me.Label14.Tag = " "
        Me.Label14.Text = "xx"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(758, 29)
        Me.NumericUpDown4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown4.TabIndex = 156
        Me.NumericUpDown4.Tag = "table=psychdata column=CoilCoolingWaterInletTemperature"
        '
        'LabelSymbol7
        '
        Me.LabelSymbol7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol7.Location = New System.Drawing.Point(585, 74)
        Me.LabelSymbol7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol7.Name = "LabelSymbol7"
        Me.LabelSymbol7.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol7.TabIndex = 160
        Me.LabelSymbol7.Text = "Tw,out"
        Me.LabelSymbol7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbol6
        '
        Me.LabelSymbol6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol6.Location = New System.Drawing.Point(585, 31)
        Me.LabelSymbol6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol6.Name = "LabelSymbol6"
        Me.LabelSymbol6.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol6.TabIndex = 159
        Me.LabelSymbol6.Text = "Tw,in"
        Me.LabelSymbol6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelWaterReturnTemperatute
        '
        Me.LabelWaterReturnTemperatute.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelWaterReturnTemperatute.Location = New System.Drawing.Point(80, 72)
        Me.LabelWaterReturnTemperatute.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWaterReturnTemperatute.Name = "LabelWaterReturnTemperatute"
        Me.LabelWaterReturnTemperatute.Size = New System.Drawing.Size(496, 31)
        Me.LabelWaterReturnTemperatute.TabIndex = 158
        Me.LabelWaterReturnTemperatute.Tag = " "
        Me.LabelWaterReturnTemperatute.Text = "Θερμοκρασία νερού επιστροφής"
        Me.LabelWaterReturnTemperatute.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelWaterSupplyTemperatute
        '
        Me.LabelWaterSupplyTemperatute.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelWaterSupplyTemperatute.Location = New System.Drawing.Point(80, 29)
        Me.LabelWaterSupplyTemperatute.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWaterSupplyTemperatute.Name = "LabelWaterSupplyTemperatute"
        Me.LabelWaterSupplyTemperatute.Size = New System.Drawing.Size(496, 31)
        Me.LabelWaterSupplyTemperatute.TabIndex = 157
        Me.LabelWaterSupplyTemperatute.Tag = " "
        Me.LabelWaterSupplyTemperatute.Text = "Θερμοκρασία νερού προσαγωγής"
        Me.LabelWaterSupplyTemperatute.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabDucts
        '
        Me.tabDucts.Controls.Add(Me.GroupReturnDuct)
        Me.tabDucts.Controls.Add(Me.GroupSupplyDuct)
        Me.tabDucts.Location = New System.Drawing.Point(1, 25)
        Me.tabDucts.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabDucts.Name = "tabDucts"
        Me.tabDucts.Size = New System.Drawing.Size(1633, 325)
        '
        'GroupReturnDuct
        '
        Me.GroupReturnDuct.Controls.Add(Me.LabelUnitTemperature2)
        Me.GroupReturnDuct.Controls.Add(Me.NumericUpDown3)
        Me.GroupReturnDuct.Controls.Add(Me.LabelSymbol14)
        Me.GroupReturnDuct.Controls.Add(Me.LabelHeatLossExpressedAsTemperatureRise2)
        Me.GroupReturnDuct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupReturnDuct.Location = New System.Drawing.Point(15, 15)
        Me.GroupReturnDuct.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupReturnDuct.Name = "GroupReturnDuct"
        Me.GroupReturnDuct.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupReturnDuct.Size = New System.Drawing.Size(1076, 97)
        Me.GroupReturnDuct.TabIndex = 161
        Me.GroupReturnDuct.TabStop = False
        Me.GroupReturnDuct.Text = "Αεραγωγός επιστροφής (Return duct) (Σημείο 2')"
        '
        'LabelUnitTemperature2
        '
        Me.LabelUnitTemperature2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUnitTemperature2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitTemperature2.Location = New System.Drawing.Point(1012, 29)
        Me.LabelUnitTemperature2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitTemperature2.Name = "LabelUnitTemperature2"
        Me.LabelUnitTemperature2.Size = New System.Drawing.Size(40, 31)
        Me.LabelUnitTemperature2.TabIndex = 168
        Me.LabelUnitTemperature2.Tag = " "
        Me.LabelUnitTemperature2.Text = "xx"
        Me.LabelUnitTemperature2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown3.Location = New System.Drawing.Point(896, 29)
        Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown3.TabIndex = 156
        Me.NumericUpDown3.Tag = "table=psychdata column=RDUCT_TempDifference"
        '
        'LabelSymbol14
        '
        Me.LabelSymbol14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol14.Location = New System.Drawing.Point(723, 31)
        Me.LabelSymbol14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol14.Name = "LabelSymbol14"
        Me.LabelSymbol14.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol14.TabIndex = 159
        Me.LabelSymbol14.Text = "DUCTTDr"
        Me.LabelSymbol14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelHeatLossExpressedAsTemperatureRise2
        '
        Me.LabelHeatLossExpressedAsTemperatureRise2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelHeatLossExpressedAsTemperatureRise2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeatLossExpressedAsTemperatureRise2.Location = New System.Drawing.Point(9, 29)
        Me.LabelHeatLossExpressedAsTemperatureRise2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHeatLossExpressedAsTemperatureRise2.Name = "LabelHeatLossExpressedAsTemperatureRise2"
        Me.LabelHeatLossExpressedAsTemperatureRise2.Size = New System.Drawing.Size(705, 31)
        Me.LabelHeatLossExpressedAsTemperatureRise2.TabIndex = 157
        Me.LabelHeatLossExpressedAsTemperatureRise2.Tag = " "
        Me.LabelHeatLossExpressedAsTemperatureRise2.Text = "Θερμικές απώλειες που εκφράζονται με ανύψωση θερμοκρασίας του αέρα επιστροφής"
        Me.LabelHeatLossExpressedAsTemperatureRise2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupSupplyDuct
        '
        Me.GroupSupplyDuct.Controls.Add(Me.Label4)
        Me.GroupSupplyDuct.Controls.Add(Me.LabelUnitTemperature1)
        Me.GroupSupplyDuct.Controls.Add(Me.NumericUpDown22)
        Me.GroupSupplyDuct.Controls.Add(Me.LabelSymbol31)
        Me.GroupSupplyDuct.Controls.Add(Me.LabelFrictionLossExpressedAsTemperatureRise)
        Me.GroupSupplyDuct.Controls.Add(Me.LabelHeatLossExpressedAsTemperatureRise1)
        Me.GroupSupplyDuct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupSupplyDuct.Location = New System.Drawing.Point(16, 125)
        Me.GroupSupplyDuct.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSupplyDuct.Name = "GroupSupplyDuct"
        Me.GroupSupplyDuct.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupSupplyDuct.Size = New System.Drawing.Size(1076, 135)
        Me.GroupSupplyDuct.TabIndex = 160
        Me.GroupSupplyDuct.TabStop = False
        Me.GroupSupplyDuct.Text = "Αεραγωγός προσαγωγής (Supply duct) (Σημείο 8)"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(722, 75)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(290, 28)
        Me.Label4.TabIndex = 169
        Me.Label4.Tag = "table=psychdata column=SDUCT_FrictionTempDifference merge=FDUCTTDs=@ %unit%"
        Me.Label4.Text = "FDUCTTDs=@ %unit%"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelUnitTemperature1
        '
        Me.LabelUnitTemperature1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUnitTemperature1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUnitTemperature1.Location = New System.Drawing.Point(1012, 29)
        Me.LabelUnitTemperature1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitTemperature1.Name = "LabelUnitTemperature1"
        Me.LabelUnitTemperature1.Size = New System.Drawing.Size(40, 31)
        Me.LabelUnitTemperature1.TabIndex = 168
        Me.LabelUnitTemperature1.Tag = " "
        Me.LabelUnitTemperature1.Text = "xx"
        Me.LabelUnitTemperature1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown22
        '
        Me.NumericUpDown22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown22.Location = New System.Drawing.Point(896, 29)
        Me.NumericUpDown22.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown22.Name = "NumericUpDown22"
        Me.NumericUpDown22.Size = New System.Drawing.Size(111, 26)
        Me.NumericUpDown22.TabIndex = 156
        Me.NumericUpDown22.Tag = "table=psychdata column=SDuct_TempDifference"
        '
        'LabelSymbol31
        '
        Me.LabelSymbol31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbol31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol31.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSymbol31.Location = New System.Drawing.Point(723, 31)
        Me.LabelSymbol31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbol31.Name = "LabelSymbol31"
        Me.LabelSymbol31.Size = New System.Drawing.Size(164, 28)
        Me.LabelSymbol31.TabIndex = 159
        Me.LabelSymbol31.Text = "DUCTTDs"
        Me.LabelSymbol31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelFrictionLossExpressedAsTemperatureRise
        '
        Me.LabelFrictionLossExpressedAsTemperatureRise.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFrictionLossExpressedAsTemperatureRise.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelFrictionLossExpressedAsTemperatureRise.Location = New System.Drawing.Point(18, 72)
        Me.LabelFrictionLossExpressedAsTemperatureRise.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFrictionLossExpressedAsTemperatureRise.Name = "LabelFrictionLossExpressedAsTemperatureRise"
        Me.LabelFrictionLossExpressedAsTemperatureRise.Size = New System.Drawing.Size(696, 31)
        Me.LabelFrictionLossExpressedAsTemperatureRise.TabIndex = 158
        Me.LabelFrictionLossExpressedAsTemperatureRise.Tag = " "
        Me.LabelFrictionLossExpressedAsTemperatureRise.Text = "Απώλειες τριβών που εκφράζονται με ανύψωση θερμοκρασίας του αέρα προσαγωγής"
        Me.LabelFrictionLossExpressedAsTemperatureRise.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelHeatLossExpressedAsTemperatureRise1
        '
        Me.LabelHeatLossExpressedAsTemperatureRise1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelHeatLossExpressedAsTemperatureRise1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeatLossExpressedAsTemperatureRise1.Location = New System.Drawing.Point(14, 29)
        Me.LabelHeatLossExpressedAsTemperatureRise1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHeatLossExpressedAsTemperatureRise1.Name = "LabelHeatLossExpressedAsTemperatureRise1"
        Me.LabelHeatLossExpressedAsTemperatureRise1.Size = New System.Drawing.Size(700, 31)
        Me.LabelHeatLossExpressedAsTemperatureRise1.TabIndex = 157
        Me.LabelHeatLossExpressedAsTemperatureRise1.Tag = " "
        Me.LabelHeatLossExpressedAsTemperatureRise1.Text = "Θερμικές απώλειες που εκφράζονται με ανύψωση θερμοκρασίας του αέρα προσαγωγής"
        Me.LabelHeatLossExpressedAsTemperatureRise1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OuterSplitter
        '
        Me.OuterSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OuterSplitter.Location = New System.Drawing.Point(0, 0)
        Me.OuterSplitter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OuterSplitter.Name = "OuterSplitter"
        Me.OuterSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'OuterSplitter.Panel1
        '
        Me.OuterSplitter.Panel1.Controls.Add(Me.tbcFlatPsychrometry)
        Me.OuterSplitter.Panel1.Controls.Add(Me.pnlEmpty)
        '
        'OuterSplitter.Panel2
        '
        Me.OuterSplitter.Panel2.Controls.Add(Me.ChartAndSplitter)
        Me.OuterSplitter.Size = New System.Drawing.Size(1635, 829)
        Me.OuterSplitter.SplitterDistance = 351
        Me.OuterSplitter.SplitterWidth = 6
        Me.OuterSplitter.TabIndex = 0
        '
        'tbcFlatPsychrometry
        '
        Me.tbcFlatPsychrometry.Controls.Add(Me.tabLoads)
        Me.tbcFlatPsychrometry.Controls.Add(Me.tabRoomData)
        Me.tbcFlatPsychrometry.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tbcFlatPsychrometry.Controls.Add(Me.tabOA)
        Me.tbcFlatPsychrometry.Controls.Add(Me.tabSA)
        Me.tbcFlatPsychrometry.Controls.Add(Me.tabSFan)
        Me.tbcFlatPsychrometry.Controls.Add(Me.tabRFan)
        Me.tbcFlatPsychrometry.Controls.Add(Me.tabCoil)
        Me.tbcFlatPsychrometry.Controls.Add(Me.tabDucts)
        Me.tbcFlatPsychrometry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcFlatPsychrometry.Location = New System.Drawing.Point(0, 0)
        Me.tbcFlatPsychrometry.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbcFlatPsychrometry.Name = "tbcFlatPsychrometry"
        Me.tbcFlatPsychrometry.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tbcFlatPsychrometry.Size = New System.Drawing.Size(1635, 351)
        Me.tbcFlatPsychrometry.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2007Ribbon
        Me.tbcFlatPsychrometry.TabIndex = 14
        TabGroupLoads.TabPage = Me.tabLoads
        TabGroupLoads.Text = "tabLoads"
        tabGroupRoomData.TabPage = Me.tabRoomData
        tabGroupRoomData.Text = "tabRoomData"
        tabGroupOA.TabPage = Me.tabOA
        tabGroupOA.Text = "tabOA"
        tabGroupSA.TabPage = Me.tabSA
        tabGroupSA.Text = "tabSA"
        tabGroupSFan.TabPage = Me.tabSFan
        tabGroupSFan.Text = "tabSFan"
        tabGroupRFan.TabPage = Me.tabRFan
        tabGroupRFan.Text = "tabRFan"
        tabGroupCoil.TabPage = Me.tabCoil
        tabGroupCoil.Text = "tabCoil"
        tabGroupDucts.TabPage = Me.tabDucts
        tabGroupDucts.Text = "tabDucts"
        Me.tbcFlatPsychrometry.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {TabGroupLoads, tabGroupRoomData, tabGroupOA, tabGroupSA, tabGroupSFan, tabGroupRFan, tabGroupCoil, tabGroupDucts})
        Me.tbcFlatPsychrometry.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2010
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(1633, 325)
        '
        'pnlEmpty
        '
        Me.pnlEmpty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEmpty.Controls.Add(Me.LabelInformation)
        Me.pnlEmpty.Controls.Add(Me.LabelExclamation)
        Me.pnlEmpty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEmpty.Location = New System.Drawing.Point(0, 0)
        Me.pnlEmpty.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlEmpty.Name = "pnlEmpty"
        Me.pnlEmpty.Size = New System.Drawing.Size(1635, 351)
        Me.pnlEmpty.TabIndex = 15
        '
        'LabelInformation
        '
        Me.LabelInformation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelInformation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelInformation.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabelInformation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelInformation.Location = New System.Drawing.Point(3, 0)
        Me.LabelInformation.Name = "LabelInformation"
        Me.LabelInformation.Size = New System.Drawing.Size(1464, 102)
        Me.LabelInformation.TabIndex = 1
        Me.LabelInformation.Text = "Caption               "
        Me.LabelInformation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelExclamation
        '
        Me.LabelExclamation.BackColor = System.Drawing.Color.Yellow
        Me.LabelExclamation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelExclamation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelExclamation.ForeColor = System.Drawing.Color.Red
        Me.LabelExclamation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelExclamation.Location = New System.Drawing.Point(2, 114)
        Me.LabelExclamation.Name = "LabelExclamation"
        Me.LabelExclamation.Size = New System.Drawing.Size(1464, 103)
        Me.LabelExclamation.TabIndex = 0
        Me.LabelExclamation.Text = "               Caption        "
        Me.LabelExclamation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChartAndSplitter
        '
        Me.ChartAndSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartAndSplitter.Location = New System.Drawing.Point(0, 0)
        Me.ChartAndSplitter.Name = "ChartAndSplitter"
        '
        'ChartAndSplitter.Panel1
        '
        Me.ChartAndSplitter.Panel1.Controls.Add(Me.vd)
        '
        'ChartAndSplitter.Panel2
        '
        Me.ChartAndSplitter.Panel2.Controls.Add(Me.GridAndListbox)
        Me.ChartAndSplitter.Size = New System.Drawing.Size(1635, 472)
        Me.ChartAndSplitter.SplitterDistance = 544
        Me.ChartAndSplitter.TabIndex = 0
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd.AllowDrop = True
        Me.vd.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.Location = New System.Drawing.Point(0, 0)
        Me.vd.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.vd.Name = "vd"
        Me.vd.Size = New System.Drawing.Size(544, 472)
        Me.vd.TabIndex = 88
        '
        'GridAndListbox
        '
        Me.GridAndListbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridAndListbox.Location = New System.Drawing.Point(0, 0)
        Me.GridAndListbox.Name = "GridAndListbox"
        Me.GridAndListbox.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'GridAndListbox.Panel1
        '
        Me.GridAndListbox.Panel1.Controls.Add(Me.GridChartSegments)
        '
        'GridAndListbox.Panel2
        '
        Me.GridAndListbox.Panel2.Controls.Add(Me.ListBox1)
        Me.GridAndListbox.Panel2MinSize = 100
        Me.GridAndListbox.Size = New System.Drawing.Size(1087, 472)
        Me.GridAndListbox.SplitterDistance = 281
        Me.GridAndListbox.TabIndex = 0
        '
        'GridChartSegments
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridChartSegments.DisplayLayout.Appearance = Appearance1
        Me.GridChartSegments.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance6.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance6.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance6.BorderColor = System.Drawing.SystemColors.Window
        Me.GridChartSegments.DisplayLayout.GroupByBox.Appearance = Appearance6
        Appearance18.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridChartSegments.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance18
        Me.GridChartSegments.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridChartSegments.DisplayLayout.GroupByBox.Hidden = True
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridChartSegments.DisplayLayout.GroupByBox.PromptAppearance = Appearance2
        Me.GridChartSegments.DisplayLayout.MaxColScrollRegions = 1
        Me.GridChartSegments.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridChartSegments.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance5.BackColor = System.Drawing.SystemColors.Highlight
        Appearance5.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridChartSegments.DisplayLayout.Override.ActiveRowAppearance = Appearance5
        Me.GridChartSegments.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridChartSegments.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Me.GridChartSegments.DisplayLayout.Override.CardAreaAppearance = Appearance4
        Appearance3.BorderColor = System.Drawing.Color.Silver
        Appearance3.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridChartSegments.DisplayLayout.Override.CellAppearance = Appearance3
        Me.GridChartSegments.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.GridChartSegments.DisplayLayout.Override.CellPadding = 0
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.GridChartSegments.DisplayLayout.Override.GroupByRowAppearance = Appearance10
        Appearance9.TextHAlignAsString = "Left"
        Me.GridChartSegments.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.GridChartSegments.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridChartSegments.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Me.GridChartSegments.DisplayLayout.Override.RowAppearance = Appearance8
        Me.GridChartSegments.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridChartSegments.DisplayLayout.Override.TemplateAddRowAppearance = Appearance7
        Me.GridChartSegments.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridChartSegments.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridChartSegments.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridChartSegments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridChartSegments.Location = New System.Drawing.Point(0, 0)
        Me.GridChartSegments.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridChartSegments.Name = "GridChartSegments"
        Me.GridChartSegments.Size = New System.Drawing.Size(1087, 281)
        Me.GridChartSegments.TabIndex = 89
        Me.GridChartSegments.Text = "ChartSegments"
        Me.GridChartSegments.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 20
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(1087, 187)
        Me.ListBox1.TabIndex = 90
        '
        'pnlZonePsychrometry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OuterSplitter)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlZonePsychrometry"
        Me.Size = New System.Drawing.Size(1635, 829)
        Me.tabLoads.ResumeLayout(False)
        Me.GroupReheat.ResumeLayout(False)
        Me.GroupReheat.PerformLayout()
        Me.pnlReatCoilDT.ResumeLayout(False)
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupSummerLoad.ResumeLayout(False)
        Me.GroupSummerLoad.PerformLayout()
        Me.pnlZoneLoadsFromUser.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlZoneLoadsFromCalculation.ResumeLayout(False)
        Me.tabRoomData.ResumeLayout(False)
        Me.GroupRoomAir.ResumeLayout(False)
        CType(Me.NumericUpDown18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown19, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOA.ResumeLayout(False)
        Me.GroupOutsideAirFlowRate.ResumeLayout(False)
        Me.GroupOutsideAirFlowRate.PerformLayout()
        Me.pnlOutsideAirFlowRateAsPercent.ResumeLayout(False)
        CType(Me.NumericUpDown25, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOutsideAirFlowRateFromUser.ResumeLayout(False)
        CType(Me.NumericUpDown24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOutsideAirFlowRateFromRooms.ResumeLayout(False)
        Me.GroupOutsideAir.ResumeLayout(False)
        Me.GroupOutsideAir.PerformLayout()
        Me.pnlOutsideAirFromLibrary.ResumeLayout(False)
        Me.pnlOutsideAirFromUser.ResumeLayout(False)
        CType(Me.NumericUpDown16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSA.ResumeLayout(False)
        Me.GroupSupplyAirFlowRate.ResumeLayout(False)
        Me.GroupSupplyAirFlowRate.PerformLayout()
        Me.pnlSupplyAirFlowrateByUser.ResumeLayout(False)
        CType(Me.NumericUpDown120, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupSupplyAirTemperature.ResumeLayout(False)
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSFan.ResumeLayout(False)
        Me.GroupMotorLocation.ResumeLayout(False)
        Me.GroupMotorLocation.PerformLayout()
        Me.GroupFanLocation.ResumeLayout(False)
        Me.GroupFanLocation.PerformLayout()
        Me.GroupSupplyFan.ResumeLayout(False)
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRFan.ResumeLayout(False)
        Me.GroupReturnFan.ResumeLayout(False)
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCoil.ResumeLayout(False)
        CType(Me.NumericUpDown23, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupCoolingCoilWaterTemperature.ResumeLayout(False)
        CType(Me.NumericUpDown20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDucts.ResumeLayout(False)
        Me.GroupReturnDuct.ResumeLayout(False)
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupSupplyDuct.ResumeLayout(False)
        CType(Me.NumericUpDown22, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OuterSplitter.Panel1.ResumeLayout(False)
        Me.OuterSplitter.Panel2.ResumeLayout(False)
        CType(Me.OuterSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OuterSplitter.ResumeLayout(False)
        CType(Me.tbcFlatPsychrometry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcFlatPsychrometry.ResumeLayout(False)
        Me.pnlEmpty.ResumeLayout(False)
        Me.ChartAndSplitter.Panel1.ResumeLayout(False)
        Me.ChartAndSplitter.Panel2.ResumeLayout(False)
        CType(Me.ChartAndSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ChartAndSplitter.ResumeLayout(False)
        Me.GridAndListbox.Panel1.ResumeLayout(False)
        Me.GridAndListbox.Panel2.ResumeLayout(False)
        CType(Me.GridAndListbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GridAndListbox.ResumeLayout(False)
        CType(Me.GridChartSegments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
End Namespace
