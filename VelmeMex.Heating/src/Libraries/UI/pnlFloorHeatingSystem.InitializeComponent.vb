Namespace Libraries.UI
Partial Class pnlFloorHeatingSystem

    ''' <summary>
    ''' Builds the panel: the General, Floor construction and Heat flow tabs. Heat flow splits into
    ''' the heating, cooling and room groups above and the heat flow table and chart below. The
    ''' floor cover list is a hidden panel that btnSelectCover shows where it was clicked. Bound
    ''' controls carry an 'object=FloorSystem property=...' Tag, which XControlList reads.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ultraTab_tabGeneral As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab("tabGeneral")
        Dim ultraTab_tabFloorConstruction As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab("tabFloorConstruction")
        Dim ultraTab_tabHeatFlow As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab("tabHeatFlow")
        Dim ultraTab_tabHeatFlowTable As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab("tabHeatFlowTable")
        Dim ultraTab_tabChart As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab("tabChart")
        Me.pnlListFloorCovers = New System.Windows.Forms.Panel()
        Me.GridFloorCovers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.checkR = New System.Windows.Forms.CheckBox()
        Me.checkDescription = New System.Windows.Forms.CheckBox()
        Me.tbcFloorSystem = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabGeneral = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabFloorConstruction = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabHeatFlow = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.textName = New System.Windows.Forms.TextBox()
        Me.picNote = New System.Windows.Forms.PictureBox()
        Me.textCOMMENTS = New System.Windows.Forms.TextBox()
        Me.grpFloorCover = New System.Windows.Forms.GroupBox()
        Me.textFLOOR_COVER_NAME = New System.Windows.Forms.TextBox()
        Me.btnSelectCover = New System.Windows.Forms.Button()
        Me.labelSymbolRLB = New System.Windows.Forms.Label()
        Me.textRb = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitThermalResistance = New System.Windows.Forms.Label()
        Me.grpScreed = New System.Windows.Forms.GroupBox()
        Me.labelSymbolSu = New System.Windows.Forms.Label()
        Me.textSu = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitLength = New System.Windows.Forms.Label()
        Me.labelSymbolLE = New System.Windows.Forms.Label()
        Me.textLamda_e = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitThermalConductivity = New System.Windows.Forms.Label()
        Me.grpInsulation = New System.Windows.Forms.GroupBox()
        Me.labelSymbolSins = New System.Windows.Forms.Label()
        Me.textSins = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitLength2 = New System.Windows.Forms.Label()
        Me.labelSymbolLins = New System.Windows.Forms.Label()
        Me.textLamda_INS = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitThermalConductivity2 = New System.Windows.Forms.Label()
        Me.grpPipe = New System.Windows.Forms.GroupBox()
        Me.labelTubeModel = New System.Windows.Forms.Label()
        Me.btnSelectPipe = New System.Windows.Forms.Button()
        Me.lblPipeDensity = New System.Windows.Forms.Label()
        Me.labelSymbolVA = New System.Windows.Forms.Label()
        Me.textTcm = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitLength4 = New System.Windows.Forms.Label()
        Me.grpConductingDevice = New System.Windows.Forms.GroupBox()
        Me.labelSymbolSw = New System.Windows.Forms.Label()
        Me.textS_WL = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitLength3 = New System.Windows.Forms.Label()
        Me.labelSymbolLwl = New System.Windows.Forms.Label()
        Me.textLamda_WL = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitThermalConductivity3 = New System.Windows.Forms.Label()
        Me.picCrossSection = New System.Windows.Forms.PictureBox()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.checkCoolingSystem = New System.Windows.Forms.CheckBox()
        Me.groupHeatingSystem = New System.Windows.Forms.GroupBox()
        Me.groupDesignTemperatures1 = New System.Windows.Forms.GroupBox()
        Me.lblSupply1 = New System.Windows.Forms.Label()
        Me.labelSymbolThitaV = New System.Windows.Forms.Label()
        Me.textTHITA_V = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitTemperature4 = New System.Windows.Forms.Label()
        Me.lblReturn1 = New System.Windows.Forms.Label()
        Me.labelSymbolThitaR = New System.Windows.Forms.Label()
        Me.textTHITA_R = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitTemperature5 = New System.Windows.Forms.Label()
        Me.lblRoomTemperature1 = New System.Windows.Forms.Label()
        Me.labelSymbolThitaI = New System.Windows.Forms.Label()
        Me.textTHITA_I = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitTemperature = New System.Windows.Forms.Label()
        Me.grpHeatedFloorSolution = New System.Windows.Forms.GroupBox()
        Me.lblMean = New System.Windows.Forms.Label()
        Me.labelTHITA_m = New System.Windows.Forms.Label()
        Me.lblDifferencialTemperature1 = New System.Windows.Forms.Label()
        Me.labelD_THITA_H = New System.Windows.Forms.Label()
        Me.lblFloorSurfaceHeatFlowDensity1 = New System.Windows.Forms.Label()
        Me.labelQ = New System.Windows.Forms.Label()
        Me.lblMeanFloorTemperature = New System.Windows.Forms.Label()
        Me.labelTHITA_Fm = New System.Windows.Forms.Label()
        Me.groupCoolingSystem = New System.Windows.Forms.GroupBox()
        Me.groupDesignTemperatures2 = New System.Windows.Forms.GroupBox()
        Me.lblSupply2 = New System.Windows.Forms.Label()
        Me.labelSymbolThitaC2 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitTemperature7 = New System.Windows.Forms.Label()
        Me.lblReturn2 = New System.Windows.Forms.Label()
        Me.labelSymbolThitaC3 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitTemperature8 = New System.Windows.Forms.Label()
        Me.lblRoomTemperature2 = New System.Windows.Forms.Label()
        Me.labelSymbolThitaIC = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitTemperature6 = New System.Windows.Forms.Label()
        Me.grpCoolingSurface = New System.Windows.Forms.GroupBox()
        Me.lblDifferencialTemperature2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblFloorSurfaceHeatFlowDensity2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.groupRoomData = New System.Windows.Forms.GroupBox()
        Me.lblRequiredThermalFlow = New System.Windows.Forms.Label()
        Me.labelSymbolqA = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.lblFloorCoefficient = New System.Windows.Forms.Label()
        Me.labelQH = New System.Windows.Forms.Label()
        Me.checkBoxPipeThermalPerformance = New System.Windows.Forms.CheckBox()
        Me.labelPipeThermalPerformance = New System.Windows.Forms.Label()
        Me.numericThermalPerformance = New System.Windows.Forms.NumericUpDown()
        Me.labelUnitPipeThermalPerformance = New System.Windows.Forms.Label()
        Me.labelCoefficients = New System.Windows.Forms.Label()
        Me.tbcLower = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabHeatFlowTable = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabChart = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridHeatFlows = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        CType(Me.GridFloorCovers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbcFloorSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textRb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textLamda_e, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textSins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textLamda_INS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textTcm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textS_WL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textLamda_WL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCrossSection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textTHITA_V, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textTHITA_R, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textTHITA_I, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numericThermalPerformance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbcLower, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridHeatFlows, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlListFloorCovers.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.tbcFloorSystem.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabFloorConstruction.SuspendLayout()
        Me.tabHeatFlow.SuspendLayout()
        Me.grpFloorCover.SuspendLayout()
        Me.grpScreed.SuspendLayout()
        Me.grpInsulation.SuspendLayout()
        Me.grpPipe.SuspendLayout()
        Me.grpConductingDevice.SuspendLayout()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.groupHeatingSystem.SuspendLayout()
        Me.groupDesignTemperatures1.SuspendLayout()
        Me.grpHeatedFloorSolution.SuspendLayout()
        Me.groupCoolingSystem.SuspendLayout()
        Me.groupDesignTemperatures2.SuspendLayout()
        Me.grpCoolingSurface.SuspendLayout()
        Me.groupRoomData.SuspendLayout()
        Me.tbcLower.SuspendLayout()
        Me.tabHeatFlowTable.SuspendLayout()
        Me.tabChart.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlListFloorCovers
        '
        Me.pnlListFloorCovers.Location = New System.Drawing.Point(40, 40)
        Me.pnlListFloorCovers.Size = New System.Drawing.Size(360, 240)
        Me.pnlListFloorCovers.Name = "pnlListFloorCovers"
        Me.pnlListFloorCovers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlListFloorCovers.Visible = False
        Me.pnlListFloorCovers.TabIndex = 0
        Me.pnlListFloorCovers.Controls.Add(Me.GridFloorCovers)
        Me.pnlListFloorCovers.Controls.Add(Me.FlowLayoutPanel1)
        '
        'GridFloorCovers
        '
        Me.GridFloorCovers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridFloorCovers.Name = "GridFloorCovers"
        Me.GridFloorCovers.Text = ""
        Me.GridFloorCovers.TabIndex = 1
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.FlowLayoutPanel1.TabIndex = 2
        Me.FlowLayoutPanel1.Controls.Add(Me.checkR)
        Me.FlowLayoutPanel1.Controls.Add(Me.checkDescription)
        '
        'checkR
        '
        Me.checkR.AutoSize = True
        Me.checkR.Name = "checkR"
        Me.checkR.Checked = True
        Me.checkR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkR.Text = "Rλ,B"
        Me.checkR.TabIndex = 3
        '
        'checkDescription
        '
        Me.checkDescription.AutoSize = True
        Me.checkDescription.Name = "checkDescription"
        Me.checkDescription.Checked = True
        Me.checkDescription.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkDescription.Text = "Description"
        Me.checkDescription.TabIndex = 4
        '
        'tbcFloorSystem
        '
        Me.tbcFloorSystem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcFloorSystem.Name = "tbcFloorSystem"
        Me.tbcFloorSystem.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbcFloorSystem.Controls.Add(Me.tabGeneral)
        Me.tbcFloorSystem.Controls.Add(Me.tabFloorConstruction)
        Me.tbcFloorSystem.Controls.Add(Me.tabHeatFlow)
        Me.tbcFloorSystem.SharedControlsPage = Me.UltraTabSharedControlsPage1
        ultraTab_tabGeneral.TabPage = Me.tabGeneral
        ultraTab_tabGeneral.Text = "General"
        ultraTab_tabFloorConstruction.TabPage = Me.tabFloorConstruction
        ultraTab_tabFloorConstruction.Text = "Floor construction"
        ultraTab_tabHeatFlow.TabPage = Me.tabHeatFlow
        ultraTab_tabHeatFlow.Text = "Heat flow"
        Me.tbcFloorSystem.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {ultraTab_tabGeneral, ultraTab_tabFloorConstruction, ultraTab_tabHeatFlow})
        Me.tbcFloorSystem.TabIndex = 5
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.TabIndex = 6
        '
        'tabGeneral
        '
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.TabIndex = 7
        Me.tabGeneral.Controls.Add(Me.lblDescription)
        Me.tabGeneral.Controls.Add(Me.textName)
        Me.tabGeneral.Controls.Add(Me.picNote)
        Me.tabGeneral.Controls.Add(Me.textCOMMENTS)
        '
        'tabFloorConstruction
        '
        Me.tabFloorConstruction.Name = "tabFloorConstruction"
        Me.tabFloorConstruction.TabIndex = 8
        Me.tabFloorConstruction.Controls.Add(Me.grpFloorCover)
        Me.tabFloorConstruction.Controls.Add(Me.grpScreed)
        Me.tabFloorConstruction.Controls.Add(Me.grpInsulation)
        Me.tabFloorConstruction.Controls.Add(Me.grpPipe)
        Me.tabFloorConstruction.Controls.Add(Me.grpConductingDevice)
        Me.tabFloorConstruction.Controls.Add(Me.picCrossSection)
        '
        'tabHeatFlow
        '
        Me.tabHeatFlow.Name = "tabHeatFlow"
        Me.tabHeatFlow.TabIndex = 9
        Me.tabHeatFlow.Controls.Add(Me.splitMain)
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(10, 15)
        Me.lblDescription.Size = New System.Drawing.Size(100, 20)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TabIndex = 10
        '
        'textName
        '
        Me.textName.Location = New System.Drawing.Point(115, 12)
        Me.textName.Size = New System.Drawing.Size(420, 22)
        Me.textName.Name = "textName"
        Me.textName.Tag = "object=FloorSystem property=Name"
        Me.textName.TabIndex = 11
        '
        'picNote
        '
        Me.picNote.Location = New System.Drawing.Point(10, 45)
        Me.picNote.Size = New System.Drawing.Size(16, 16)
        Me.picNote.Name = "picNote"
        Me.picNote.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNote.TabStop = False
        Me.picNote.TabIndex = 12
        '
        'textCOMMENTS
        '
        Me.textCOMMENTS.Location = New System.Drawing.Point(115, 42)
        Me.textCOMMENTS.Size = New System.Drawing.Size(420, 150)
        Me.textCOMMENTS.Name = "textCOMMENTS"
        Me.textCOMMENTS.Multiline = True
        Me.textCOMMENTS.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textCOMMENTS.Tag = "object=FloorSystem property=COMMENTS"
        Me.textCOMMENTS.TabIndex = 13
        '
        'grpFloorCover
        '
        Me.grpFloorCover.Location = New System.Drawing.Point(10, 10)
        Me.grpFloorCover.Size = New System.Drawing.Size(380, 85)
        Me.grpFloorCover.Name = "grpFloorCover"
        Me.grpFloorCover.Text = "Floor cover"
        Me.grpFloorCover.TabIndex = 14
        Me.grpFloorCover.Controls.Add(Me.textFLOOR_COVER_NAME)
        Me.grpFloorCover.Controls.Add(Me.btnSelectCover)
        Me.grpFloorCover.Controls.Add(Me.labelSymbolRLB)
        Me.grpFloorCover.Controls.Add(Me.textRb)
        Me.grpFloorCover.Controls.Add(Me.labelUnitThermalResistance)
        '
        'textFLOOR_COVER_NAME
        '
        Me.textFLOOR_COVER_NAME.Location = New System.Drawing.Point(10, 22)
        Me.textFLOOR_COVER_NAME.Size = New System.Drawing.Size(320, 22)
        Me.textFLOOR_COVER_NAME.Name = "textFLOOR_COVER_NAME"
        Me.textFLOOR_COVER_NAME.Tag = "object=FloorSystem property=FLOOR_COVER_NAME"
        Me.textFLOOR_COVER_NAME.TabIndex = 15
        '
        'btnSelectCover
        '
        Me.btnSelectCover.Location = New System.Drawing.Point(335, 21)
        Me.btnSelectCover.Size = New System.Drawing.Size(30, 24)
        Me.btnSelectCover.Name = "btnSelectCover"
        Me.btnSelectCover.UseVisualStyleBackColor = True
        Me.btnSelectCover.Text = ""
        Me.btnSelectCover.TabIndex = 16
        '
        'labelSymbolRLB
        '
        Me.labelSymbolRLB.Location = New System.Drawing.Point(10, 55)
        Me.labelSymbolRLB.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolRLB.Name = "labelSymbolRLB"
        Me.labelSymbolRLB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolRLB.Text = "Rλ,B"
        Me.labelSymbolRLB.TabIndex = 17
        '
        'textRb
        '
        Me.textRb.Location = New System.Drawing.Point(65, 52)
        Me.textRb.Size = New System.Drawing.Size(80, 22)
        Me.textRb.Name = "textRb"
        Me.textRb.DecimalPlaces = 4
        Me.textRb.Increment = 0.001D
        Me.textRb.Maximum = 100000D
        Me.textRb.Minimum = -100000D
        Me.textRb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textRb.Tag = "object=FloorSystem property=Rb"
        Me.textRb.TabIndex = 18
        '
        'labelUnitThermalResistance
        '
        Me.labelUnitThermalResistance.Location = New System.Drawing.Point(150, 55)
        Me.labelUnitThermalResistance.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitThermalResistance.Name = "labelUnitThermalResistance"
        Me.labelUnitThermalResistance.Text = "m²K/W"
        Me.labelUnitThermalResistance.TabIndex = 19
        '
        'grpScreed
        '
        Me.grpScreed.Location = New System.Drawing.Point(10, 100)
        Me.grpScreed.Size = New System.Drawing.Size(380, 85)
        Me.grpScreed.Name = "grpScreed"
        Me.grpScreed.Text = "Screed"
        Me.grpScreed.TabIndex = 20
        Me.grpScreed.Controls.Add(Me.labelSymbolSu)
        Me.grpScreed.Controls.Add(Me.textSu)
        Me.grpScreed.Controls.Add(Me.labelUnitLength)
        Me.grpScreed.Controls.Add(Me.labelSymbolLE)
        Me.grpScreed.Controls.Add(Me.textLamda_e)
        Me.grpScreed.Controls.Add(Me.labelUnitThermalConductivity)
        '
        'labelSymbolSu
        '
        Me.labelSymbolSu.Location = New System.Drawing.Point(10, 25)
        Me.labelSymbolSu.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolSu.Name = "labelSymbolSu"
        Me.labelSymbolSu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolSu.Text = "su"
        Me.labelSymbolSu.TabIndex = 21
        '
        'textSu
        '
        Me.textSu.Location = New System.Drawing.Point(65, 22)
        Me.textSu.Size = New System.Drawing.Size(80, 22)
        Me.textSu.Name = "textSu"
        Me.textSu.DecimalPlaces = 3
        Me.textSu.Increment = 0.005D
        Me.textSu.Maximum = 100000D
        Me.textSu.Minimum = -100000D
        Me.textSu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textSu.Tag = "object=FloorSystem property=Su"
        Me.textSu.TabIndex = 22
        '
        'labelUnitLength
        '
        Me.labelUnitLength.Location = New System.Drawing.Point(150, 25)
        Me.labelUnitLength.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitLength.Name = "labelUnitLength"
        Me.labelUnitLength.Text = "m"
        Me.labelUnitLength.TabIndex = 23
        '
        'labelSymbolLE
        '
        Me.labelSymbolLE.Location = New System.Drawing.Point(10, 55)
        Me.labelSymbolLE.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolLE.Name = "labelSymbolLE"
        Me.labelSymbolLE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolLE.Text = "λE"
        Me.labelSymbolLE.TabIndex = 24
        '
        'textLamda_e
        '
        Me.textLamda_e.Location = New System.Drawing.Point(65, 52)
        Me.textLamda_e.Size = New System.Drawing.Size(80, 22)
        Me.textLamda_e.Name = "textLamda_e"
        Me.textLamda_e.DecimalPlaces = 3
        Me.textLamda_e.Increment = 0.005D
        Me.textLamda_e.Maximum = 100000D
        Me.textLamda_e.Minimum = -100000D
        Me.textLamda_e.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textLamda_e.Tag = "object=FloorSystem property=Lamda_E"
        Me.textLamda_e.TabIndex = 25
        '
        'labelUnitThermalConductivity
        '
        Me.labelUnitThermalConductivity.Location = New System.Drawing.Point(150, 55)
        Me.labelUnitThermalConductivity.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitThermalConductivity.Name = "labelUnitThermalConductivity"
        Me.labelUnitThermalConductivity.Text = "W/mK"
        Me.labelUnitThermalConductivity.TabIndex = 26
        '
        'grpInsulation
        '
        Me.grpInsulation.Location = New System.Drawing.Point(10, 190)
        Me.grpInsulation.Size = New System.Drawing.Size(380, 85)
        Me.grpInsulation.Name = "grpInsulation"
        Me.grpInsulation.Text = "Insulation"
        Me.grpInsulation.TabIndex = 27
        Me.grpInsulation.Controls.Add(Me.labelSymbolSins)
        Me.grpInsulation.Controls.Add(Me.textSins)
        Me.grpInsulation.Controls.Add(Me.labelUnitLength2)
        Me.grpInsulation.Controls.Add(Me.labelSymbolLins)
        Me.grpInsulation.Controls.Add(Me.textLamda_INS)
        Me.grpInsulation.Controls.Add(Me.labelUnitThermalConductivity2)
        '
        'labelSymbolSins
        '
        Me.labelSymbolSins.Location = New System.Drawing.Point(10, 25)
        Me.labelSymbolSins.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolSins.Name = "labelSymbolSins"
        Me.labelSymbolSins.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolSins.Text = "sins"
        Me.labelSymbolSins.TabIndex = 28
        '
        'textSins
        '
        Me.textSins.Location = New System.Drawing.Point(65, 22)
        Me.textSins.Size = New System.Drawing.Size(80, 22)
        Me.textSins.Name = "textSins"
        Me.textSins.DecimalPlaces = 3
        Me.textSins.Increment = 0.005D
        Me.textSins.Maximum = 100000D
        Me.textSins.Minimum = -100000D
        Me.textSins.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textSins.Tag = "object=FloorSystem property=Sins"
        Me.textSins.TabIndex = 29
        '
        'labelUnitLength2
        '
        Me.labelUnitLength2.Location = New System.Drawing.Point(150, 25)
        Me.labelUnitLength2.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitLength2.Name = "labelUnitLength2"
        Me.labelUnitLength2.Text = "m"
        Me.labelUnitLength2.TabIndex = 30
        '
        'labelSymbolLins
        '
        Me.labelSymbolLins.Location = New System.Drawing.Point(10, 55)
        Me.labelSymbolLins.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolLins.Name = "labelSymbolLins"
        Me.labelSymbolLins.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolLins.Text = "λins"
        Me.labelSymbolLins.TabIndex = 31
        '
        'textLamda_INS
        '
        Me.textLamda_INS.Location = New System.Drawing.Point(65, 52)
        Me.textLamda_INS.Size = New System.Drawing.Size(80, 22)
        Me.textLamda_INS.Name = "textLamda_INS"
        Me.textLamda_INS.DecimalPlaces = 3
        Me.textLamda_INS.Increment = 0.005D
        Me.textLamda_INS.Maximum = 100000D
        Me.textLamda_INS.Minimum = -100000D
        Me.textLamda_INS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textLamda_INS.Tag = "object=FloorSystem property=Lamda_INS"
        Me.textLamda_INS.TabIndex = 32
        '
        'labelUnitThermalConductivity2
        '
        Me.labelUnitThermalConductivity2.Location = New System.Drawing.Point(150, 55)
        Me.labelUnitThermalConductivity2.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitThermalConductivity2.Name = "labelUnitThermalConductivity2"
        Me.labelUnitThermalConductivity2.Text = "W/mK"
        Me.labelUnitThermalConductivity2.TabIndex = 33
        '
        'grpPipe
        '
        Me.grpPipe.Location = New System.Drawing.Point(10, 280)
        Me.grpPipe.Size = New System.Drawing.Size(380, 85)
        Me.grpPipe.Name = "grpPipe"
        Me.grpPipe.Text = "Pipe"
        Me.grpPipe.TabIndex = 34
        Me.grpPipe.Controls.Add(Me.labelTubeModel)
        Me.grpPipe.Controls.Add(Me.btnSelectPipe)
        Me.grpPipe.Controls.Add(Me.lblPipeDensity)
        Me.grpPipe.Controls.Add(Me.labelSymbolVA)
        Me.grpPipe.Controls.Add(Me.textTcm)
        Me.grpPipe.Controls.Add(Me.labelUnitLength4)
        '
        'labelTubeModel
        '
        Me.labelTubeModel.Location = New System.Drawing.Point(10, 25)
        Me.labelTubeModel.Size = New System.Drawing.Size(320, 20)
        Me.labelTubeModel.Name = "labelTubeModel"
        Me.labelTubeModel.Text = ""
        Me.labelTubeModel.TabIndex = 35
        '
        'btnSelectPipe
        '
        Me.btnSelectPipe.Location = New System.Drawing.Point(335, 21)
        Me.btnSelectPipe.Size = New System.Drawing.Size(30, 24)
        Me.btnSelectPipe.Name = "btnSelectPipe"
        Me.btnSelectPipe.UseVisualStyleBackColor = True
        Me.btnSelectPipe.Text = ""
        Me.btnSelectPipe.TabIndex = 36
        '
        'lblPipeDensity
        '
        Me.lblPipeDensity.Location = New System.Drawing.Point(5, 55)
        Me.lblPipeDensity.Size = New System.Drawing.Size(150, 20)
        Me.lblPipeDensity.Name = "lblPipeDensity"
        Me.lblPipeDensity.Text = "Pipe spacing"
        Me.lblPipeDensity.TabIndex = 37
        '
        'labelSymbolVA
        '
        Me.labelSymbolVA.Location = New System.Drawing.Point(160, 55)
        Me.labelSymbolVA.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolVA.Name = "labelSymbolVA"
        Me.labelSymbolVA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolVA.Text = "T"
        Me.labelSymbolVA.TabIndex = 38
        '
        'textTcm
        '
        Me.textTcm.Location = New System.Drawing.Point(215, 52)
        Me.textTcm.Size = New System.Drawing.Size(80, 22)
        Me.textTcm.Name = "textTcm"
        Me.textTcm.DecimalPlaces = 3
        Me.textTcm.Increment = 0.05D
        Me.textTcm.Maximum = 100000D
        Me.textTcm.Minimum = -100000D
        Me.textTcm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textTcm.Tag = "object=FloorSystem property=VA"
        Me.textTcm.TabIndex = 39
        '
        'labelUnitLength4
        '
        Me.labelUnitLength4.Location = New System.Drawing.Point(300, 55)
        Me.labelUnitLength4.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitLength4.Name = "labelUnitLength4"
        Me.labelUnitLength4.Text = "m"
        Me.labelUnitLength4.TabIndex = 40
        '
        'grpConductingDevice
        '
        Me.grpConductingDevice.Location = New System.Drawing.Point(10, 370)
        Me.grpConductingDevice.Size = New System.Drawing.Size(380, 85)
        Me.grpConductingDevice.Name = "grpConductingDevice"
        Me.grpConductingDevice.Text = "Heat conducting device"
        Me.grpConductingDevice.TabIndex = 41
        Me.grpConductingDevice.Controls.Add(Me.labelSymbolSw)
        Me.grpConductingDevice.Controls.Add(Me.textS_WL)
        Me.grpConductingDevice.Controls.Add(Me.labelUnitLength3)
        Me.grpConductingDevice.Controls.Add(Me.labelSymbolLwl)
        Me.grpConductingDevice.Controls.Add(Me.textLamda_WL)
        Me.grpConductingDevice.Controls.Add(Me.labelUnitThermalConductivity3)
        '
        'labelSymbolSw
        '
        Me.labelSymbolSw.Location = New System.Drawing.Point(10, 25)
        Me.labelSymbolSw.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolSw.Name = "labelSymbolSw"
        Me.labelSymbolSw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolSw.Text = "sWL"
        Me.labelSymbolSw.TabIndex = 42
        '
        'textS_WL
        '
        Me.textS_WL.Location = New System.Drawing.Point(65, 22)
        Me.textS_WL.Size = New System.Drawing.Size(80, 22)
        Me.textS_WL.Name = "textS_WL"
        Me.textS_WL.DecimalPlaces = 4
        Me.textS_WL.Increment = 0.0005D
        Me.textS_WL.Maximum = 100000D
        Me.textS_WL.Minimum = -100000D
        Me.textS_WL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textS_WL.Tag = "object=FloorSystem property=S_WL"
        Me.textS_WL.TabIndex = 43
        '
        'labelUnitLength3
        '
        Me.labelUnitLength3.Location = New System.Drawing.Point(150, 25)
        Me.labelUnitLength3.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitLength3.Name = "labelUnitLength3"
        Me.labelUnitLength3.Text = "m"
        Me.labelUnitLength3.TabIndex = 44
        '
        'labelSymbolLwl
        '
        Me.labelSymbolLwl.Location = New System.Drawing.Point(10, 55)
        Me.labelSymbolLwl.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolLwl.Name = "labelSymbolLwl"
        Me.labelSymbolLwl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolLwl.Text = "λWL"
        Me.labelSymbolLwl.TabIndex = 45
        '
        'textLamda_WL
        '
        Me.textLamda_WL.Location = New System.Drawing.Point(65, 52)
        Me.textLamda_WL.Size = New System.Drawing.Size(80, 22)
        Me.textLamda_WL.Name = "textLamda_WL"
        Me.textLamda_WL.DecimalPlaces = 3
        Me.textLamda_WL.Increment = 0.5D
        Me.textLamda_WL.Maximum = 100000D
        Me.textLamda_WL.Minimum = -100000D
        Me.textLamda_WL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textLamda_WL.Tag = "object=FloorSystem property=Lamda_WL"
        Me.textLamda_WL.TabIndex = 46
        '
        'labelUnitThermalConductivity3
        '
        Me.labelUnitThermalConductivity3.Location = New System.Drawing.Point(150, 55)
        Me.labelUnitThermalConductivity3.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitThermalConductivity3.Name = "labelUnitThermalConductivity3"
        Me.labelUnitThermalConductivity3.Text = "W/mK"
        Me.labelUnitThermalConductivity3.TabIndex = 47
        '
        'picCrossSection
        '
        Me.picCrossSection.Location = New System.Drawing.Point(400, 15)
        Me.picCrossSection.Size = New System.Drawing.Size(360, 300)
        Me.picCrossSection.Name = "picCrossSection"
        Me.picCrossSection.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCrossSection.TabStop = False
        Me.picCrossSection.TabIndex = 48
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.Name = "splitMain"
        Me.splitMain.Size = New System.Drawing.Size(1240, 690)
        Me.splitMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splitMain.SplitterDistance = 300
        Me.splitMain.TabIndex = 49
        Me.splitMain.Panel1.Controls.Add(Me.checkCoolingSystem)
        Me.splitMain.Panel1.Controls.Add(Me.groupHeatingSystem)
        Me.splitMain.Panel1.Controls.Add(Me.groupCoolingSystem)
        Me.splitMain.Panel1.Controls.Add(Me.groupRoomData)
        Me.splitMain.Panel1.Controls.Add(Me.labelCoefficients)
        Me.splitMain.Panel2.Controls.Add(Me.tbcLower)
        '
        'checkCoolingSystem
        '
        Me.checkCoolingSystem.Location = New System.Drawing.Point(10, 8)
        Me.checkCoolingSystem.Size = New System.Drawing.Size(250, 22)
        Me.checkCoolingSystem.Name = "checkCoolingSystem"
        Me.checkCoolingSystem.Text = "Cooling system"
        Me.checkCoolingSystem.Tag = "object=FloorSystem property=IsCoolingSystem"
        Me.checkCoolingSystem.TabIndex = 50
        '
        'groupHeatingSystem
        '
        Me.groupHeatingSystem.Location = New System.Drawing.Point(10, 35)
        Me.groupHeatingSystem.Size = New System.Drawing.Size(400, 255)
        Me.groupHeatingSystem.Name = "groupHeatingSystem"
        Me.groupHeatingSystem.Text = "Heating"
        Me.groupHeatingSystem.TabIndex = 51
        Me.groupHeatingSystem.Controls.Add(Me.groupDesignTemperatures1)
        Me.groupHeatingSystem.Controls.Add(Me.grpHeatedFloorSolution)
        '
        'groupDesignTemperatures1
        '
        Me.groupDesignTemperatures1.Location = New System.Drawing.Point(10, 20)
        Me.groupDesignTemperatures1.Size = New System.Drawing.Size(380, 115)
        Me.groupDesignTemperatures1.Name = "groupDesignTemperatures1"
        Me.groupDesignTemperatures1.Text = "Design temperatures"
        Me.groupDesignTemperatures1.TabIndex = 52
        Me.groupDesignTemperatures1.Controls.Add(Me.lblSupply1)
        Me.groupDesignTemperatures1.Controls.Add(Me.labelSymbolThitaV)
        Me.groupDesignTemperatures1.Controls.Add(Me.textTHITA_V)
        Me.groupDesignTemperatures1.Controls.Add(Me.labelUnitTemperature4)
        Me.groupDesignTemperatures1.Controls.Add(Me.lblReturn1)
        Me.groupDesignTemperatures1.Controls.Add(Me.labelSymbolThitaR)
        Me.groupDesignTemperatures1.Controls.Add(Me.textTHITA_R)
        Me.groupDesignTemperatures1.Controls.Add(Me.labelUnitTemperature5)
        Me.groupDesignTemperatures1.Controls.Add(Me.lblRoomTemperature1)
        Me.groupDesignTemperatures1.Controls.Add(Me.labelSymbolThitaI)
        Me.groupDesignTemperatures1.Controls.Add(Me.textTHITA_I)
        Me.groupDesignTemperatures1.Controls.Add(Me.labelUnitTemperature)
        '
        'lblSupply1
        '
        Me.lblSupply1.Location = New System.Drawing.Point(10, 23)
        Me.lblSupply1.Size = New System.Drawing.Size(150, 20)
        Me.lblSupply1.Name = "lblSupply1"
        Me.lblSupply1.Text = "Supply"
        Me.lblSupply1.TabIndex = 53
        '
        'labelSymbolThitaV
        '
        Me.labelSymbolThitaV.Location = New System.Drawing.Point(165, 23)
        Me.labelSymbolThitaV.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolThitaV.Name = "labelSymbolThitaV"
        Me.labelSymbolThitaV.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolThitaV.Text = "θV"
        Me.labelSymbolThitaV.TabIndex = 54
        '
        'textTHITA_V
        '
        Me.textTHITA_V.Location = New System.Drawing.Point(220, 20)
        Me.textTHITA_V.Size = New System.Drawing.Size(80, 22)
        Me.textTHITA_V.Name = "textTHITA_V"
        Me.textTHITA_V.DecimalPlaces = 1
        Me.textTHITA_V.Increment = 0.5D
        Me.textTHITA_V.Maximum = 100000D
        Me.textTHITA_V.Minimum = -100000D
        Me.textTHITA_V.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textTHITA_V.Tag = "object=FloorSystem property=THITA_V"
        Me.textTHITA_V.TabIndex = 55
        '
        'labelUnitTemperature4
        '
        Me.labelUnitTemperature4.Location = New System.Drawing.Point(305, 23)
        Me.labelUnitTemperature4.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitTemperature4.Name = "labelUnitTemperature4"
        Me.labelUnitTemperature4.Text = "°C"
        Me.labelUnitTemperature4.TabIndex = 56
        '
        'lblReturn1
        '
        Me.lblReturn1.Location = New System.Drawing.Point(10, 53)
        Me.lblReturn1.Size = New System.Drawing.Size(150, 20)
        Me.lblReturn1.Name = "lblReturn1"
        Me.lblReturn1.Text = "Return"
        Me.lblReturn1.TabIndex = 57
        '
        'labelSymbolThitaR
        '
        Me.labelSymbolThitaR.Location = New System.Drawing.Point(165, 53)
        Me.labelSymbolThitaR.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolThitaR.Name = "labelSymbolThitaR"
        Me.labelSymbolThitaR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolThitaR.Text = "θR"
        Me.labelSymbolThitaR.TabIndex = 58
        '
        'textTHITA_R
        '
        Me.textTHITA_R.Location = New System.Drawing.Point(220, 50)
        Me.textTHITA_R.Size = New System.Drawing.Size(80, 22)
        Me.textTHITA_R.Name = "textTHITA_R"
        Me.textTHITA_R.DecimalPlaces = 1
        Me.textTHITA_R.Increment = 0.5D
        Me.textTHITA_R.Maximum = 100000D
        Me.textTHITA_R.Minimum = -100000D
        Me.textTHITA_R.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textTHITA_R.Tag = "object=FloorSystem property=THITA_R"
        Me.textTHITA_R.TabIndex = 59
        '
        'labelUnitTemperature5
        '
        Me.labelUnitTemperature5.Location = New System.Drawing.Point(305, 53)
        Me.labelUnitTemperature5.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitTemperature5.Name = "labelUnitTemperature5"
        Me.labelUnitTemperature5.Text = "°C"
        Me.labelUnitTemperature5.TabIndex = 60
        '
        'lblRoomTemperature1
        '
        Me.lblRoomTemperature1.Location = New System.Drawing.Point(10, 83)
        Me.lblRoomTemperature1.Size = New System.Drawing.Size(150, 20)
        Me.lblRoomTemperature1.Name = "lblRoomTemperature1"
        Me.lblRoomTemperature1.Text = "Room temperature"
        Me.lblRoomTemperature1.TabIndex = 61
        '
        'labelSymbolThitaI
        '
        Me.labelSymbolThitaI.Location = New System.Drawing.Point(165, 83)
        Me.labelSymbolThitaI.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolThitaI.Name = "labelSymbolThitaI"
        Me.labelSymbolThitaI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolThitaI.Text = "θi"
        Me.labelSymbolThitaI.TabIndex = 62
        '
        'textTHITA_I
        '
        Me.textTHITA_I.Location = New System.Drawing.Point(220, 80)
        Me.textTHITA_I.Size = New System.Drawing.Size(80, 22)
        Me.textTHITA_I.Name = "textTHITA_I"
        Me.textTHITA_I.DecimalPlaces = 1
        Me.textTHITA_I.Increment = 0.5D
        Me.textTHITA_I.Maximum = 100000D
        Me.textTHITA_I.Minimum = -100000D
        Me.textTHITA_I.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.textTHITA_I.Tag = "object=FloorSystem property=THITA_I"
        Me.textTHITA_I.TabIndex = 63
        '
        'labelUnitTemperature
        '
        Me.labelUnitTemperature.Location = New System.Drawing.Point(305, 83)
        Me.labelUnitTemperature.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitTemperature.Name = "labelUnitTemperature"
        Me.labelUnitTemperature.Text = "°C"
        Me.labelUnitTemperature.TabIndex = 64
        '
        'grpHeatedFloorSolution
        '
        Me.grpHeatedFloorSolution.Location = New System.Drawing.Point(10, 140)
        Me.grpHeatedFloorSolution.Size = New System.Drawing.Size(380, 108)
        Me.grpHeatedFloorSolution.Name = "grpHeatedFloorSolution"
        Me.grpHeatedFloorSolution.Text = "Heated floor"
        Me.grpHeatedFloorSolution.TabIndex = 65
        Me.grpHeatedFloorSolution.Controls.Add(Me.lblMean)
        Me.grpHeatedFloorSolution.Controls.Add(Me.labelTHITA_m)
        Me.grpHeatedFloorSolution.Controls.Add(Me.lblDifferencialTemperature1)
        Me.grpHeatedFloorSolution.Controls.Add(Me.labelD_THITA_H)
        Me.grpHeatedFloorSolution.Controls.Add(Me.lblFloorSurfaceHeatFlowDensity1)
        Me.grpHeatedFloorSolution.Controls.Add(Me.labelQ)
        Me.grpHeatedFloorSolution.Controls.Add(Me.lblMeanFloorTemperature)
        Me.grpHeatedFloorSolution.Controls.Add(Me.labelTHITA_Fm)
        '
        'lblMean
        '
        Me.lblMean.Location = New System.Drawing.Point(10, 20)
        Me.lblMean.Size = New System.Drawing.Size(200, 20)
        Me.lblMean.Name = "lblMean"
        Me.lblMean.Text = "Mean water temperature"
        Me.lblMean.TabIndex = 66
        '
        'labelTHITA_m
        '
        Me.labelTHITA_m.Location = New System.Drawing.Point(215, 20)
        Me.labelTHITA_m.Size = New System.Drawing.Size(170, 20)
        Me.labelTHITA_m.Name = "labelTHITA_m"
        Me.labelTHITA_m.Text = ""
        Me.labelTHITA_m.Tag = "object=FloorSystem property=THITA_m merge=θm=@ %unit%"
        Me.labelTHITA_m.TabIndex = 67
        '
        'lblDifferencialTemperature1
        '
        Me.lblDifferencialTemperature1.Location = New System.Drawing.Point(10, 41)
        Me.lblDifferencialTemperature1.Size = New System.Drawing.Size(200, 20)
        Me.lblDifferencialTemperature1.Name = "lblDifferencialTemperature1"
        Me.lblDifferencialTemperature1.Text = "Differential temperature"
        Me.lblDifferencialTemperature1.TabIndex = 68
        '
        'labelD_THITA_H
        '
        Me.labelD_THITA_H.Location = New System.Drawing.Point(215, 41)
        Me.labelD_THITA_H.Size = New System.Drawing.Size(170, 20)
        Me.labelD_THITA_H.Name = "labelD_THITA_H"
        Me.labelD_THITA_H.Text = ""
        Me.labelD_THITA_H.Tag = "object=FloorSystem property=D_THITA_H merge=ΔθH=@ %unit%"
        Me.labelD_THITA_H.TabIndex = 69
        '
        'lblFloorSurfaceHeatFlowDensity1
        '
        Me.lblFloorSurfaceHeatFlowDensity1.Location = New System.Drawing.Point(10, 62)
        Me.lblFloorSurfaceHeatFlowDensity1.Size = New System.Drawing.Size(200, 20)
        Me.lblFloorSurfaceHeatFlowDensity1.Name = "lblFloorSurfaceHeatFlowDensity1"
        Me.lblFloorSurfaceHeatFlowDensity1.Text = "Heat flow density"
        Me.lblFloorSurfaceHeatFlowDensity1.TabIndex = 70
        '
        'labelQ
        '
        Me.labelQ.Location = New System.Drawing.Point(215, 62)
        Me.labelQ.Size = New System.Drawing.Size(170, 20)
        Me.labelQ.Name = "labelQ"
        Me.labelQ.Text = ""
        Me.labelQ.Tag = "object=FloorSystem property=qH merge=qH=@ %unit%"
        Me.labelQ.TabIndex = 71
        '
        'lblMeanFloorTemperature
        '
        Me.lblMeanFloorTemperature.Location = New System.Drawing.Point(10, 83)
        Me.lblMeanFloorTemperature.Size = New System.Drawing.Size(200, 20)
        Me.lblMeanFloorTemperature.Name = "lblMeanFloorTemperature"
        Me.lblMeanFloorTemperature.Text = "Mean floor temperature"
        Me.lblMeanFloorTemperature.TabIndex = 72
        '
        'labelTHITA_Fm
        '
        Me.labelTHITA_Fm.Location = New System.Drawing.Point(215, 83)
        Me.labelTHITA_Fm.Size = New System.Drawing.Size(170, 20)
        Me.labelTHITA_Fm.Name = "labelTHITA_Fm"
        Me.labelTHITA_Fm.Text = ""
        Me.labelTHITA_Fm.Tag = "object=FloorSystem property=THITA_Fm merge=θFm=@ %unit%"
        Me.labelTHITA_Fm.TabIndex = 73
        '
        'groupCoolingSystem
        '
        Me.groupCoolingSystem.Location = New System.Drawing.Point(420, 35)
        Me.groupCoolingSystem.Size = New System.Drawing.Size(400, 210)
        Me.groupCoolingSystem.Name = "groupCoolingSystem"
        Me.groupCoolingSystem.Text = "Cooling"
        Me.groupCoolingSystem.TabIndex = 74
        Me.groupCoolingSystem.Controls.Add(Me.groupDesignTemperatures2)
        Me.groupCoolingSystem.Controls.Add(Me.grpCoolingSurface)
        '
        'groupDesignTemperatures2
        '
        Me.groupDesignTemperatures2.Location = New System.Drawing.Point(10, 20)
        Me.groupDesignTemperatures2.Size = New System.Drawing.Size(380, 115)
        Me.groupDesignTemperatures2.Name = "groupDesignTemperatures2"
        Me.groupDesignTemperatures2.Text = "Design temperatures"
        Me.groupDesignTemperatures2.TabIndex = 75
        Me.groupDesignTemperatures2.Controls.Add(Me.lblSupply2)
        Me.groupDesignTemperatures2.Controls.Add(Me.labelSymbolThitaC2)
        Me.groupDesignTemperatures2.Controls.Add(Me.NumericUpDown2)
        Me.groupDesignTemperatures2.Controls.Add(Me.labelUnitTemperature7)
        Me.groupDesignTemperatures2.Controls.Add(Me.lblReturn2)
        Me.groupDesignTemperatures2.Controls.Add(Me.labelSymbolThitaC3)
        Me.groupDesignTemperatures2.Controls.Add(Me.NumericUpDown1)
        Me.groupDesignTemperatures2.Controls.Add(Me.labelUnitTemperature8)
        Me.groupDesignTemperatures2.Controls.Add(Me.lblRoomTemperature2)
        Me.groupDesignTemperatures2.Controls.Add(Me.labelSymbolThitaIC)
        Me.groupDesignTemperatures2.Controls.Add(Me.NumericUpDown3)
        Me.groupDesignTemperatures2.Controls.Add(Me.labelUnitTemperature6)
        '
        'lblSupply2
        '
        Me.lblSupply2.Location = New System.Drawing.Point(10, 23)
        Me.lblSupply2.Size = New System.Drawing.Size(150, 20)
        Me.lblSupply2.Name = "lblSupply2"
        Me.lblSupply2.Text = "Supply"
        Me.lblSupply2.TabIndex = 76
        '
        'labelSymbolThitaC2
        '
        Me.labelSymbolThitaC2.Location = New System.Drawing.Point(165, 23)
        Me.labelSymbolThitaC2.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolThitaC2.Name = "labelSymbolThitaC2"
        Me.labelSymbolThitaC2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolThitaC2.Text = "θC,in"
        Me.labelSymbolThitaC2.TabIndex = 77
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(220, 20)
        Me.NumericUpDown2.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.DecimalPlaces = 1
        Me.NumericUpDown2.Increment = 0.5D
        Me.NumericUpDown2.Maximum = 100000D
        Me.NumericUpDown2.Minimum = -100000D
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown2.Tag = "object=FloorSystem property=THITA_C_in"
        Me.NumericUpDown2.TabIndex = 78
        '
        'labelUnitTemperature7
        '
        Me.labelUnitTemperature7.Location = New System.Drawing.Point(305, 23)
        Me.labelUnitTemperature7.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitTemperature7.Name = "labelUnitTemperature7"
        Me.labelUnitTemperature7.Text = "°C"
        Me.labelUnitTemperature7.TabIndex = 79
        '
        'lblReturn2
        '
        Me.lblReturn2.Location = New System.Drawing.Point(10, 53)
        Me.lblReturn2.Size = New System.Drawing.Size(150, 20)
        Me.lblReturn2.Name = "lblReturn2"
        Me.lblReturn2.Text = "Return"
        Me.lblReturn2.TabIndex = 80
        '
        'labelSymbolThitaC3
        '
        Me.labelSymbolThitaC3.Location = New System.Drawing.Point(165, 53)
        Me.labelSymbolThitaC3.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolThitaC3.Name = "labelSymbolThitaC3"
        Me.labelSymbolThitaC3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolThitaC3.Text = "θC,out"
        Me.labelSymbolThitaC3.TabIndex = 81
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(220, 50)
        Me.NumericUpDown1.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.DecimalPlaces = 1
        Me.NumericUpDown1.Increment = 0.5D
        Me.NumericUpDown1.Maximum = 100000D
        Me.NumericUpDown1.Minimum = -100000D
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1.Tag = "object=FloorSystem property=THITA_C_out"
        Me.NumericUpDown1.TabIndex = 82
        '
        'labelUnitTemperature8
        '
        Me.labelUnitTemperature8.Location = New System.Drawing.Point(305, 53)
        Me.labelUnitTemperature8.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitTemperature8.Name = "labelUnitTemperature8"
        Me.labelUnitTemperature8.Text = "°C"
        Me.labelUnitTemperature8.TabIndex = 83
        '
        'lblRoomTemperature2
        '
        Me.lblRoomTemperature2.Location = New System.Drawing.Point(10, 83)
        Me.lblRoomTemperature2.Size = New System.Drawing.Size(150, 20)
        Me.lblRoomTemperature2.Name = "lblRoomTemperature2"
        Me.lblRoomTemperature2.Text = "Room temperature"
        Me.lblRoomTemperature2.TabIndex = 84
        '
        'labelSymbolThitaIC
        '
        Me.labelSymbolThitaIC.Location = New System.Drawing.Point(165, 83)
        Me.labelSymbolThitaIC.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolThitaIC.Name = "labelSymbolThitaIC"
        Me.labelSymbolThitaIC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolThitaIC.Text = "θi"
        Me.labelSymbolThitaIC.TabIndex = 85
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(220, 80)
        Me.NumericUpDown3.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.DecimalPlaces = 1
        Me.NumericUpDown3.Increment = 0.5D
        Me.NumericUpDown3.Maximum = 100000D
        Me.NumericUpDown3.Minimum = -100000D
        Me.NumericUpDown3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown3.Tag = "object=FloorSystem property=THITA_C_i"
        Me.NumericUpDown3.TabIndex = 86
        '
        'labelUnitTemperature6
        '
        Me.labelUnitTemperature6.Location = New System.Drawing.Point(305, 83)
        Me.labelUnitTemperature6.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitTemperature6.Name = "labelUnitTemperature6"
        Me.labelUnitTemperature6.Text = "°C"
        Me.labelUnitTemperature6.TabIndex = 87
        '
        'grpCoolingSurface
        '
        Me.grpCoolingSurface.Location = New System.Drawing.Point(10, 140)
        Me.grpCoolingSurface.Size = New System.Drawing.Size(380, 65)
        Me.grpCoolingSurface.Name = "grpCoolingSurface"
        Me.grpCoolingSurface.Text = "Cooled floor"
        Me.grpCoolingSurface.TabIndex = 88
        Me.grpCoolingSurface.Controls.Add(Me.lblDifferencialTemperature2)
        Me.grpCoolingSurface.Controls.Add(Me.Label3)
        Me.grpCoolingSurface.Controls.Add(Me.lblFloorSurfaceHeatFlowDensity2)
        Me.grpCoolingSurface.Controls.Add(Me.Label1)
        '
        'lblDifferencialTemperature2
        '
        Me.lblDifferencialTemperature2.Location = New System.Drawing.Point(10, 20)
        Me.lblDifferencialTemperature2.Size = New System.Drawing.Size(200, 20)
        Me.lblDifferencialTemperature2.Name = "lblDifferencialTemperature2"
        Me.lblDifferencialTemperature2.Text = "Differential temperature"
        Me.lblDifferencialTemperature2.TabIndex = 89
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(215, 20)
        Me.Label3.Size = New System.Drawing.Size(170, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = ""
        Me.Label3.Tag = "object=FloorSystem property=D_THITA_C merge=ΔθC=@ %unit%"
        Me.Label3.TabIndex = 90
        '
        'lblFloorSurfaceHeatFlowDensity2
        '
        Me.lblFloorSurfaceHeatFlowDensity2.Location = New System.Drawing.Point(10, 41)
        Me.lblFloorSurfaceHeatFlowDensity2.Size = New System.Drawing.Size(200, 20)
        Me.lblFloorSurfaceHeatFlowDensity2.Name = "lblFloorSurfaceHeatFlowDensity2"
        Me.lblFloorSurfaceHeatFlowDensity2.Text = "Heat flow density"
        Me.lblFloorSurfaceHeatFlowDensity2.TabIndex = 91
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(215, 41)
        Me.Label1.Size = New System.Drawing.Size(170, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = ""
        Me.Label1.Tag = "object=FloorSystem property=qC merge=qC=@ %unit%"
        Me.Label1.TabIndex = 92
        '
        'groupRoomData
        '
        Me.groupRoomData.Location = New System.Drawing.Point(830, 35)
        Me.groupRoomData.Size = New System.Drawing.Size(400, 150)
        Me.groupRoomData.Name = "groupRoomData"
        Me.groupRoomData.Text = "Room"
        Me.groupRoomData.TabIndex = 93
        Me.groupRoomData.Controls.Add(Me.lblRequiredThermalFlow)
        Me.groupRoomData.Controls.Add(Me.labelSymbolqA)
        Me.groupRoomData.Controls.Add(Me.NumericUpDown4)
        Me.groupRoomData.Controls.Add(Me.lblFloorCoefficient)
        Me.groupRoomData.Controls.Add(Me.labelQH)
        Me.groupRoomData.Controls.Add(Me.checkBoxPipeThermalPerformance)
        Me.groupRoomData.Controls.Add(Me.labelPipeThermalPerformance)
        Me.groupRoomData.Controls.Add(Me.numericThermalPerformance)
        Me.groupRoomData.Controls.Add(Me.labelUnitPipeThermalPerformance)
        '
        'lblRequiredThermalFlow
        '
        Me.lblRequiredThermalFlow.Location = New System.Drawing.Point(10, 23)
        Me.lblRequiredThermalFlow.Size = New System.Drawing.Size(150, 20)
        Me.lblRequiredThermalFlow.Name = "lblRequiredThermalFlow"
        Me.lblRequiredThermalFlow.Text = "Required heat flow"
        Me.lblRequiredThermalFlow.TabIndex = 94
        '
        'labelSymbolqA
        '
        Me.labelSymbolqA.Location = New System.Drawing.Point(165, 23)
        Me.labelSymbolqA.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolqA.Name = "labelSymbolqA"
        Me.labelSymbolqA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSymbolqA.Text = "qA"
        Me.labelSymbolqA.TabIndex = 95
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(220, 20)
        Me.NumericUpDown4.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.DecimalPlaces = 1
        Me.NumericUpDown4.Increment = 1D
        Me.NumericUpDown4.Maximum = 100000D
        Me.NumericUpDown4.Minimum = -100000D
        Me.NumericUpDown4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown4.Tag = "object=FloorSystem property=qA"
        Me.NumericUpDown4.TabIndex = 96
        '
        'lblFloorCoefficient
        '
        Me.lblFloorCoefficient.Location = New System.Drawing.Point(10, 52)
        Me.lblFloorCoefficient.Size = New System.Drawing.Size(200, 20)
        Me.lblFloorCoefficient.Name = "lblFloorCoefficient"
        Me.lblFloorCoefficient.Text = "Floor coefficient"
        Me.lblFloorCoefficient.TabIndex = 97
        '
        'labelQH
        '
        Me.labelQH.Location = New System.Drawing.Point(215, 52)
        Me.labelQH.Size = New System.Drawing.Size(170, 20)
        Me.labelQH.Name = "labelQH"
        Me.labelQH.Text = ""
        Me.labelQH.Tag = "object=FloorSystem property=kH merge=kH=@ W/m²K"
        Me.labelQH.TabIndex = 98
        '
        'checkBoxPipeThermalPerformance
        '
        Me.checkBoxPipeThermalPerformance.Location = New System.Drawing.Point(10, 80)
        Me.checkBoxPipeThermalPerformance.Size = New System.Drawing.Size(300, 22)
        Me.checkBoxPipeThermalPerformance.Name = "checkBoxPipeThermalPerformance"
        Me.checkBoxPipeThermalPerformance.Text = "Set the heat output of pass-through pipes"
        Me.checkBoxPipeThermalPerformance.Tag = "object=FloorSystem property=SetPipeHeatOutputPerformance"
        Me.checkBoxPipeThermalPerformance.TabIndex = 99
        '
        'labelPipeThermalPerformance
        '
        Me.labelPipeThermalPerformance.Location = New System.Drawing.Point(160, 111)
        Me.labelPipeThermalPerformance.Size = New System.Drawing.Size(50, 20)
        Me.labelPipeThermalPerformance.Name = "labelPipeThermalPerformance"
        Me.labelPipeThermalPerformance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelPipeThermalPerformance.Text = "q"
        Me.labelPipeThermalPerformance.TabIndex = 100
        '
        'numericThermalPerformance
        '
        Me.numericThermalPerformance.Location = New System.Drawing.Point(215, 108)
        Me.numericThermalPerformance.Size = New System.Drawing.Size(80, 22)
        Me.numericThermalPerformance.Name = "numericThermalPerformance"
        Me.numericThermalPerformance.DecimalPlaces = 1
        Me.numericThermalPerformance.Increment = 1D
        Me.numericThermalPerformance.Maximum = 100000D
        Me.numericThermalPerformance.Minimum = -100000D
        Me.numericThermalPerformance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numericThermalPerformance.Tag = "object=FloorSystem property=PassThroughPipeHeatOutput"
        Me.numericThermalPerformance.TabIndex = 101
        '
        'labelUnitPipeThermalPerformance
        '
        Me.labelUnitPipeThermalPerformance.Location = New System.Drawing.Point(300, 111)
        Me.labelUnitPipeThermalPerformance.Size = New System.Drawing.Size(70, 20)
        Me.labelUnitPipeThermalPerformance.Name = "labelUnitPipeThermalPerformance"
        Me.labelUnitPipeThermalPerformance.Text = "W/m"
        Me.labelUnitPipeThermalPerformance.TabIndex = 102
        '
        'labelCoefficients
        '
        Me.labelCoefficients.Location = New System.Drawing.Point(830, 190)
        Me.labelCoefficients.Size = New System.Drawing.Size(400, 100)
        Me.labelCoefficients.Name = "labelCoefficients"
        Me.labelCoefficients.Text = ""
        Me.labelCoefficients.TabIndex = 103
        '
        'tbcLower
        '
        Me.tbcLower.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcLower.Name = "tbcLower"
        Me.tbcLower.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tbcLower.Controls.Add(Me.tabHeatFlowTable)
        Me.tbcLower.Controls.Add(Me.tabChart)
        Me.tbcLower.SharedControlsPage = Me.UltraTabSharedControlsPage2
        ultraTab_tabHeatFlowTable.TabPage = Me.tabHeatFlowTable
        ultraTab_tabHeatFlowTable.Text = "Heat flow table"
        ultraTab_tabChart.TabPage = Me.tabChart
        ultraTab_tabChart.Text = "Chart"
        Me.tbcLower.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {ultraTab_tabHeatFlowTable, ultraTab_tabChart})
        Me.tbcLower.TabIndex = 104
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.TabIndex = 105
        '
        'tabHeatFlowTable
        '
        Me.tabHeatFlowTable.Name = "tabHeatFlowTable"
        Me.tabHeatFlowTable.TabIndex = 106
        Me.tabHeatFlowTable.Controls.Add(Me.GridHeatFlows)
        '
        'tabChart
        '
        Me.tabChart.Name = "tabChart"
        Me.tabChart.TabIndex = 107
        Me.tabChart.Controls.Add(Me.vd)
        '
        'GridHeatFlows
        '
        Me.GridHeatFlows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridHeatFlows.Name = "GridHeatFlows"
        Me.GridHeatFlows.Text = ""
        Me.GridHeatFlows.TabIndex = 108
        '
        'vd
        '
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.Name = "vd"
        Me.vd.TabIndex = 109
        '
        'pnlFloorHeatingSystem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlListFloorCovers)
        Me.Controls.Add(Me.tbcFloorSystem)
        Me.Name = "pnlFloorHeatingSystem"
        Me.Size = New System.Drawing.Size(1250, 720)
        CType(Me.GridFloorCovers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbcFloorSystem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textRb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textLamda_e, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textSins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textLamda_INS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textTcm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textS_WL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textLamda_WL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCrossSection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textTHITA_V, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textTHITA_R, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textTHITA_I, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numericThermalPerformance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbcLower, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridHeatFlows, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabChart.ResumeLayout(False)
        Me.tabChart.PerformLayout()
        Me.tabHeatFlowTable.ResumeLayout(False)
        Me.tabHeatFlowTable.PerformLayout()
        Me.tbcLower.ResumeLayout(False)
        Me.groupRoomData.ResumeLayout(False)
        Me.groupRoomData.PerformLayout()
        Me.grpCoolingSurface.ResumeLayout(False)
        Me.grpCoolingSurface.PerformLayout()
        Me.groupDesignTemperatures2.ResumeLayout(False)
        Me.groupDesignTemperatures2.PerformLayout()
        Me.groupCoolingSystem.ResumeLayout(False)
        Me.groupCoolingSystem.PerformLayout()
        Me.grpHeatedFloorSolution.ResumeLayout(False)
        Me.grpHeatedFloorSolution.PerformLayout()
        Me.groupDesignTemperatures1.ResumeLayout(False)
        Me.groupDesignTemperatures1.PerformLayout()
        Me.groupHeatingSystem.ResumeLayout(False)
        Me.groupHeatingSystem.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        Me.splitMain.ResumeLayout(False)
        Me.grpConductingDevice.ResumeLayout(False)
        Me.grpConductingDevice.PerformLayout()
        Me.grpPipe.ResumeLayout(False)
        Me.grpPipe.PerformLayout()
        Me.grpInsulation.ResumeLayout(False)
        Me.grpInsulation.PerformLayout()
        Me.grpScreed.ResumeLayout(False)
        Me.grpScreed.PerformLayout()
        Me.grpFloorCover.ResumeLayout(False)
        Me.grpFloorCover.PerformLayout()
        Me.tabHeatFlow.ResumeLayout(False)
        Me.tabHeatFlow.PerformLayout()
        Me.tabFloorConstruction.ResumeLayout(False)
        Me.tabFloorConstruction.PerformLayout()
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.tbcFloorSystem.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.pnlListFloorCovers.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
