Imports VelmeMex.WindowsForms
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl

Namespace UI
Partial Class pnlLocation
    Inherits UserControl
    Implements IReceivesActions, ILocalizable, VelmeMex.Undo.IDataChanger, IRaisesGenericEvent

#Region "Windows Form Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance99 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tabGeneral = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.groupClimateZone = New System.Windows.Forms.GroupBox()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.textCOMMENTS = New System.Windows.Forms.TextBox()
        Me.groupWindVelocity = New System.Windows.Forms.GroupBox()
        Me.labelWinter2 = New System.Windows.Forms.Label()
        Me.text8 = New System.Windows.Forms.NumericUpDown()
        Me.labelSummer2 = New System.Windows.Forms.Label()
        Me.text7 = New System.Windows.Forms.NumericUpDown()
        Me.groupClearnessFactors = New System.Windows.Forms.GroupBox()
        Me.labelWinter = New System.Windows.Forms.Label()
        Me.text6 = New System.Windows.Forms.NumericUpDown()
        Me.labelSummer = New System.Windows.Forms.Label()
        Me.text5 = New System.Windows.Forms.NumericUpDown()
        Me.groupMisc = New System.Windows.Forms.GroupBox()
        Me.textSOURCE = New System.Windows.Forms.TextBox()
        Me.labelSource = New System.Windows.Forms.Label()
        Me.textMADE_BY = New System.Windows.Forms.TextBox()
        Me.labelMadeBy = New System.Windows.Forms.Label()
        Me.groupGeneral = New System.Windows.Forms.GroupBox()
        Me.groupLanguage = New System.Windows.Forms.GroupBox()
        Me.optBoth = New System.Windows.Forms.RadioButton()
        Me.optEnglish = New System.Windows.Forms.RadioButton()
        Me.optGreek = New System.Windows.Forms.RadioButton()
        Me.groupCountry = New System.Windows.Forms.GroupBox()
        Me.labelEnglish4 = New System.Windows.Forms.Label()
        Me.labelGreek4 = New System.Windows.Forms.Label()
        Me.textEnglish4 = New System.Windows.Forms.TextBox()
        Me.textGreek4 = New System.Windows.Forms.TextBox()
        Me.groupRegion = New System.Windows.Forms.GroupBox()
        Me.labelEnglish3 = New System.Windows.Forms.Label()
        Me.labelGreek3 = New System.Windows.Forms.Label()
        Me.textEnglish3 = New System.Windows.Forms.TextBox()
        Me.textGreek3 = New System.Windows.Forms.TextBox()
        Me.groupLocation = New System.Windows.Forms.GroupBox()
        Me.labelEnglish2 = New System.Windows.Forms.Label()
        Me.labelGreek2 = New System.Windows.Forms.Label()
        Me.textEnglish2 = New System.Windows.Forms.TextBox()
        Me.textGreek2 = New System.Windows.Forms.TextBox()
        Me.groupPrefecture = New System.Windows.Forms.GroupBox()
        Me.labelEnglish1 = New System.Windows.Forms.Label()
        Me.labelGreek1 = New System.Windows.Forms.Label()
        Me.textEnglish1 = New System.Windows.Forms.TextBox()
        Me.textGreek1 = New System.Windows.Forms.TextBox()
        Me.tabCoordinates = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.groupTimeZone = New System.Windows.Forms.GroupBox()
        Me.textTIME_ZONE = New System.Windows.Forms.NumericUpDown()
        Me.optTIME_ZONE_INDEX_1 = New System.Windows.Forms.RadioButton()
        Me.optTIME_ZONE_INDEX_0 = New System.Windows.Forms.RadioButton()
        Me.groupStationGeographicCoordinates = New System.Windows.Forms.GroupBox()
        Me.labelSymbolEGSAx = New System.Windows.Forms.Label()
        Me.labelSymbolEGSAy = New System.Windows.Forms.Label()
        Me.labelEGSAy = New System.Windows.Forms.Label()
        Me.labelEGSAx = New System.Windows.Forms.Label()
        Me.labelAltitude = New System.Windows.Forms.Label()
        Me.textALTITUDE = New System.Windows.Forms.NumericUpDown()
        Me.groupLongitude = New System.Windows.Forms.GroupBox()
        Me.textLONGITUDE = New System.Windows.Forms.NumericUpDown()
        Me.optLONGITUDE_INDEX_1 = New System.Windows.Forms.RadioButton()
        Me.optLONGITUDE_INDEX_0 = New System.Windows.Forms.RadioButton()
        Me.labelLongitudeConverted = New System.Windows.Forms.Label()
        Me.groupLatitude = New System.Windows.Forms.GroupBox()
        Me.optLATITUDE_INDEX_1 = New System.Windows.Forms.RadioButton()
        Me.optLATITUDE_INDEX_0 = New System.Windows.Forms.RadioButton()
        Me.labelLatitudeConverted = New System.Windows.Forms.Label()
        Me.textLATITUDE = New System.Windows.Forms.NumericUpDown()
        Me.tabSummer = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.groupSummerDesignConditions5PcntInC = New System.Windows.Forms.GroupBox()
        Me.labelSymbolWB5 = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_5_PERCENT_Twb = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolDB5 = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_5_PERCENT_Tdb = New System.Windows.Forms.NumericUpDown()
        Me.groupSummerDesignConditions2p5PcntInC = New System.Windows.Forms.GroupBox()
        Me.labelSymbolWB2 = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_2_PERCENT_Twb = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolDB2 = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_2_PERCENT_Tdb = New System.Windows.Forms.NumericUpDown()
        Me.groupSummerDesignConditions1PcntInC = New System.Windows.Forms.GroupBox()
        Me.labelSymbolMCWBSD2 = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolMCWBMT2 = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolWB1 = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_1_PERCENT_Twb = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolMCWBSD = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolMCDBMT = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolDB1 = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_1_PERCENT_Tdb = New System.Windows.Forms.NumericUpDown()
        Me.labelMeanDailyRange = New System.Windows.Forms.Label()
        Me.textSUMMER_DESIGN_DAILY_RANGE = New System.Windows.Forms.NumericUpDown()
        Me.checkSUMMER_DESIGN_DEFINED_FLAG = New System.Windows.Forms.CheckBox()
        Me.tabWinter = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.groupWinterDesignConditions5PcntInC = New System.Windows.Forms.GroupBox()
        Me.labelSymbolWB5_2 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_5_PERCENT_Twb = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolDB5_2 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_5_PERCENT_Tdb = New System.Windows.Forms.NumericUpDown()
        Me.groupWinterDesignConditions2p5PcntInC = New System.Windows.Forms.GroupBox()
        Me.labelSymbolWB2p5 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_2_PERCENT_Twb = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolDB2p5 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_2_PERCENT_Tdb = New System.Windows.Forms.NumericUpDown()
        Me.groupWinterDesignConditions1PcntInC = New System.Windows.Forms.GroupBox()
        Me.labelSymbolMCWBSD3 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolMCWBSD2_1 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolWB1_2 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_1_PERCENT_Twb = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolMCWBSD1 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolMCWBMT1_2 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolDB1_2 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_1_PERCENT_Tdb = New System.Windows.Forms.NumericUpDown()
        Me.labelMeanDailyRange2 = New System.Windows.Forms.Label()
        Me.textWINTER_DESIGN_DAILY_RANGE = New System.Windows.Forms.NumericUpDown()
        Me.checkWINTER_DESIGN_DEFINED_FLAG = New System.Windows.Forms.CheckBox()
        Me.tabWeatherFile = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitTabWeatherFile = New System.Windows.Forms.SplitContainer()
        Me.DBGridExternalAir = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.checkWEATHER_FILE_DEFINED_FLAG = New System.Windows.Forms.CheckBox()
        Me.SplitTreeAndUltraGrids = New System.Windows.Forms.SplitContainer()
        Me.GridToAir = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridTeAir = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridSHGF = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabMeanMonthlyValues = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.DBGridMeanRadiationPerMonth = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG = New System.Windows.Forms.CheckBox()
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG = New System.Windows.Forms.CheckBox()
        Me.tbcCity = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabGeneral.SuspendLayout()
        Me.groupClimateZone.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupWindVelocity.SuspendLayout()
        CType(Me.text8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.text7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupClearnessFactors.SuspendLayout()
        CType(Me.text6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.text5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupMisc.SuspendLayout()
        Me.groupGeneral.SuspendLayout()
        Me.groupLanguage.SuspendLayout()
        Me.groupCountry.SuspendLayout()
        Me.groupRegion.SuspendLayout()
        Me.groupLocation.SuspendLayout()
        Me.groupPrefecture.SuspendLayout()
        Me.tabCoordinates.SuspendLayout()
        Me.groupTimeZone.SuspendLayout()
        CType(Me.textTIME_ZONE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupStationGeographicCoordinates.SuspendLayout()
        CType(Me.textALTITUDE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupLongitude.SuspendLayout()
        CType(Me.textLONGITUDE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupLatitude.SuspendLayout()
        CType(Me.textLATITUDE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSummer.SuspendLayout()
        Me.groupSummerDesignConditions5PcntInC.SuspendLayout()
        CType(Me.textSUMMER_DESIGN_5_PERCENT_Twb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSUMMER_DESIGN_5_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupSummerDesignConditions2p5PcntInC.SuspendLayout()
        CType(Me.textSUMMER_DESIGN_2_PERCENT_Twb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSUMMER_DESIGN_2_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupSummerDesignConditions1PcntInC.SuspendLayout()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_Twb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSUMMER_DESIGN_DAILY_RANGE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWinter.SuspendLayout()
        Me.groupWinterDesignConditions5PcntInC.SuspendLayout()
        CType(Me.textWINTER_DESIGN_5_PERCENT_Twb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textWINTER_DESIGN_5_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupWinterDesignConditions2p5PcntInC.SuspendLayout()
        CType(Me.textWINTER_DESIGN_2_PERCENT_Twb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textWINTER_DESIGN_2_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupWinterDesignConditions1PcntInC.SuspendLayout()
        CType(Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_Twb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textWINTER_DESIGN_DAILY_RANGE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWeatherFile.SuspendLayout()
        CType(Me.SplitTabWeatherFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitTabWeatherFile.Panel1.SuspendLayout()
        Me.SplitTabWeatherFile.Panel2.SuspendLayout()
        Me.SplitTabWeatherFile.SuspendLayout()
        CType(Me.DBGridExternalAir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitTreeAndUltraGrids, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitTreeAndUltraGrids.Panel2.SuspendLayout()
        Me.SplitTreeAndUltraGrids.SuspendLayout()
        CType(Me.GridToAir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridTeAir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridSHGF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMeanMonthlyValues.SuspendLayout()
        CType(Me.DBGridMeanRadiationPerMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbcCity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcCity.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.groupClimateZone)
        Me.tabGeneral.Controls.Add(Me.PictureBox1)
        Me.tabGeneral.Controls.Add(Me.textCOMMENTS)
        Me.tabGeneral.Controls.Add(Me.groupWindVelocity)
        Me.tabGeneral.Controls.Add(Me.groupClearnessFactors)
        Me.tabGeneral.Controls.Add(Me.groupMisc)
        Me.tabGeneral.Controls.Add(Me.groupGeneral)
        Me.tabGeneral.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabGeneral.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Size = New System.Drawing.Size(1478, 989)
        '
        'groupClimateZone
        '
        Me.groupClimateZone.Controls.Add(Me.RadioButton5)
        Me.groupClimateZone.Controls.Add(Me.RadioButton4)
        Me.groupClimateZone.Controls.Add(Me.RadioButton3)
        Me.groupClimateZone.Controls.Add(Me.RadioButton2)
        Me.groupClimateZone.Controls.Add(Me.RadioButton1)
        Me.groupClimateZone.ForeColor = System.Drawing.Color.Blue
        Me.groupClimateZone.Location = New System.Drawing.Point(9, 273)
        Me.groupClimateZone.Name = "groupClimateZone"
        Me.groupClimateZone.Size = New System.Drawing.Size(207, 204)
        Me.groupClimateZone.TabIndex = 116
        Me.groupClimateZone.TabStop = False
        Me.groupClimateZone.Text = "Κλιματική Ζώνη"
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton5.Location = New System.Drawing.Point(16, 28)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(129, 24)
        Me.RadioButton5.TabIndex = 4
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Tag = "table=Locations column=ClimateZoneID value=-1"
        Me.RadioButton5.Text = "Δεν ορίστηκε"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton4.Location = New System.Drawing.Point(16, 168)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(84, 24)
        Me.RadioButton4.TabIndex = 3
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Tag = "table=Locations column=ClimateZoneID value=4"
        Me.RadioButton4.Text = "Ζώνη Δ"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton3.Location = New System.Drawing.Point(16, 136)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(83, 24)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Tag = "table=Locations column=ClimateZoneID value=3"
        Me.RadioButton3.Text = "Ζώνη Γ"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton2.Location = New System.Drawing.Point(16, 99)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(84, 24)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Tag = "table=Locations column=ClimateZoneID value=2"
        Me.RadioButton2.Text = "Ζώνη Β"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton1.Location = New System.Drawing.Point(16, 61)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(84, 24)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Tag = "table=Locations column=ClimateZoneID value=1"
        Me.RadioButton1.Text = "Ζώνη A"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(9, 512)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(74, 68)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 110
        Me.PictureBox1.TabStop = False
        '
        'textCOMMENTS
        '
        Me.textCOMMENTS.AcceptsReturn = True
        Me.textCOMMENTS.AcceptsTab = True
        Me.textCOMMENTS.Location = New System.Drawing.Point(92, 512)
        Me.textCOMMENTS.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textCOMMENTS.Multiline = True
        Me.textCOMMENTS.Name = "textCOMMENTS"
        Me.textCOMMENTS.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textCOMMENTS.Size = New System.Drawing.Size(900, 176)
        Me.textCOMMENTS.TabIndex = 109
        Me.textCOMMENTS.Tag = "table=Locations column=Comments"
        '
        'groupWindVelocity
        '
        Me.groupWindVelocity.Controls.Add(Me.labelWinter2)
        Me.groupWindVelocity.Controls.Add(Me.text8)
        Me.groupWindVelocity.Controls.Add(Me.labelSummer2)
        Me.groupWindVelocity.Controls.Add(Me.text7)
        Me.groupWindVelocity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupWindVelocity.Location = New System.Drawing.Point(501, 281)
        Me.groupWindVelocity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWindVelocity.Name = "groupWindVelocity"
        Me.groupWindVelocity.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWindVelocity.Size = New System.Drawing.Size(243, 115)
        Me.groupWindVelocity.TabIndex = 107
        Me.groupWindVelocity.TabStop = False
        Me.groupWindVelocity.Text = "groupWindVelocity"
        '
        'labelWinter2
        '
        Me.labelWinter2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWinter2.Location = New System.Drawing.Point(9, 74)
        Me.labelWinter2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWinter2.Name = "labelWinter2"
        Me.labelWinter2.Size = New System.Drawing.Size(106, 31)
        Me.labelWinter2.TabIndex = 101
        Me.labelWinter2.Text = "labelWinter2"
        Me.labelWinter2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'text8
        '
        Me.text8.Location = New System.Drawing.Point(124, 74)
        Me.text8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.text8.Name = "text8"
        Me.text8.Size = New System.Drawing.Size(90, 26)
        Me.text8.TabIndex = 1
        Me.text8.Tag = "table=Locations column=WinterWindVelocity"
        '
        'labelSummer2
        '
        Me.labelSummer2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSummer2.Location = New System.Drawing.Point(9, 31)
        Me.labelSummer2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSummer2.Name = "labelSummer2"
        Me.labelSummer2.Size = New System.Drawing.Size(106, 31)
        Me.labelSummer2.TabIndex = 99
        Me.labelSummer2.Text = "labelSummer2"
        Me.labelSummer2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'text7
        '
        Me.text7.Location = New System.Drawing.Point(124, 31)
        Me.text7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.text7.Name = "text7"
        Me.text7.Size = New System.Drawing.Size(90, 26)
        Me.text7.TabIndex = 0
        Me.text7.Tag = "table=Locations column=SummerWindVelocity"
        '
        'groupClearnessFactors
        '
        Me.groupClearnessFactors.Controls.Add(Me.labelWinter)
        Me.groupClearnessFactors.Controls.Add(Me.text6)
        Me.groupClearnessFactors.Controls.Add(Me.labelSummer)
        Me.groupClearnessFactors.Controls.Add(Me.text5)
        Me.groupClearnessFactors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupClearnessFactors.Location = New System.Drawing.Point(230, 281)
        Me.groupClearnessFactors.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupClearnessFactors.Name = "groupClearnessFactors"
        Me.groupClearnessFactors.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupClearnessFactors.Size = New System.Drawing.Size(243, 115)
        Me.groupClearnessFactors.TabIndex = 106
        Me.groupClearnessFactors.TabStop = False
        Me.groupClearnessFactors.Text = "groupClearnessFactors"
        '
        'labelWinter
        '
        Me.labelWinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWinter.Location = New System.Drawing.Point(9, 74)
        Me.labelWinter.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelWinter.Name = "labelWinter"
        Me.labelWinter.Size = New System.Drawing.Size(106, 31)
        Me.labelWinter.TabIndex = 101
        Me.labelWinter.Text = "labelWinter"
        Me.labelWinter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'text6
        '
        Me.text6.Location = New System.Drawing.Point(124, 74)
        Me.text6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.text6.Name = "text6"
        Me.text6.Size = New System.Drawing.Size(90, 26)
        Me.text6.TabIndex = 1
        Me.text6.Tag = "table=Locations column=WinterCN"
        '
        'labelSummer
        '
        Me.labelSummer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSummer.Location = New System.Drawing.Point(9, 31)
        Me.labelSummer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSummer.Name = "labelSummer"
        Me.labelSummer.Size = New System.Drawing.Size(106, 31)
        Me.labelSummer.TabIndex = 99
        Me.labelSummer.Text = "labelSummer"
        Me.labelSummer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'text5
        '
        Me.text5.Location = New System.Drawing.Point(124, 31)
        Me.text5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.text5.Name = "text5"
        Me.text5.Size = New System.Drawing.Size(90, 26)
        Me.text5.TabIndex = 0
        Me.text5.Tag = "table=Locations column=SummerCN"
        '
        'groupMisc
        '
        Me.groupMisc.Controls.Add(Me.textSOURCE)
        Me.groupMisc.Controls.Add(Me.labelSource)
        Me.groupMisc.Controls.Add(Me.textMADE_BY)
        Me.groupMisc.Controls.Add(Me.labelMadeBy)
        Me.groupMisc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupMisc.Location = New System.Drawing.Point(230, 406)
        Me.groupMisc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupMisc.Name = "groupMisc"
        Me.groupMisc.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupMisc.Size = New System.Drawing.Size(732, 82)
        Me.groupMisc.TabIndex = 108
        Me.groupMisc.TabStop = False
        Me.groupMisc.Text = "groupMisc"
        '
        'textSOURCE
        '
        Me.textSOURCE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textSOURCE.Location = New System.Drawing.Point(489, 34)
        Me.textSOURCE.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSOURCE.Name = "textSOURCE"
        Me.textSOURCE.Size = New System.Drawing.Size(235, 26)
        Me.textSOURCE.TabIndex = 1
        Me.textSOURCE.TabStop = False
        Me.textSOURCE.Tag = "table=Locations column=Source"
        '
        'labelSource
        '
        Me.labelSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSource.Location = New System.Drawing.Point(360, 34)
        Me.labelSource.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSource.Name = "labelSource"
        Me.labelSource.Size = New System.Drawing.Size(120, 31)
        Me.labelSource.TabIndex = 96
        Me.labelSource.Tag = " "
        Me.labelSource.Text = "labelSource"
        Me.labelSource.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textMADE_BY
        '
        Me.textMADE_BY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textMADE_BY.Location = New System.Drawing.Point(140, 34)
        Me.textMADE_BY.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textMADE_BY.Name = "textMADE_BY"
        Me.textMADE_BY.Size = New System.Drawing.Size(206, 26)
        Me.textMADE_BY.TabIndex = 0
        Me.textMADE_BY.TabStop = False
        Me.textMADE_BY.Tag = "table=Locations column=MadeBy"
        '
        'labelMadeBy
        '
        Me.labelMadeBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMadeBy.Location = New System.Drawing.Point(10, 34)
        Me.labelMadeBy.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMadeBy.Name = "labelMadeBy"
        Me.labelMadeBy.Size = New System.Drawing.Size(120, 31)
        Me.labelMadeBy.TabIndex = 95
        Me.labelMadeBy.Tag = " "
        Me.labelMadeBy.Text = "labelMadeBy"
        Me.labelMadeBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupGeneral
        '
        Me.groupGeneral.Controls.Add(Me.groupLanguage)
        Me.groupGeneral.Controls.Add(Me.groupCountry)
        Me.groupGeneral.Controls.Add(Me.groupRegion)
        Me.groupGeneral.Controls.Add(Me.groupLocation)
        Me.groupGeneral.Controls.Add(Me.groupPrefecture)
        Me.groupGeneral.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupGeneral.Location = New System.Drawing.Point(9, 14)
        Me.groupGeneral.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupGeneral.Name = "groupGeneral"
        Me.groupGeneral.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupGeneral.Size = New System.Drawing.Size(1448, 242)
        Me.groupGeneral.TabIndex = 105
        Me.groupGeneral.TabStop = False
        Me.groupGeneral.Text = "groupGeneral"
        '
        'groupLanguage
        '
        Me.groupLanguage.Controls.Add(Me.optBoth)
        Me.groupLanguage.Controls.Add(Me.optEnglish)
        Me.groupLanguage.Controls.Add(Me.optGreek)
        Me.groupLanguage.ForeColor = System.Drawing.Color.Blue
        Me.groupLanguage.Location = New System.Drawing.Point(1228, 28)
        Me.groupLanguage.Name = "groupLanguage"
        Me.groupLanguage.Size = New System.Drawing.Size(213, 161)
        Me.groupLanguage.TabIndex = 115
        Me.groupLanguage.TabStop = False
        Me.groupLanguage.Text = "Γλώσσα"
        '
        'optBoth
        '
        Me.optBoth.AutoSize = True
        Me.optBoth.Checked = True
        Me.optBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBoth.Location = New System.Drawing.Point(14, 131)
        Me.optBoth.Name = "optBoth"
        Me.optBoth.Size = New System.Drawing.Size(172, 24)
        Me.optBoth.TabIndex = 2
        Me.optBoth.TabStop = True
        Me.optBoth.Text = "Ελληνικά + Αγγλικά"
        Me.optBoth.UseVisualStyleBackColor = True
        '
        'optEnglish
        '
        Me.optEnglish.AutoSize = True
        Me.optEnglish.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEnglish.Location = New System.Drawing.Point(14, 80)
        Me.optEnglish.Name = "optEnglish"
        Me.optEnglish.Size = New System.Drawing.Size(89, 24)
        Me.optEnglish.TabIndex = 1
        Me.optEnglish.Text = "Αγγλικά"
        Me.optEnglish.UseVisualStyleBackColor = True
        '
        'optGreek
        '
        Me.optGreek.AutoSize = True
        Me.optGreek.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGreek.Location = New System.Drawing.Point(14, 32)
        Me.optGreek.Name = "optGreek"
        Me.optGreek.Size = New System.Drawing.Size(100, 24)
        Me.optGreek.TabIndex = 0
        Me.optGreek.Text = "Ελληνικά"
        Me.optGreek.UseVisualStyleBackColor = True
        '
        'groupCountry
        '
        Me.groupCountry.Controls.Add(Me.labelEnglish4)
        Me.groupCountry.Controls.Add(Me.labelGreek4)
        Me.groupCountry.Controls.Add(Me.textEnglish4)
        Me.groupCountry.Controls.Add(Me.textGreek4)
        Me.groupCountry.ForeColor = System.Drawing.Color.Blue
        Me.groupCountry.Location = New System.Drawing.Point(621, 27)
        Me.groupCountry.Name = "groupCountry"
        Me.groupCountry.Size = New System.Drawing.Size(591, 100)
        Me.groupCountry.TabIndex = 114
        Me.groupCountry.TabStop = False
        Me.groupCountry.Text = "Χώρα"
        '
        'labelEnglish4
        '
        Me.labelEnglish4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelEnglish4.Location = New System.Drawing.Point(7, 56)
        Me.labelEnglish4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelEnglish4.Name = "labelEnglish4"
        Me.labelEnglish4.Size = New System.Drawing.Size(124, 31)
        Me.labelEnglish4.TabIndex = 114
        Me.labelEnglish4.Text = "Αγγλικά"
        Me.labelEnglish4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelGreek4
        '
        Me.labelGreek4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelGreek4.Location = New System.Drawing.Point(7, 25)
        Me.labelGreek4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelGreek4.Name = "labelGreek4"
        Me.labelGreek4.Size = New System.Drawing.Size(134, 31)
        Me.labelGreek4.TabIndex = 113
        Me.labelGreek4.Text = "Ελληνικά"
        Me.labelGreek4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textEnglish4
        '
        Me.textEnglish4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textEnglish4.Location = New System.Drawing.Point(143, 63)
        Me.textEnglish4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textEnglish4.Name = "textEnglish4"
        Me.textEnglish4.Size = New System.Drawing.Size(442, 26)
        Me.textEnglish4.TabIndex = 112
        Me.textEnglish4.Tag = "table=Countries column=NameEnglish"
        '
        'textGreek4
        '
        Me.textGreek4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textGreek4.Location = New System.Drawing.Point(143, 27)
        Me.textGreek4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textGreek4.Name = "textGreek4"
        Me.textGreek4.Size = New System.Drawing.Size(442, 26)
        Me.textGreek4.TabIndex = 111
        Me.textGreek4.Tag = "table=Countries column=Name"
        '
        'groupRegion
        '
        Me.groupRegion.Controls.Add(Me.labelEnglish3)
        Me.groupRegion.Controls.Add(Me.labelGreek3)
        Me.groupRegion.Controls.Add(Me.textEnglish3)
        Me.groupRegion.Controls.Add(Me.textGreek3)
        Me.groupRegion.ForeColor = System.Drawing.Color.Blue
        Me.groupRegion.Location = New System.Drawing.Point(14, 27)
        Me.groupRegion.Name = "groupRegion"
        Me.groupRegion.Size = New System.Drawing.Size(591, 100)
        Me.groupRegion.TabIndex = 113
        Me.groupRegion.TabStop = False
        Me.groupRegion.Text = "Ηπειρος"
        '
        'labelEnglish3
        '
        Me.labelEnglish3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelEnglish3.Location = New System.Drawing.Point(7, 56)
        Me.labelEnglish3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelEnglish3.Name = "labelEnglish3"
        Me.labelEnglish3.Size = New System.Drawing.Size(124, 31)
        Me.labelEnglish3.TabIndex = 114
        Me.labelEnglish3.Text = "Αγγλικά"
        Me.labelEnglish3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelGreek3
        '
        Me.labelGreek3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelGreek3.Location = New System.Drawing.Point(7, 25)
        Me.labelGreek3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelGreek3.Name = "labelGreek3"
        Me.labelGreek3.Size = New System.Drawing.Size(109, 31)
        Me.labelGreek3.TabIndex = 113
        Me.labelGreek3.Text = "Ελληνικά"
        Me.labelGreek3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textEnglish3
        '
        Me.textEnglish3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textEnglish3.Location = New System.Drawing.Point(142, 63)
        Me.textEnglish3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textEnglish3.Name = "textEnglish3"
        Me.textEnglish3.Size = New System.Drawing.Size(442, 26)
        Me.textEnglish3.TabIndex = 112
        Me.textEnglish3.Tag = "table=Regions column=Name_English"
        '
        'textGreek3
        '
        Me.textGreek3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textGreek3.Location = New System.Drawing.Point(142, 27)
        Me.textGreek3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textGreek3.Name = "textGreek3"
        Me.textGreek3.Size = New System.Drawing.Size(442, 26)
        Me.textGreek3.TabIndex = 111
        Me.textGreek3.Tag = "table=Regions column=Name"
        '
        'groupLocation
        '
        Me.groupLocation.Controls.Add(Me.labelEnglish2)
        Me.groupLocation.Controls.Add(Me.labelGreek2)
        Me.groupLocation.Controls.Add(Me.textEnglish2)
        Me.groupLocation.Controls.Add(Me.textGreek2)
        Me.groupLocation.ForeColor = System.Drawing.Color.Blue
        Me.groupLocation.Location = New System.Drawing.Point(14, 136)
        Me.groupLocation.Name = "groupLocation"
        Me.groupLocation.Size = New System.Drawing.Size(591, 100)
        Me.groupLocation.TabIndex = 112
        Me.groupLocation.TabStop = False
        Me.groupLocation.Text = "Τοποθεσία"
        '
        'labelEnglish2
        '
        Me.labelEnglish2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelEnglish2.Location = New System.Drawing.Point(7, 61)
        Me.labelEnglish2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelEnglish2.Name = "labelEnglish2"
        Me.labelEnglish2.Size = New System.Drawing.Size(134, 31)
        Me.labelEnglish2.TabIndex = 115
        Me.labelEnglish2.Text = "Αγγλικά"
        Me.labelEnglish2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelGreek2
        '
        Me.labelGreek2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelGreek2.Location = New System.Drawing.Point(7, 25)
        Me.labelGreek2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelGreek2.Name = "labelGreek2"
        Me.labelGreek2.Size = New System.Drawing.Size(134, 31)
        Me.labelGreek2.TabIndex = 114
        Me.labelGreek2.Text = "Ελληνικά"
        Me.labelGreek2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textEnglish2
        '
        Me.textEnglish2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textEnglish2.Location = New System.Drawing.Point(143, 63)
        Me.textEnglish2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textEnglish2.Name = "textEnglish2"
        Me.textEnglish2.Size = New System.Drawing.Size(442, 26)
        Me.textEnglish2.TabIndex = 112
        Me.textEnglish2.Tag = "table=Locations column=NameEnglish"
        '
        'textGreek2
        '
        Me.textGreek2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textGreek2.Location = New System.Drawing.Point(143, 27)
        Me.textGreek2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textGreek2.Name = "textGreek2"
        Me.textGreek2.Size = New System.Drawing.Size(442, 26)
        Me.textGreek2.TabIndex = 111
        Me.textGreek2.Tag = "table=Locations column=Name"
        '
        'groupPrefecture
        '
        Me.groupPrefecture.Controls.Add(Me.labelEnglish1)
        Me.groupPrefecture.Controls.Add(Me.labelGreek1)
        Me.groupPrefecture.Controls.Add(Me.textEnglish1)
        Me.groupPrefecture.Controls.Add(Me.textGreek1)
        Me.groupPrefecture.ForeColor = System.Drawing.Color.Blue
        Me.groupPrefecture.Location = New System.Drawing.Point(621, 136)
        Me.groupPrefecture.Name = "groupPrefecture"
        Me.groupPrefecture.Size = New System.Drawing.Size(591, 100)
        Me.groupPrefecture.TabIndex = 111
        Me.groupPrefecture.TabStop = False
        Me.groupPrefecture.Text = "Νομός"
        '
        'labelEnglish1
        '
        Me.labelEnglish1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelEnglish1.Location = New System.Drawing.Point(7, 56)
        Me.labelEnglish1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelEnglish1.Name = "labelEnglish1"
        Me.labelEnglish1.Size = New System.Drawing.Size(124, 31)
        Me.labelEnglish1.TabIndex = 114
        Me.labelEnglish1.Text = "Αγγλικά"
        Me.labelEnglish1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelGreek1
        '
        Me.labelGreek1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelGreek1.Location = New System.Drawing.Point(7, 25)
        Me.labelGreek1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelGreek1.Name = "labelGreek1"
        Me.labelGreek1.Size = New System.Drawing.Size(134, 31)
        Me.labelGreek1.TabIndex = 113
        Me.labelGreek1.Text = "Ελληνικά"
        Me.labelGreek1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textEnglish1
        '
        Me.textEnglish1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textEnglish1.Location = New System.Drawing.Point(143, 63)
        Me.textEnglish1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textEnglish1.Name = "textEnglish1"
        Me.textEnglish1.Size = New System.Drawing.Size(442, 26)
        Me.textEnglish1.TabIndex = 112
        Me.textEnglish1.Tag = "table=Locations column=LocationEnglish"
        '
        'textGreek1
        '
        Me.textGreek1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textGreek1.Location = New System.Drawing.Point(143, 27)
        Me.textGreek1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textGreek1.Name = "textGreek1"
        Me.textGreek1.Size = New System.Drawing.Size(442, 26)
        Me.textGreek1.TabIndex = 111
        Me.textGreek1.Tag = "table=Locations column=Location"
        '
        'tabCoordinates
        '
        Me.tabCoordinates.Controls.Add(Me.groupTimeZone)
        Me.tabCoordinates.Controls.Add(Me.groupStationGeographicCoordinates)
        Me.tabCoordinates.Controls.Add(Me.groupLongitude)
        Me.tabCoordinates.Controls.Add(Me.groupLatitude)
        Me.tabCoordinates.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabCoordinates.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabCoordinates.Name = "tabCoordinates"
        Me.tabCoordinates.Size = New System.Drawing.Size(1478, 989)
        '
        'groupTimeZone
        '
        Me.groupTimeZone.Controls.Add(Me.textTIME_ZONE)
        Me.groupTimeZone.Controls.Add(Me.optTIME_ZONE_INDEX_1)
        Me.groupTimeZone.Controls.Add(Me.optTIME_ZONE_INDEX_0)
        Me.groupTimeZone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupTimeZone.Location = New System.Drawing.Point(670, 12)
        Me.groupTimeZone.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupTimeZone.Name = "groupTimeZone"
        Me.groupTimeZone.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupTimeZone.Size = New System.Drawing.Size(374, 132)
        Me.groupTimeZone.TabIndex = 110
        Me.groupTimeZone.TabStop = False
        Me.groupTimeZone.Text = "Ζώνη χρόνου"
        '
        'textTIME_ZONE
        '
        Me.textTIME_ZONE.Location = New System.Drawing.Point(279, 31)
        Me.textTIME_ZONE.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textTIME_ZONE.Name = "textTIME_ZONE"
        Me.textTIME_ZONE.Size = New System.Drawing.Size(86, 26)
        Me.textTIME_ZONE.TabIndex = 3
        Me.textTIME_ZONE.Tag = "table=Locations column=TimeZone"
        '
        'optTIME_ZONE_INDEX_1
        '
        Me.optTIME_ZONE_INDEX_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTIME_ZONE_INDEX_1.Location = New System.Drawing.Point(9, 74)
        Me.optTIME_ZONE_INDEX_1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optTIME_ZONE_INDEX_1.Name = "optTIME_ZONE_INDEX_1"
        Me.optTIME_ZONE_INDEX_1.Size = New System.Drawing.Size(261, 31)
        Me.optTIME_ZONE_INDEX_1.TabIndex = 104
        Me.optTIME_ZONE_INDEX_1.TabStop = True
        Me.optTIME_ZONE_INDEX_1.Tag = "table=Locations column=TimeZoneType value=1"
        Me.optTIME_ZONE_INDEX_1.Text = "Δυτικά του Greenwich"
        Me.optTIME_ZONE_INDEX_1.UseVisualStyleBackColor = True
        '
        'optTIME_ZONE_INDEX_0
        '
        Me.optTIME_ZONE_INDEX_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTIME_ZONE_INDEX_0.Location = New System.Drawing.Point(9, 31)
        Me.optTIME_ZONE_INDEX_0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optTIME_ZONE_INDEX_0.Name = "optTIME_ZONE_INDEX_0"
        Me.optTIME_ZONE_INDEX_0.Size = New System.Drawing.Size(261, 31)
        Me.optTIME_ZONE_INDEX_0.TabIndex = 103
        Me.optTIME_ZONE_INDEX_0.TabStop = True
        Me.optTIME_ZONE_INDEX_0.Tag = "table=Locations column=TimeZoneType value=0"
        Me.optTIME_ZONE_INDEX_0.Text = "Ανατολικά του Greenwich"
        Me.optTIME_ZONE_INDEX_0.UseVisualStyleBackColor = True
        '
        'groupStationGeographicCoordinates
        '
        Me.groupStationGeographicCoordinates.Controls.Add(Me.labelSymbolEGSAx)
        Me.groupStationGeographicCoordinates.Controls.Add(Me.labelSymbolEGSAy)
        Me.groupStationGeographicCoordinates.Controls.Add(Me.labelEGSAy)
        Me.groupStationGeographicCoordinates.Controls.Add(Me.labelEGSAx)
        Me.groupStationGeographicCoordinates.Controls.Add(Me.labelAltitude)
        Me.groupStationGeographicCoordinates.Controls.Add(Me.textALTITUDE)
        Me.groupStationGeographicCoordinates.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupStationGeographicCoordinates.Location = New System.Drawing.Point(10, 154)
        Me.groupStationGeographicCoordinates.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupStationGeographicCoordinates.Name = "groupStationGeographicCoordinates"
        Me.groupStationGeographicCoordinates.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupStationGeographicCoordinates.Size = New System.Drawing.Size(1034, 77)
        Me.groupStationGeographicCoordinates.TabIndex = 107
        Me.groupStationGeographicCoordinates.TabStop = False
        Me.groupStationGeographicCoordinates.Text = "groupStationCoordinates"
        '
        'labelSymbolEGSAx
        '
        Me.labelSymbolEGSAx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolEGSAx.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolEGSAx.Location = New System.Drawing.Point(339, 32)
        Me.labelSymbolEGSAx.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolEGSAx.Name = "labelSymbolEGSAx"
        Me.labelSymbolEGSAx.Size = New System.Drawing.Size(114, 31)
        Me.labelSymbolEGSAx.TabIndex = 104
        Me.labelSymbolEGSAx.Text = "ΕΓΣΑ,x"
        Me.labelSymbolEGSAx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolEGSAy
        '
        Me.labelSymbolEGSAy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolEGSAy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolEGSAy.Location = New System.Drawing.Point(669, 32)
        Me.labelSymbolEGSAy.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolEGSAy.Name = "labelSymbolEGSAy"
        Me.labelSymbolEGSAy.Size = New System.Drawing.Size(114, 31)
        Me.labelSymbolEGSAy.TabIndex = 105
        Me.labelSymbolEGSAy.Text = "ΕΓΣΑ,y"
        Me.labelSymbolEGSAy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelEGSAy
        '
        Me.labelEGSAy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelEGSAy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelEGSAy.Location = New System.Drawing.Point(792, 32)
        Me.labelEGSAy.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelEGSAy.Name = "labelEGSAy"
        Me.labelEGSAy.Size = New System.Drawing.Size(174, 31)
        Me.labelEGSAy.TabIndex = 107
        Me.labelEGSAy.Tag = "table=Locations column=EGSAY"
        Me.labelEGSAy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelEGSAx
        '
        Me.labelEGSAx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelEGSAx.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelEGSAx.Location = New System.Drawing.Point(462, 32)
        Me.labelEGSAx.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelEGSAx.Name = "labelEGSAx"
        Me.labelEGSAx.Size = New System.Drawing.Size(174, 31)
        Me.labelEGSAx.TabIndex = 106
        Me.labelEGSAx.Tag = "table=Locations column=EGSAX"
        Me.labelEGSAx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelAltitude
        '
        Me.labelAltitude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAltitude.Location = New System.Drawing.Point(9, 34)
        Me.labelAltitude.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAltitude.Name = "labelAltitude"
        Me.labelAltitude.Size = New System.Drawing.Size(106, 28)
        Me.labelAltitude.TabIndex = 105
        Me.labelAltitude.Text = "labelAltitude"
        Me.labelAltitude.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textALTITUDE
        '
        Me.textALTITUDE.Location = New System.Drawing.Point(132, 32)
        Me.textALTITUDE.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textALTITUDE.Name = "textALTITUDE"
        Me.textALTITUDE.Size = New System.Drawing.Size(114, 26)
        Me.textALTITUDE.TabIndex = 2
        Me.textALTITUDE.Tag = "table=Locations column=Altitude"
        '
        'groupLongitude
        '
        Me.groupLongitude.Controls.Add(Me.textLONGITUDE)
        Me.groupLongitude.Controls.Add(Me.optLONGITUDE_INDEX_1)
        Me.groupLongitude.Controls.Add(Me.optLONGITUDE_INDEX_0)
        Me.groupLongitude.Controls.Add(Me.labelLongitudeConverted)
        Me.groupLongitude.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupLongitude.Location = New System.Drawing.Point(340, 12)
        Me.groupLongitude.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLongitude.Name = "groupLongitude"
        Me.groupLongitude.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLongitude.Size = New System.Drawing.Size(321, 132)
        Me.groupLongitude.TabIndex = 109
        Me.groupLongitude.TabStop = False
        Me.groupLongitude.Text = "groupLongitude"
        '
        'textLONGITUDE
        '
        Me.textLONGITUDE.Location = New System.Drawing.Point(9, 74)
        Me.textLONGITUDE.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textLONGITUDE.Name = "textLONGITUDE"
        Me.textLONGITUDE.Size = New System.Drawing.Size(114, 26)
        Me.textLONGITUDE.TabIndex = 1
        Me.textLONGITUDE.Tag = "table=Locations column=Longitude"
        '
        'optLONGITUDE_INDEX_1
        '
        Me.optLONGITUDE_INDEX_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLONGITUDE_INDEX_1.Location = New System.Drawing.Point(153, 31)
        Me.optLONGITUDE_INDEX_1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optLONGITUDE_INDEX_1.Name = "optLONGITUDE_INDEX_1"
        Me.optLONGITUDE_INDEX_1.Size = New System.Drawing.Size(135, 31)
        Me.optLONGITUDE_INDEX_1.TabIndex = 104
        Me.optLONGITUDE_INDEX_1.TabStop = True
        Me.optLONGITUDE_INDEX_1.Tag = "table=Locations column=LongitudeType value=1"
        Me.optLONGITUDE_INDEX_1.Text = "Δυτικό"
        Me.optLONGITUDE_INDEX_1.UseVisualStyleBackColor = True
        '
        'optLONGITUDE_INDEX_0
        '
        Me.optLONGITUDE_INDEX_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLONGITUDE_INDEX_0.Location = New System.Drawing.Point(9, 31)
        Me.optLONGITUDE_INDEX_0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optLONGITUDE_INDEX_0.Name = "optLONGITUDE_INDEX_0"
        Me.optLONGITUDE_INDEX_0.Size = New System.Drawing.Size(135, 31)
        Me.optLONGITUDE_INDEX_0.TabIndex = 103
        Me.optLONGITUDE_INDEX_0.TabStop = True
        Me.optLONGITUDE_INDEX_0.Tag = "table=Locations column=LongitudeType value=0"
        Me.optLONGITUDE_INDEX_0.Text = "Ανατολικό"
        Me.optLONGITUDE_INDEX_0.UseVisualStyleBackColor = True
        '
        'labelLongitudeConverted
        '
        Me.labelLongitudeConverted.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelLongitudeConverted.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelLongitudeConverted.Location = New System.Drawing.Point(132, 74)
        Me.labelLongitudeConverted.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLongitudeConverted.Name = "labelLongitudeConverted"
        Me.labelLongitudeConverted.Size = New System.Drawing.Size(174, 31)
        Me.labelLongitudeConverted.TabIndex = 103
        Me.labelLongitudeConverted.Tag = "table=Locations column=LongitudeString"
        Me.labelLongitudeConverted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupLatitude
        '
        Me.groupLatitude.Controls.Add(Me.optLATITUDE_INDEX_1)
        Me.groupLatitude.Controls.Add(Me.optLATITUDE_INDEX_0)
        Me.groupLatitude.Controls.Add(Me.labelLatitudeConverted)
        Me.groupLatitude.Controls.Add(Me.textLATITUDE)
        Me.groupLatitude.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupLatitude.Location = New System.Drawing.Point(10, 12)
        Me.groupLatitude.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLatitude.Name = "groupLatitude"
        Me.groupLatitude.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLatitude.Size = New System.Drawing.Size(321, 132)
        Me.groupLatitude.TabIndex = 108
        Me.groupLatitude.TabStop = False
        Me.groupLatitude.Text = "groupLatitude"
        '
        'optLATITUDE_INDEX_1
        '
        Me.optLATITUDE_INDEX_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLATITUDE_INDEX_1.Location = New System.Drawing.Point(153, 31)
        Me.optLATITUDE_INDEX_1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optLATITUDE_INDEX_1.Name = "optLATITUDE_INDEX_1"
        Me.optLATITUDE_INDEX_1.Size = New System.Drawing.Size(135, 32)
        Me.optLATITUDE_INDEX_1.TabIndex = 104
        Me.optLATITUDE_INDEX_1.TabStop = True
        Me.optLATITUDE_INDEX_1.Tag = "table=Locations column=LatitudeType value=1"
        Me.optLATITUDE_INDEX_1.Text = "Νότιο"
        Me.optLATITUDE_INDEX_1.UseVisualStyleBackColor = True
        '
        'optLATITUDE_INDEX_0
        '
        Me.optLATITUDE_INDEX_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLATITUDE_INDEX_0.Location = New System.Drawing.Point(9, 31)
        Me.optLATITUDE_INDEX_0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optLATITUDE_INDEX_0.Name = "optLATITUDE_INDEX_0"
        Me.optLATITUDE_INDEX_0.Size = New System.Drawing.Size(135, 31)
        Me.optLATITUDE_INDEX_0.TabIndex = 103
        Me.optLATITUDE_INDEX_0.TabStop = True
        Me.optLATITUDE_INDEX_0.Tag = "table=Locations column=LatitudeType value=0"
        Me.optLATITUDE_INDEX_0.Text = "Βόρειο"
        Me.optLATITUDE_INDEX_0.UseVisualStyleBackColor = True
        '
        'labelLatitudeConverted
        '
        Me.labelLatitudeConverted.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelLatitudeConverted.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelLatitudeConverted.Location = New System.Drawing.Point(132, 74)
        Me.labelLatitudeConverted.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLatitudeConverted.Name = "labelLatitudeConverted"
        Me.labelLatitudeConverted.Size = New System.Drawing.Size(174, 31)
        Me.labelLatitudeConverted.TabIndex = 102
        Me.labelLatitudeConverted.Tag = "table=Locations column=LatitudeString"
        Me.labelLatitudeConverted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textLATITUDE
        '
        Me.textLATITUDE.Location = New System.Drawing.Point(9, 74)
        Me.textLATITUDE.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textLATITUDE.Name = "textLATITUDE"
        Me.textLATITUDE.Size = New System.Drawing.Size(114, 26)
        Me.textLATITUDE.TabIndex = 0
        Me.textLATITUDE.Tag = "table=Locations column=Latitude"
        '
        'tabSummer
        '
        Me.tabSummer.Controls.Add(Me.groupSummerDesignConditions5PcntInC)
        Me.tabSummer.Controls.Add(Me.groupSummerDesignConditions2p5PcntInC)
        Me.tabSummer.Controls.Add(Me.groupSummerDesignConditions1PcntInC)
        Me.tabSummer.Controls.Add(Me.labelMeanDailyRange)
        Me.tabSummer.Controls.Add(Me.textSUMMER_DESIGN_DAILY_RANGE)
        Me.tabSummer.Controls.Add(Me.checkSUMMER_DESIGN_DEFINED_FLAG)
        Me.tabSummer.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSummer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabSummer.Name = "tabSummer"
        Me.tabSummer.Size = New System.Drawing.Size(1478, 989)
        '
        'groupSummerDesignConditions5PcntInC
        '
        Me.groupSummerDesignConditions5PcntInC.Controls.Add(Me.labelSymbolWB5)
        Me.groupSummerDesignConditions5PcntInC.Controls.Add(Me.textSUMMER_DESIGN_5_PERCENT_Twb)
        Me.groupSummerDesignConditions5PcntInC.Controls.Add(Me.labelSymbolDB5)
        Me.groupSummerDesignConditions5PcntInC.Controls.Add(Me.textSUMMER_DESIGN_5_PERCENT_Tdb)
        Me.groupSummerDesignConditions5PcntInC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupSummerDesignConditions5PcntInC.Location = New System.Drawing.Point(482, 165)
        Me.groupSummerDesignConditions5PcntInC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSummerDesignConditions5PcntInC.Name = "groupSummerDesignConditions5PcntInC"
        Me.groupSummerDesignConditions5PcntInC.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSummerDesignConditions5PcntInC.Size = New System.Drawing.Size(424, 82)
        Me.groupSummerDesignConditions5PcntInC.TabIndex = 118
        Me.groupSummerDesignConditions5PcntInC.TabStop = False
        Me.groupSummerDesignConditions5PcntInC.Text = "groupSummerDesignConditions5PcntInC"
        '
        'labelSymbolWB5
        '
        Me.labelSymbolWB5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolWB5.Location = New System.Drawing.Point(224, 31)
        Me.labelSymbolWB5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolWB5.Name = "labelSymbolWB5"
        Me.labelSymbolWB5.Size = New System.Drawing.Size(93, 31)
        Me.labelSymbolWB5.TabIndex = 101
        Me.labelSymbolWB5.Text = "WB 5%"
        Me.labelSymbolWB5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_5_PERCENT_Twb
        '
        Me.textSUMMER_DESIGN_5_PERCENT_Twb.Location = New System.Drawing.Point(326, 31)
        Me.textSUMMER_DESIGN_5_PERCENT_Twb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_5_PERCENT_Twb.Name = "textSUMMER_DESIGN_5_PERCENT_Twb"
        Me.textSUMMER_DESIGN_5_PERCENT_Twb.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_5_PERCENT_Twb.TabIndex = 1
        Me.textSUMMER_DESIGN_5_PERCENT_Twb.Tag = "table=Locations column=SummerDesign5_PERCENT_Twb"
        '
        'labelSymbolDB5
        '
        Me.labelSymbolDB5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolDB5.Location = New System.Drawing.Point(9, 31)
        Me.labelSymbolDB5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolDB5.Name = "labelSymbolDB5"
        Me.labelSymbolDB5.Size = New System.Drawing.Size(106, 31)
        Me.labelSymbolDB5.TabIndex = 99
        Me.labelSymbolDB5.Text = "DB 5%"
        Me.labelSymbolDB5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_5_PERCENT_Tdb
        '
        Me.textSUMMER_DESIGN_5_PERCENT_Tdb.Location = New System.Drawing.Point(124, 31)
        Me.textSUMMER_DESIGN_5_PERCENT_Tdb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_5_PERCENT_Tdb.Name = "textSUMMER_DESIGN_5_PERCENT_Tdb"
        Me.textSUMMER_DESIGN_5_PERCENT_Tdb.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_5_PERCENT_Tdb.TabIndex = 0
        Me.textSUMMER_DESIGN_5_PERCENT_Tdb.Tag = "table=Locations column=SummerDesign5_PERCENT_Tdb"
        '
        'groupSummerDesignConditions2p5PcntInC
        '
        Me.groupSummerDesignConditions2p5PcntInC.Controls.Add(Me.labelSymbolWB2)
        Me.groupSummerDesignConditions2p5PcntInC.Controls.Add(Me.textSUMMER_DESIGN_2_PERCENT_Twb)
        Me.groupSummerDesignConditions2p5PcntInC.Controls.Add(Me.labelSymbolDB2)
        Me.groupSummerDesignConditions2p5PcntInC.Controls.Add(Me.textSUMMER_DESIGN_2_PERCENT_Tdb)
        Me.groupSummerDesignConditions2p5PcntInC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupSummerDesignConditions2p5PcntInC.Location = New System.Drawing.Point(489, 95)
        Me.groupSummerDesignConditions2p5PcntInC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSummerDesignConditions2p5PcntInC.Name = "groupSummerDesignConditions2p5PcntInC"
        Me.groupSummerDesignConditions2p5PcntInC.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSummerDesignConditions2p5PcntInC.Size = New System.Drawing.Size(424, 71)
        Me.groupSummerDesignConditions2p5PcntInC.TabIndex = 117
        Me.groupSummerDesignConditions2p5PcntInC.TabStop = False
        Me.groupSummerDesignConditions2p5PcntInC.Text = "groupSummerDesignConditions2p5PcntInC"
        '
        'labelSymbolWB2
        '
        Me.labelSymbolWB2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolWB2.Location = New System.Drawing.Point(224, 31)
        Me.labelSymbolWB2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolWB2.Name = "labelSymbolWB2"
        Me.labelSymbolWB2.Size = New System.Drawing.Size(93, 31)
        Me.labelSymbolWB2.TabIndex = 101
        Me.labelSymbolWB2.Text = "WB 2.5%"
        Me.labelSymbolWB2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_2_PERCENT_Twb
        '
        Me.textSUMMER_DESIGN_2_PERCENT_Twb.Location = New System.Drawing.Point(326, 31)
        Me.textSUMMER_DESIGN_2_PERCENT_Twb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_2_PERCENT_Twb.Name = "textSUMMER_DESIGN_2_PERCENT_Twb"
        Me.textSUMMER_DESIGN_2_PERCENT_Twb.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_2_PERCENT_Twb.TabIndex = 1
        Me.textSUMMER_DESIGN_2_PERCENT_Twb.Tag = "table=Locations column=SummerDesign2_PERCENT_Twb"
        '
        'labelSymbolDB2
        '
        Me.labelSymbolDB2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolDB2.Location = New System.Drawing.Point(9, 31)
        Me.labelSymbolDB2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolDB2.Name = "labelSymbolDB2"
        Me.labelSymbolDB2.Size = New System.Drawing.Size(106, 31)
        Me.labelSymbolDB2.TabIndex = 99
        Me.labelSymbolDB2.Text = "DB 2.5%"
        Me.labelSymbolDB2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_2_PERCENT_Tdb
        '
        Me.textSUMMER_DESIGN_2_PERCENT_Tdb.Location = New System.Drawing.Point(124, 31)
        Me.textSUMMER_DESIGN_2_PERCENT_Tdb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_2_PERCENT_Tdb.Name = "textSUMMER_DESIGN_2_PERCENT_Tdb"
        Me.textSUMMER_DESIGN_2_PERCENT_Tdb.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_2_PERCENT_Tdb.TabIndex = 0
        Me.textSUMMER_DESIGN_2_PERCENT_Tdb.Tag = "table=Locations column=SummerDesign2_PERCENT_Tdb"
        '
        'groupSummerDesignConditions1PcntInC
        '
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.labelSymbolMCWBSD2)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.labelSymbolMCWBMT2)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.labelSymbolWB1)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.textSUMMER_DESIGN_1_PERCENT_Twb)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.labelSymbolMCWBSD)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.labelSymbolMCDBMT)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.labelSymbolDB1)
        Me.groupSummerDesignConditions1PcntInC.Controls.Add(Me.textSUMMER_DESIGN_1_PERCENT_Tdb)
        Me.groupSummerDesignConditions1PcntInC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupSummerDesignConditions1PcntInC.Location = New System.Drawing.Point(12, 95)
        Me.groupSummerDesignConditions1PcntInC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSummerDesignConditions1PcntInC.Name = "groupSummerDesignConditions1PcntInC"
        Me.groupSummerDesignConditions1PcntInC.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupSummerDesignConditions1PcntInC.Size = New System.Drawing.Size(468, 158)
        Me.groupSummerDesignConditions1PcntInC.TabIndex = 116
        Me.groupSummerDesignConditions1PcntInC.TabStop = False
        Me.groupSummerDesignConditions1PcntInC.Text = "groupSummerDesignConditions1PcntInC"
        '
        'labelSymbolMCWBSD2
        '
        Me.labelSymbolMCWBSD2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolMCWBSD2.Location = New System.Drawing.Point(242, 117)
        Me.labelSymbolMCWBSD2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolMCWBSD2.Name = "labelSymbolMCWBSD2"
        Me.labelSymbolMCWBSD2.Size = New System.Drawing.Size(118, 31)
        Me.labelSymbolMCWBSD2.TabIndex = 109
        Me.labelSymbolMCWBSD2.Text = "MCWB SD 1%"
        Me.labelSymbolMCWBSD2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_1_PERCENT_MCwb_SD
        '
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD.Location = New System.Drawing.Point(369, 117)
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD.Name = "textSUMMER_DESIGN_1_PERCENT_MCwb_SD"
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD.TabIndex = 5
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD.Tag = "table=Locations column=SummerDesign1_PERCENT_MCwb_SD"
        '
        'labelSymbolMCWBMT2
        '
        Me.labelSymbolMCWBMT2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolMCWBMT2.Location = New System.Drawing.Point(242, 74)
        Me.labelSymbolMCWBMT2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolMCWBMT2.Name = "labelSymbolMCWBMT2"
        Me.labelSymbolMCWBMT2.Size = New System.Drawing.Size(118, 31)
        Me.labelSymbolMCWBMT2.TabIndex = 107
        Me.labelSymbolMCWBMT2.Text = "MCWB M.T 1%"
        Me.labelSymbolMCWBMT2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_1_PERCENT_MCwb_MT
        '
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT.Location = New System.Drawing.Point(369, 74)
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT.Name = "textSUMMER_DESIGN_1_PERCENT_MCwb_MT"
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT.TabIndex = 3
        Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT.Tag = "table=Locations column=SummerDesign1_PERCENT_MCwb_MT"
        '
        'labelSymbolWB1
        '
        Me.labelSymbolWB1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolWB1.Location = New System.Drawing.Point(242, 31)
        Me.labelSymbolWB1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolWB1.Name = "labelSymbolWB1"
        Me.labelSymbolWB1.Size = New System.Drawing.Size(118, 31)
        Me.labelSymbolWB1.TabIndex = 105
        Me.labelSymbolWB1.Text = "WB 1%"
        Me.labelSymbolWB1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_1_PERCENT_Twb
        '
        Me.textSUMMER_DESIGN_1_PERCENT_Twb.Location = New System.Drawing.Point(369, 31)
        Me.textSUMMER_DESIGN_1_PERCENT_Twb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_1_PERCENT_Twb.Name = "textSUMMER_DESIGN_1_PERCENT_Twb"
        Me.textSUMMER_DESIGN_1_PERCENT_Twb.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_1_PERCENT_Twb.TabIndex = 1
        Me.textSUMMER_DESIGN_1_PERCENT_Twb.Tag = "table=Locations column=SummerDesign1_PERCENT_Twb"
        '
        'labelSymbolMCWBSD
        '
        Me.labelSymbolMCWBSD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolMCWBSD.Location = New System.Drawing.Point(9, 117)
        Me.labelSymbolMCWBSD.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolMCWBSD.Name = "labelSymbolMCWBSD"
        Me.labelSymbolMCWBSD.Size = New System.Drawing.Size(124, 31)
        Me.labelSymbolMCWBSD.TabIndex = 103
        Me.labelSymbolMCWBSD.Text = "MCDB SD 1%"
        Me.labelSymbolMCWBSD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_1_PERCENT_MCdb_SD
        '
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD.Location = New System.Drawing.Point(142, 117)
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD.Name = "textSUMMER_DESIGN_1_PERCENT_MCdb_SD"
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD.TabIndex = 4
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD.Tag = "table=Locations column=SummerDesign1_PERCENT_MCdb_SD"
        '
        'labelSymbolMCDBMT
        '
        Me.labelSymbolMCDBMT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolMCDBMT.Location = New System.Drawing.Point(9, 74)
        Me.labelSymbolMCDBMT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolMCDBMT.Name = "labelSymbolMCDBMT"
        Me.labelSymbolMCDBMT.Size = New System.Drawing.Size(124, 31)
        Me.labelSymbolMCDBMT.TabIndex = 101
        Me.labelSymbolMCDBMT.Text = "MCDB M.T 1%"
        Me.labelSymbolMCDBMT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_1_PERCENT_MCdb_MT
        '
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT.Location = New System.Drawing.Point(142, 74)
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT.Name = "textSUMMER_DESIGN_1_PERCENT_MCdb_MT"
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT.TabIndex = 2
        Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT.Tag = "table=Locations column=SummerDesign1_PERCENT_MCdb_MT"
        '
        'labelSymbolDB1
        '
        Me.labelSymbolDB1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolDB1.Location = New System.Drawing.Point(9, 31)
        Me.labelSymbolDB1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolDB1.Name = "labelSymbolDB1"
        Me.labelSymbolDB1.Size = New System.Drawing.Size(124, 31)
        Me.labelSymbolDB1.TabIndex = 99
        Me.labelSymbolDB1.Text = "DB 1%"
        Me.labelSymbolDB1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_1_PERCENT_Tdb
        '
        Me.textSUMMER_DESIGN_1_PERCENT_Tdb.Location = New System.Drawing.Point(142, 31)
        Me.textSUMMER_DESIGN_1_PERCENT_Tdb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_1_PERCENT_Tdb.Name = "textSUMMER_DESIGN_1_PERCENT_Tdb"
        Me.textSUMMER_DESIGN_1_PERCENT_Tdb.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_1_PERCENT_Tdb.TabIndex = 0
        Me.textSUMMER_DESIGN_1_PERCENT_Tdb.Tag = "table=Locations column=SummerDesign1_Percent_Tdb"
        '
        'labelMeanDailyRange
        '
        Me.labelMeanDailyRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMeanDailyRange.Location = New System.Drawing.Point(12, 48)
        Me.labelMeanDailyRange.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMeanDailyRange.Name = "labelMeanDailyRange"
        Me.labelMeanDailyRange.Size = New System.Drawing.Size(330, 31)
        Me.labelMeanDailyRange.TabIndex = 119
        Me.labelMeanDailyRange.Text = "labelMeanDailyRange"
        Me.labelMeanDailyRange.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSUMMER_DESIGN_DAILY_RANGE
        '
        Me.textSUMMER_DESIGN_DAILY_RANGE.Location = New System.Drawing.Point(346, 48)
        Me.textSUMMER_DESIGN_DAILY_RANGE.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textSUMMER_DESIGN_DAILY_RANGE.Name = "textSUMMER_DESIGN_DAILY_RANGE"
        Me.textSUMMER_DESIGN_DAILY_RANGE.Size = New System.Drawing.Size(90, 26)
        Me.textSUMMER_DESIGN_DAILY_RANGE.TabIndex = 115
        Me.textSUMMER_DESIGN_DAILY_RANGE.Tag = "table=Locations column=SummerDesignDailyRange"
        '
        'checkSUMMER_DESIGN_DEFINED_FLAG
        '
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.Checked = True
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.Location = New System.Drawing.Point(16, 12)
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.Name = "checkSUMMER_DESIGN_DEFINED_FLAG"
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.Size = New System.Drawing.Size(387, 31)
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.TabIndex = 114
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.Tag = "table=Locations column=SummerDesignDefined"
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.Text = "checkSUMMER_DESIGN_DEFINED_FLAG"
        Me.checkSUMMER_DESIGN_DEFINED_FLAG.UseVisualStyleBackColor = True
        '
        'tabWinter
        '
        Me.tabWinter.Controls.Add(Me.groupWinterDesignConditions5PcntInC)
        Me.tabWinter.Controls.Add(Me.groupWinterDesignConditions2p5PcntInC)
        Me.tabWinter.Controls.Add(Me.groupWinterDesignConditions1PcntInC)
        Me.tabWinter.Controls.Add(Me.labelMeanDailyRange2)
        Me.tabWinter.Controls.Add(Me.textWINTER_DESIGN_DAILY_RANGE)
        Me.tabWinter.Controls.Add(Me.checkWINTER_DESIGN_DEFINED_FLAG)
        Me.tabWinter.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabWinter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabWinter.Name = "tabWinter"
        Me.tabWinter.Size = New System.Drawing.Size(1478, 989)
        '
        'groupWinterDesignConditions5PcntInC
        '
        Me.groupWinterDesignConditions5PcntInC.Controls.Add(Me.labelSymbolWB5_2)
        Me.groupWinterDesignConditions5PcntInC.Controls.Add(Me.textWINTER_DESIGN_5_PERCENT_Twb)
        Me.groupWinterDesignConditions5PcntInC.Controls.Add(Me.labelSymbolDB5_2)
        Me.groupWinterDesignConditions5PcntInC.Controls.Add(Me.textWINTER_DESIGN_5_PERCENT_Tdb)
        Me.groupWinterDesignConditions5PcntInC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupWinterDesignConditions5PcntInC.Location = New System.Drawing.Point(484, 180)
        Me.groupWinterDesignConditions5PcntInC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWinterDesignConditions5PcntInC.Name = "groupWinterDesignConditions5PcntInC"
        Me.groupWinterDesignConditions5PcntInC.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWinterDesignConditions5PcntInC.Size = New System.Drawing.Size(424, 74)
        Me.groupWinterDesignConditions5PcntInC.TabIndex = 129
        Me.groupWinterDesignConditions5PcntInC.TabStop = False
        Me.groupWinterDesignConditions5PcntInC.Text = "groupWinterDesignConditions5PcntInC"
        '
        'labelSymbolWB5_2
        '
        Me.labelSymbolWB5_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolWB5_2.Location = New System.Drawing.Point(224, 31)
        Me.labelSymbolWB5_2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolWB5_2.Name = "labelSymbolWB5_2"
        Me.labelSymbolWB5_2.Size = New System.Drawing.Size(92, 31)
        Me.labelSymbolWB5_2.TabIndex = 101
        Me.labelSymbolWB5_2.Text = "WB 5%"
        Me.labelSymbolWB5_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_5_PERCENT_Twb
        '
        Me.textWINTER_DESIGN_5_PERCENT_Twb.Location = New System.Drawing.Point(326, 31)
        Me.textWINTER_DESIGN_5_PERCENT_Twb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_5_PERCENT_Twb.Name = "textWINTER_DESIGN_5_PERCENT_Twb"
        Me.textWINTER_DESIGN_5_PERCENT_Twb.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_5_PERCENT_Twb.TabIndex = 1
        Me.textWINTER_DESIGN_5_PERCENT_Twb.Tag = "table=Locations column=WinterDesign5_PERCENT_Twb"
        '
        'labelSymbolDB5_2
        '
        Me.labelSymbolDB5_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolDB5_2.Location = New System.Drawing.Point(9, 31)
        Me.labelSymbolDB5_2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolDB5_2.Name = "labelSymbolDB5_2"
        Me.labelSymbolDB5_2.Size = New System.Drawing.Size(106, 31)
        Me.labelSymbolDB5_2.TabIndex = 99
        Me.labelSymbolDB5_2.Text = "DB 5%"
        Me.labelSymbolDB5_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_5_PERCENT_Tdb
        '
        Me.textWINTER_DESIGN_5_PERCENT_Tdb.Location = New System.Drawing.Point(124, 31)
        Me.textWINTER_DESIGN_5_PERCENT_Tdb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_5_PERCENT_Tdb.Name = "textWINTER_DESIGN_5_PERCENT_Tdb"
        Me.textWINTER_DESIGN_5_PERCENT_Tdb.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_5_PERCENT_Tdb.TabIndex = 0
        Me.textWINTER_DESIGN_5_PERCENT_Tdb.Tag = "table=Locations column=WinterDesign5_PERCENT_Tdb"
        '
        'groupWinterDesignConditions2p5PcntInC
        '
        Me.groupWinterDesignConditions2p5PcntInC.Controls.Add(Me.labelSymbolWB2p5)
        Me.groupWinterDesignConditions2p5PcntInC.Controls.Add(Me.textWINTER_DESIGN_2_PERCENT_Twb)
        Me.groupWinterDesignConditions2p5PcntInC.Controls.Add(Me.labelSymbolDB2p5)
        Me.groupWinterDesignConditions2p5PcntInC.Controls.Add(Me.textWINTER_DESIGN_2_PERCENT_Tdb)
        Me.groupWinterDesignConditions2p5PcntInC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupWinterDesignConditions2p5PcntInC.Location = New System.Drawing.Point(484, 95)
        Me.groupWinterDesignConditions2p5PcntInC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWinterDesignConditions2p5PcntInC.Name = "groupWinterDesignConditions2p5PcntInC"
        Me.groupWinterDesignConditions2p5PcntInC.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWinterDesignConditions2p5PcntInC.Size = New System.Drawing.Size(424, 72)
        Me.groupWinterDesignConditions2p5PcntInC.TabIndex = 127
        Me.groupWinterDesignConditions2p5PcntInC.TabStop = False
        Me.groupWinterDesignConditions2p5PcntInC.Text = "groupWinterDesignConditions2p5PcntInC"
        '
        'labelSymbolWB2p5
        '
        Me.labelSymbolWB2p5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolWB2p5.Location = New System.Drawing.Point(224, 31)
        Me.labelSymbolWB2p5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolWB2p5.Name = "labelSymbolWB2p5"
        Me.labelSymbolWB2p5.Size = New System.Drawing.Size(92, 31)
        Me.labelSymbolWB2p5.TabIndex = 101
        Me.labelSymbolWB2p5.Text = "WB 2.5%"
        Me.labelSymbolWB2p5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_2_PERCENT_Twb
        '
        Me.textWINTER_DESIGN_2_PERCENT_Twb.Location = New System.Drawing.Point(326, 31)
        Me.textWINTER_DESIGN_2_PERCENT_Twb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_2_PERCENT_Twb.Name = "textWINTER_DESIGN_2_PERCENT_Twb"
        Me.textWINTER_DESIGN_2_PERCENT_Twb.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_2_PERCENT_Twb.TabIndex = 1
        Me.textWINTER_DESIGN_2_PERCENT_Twb.Tag = "table=Locations column=WinterDesign2_PERCENT_Twb"
        '
        'labelSymbolDB2p5
        '
        Me.labelSymbolDB2p5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolDB2p5.Location = New System.Drawing.Point(9, 31)
        Me.labelSymbolDB2p5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolDB2p5.Name = "labelSymbolDB2p5"
        Me.labelSymbolDB2p5.Size = New System.Drawing.Size(106, 31)
        Me.labelSymbolDB2p5.TabIndex = 99
        Me.labelSymbolDB2p5.Text = "DB 2.5%"
        Me.labelSymbolDB2p5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_2_PERCENT_Tdb
        '
        Me.textWINTER_DESIGN_2_PERCENT_Tdb.Location = New System.Drawing.Point(124, 31)
        Me.textWINTER_DESIGN_2_PERCENT_Tdb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_2_PERCENT_Tdb.Name = "textWINTER_DESIGN_2_PERCENT_Tdb"
        Me.textWINTER_DESIGN_2_PERCENT_Tdb.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_2_PERCENT_Tdb.TabIndex = 0
        Me.textWINTER_DESIGN_2_PERCENT_Tdb.Tag = "table=Locations column=WinterDesign2_PERCENT_Tdb"
        '
        'groupWinterDesignConditions1PcntInC
        '
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.labelSymbolMCWBSD3)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.labelSymbolMCWBSD2_1)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.labelSymbolWB1_2)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.textWINTER_DESIGN_1_PERCENT_Twb)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.labelSymbolMCWBSD1)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.labelSymbolMCWBMT1_2)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.labelSymbolDB1_2)
        Me.groupWinterDesignConditions1PcntInC.Controls.Add(Me.textWINTER_DESIGN_1_PERCENT_Tdb)
        Me.groupWinterDesignConditions1PcntInC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupWinterDesignConditions1PcntInC.Location = New System.Drawing.Point(10, 95)
        Me.groupWinterDesignConditions1PcntInC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWinterDesignConditions1PcntInC.Name = "groupWinterDesignConditions1PcntInC"
        Me.groupWinterDesignConditions1PcntInC.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupWinterDesignConditions1PcntInC.Size = New System.Drawing.Size(465, 158)
        Me.groupWinterDesignConditions1PcntInC.TabIndex = 126
        Me.groupWinterDesignConditions1PcntInC.TabStop = False
        Me.groupWinterDesignConditions1PcntInC.Text = "groupWinterDesignConditions1PcntInC"
        '
        'labelSymbolMCWBSD3
        '
        Me.labelSymbolMCWBSD3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolMCWBSD3.Location = New System.Drawing.Point(240, 117)
        Me.labelSymbolMCWBSD3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolMCWBSD3.Name = "labelSymbolMCWBSD3"
        Me.labelSymbolMCWBSD3.Size = New System.Drawing.Size(117, 31)
        Me.labelSymbolMCWBSD3.TabIndex = 109
        Me.labelSymbolMCWBSD3.Text = "MCWB SD 1%"
        Me.labelSymbolMCWBSD3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_1_PERCENT_MCwb_SD
        '
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD.Location = New System.Drawing.Point(366, 117)
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD.Name = "textWINTER_DESIGN_1_PERCENT_MCwb_SD"
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD.TabIndex = 5
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD.Tag = "table=Locations column=WinterDesign1_PERCENT_MCwb_SD"
        '
        'labelSymbolMCWBSD2_1
        '
        Me.labelSymbolMCWBSD2_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolMCWBSD2_1.Location = New System.Drawing.Point(240, 74)
        Me.labelSymbolMCWBSD2_1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolMCWBSD2_1.Name = "labelSymbolMCWBSD2_1"
        Me.labelSymbolMCWBSD2_1.Size = New System.Drawing.Size(117, 31)
        Me.labelSymbolMCWBSD2_1.TabIndex = 107
        Me.labelSymbolMCWBSD2_1.Text = "MCWB M.T 1%"
        Me.labelSymbolMCWBSD2_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_1_PERCENT_MCwb_MT
        '
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT.Location = New System.Drawing.Point(366, 74)
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT.Name = "textWINTER_DESIGN_1_PERCENT_MCwb_MT"
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT.TabIndex = 3
        Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT.Tag = "table=Locations column=WinterDesign1_PERCENT_MCwb_MT"
        '
        'labelSymbolWB1_2
        '
        Me.labelSymbolWB1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolWB1_2.Location = New System.Drawing.Point(240, 31)
        Me.labelSymbolWB1_2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolWB1_2.Name = "labelSymbolWB1_2"
        Me.labelSymbolWB1_2.Size = New System.Drawing.Size(117, 31)
        Me.labelSymbolWB1_2.TabIndex = 105
        Me.labelSymbolWB1_2.Text = "WB 1%"
        Me.labelSymbolWB1_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_1_PERCENT_Twb
        '
        Me.textWINTER_DESIGN_1_PERCENT_Twb.Location = New System.Drawing.Point(366, 31)
        Me.textWINTER_DESIGN_1_PERCENT_Twb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_1_PERCENT_Twb.Name = "textWINTER_DESIGN_1_PERCENT_Twb"
        Me.textWINTER_DESIGN_1_PERCENT_Twb.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_1_PERCENT_Twb.TabIndex = 1
        Me.textWINTER_DESIGN_1_PERCENT_Twb.Tag = "table=Locations column=WinterDesign1_PERCENT_Twb"
        '
        'labelSymbolMCWBSD1
        '
        Me.labelSymbolMCWBSD1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolMCWBSD1.Location = New System.Drawing.Point(9, 117)
        Me.labelSymbolMCWBSD1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolMCWBSD1.Name = "labelSymbolMCWBSD1"
        Me.labelSymbolMCWBSD1.Size = New System.Drawing.Size(123, 31)
        Me.labelSymbolMCWBSD1.TabIndex = 103
        Me.labelSymbolMCWBSD1.Text = "MCDB SD 1%"
        Me.labelSymbolMCWBSD1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_1_PERCENT_MCdb_SD
        '
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD.Location = New System.Drawing.Point(141, 117)
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD.Name = "textWINTER_DESIGN_1_PERCENT_MCdb_SD"
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD.TabIndex = 4
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD.Tag = "table=Locations column=WinterDesign1_PERCENT_MCdb_SD"
        '
        'labelSymbolMCWBMT1_2
        '
        Me.labelSymbolMCWBMT1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolMCWBMT1_2.Location = New System.Drawing.Point(9, 74)
        Me.labelSymbolMCWBMT1_2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolMCWBMT1_2.Name = "labelSymbolMCWBMT1_2"
        Me.labelSymbolMCWBMT1_2.Size = New System.Drawing.Size(123, 31)
        Me.labelSymbolMCWBMT1_2.TabIndex = 101
        Me.labelSymbolMCWBMT1_2.Text = "MCDB M.T 1%"
        Me.labelSymbolMCWBMT1_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_1_PERCENT_MCdb_MT
        '
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT.Location = New System.Drawing.Point(141, 74)
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT.Name = "textWINTER_DESIGN_1_PERCENT_MCdb_MT"
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT.TabIndex = 2
        Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT.Tag = "table=Locations column=WinterDesign1_PERCENT_MCdb_MT"
        '
        'labelSymbolDB1_2
        '
        Me.labelSymbolDB1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSymbolDB1_2.Location = New System.Drawing.Point(9, 31)
        Me.labelSymbolDB1_2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolDB1_2.Name = "labelSymbolDB1_2"
        Me.labelSymbolDB1_2.Size = New System.Drawing.Size(123, 31)
        Me.labelSymbolDB1_2.TabIndex = 99
        Me.labelSymbolDB1_2.Text = "DB 1%"
        Me.labelSymbolDB1_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_1_PERCENT_Tdb
        '
        Me.textWINTER_DESIGN_1_PERCENT_Tdb.Location = New System.Drawing.Point(141, 31)
        Me.textWINTER_DESIGN_1_PERCENT_Tdb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_1_PERCENT_Tdb.Name = "textWINTER_DESIGN_1_PERCENT_Tdb"
        Me.textWINTER_DESIGN_1_PERCENT_Tdb.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_1_PERCENT_Tdb.TabIndex = 0
        Me.textWINTER_DESIGN_1_PERCENT_Tdb.Tag = "table=Locations column=WinterDesign1_PERCENT_Tdb"
        '
        'labelMeanDailyRange2
        '
        Me.labelMeanDailyRange2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMeanDailyRange2.Location = New System.Drawing.Point(10, 48)
        Me.labelMeanDailyRange2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMeanDailyRange2.Name = "labelMeanDailyRange2"
        Me.labelMeanDailyRange2.Size = New System.Drawing.Size(330, 31)
        Me.labelMeanDailyRange2.TabIndex = 128
        Me.labelMeanDailyRange2.Text = "labelMeanDailyRange"
        Me.labelMeanDailyRange2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWINTER_DESIGN_DAILY_RANGE
        '
        Me.textWINTER_DESIGN_DAILY_RANGE.Location = New System.Drawing.Point(345, 48)
        Me.textWINTER_DESIGN_DAILY_RANGE.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textWINTER_DESIGN_DAILY_RANGE.Name = "textWINTER_DESIGN_DAILY_RANGE"
        Me.textWINTER_DESIGN_DAILY_RANGE.Size = New System.Drawing.Size(90, 26)
        Me.textWINTER_DESIGN_DAILY_RANGE.TabIndex = 125
        Me.textWINTER_DESIGN_DAILY_RANGE.Tag = "table=Locations column=WinterDesignDailyRange"
        '
        'checkWINTER_DESIGN_DEFINED_FLAG
        '
        Me.checkWINTER_DESIGN_DEFINED_FLAG.Checked = True
        Me.checkWINTER_DESIGN_DEFINED_FLAG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkWINTER_DESIGN_DEFINED_FLAG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkWINTER_DESIGN_DEFINED_FLAG.Location = New System.Drawing.Point(15, 12)
        Me.checkWINTER_DESIGN_DEFINED_FLAG.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkWINTER_DESIGN_DEFINED_FLAG.Name = "checkWINTER_DESIGN_DEFINED_FLAG"
        Me.checkWINTER_DESIGN_DEFINED_FLAG.Size = New System.Drawing.Size(387, 31)
        Me.checkWINTER_DESIGN_DEFINED_FLAG.TabIndex = 124
        Me.checkWINTER_DESIGN_DEFINED_FLAG.Tag = "table=Locations column=WinterDesignDefined"
        Me.checkWINTER_DESIGN_DEFINED_FLAG.Text = "checkWINTER_DESIGN_DEFINED_FLAG"
        Me.checkWINTER_DESIGN_DEFINED_FLAG.UseVisualStyleBackColor = True
        '
        'tabWeatherFile
        '
        Me.tabWeatherFile.Controls.Add(Me.SplitTabWeatherFile)
        Me.tabWeatherFile.Location = New System.Drawing.Point(2, 26)
        Me.tabWeatherFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabWeatherFile.Name = "tabWeatherFile"
        Me.tabWeatherFile.Size = New System.Drawing.Size(1478, 989)
        '
        'SplitTabWeatherFile
        '
        Me.SplitTabWeatherFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitTabWeatherFile.Location = New System.Drawing.Point(0, 0)
        Me.SplitTabWeatherFile.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitTabWeatherFile.Name = "SplitTabWeatherFile"
        Me.SplitTabWeatherFile.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitTabWeatherFile.Panel1
        '
        Me.SplitTabWeatherFile.Panel1.Controls.Add(Me.DBGridExternalAir)
        Me.SplitTabWeatherFile.Panel1.Controls.Add(Me.checkWEATHER_FILE_DEFINED_FLAG)
        '
        'SplitTabWeatherFile.Panel2
        '
        Me.SplitTabWeatherFile.Panel2.Controls.Add(Me.SplitTreeAndUltraGrids)
        Me.SplitTabWeatherFile.Size = New System.Drawing.Size(1478, 989)
        Me.SplitTabWeatherFile.SplitterDistance = 361
        Me.SplitTabWeatherFile.SplitterWidth = 6
        Me.SplitTabWeatherFile.TabIndex = 0
        '
        'DBGridExternalAir
        '
        Me.DBGridExternalAir.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridExternalAir.DisplayLayout.Appearance = Appearance1
        Me.DBGridExternalAir.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridExternalAir.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridExternalAir.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.DBGridExternalAir.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridExternalAir.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridExternalAir.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.DBGridExternalAir.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridExternalAir.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridExternalAir.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridExternalAir.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.DBGridExternalAir.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
        Me.DBGridExternalAir.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DBGridExternalAir.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridExternalAir.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance14.BorderColor = System.Drawing.Color.Silver
        Appearance14.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridExternalAir.DisplayLayout.Override.CellAppearance = Appearance14
        Me.DBGridExternalAir.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridExternalAir.DisplayLayout.Override.CellPadding = 0
        Appearance8.BackColor = System.Drawing.SystemColors.Control
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridExternalAir.DisplayLayout.Override.GroupByRowAppearance = Appearance8
        Appearance10.TextHAlignAsString = "Left"
        Me.DBGridExternalAir.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.DBGridExternalAir.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridExternalAir.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.DBGridExternalAir.DisplayLayout.Override.RowAppearance = Appearance11
        Me.DBGridExternalAir.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.DBGridExternalAir.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsAndCells
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridExternalAir.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.DBGridExternalAir.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridExternalAir.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridExternalAir.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridExternalAir.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.DBGridExternalAir.Location = New System.Drawing.Point(0, 55)
        Me.DBGridExternalAir.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DBGridExternalAir.Name = "DBGridExternalAir"
        Me.DBGridExternalAir.Size = New System.Drawing.Size(1481, 301)
        Me.DBGridExternalAir.TabIndex = 133
        Me.DBGridExternalAir.Text = "DBGridExternalAir"
        Me.DBGridExternalAir.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'checkWEATHER_FILE_DEFINED_FLAG
        '
        Me.checkWEATHER_FILE_DEFINED_FLAG.Checked = True
        Me.checkWEATHER_FILE_DEFINED_FLAG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkWEATHER_FILE_DEFINED_FLAG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkWEATHER_FILE_DEFINED_FLAG.Location = New System.Drawing.Point(9, 8)
        Me.checkWEATHER_FILE_DEFINED_FLAG.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkWEATHER_FILE_DEFINED_FLAG.Name = "checkWEATHER_FILE_DEFINED_FLAG"
        Me.checkWEATHER_FILE_DEFINED_FLAG.Size = New System.Drawing.Size(630, 31)
        Me.checkWEATHER_FILE_DEFINED_FLAG.TabIndex = 131
        Me.checkWEATHER_FILE_DEFINED_FLAG.Tag = "table=Locations column=WeatherFileDefined"
        Me.checkWEATHER_FILE_DEFINED_FLAG.Text = "checkWEATHER_FILE_DEFINED_FLAG"
        Me.checkWEATHER_FILE_DEFINED_FLAG.UseVisualStyleBackColor = True
        '
        'SplitTreeAndUltraGrids
        '
        Me.SplitTreeAndUltraGrids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitTreeAndUltraGrids.Location = New System.Drawing.Point(0, 0)
        Me.SplitTreeAndUltraGrids.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitTreeAndUltraGrids.MinimumSize = New System.Drawing.Size(0, 154)
        Me.SplitTreeAndUltraGrids.Name = "SplitTreeAndUltraGrids"
        Me.SplitTreeAndUltraGrids.Panel1MinSize = 50
        '
        'SplitTreeAndUltraGrids.Panel2
        '
        Me.SplitTreeAndUltraGrids.Panel2.Controls.Add(Me.GridToAir)
        Me.SplitTreeAndUltraGrids.Panel2.Controls.Add(Me.GridTeAir)
        Me.SplitTreeAndUltraGrids.Panel2.Controls.Add(Me.GridSHGF)
        Me.SplitTreeAndUltraGrids.Panel2MinSize = 50
        Me.SplitTreeAndUltraGrids.Size = New System.Drawing.Size(1478, 622)
        Me.SplitTreeAndUltraGrids.SplitterDistance = 300
        Me.SplitTreeAndUltraGrids.SplitterWidth = 6
        Me.SplitTreeAndUltraGrids.TabIndex = 0
        '
        'GridToAir
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridToAir.DisplayLayout.Appearance = Appearance13
        Me.GridToAir.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridToAir.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.GridToAir.DisplayLayout.GroupByBox.Appearance = Appearance15
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridToAir.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance16
        Me.GridToAir.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridToAir.DisplayLayout.GroupByBox.Hidden = True
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance17.BackColor2 = System.Drawing.SystemColors.Control
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridToAir.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
        Me.GridToAir.DisplayLayout.MaxColScrollRegions = 1
        Me.GridToAir.DisplayLayout.MaxRowScrollRegions = 1
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Appearance18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridToAir.DisplayLayout.Override.ActiveCellAppearance = Appearance18
        Appearance19.BackColor = System.Drawing.SystemColors.Highlight
        Appearance19.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridToAir.DisplayLayout.Override.ActiveRowAppearance = Appearance19
        Me.GridToAir.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridToAir.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Me.GridToAir.DisplayLayout.Override.CardAreaAppearance = Appearance20
        Appearance21.BorderColor = System.Drawing.Color.Silver
        Appearance21.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridToAir.DisplayLayout.Override.CellAppearance = Appearance21
        Me.GridToAir.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridToAir.DisplayLayout.Override.CellPadding = 0
        Appearance22.BackColor = System.Drawing.SystemColors.Control
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.GridToAir.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Appearance23.TextHAlignAsString = "Left"
        Me.GridToAir.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.GridToAir.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridToAir.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Me.GridToAir.DisplayLayout.Override.RowAppearance = Appearance24
        Me.GridToAir.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance32.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridToAir.DisplayLayout.Override.TemplateAddRowAppearance = Appearance32
        Me.GridToAir.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridToAir.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridToAir.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridToAir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridToAir.Location = New System.Drawing.Point(0, 0)
        Me.GridToAir.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridToAir.Name = "GridToAir"
        Me.GridToAir.Size = New System.Drawing.Size(1172, 622)
        Me.GridToAir.TabIndex = 20
        Me.GridToAir.Text = "GridToAir"
        Me.GridToAir.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'GridTeAir
        '
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridTeAir.DisplayLayout.Appearance = Appearance25
        Me.GridTeAir.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridTeAir.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.GridTeAir.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridTeAir.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.GridTeAir.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridTeAir.DisplayLayout.GroupByBox.Hidden = True
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridTeAir.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.GridTeAir.DisplayLayout.MaxColScrollRegions = 1
        Me.GridTeAir.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridTeAir.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridTeAir.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.GridTeAir.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridTeAir.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.GridTeAir.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance33.BorderColor = System.Drawing.Color.Silver
        Appearance33.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridTeAir.DisplayLayout.Override.CellAppearance = Appearance33
        Me.GridTeAir.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridTeAir.DisplayLayout.Override.CellPadding = 0
        Appearance34.BackColor = System.Drawing.SystemColors.Control
        Appearance34.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance34.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance34.BorderColor = System.Drawing.SystemColors.Window
        Me.GridTeAir.DisplayLayout.Override.GroupByRowAppearance = Appearance34
        Appearance35.TextHAlignAsString = "Left"
        Me.GridTeAir.DisplayLayout.Override.HeaderAppearance = Appearance35
        Me.GridTeAir.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridTeAir.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance36.BackColor = System.Drawing.SystemColors.Window
        Appearance36.BorderColor = System.Drawing.Color.Silver
        Me.GridTeAir.DisplayLayout.Override.RowAppearance = Appearance36
        Me.GridTeAir.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance37.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridTeAir.DisplayLayout.Override.TemplateAddRowAppearance = Appearance37
        Me.GridTeAir.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridTeAir.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridTeAir.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridTeAir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridTeAir.Location = New System.Drawing.Point(0, 0)
        Me.GridTeAir.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridTeAir.Name = "GridTeAir"
        Me.GridTeAir.Size = New System.Drawing.Size(1172, 622)
        Me.GridTeAir.TabIndex = 19
        Me.GridTeAir.Text = "GridTeAir"
        Me.GridTeAir.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'GridSHGF
        '
        Appearance38.BackColor = System.Drawing.SystemColors.Window
        Appearance38.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridSHGF.DisplayLayout.Appearance = Appearance38
        Me.GridSHGF.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridSHGF.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance39.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance39.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance39.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance39.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSHGF.DisplayLayout.GroupByBox.Appearance = Appearance39
        Appearance47.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSHGF.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance47
        Me.GridSHGF.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridSHGF.DisplayLayout.GroupByBox.Hidden = True
        Appearance40.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance40.BackColor2 = System.Drawing.SystemColors.Control
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance40.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSHGF.DisplayLayout.GroupByBox.PromptAppearance = Appearance40
        Me.GridSHGF.DisplayLayout.MaxColScrollRegions = 1
        Me.GridSHGF.DisplayLayout.MaxRowScrollRegions = 1
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Appearance41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridSHGF.DisplayLayout.Override.ActiveCellAppearance = Appearance41
        Appearance42.BackColor = System.Drawing.SystemColors.Highlight
        Appearance42.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridSHGF.DisplayLayout.Override.ActiveRowAppearance = Appearance42
        Me.GridSHGF.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridSHGF.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Me.GridSHGF.DisplayLayout.Override.CardAreaAppearance = Appearance43
        Appearance44.BorderColor = System.Drawing.Color.Silver
        Appearance44.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridSHGF.DisplayLayout.Override.CellAppearance = Appearance44
        Me.GridSHGF.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridSHGF.DisplayLayout.Override.CellPadding = 0
        Appearance45.BackColor = System.Drawing.SystemColors.Control
        Appearance45.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance45.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance45.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance45.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSHGF.DisplayLayout.Override.GroupByRowAppearance = Appearance45
        Appearance46.TextHAlignAsString = "Left"
        Me.GridSHGF.DisplayLayout.Override.HeaderAppearance = Appearance46
        Me.GridSHGF.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridSHGF.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance48.BackColor = System.Drawing.SystemColors.Window
        Appearance48.BorderColor = System.Drawing.Color.Silver
        Me.GridSHGF.DisplayLayout.Override.RowAppearance = Appearance48
        Me.GridSHGF.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance49.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridSHGF.DisplayLayout.Override.TemplateAddRowAppearance = Appearance49
        Me.GridSHGF.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridSHGF.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridSHGF.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridSHGF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSHGF.Location = New System.Drawing.Point(0, 0)
        Me.GridSHGF.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridSHGF.Name = "GridSHGF"
        Me.GridSHGF.Size = New System.Drawing.Size(1172, 622)
        Me.GridSHGF.TabIndex = 18
        Me.GridSHGF.Text = "GridSHGF"
        Me.GridSHGF.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'tabMeanMonthlyValues
        '
        Me.tabMeanMonthlyValues.Controls.Add(Me.DBGridMeanRadiationPerMonth)
        Me.tabMeanMonthlyValues.Controls.Add(Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG)
        Me.tabMeanMonthlyValues.Controls.Add(Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG)
        Me.tabMeanMonthlyValues.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabMeanMonthlyValues.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabMeanMonthlyValues.Name = "tabMeanMonthlyValues"
        Me.tabMeanMonthlyValues.Size = New System.Drawing.Size(1478, 989)
        '
        'DBGridMeanRadiationPerMonth
        '
        Me.DBGridMeanRadiationPerMonth.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Appearance = Appearance9
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance50.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance50.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance50.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance50.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.GroupByBox.Appearance = Appearance50
        Appearance99.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance99
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.GroupByBox.Hidden = True
        Appearance93.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance93.BackColor2 = System.Drawing.SystemColors.Control
        Appearance93.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance93.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.GroupByBox.PromptAppearance = Appearance93
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.MaxRowScrollRegions = 1
        Appearance91.BackColor = System.Drawing.SystemColors.Window
        Appearance91.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.ActiveCellAppearance = Appearance91
        Appearance90.BackColor = System.Drawing.SystemColors.Highlight
        Appearance90.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.ActiveRowAppearance = Appearance90
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance89.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.CardAreaAppearance = Appearance89
        Appearance88.BorderColor = System.Drawing.Color.Silver
        Appearance88.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.CellAppearance = Appearance88
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.CellPadding = 0
        Appearance87.BackColor = System.Drawing.SystemColors.Control
        Appearance87.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance87.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance87.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance87.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.GroupByRowAppearance = Appearance87
        Appearance86.TextHAlignAsString = "Left"
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.HeaderAppearance = Appearance86
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance85.BackColor = System.Drawing.SystemColors.Window
        Appearance85.BorderColor = System.Drawing.Color.Silver
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.RowAppearance = Appearance85
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsAndCells
        Appearance84.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.Override.TemplateAddRowAppearance = Appearance84
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridMeanRadiationPerMonth.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridMeanRadiationPerMonth.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.DBGridMeanRadiationPerMonth.Location = New System.Drawing.Point(-3, 49)
        Me.DBGridMeanRadiationPerMonth.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DBGridMeanRadiationPerMonth.Name = "DBGridMeanRadiationPerMonth"
        Me.DBGridMeanRadiationPerMonth.Size = New System.Drawing.Size(1484, 950)
        Me.DBGridMeanRadiationPerMonth.TabIndex = 4
        Me.DBGridMeanRadiationPerMonth.Text = "DBGridMeanRadiationPerMonth"
        Me.DBGridMeanRadiationPerMonth.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'checkMONTHLY_RATIATIONS_DEFINED_FLAG
        '
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.Checked = True
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.Location = New System.Drawing.Point(452, 9)
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.Name = "checkMONTHLY_RATIATIONS_DEFINED_FLAG"
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.Size = New System.Drawing.Size(375, 31)
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.TabIndex = 3
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.Tag = "table=Locations column=MonthlyRadiationDefined"
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.Text = "checkMONTHLY_RATIATIONS_DEFINED_FLAG"
        Me.checkMONTHLY_RATIATIONS_DEFINED_FLAG.UseVisualStyleBackColor = True
        '
        'checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG
        '
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.Checked = True
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.Location = New System.Drawing.Point(10, 9)
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.Name = "checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG"
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.Size = New System.Drawing.Size(432, 31)
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.TabIndex = 2
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.Tag = "table=Locations column=MonthMeanTemperaturesDefined"
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.Text = "checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG"
        Me.checkMONTH_MEAN_TEMPERATURES_DEFINED_FLAG.UseVisualStyleBackColor = True
        '
        'tbcCity
        '
        Me.tbcCity.Controls.Add(Me.tabGeneral)
        Me.tbcCity.Controls.Add(Me.tabCoordinates)
        Me.tbcCity.Controls.Add(Me.tabSummer)
        Me.tbcCity.Controls.Add(Me.tabWinter)
        Me.tbcCity.Controls.Add(Me.tabWeatherFile)
        Me.tbcCity.Controls.Add(Me.tabMeanMonthlyValues)
        Me.tbcCity.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbcCity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcCity.Location = New System.Drawing.Point(0, 0)
        Me.tbcCity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbcCity.Name = "tbcCity"
        Me.tbcCity.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbcCity.Size = New System.Drawing.Size(1482, 1017)
        Me.tbcCity.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2010
        Me.tbcCity.TabIndex = 81
        UltraTab2.Key = "tabGeneral"
        UltraTab2.TabPage = Me.tabGeneral
        UltraTab2.Text = "tabGeneral"
        UltraTab3.Key = "tabCoordinates"
        UltraTab3.TabPage = Me.tabCoordinates
        UltraTab3.Text = "tabCoordinates"
        UltraTab4.Key = "tabSummer"
        UltraTab4.TabPage = Me.tabSummer
        UltraTab4.Text = "tabSummer"
        UltraTab5.Key = "tabWinter"
        UltraTab5.TabPage = Me.tabWinter
        UltraTab5.Text = "tabWinter"
        UltraTab6.Key = "tabWeatherFile"
        UltraTab6.TabPage = Me.tabWeatherFile
        UltraTab6.Text = "tabWeatherFile"
        UltraTab7.Key = "tabMeanMonthlyValues"
        UltraTab7.TabPage = Me.tabMeanMonthlyValues
        UltraTab7.Text = "tabMeanMonthlyValues"
        Me.tbcCity.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab2, UltraTab3, UltraTab4, UltraTab5, UltraTab6, UltraTab7})
        Me.tbcCity.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio2005
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1478, 989)
        '
        'pnlLocation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbcCity)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlLocation"
        Me.Size = New System.Drawing.Size(1482, 1017)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.groupClimateZone.ResumeLayout(False)
        Me.groupClimateZone.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupWindVelocity.ResumeLayout(False)
        CType(Me.text8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.text7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupClearnessFactors.ResumeLayout(False)
        CType(Me.text6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.text5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupMisc.ResumeLayout(False)
        Me.groupMisc.PerformLayout()
        Me.groupGeneral.ResumeLayout(False)
        Me.groupLanguage.ResumeLayout(False)
        Me.groupLanguage.PerformLayout()
        Me.groupCountry.ResumeLayout(False)
        Me.groupCountry.PerformLayout()
        Me.groupRegion.ResumeLayout(False)
        Me.groupRegion.PerformLayout()
        Me.groupLocation.ResumeLayout(False)
        Me.groupLocation.PerformLayout()
        Me.groupPrefecture.ResumeLayout(False)
        Me.groupPrefecture.PerformLayout()
        Me.tabCoordinates.ResumeLayout(False)
        Me.groupTimeZone.ResumeLayout(False)
        CType(Me.textTIME_ZONE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupStationGeographicCoordinates.ResumeLayout(False)
        CType(Me.textALTITUDE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupLongitude.ResumeLayout(False)
        CType(Me.textLONGITUDE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupLatitude.ResumeLayout(False)
        CType(Me.textLATITUDE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSummer.ResumeLayout(False)
        Me.groupSummerDesignConditions5PcntInC.ResumeLayout(False)
        CType(Me.textSUMMER_DESIGN_5_PERCENT_Twb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSUMMER_DESIGN_5_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupSummerDesignConditions2p5PcntInC.ResumeLayout(False)
        CType(Me.textSUMMER_DESIGN_2_PERCENT_Twb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSUMMER_DESIGN_2_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupSummerDesignConditions1PcntInC.ResumeLayout(False)
        CType(Me.textSUMMER_DESIGN_1_PERCENT_MCwb_SD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_MCwb_MT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_Twb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_MCdb_SD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_MCdb_MT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSUMMER_DESIGN_1_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSUMMER_DESIGN_DAILY_RANGE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWinter.ResumeLayout(False)
        Me.groupWinterDesignConditions5PcntInC.ResumeLayout(False)
        CType(Me.textWINTER_DESIGN_5_PERCENT_Twb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textWINTER_DESIGN_5_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupWinterDesignConditions2p5PcntInC.ResumeLayout(False)
        CType(Me.textWINTER_DESIGN_2_PERCENT_Twb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textWINTER_DESIGN_2_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupWinterDesignConditions1PcntInC.ResumeLayout(False)
        CType(Me.textWINTER_DESIGN_1_PERCENT_MCwb_SD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_MCwb_MT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_Twb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_MCdb_SD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_MCdb_MT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textWINTER_DESIGN_1_PERCENT_Tdb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textWINTER_DESIGN_DAILY_RANGE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWeatherFile.ResumeLayout(False)
        Me.SplitTabWeatherFile.Panel1.ResumeLayout(False)
        Me.SplitTabWeatherFile.Panel2.ResumeLayout(False)
        CType(Me.SplitTabWeatherFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitTabWeatherFile.ResumeLayout(False)
        CType(Me.DBGridExternalAir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitTreeAndUltraGrids.Panel2.ResumeLayout(False)
        CType(Me.SplitTreeAndUltraGrids, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitTreeAndUltraGrids.ResumeLayout(False)
        CType(Me.GridToAir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridTeAir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridSHGF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMeanMonthlyValues.ResumeLayout(False)
        CType(Me.DBGridMeanRadiationPerMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbcCity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcCity.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
End Namespace
