Namespace UI
Partial Class frmCalculateAndCheckProject
    Inherits System.Windows.Forms.Form

    'REQUIRED BY THE WINDOWS FORM DESIGNER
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
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance99 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance100 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance101 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance102 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance103 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance104 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance105 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance106 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance107 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance108 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance110 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance111 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance112 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance113 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance114 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance115 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance116 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance117 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance118 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance119 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance120 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance121 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance122 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance123 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance124 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance125 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance126 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance127 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance128 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance129 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance130 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance131 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance132 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance133 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance134 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance135 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance136 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance137 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance138 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance139 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance140 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance141 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance142 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance143 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance144 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance145 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance146 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance147 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance148 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance149 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance150 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance151 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance152 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance153 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance154 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance155 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance156 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab22 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab23 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab24 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab25 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab26 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab27 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab28 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab29 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab30 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab31 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab32 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab33 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab34 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalculateAndCheckProject))
        Me.tabHeatLoads = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridHeatedRooms = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabClimatisation = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridRoomsSummary = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabUFHs = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridUFHs = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabRadiators = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridRadiators = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabFCUs = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridFCUs = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabPipes = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridPipes = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabManifolds = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridManifolds = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabHeatPumps = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridHeatPumps = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabDHWBoilers = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridDHWBoilers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabBufferTanks = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridBufferTanks = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabWaterVolume = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridWaterVolume = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabErrors = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridErrors = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabWarnings = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridWarnings = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.UltraTabControl = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.pnlBottom = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnExportToExcel = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.LabelCurvesInfo = New System.Windows.Forms.Label()
        Me.tabHeatLoads.SuspendLayout()
        CType(Me.GridHeatedRooms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabClimatisation.SuspendLayout()
        CType(Me.GridRoomsSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabUFHs.SuspendLayout()
        CType(Me.GridUFHs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRadiators.SuspendLayout()
        CType(Me.GridRadiators, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFCUs.SuspendLayout()
        CType(Me.GridFCUs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPipes.SuspendLayout()
        CType(Me.GridPipes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabManifolds.SuspendLayout()
        CType(Me.GridManifolds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabHeatPumps.SuspendLayout()
        CType(Me.GridHeatPumps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDHWBoilers.SuspendLayout()
        CType(Me.GridDHWBoilers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBufferTanks.SuspendLayout()
        CType(Me.GridBufferTanks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWaterVolume.SuspendLayout()
        CType(Me.GridWaterVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabErrors.SuspendLayout()
        CType(Me.GridErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWarnings.SuspendLayout()
        CType(Me.GridWarnings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabHeatLoads
        '
        Me.tabHeatLoads.Controls.Add(Me.GridHeatedRooms)
        Me.tabHeatLoads.Location = New System.Drawing.Point(1, 39)
        Me.tabHeatLoads.Name = "tabHeatLoads"
        Me.tabHeatLoads.Size = New System.Drawing.Size(833, 392)
        '
        'GridHeatedRooms
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridHeatedRooms.DisplayLayout.Appearance = Appearance1
        Me.GridHeatedRooms.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridHeatedRooms.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridHeatedRooms.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridHeatedRooms.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridHeatedRooms.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridHeatedRooms.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridHeatedRooms.DisplayLayout.MaxColScrollRegions = 1
        Me.GridHeatedRooms.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridHeatedRooms.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridHeatedRooms.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridHeatedRooms.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridHeatedRooms.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridHeatedRooms.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridHeatedRooms.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridHeatedRooms.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridHeatedRooms.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridHeatedRooms.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridHeatedRooms.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridHeatedRooms.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridHeatedRooms.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridHeatedRooms.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridHeatedRooms.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridHeatedRooms.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridHeatedRooms.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridHeatedRooms.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridHeatedRooms.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridHeatedRooms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridHeatedRooms.Location = New System.Drawing.Point(0, 0)
        Me.GridHeatedRooms.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridHeatedRooms.Name = "GridHeatedRooms"
        Me.GridHeatedRooms.Size = New System.Drawing.Size(833, 392)
        Me.GridHeatedRooms.TabIndex = 66
        Me.GridHeatedRooms.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabClimatisation
        '
        Me.tabClimatisation.Controls.Add(Me.GridRoomsSummary)
        Me.tabClimatisation.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabClimatisation.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tabClimatisation.Name = "tabClimatisation"
        Me.tabClimatisation.Size = New System.Drawing.Size(833, 392)
        '
        'GridRoomsSummary
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridRoomsSummary.DisplayLayout.Appearance = Appearance13
        Me.GridRoomsSummary.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.GridRoomsSummary.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridRoomsSummary.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.GridRoomsSummary.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridRoomsSummary.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridRoomsSummary.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.GridRoomsSummary.DisplayLayout.MaxColScrollRegions = 1
        Me.GridRoomsSummary.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridRoomsSummary.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridRoomsSummary.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.GridRoomsSummary.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridRoomsSummary.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.GridRoomsSummary.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridRoomsSummary.DisplayLayout.Override.CellAppearance = Appearance20
        Me.GridRoomsSummary.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridRoomsSummary.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.GridRoomsSummary.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.GridRoomsSummary.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.GridRoomsSummary.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridRoomsSummary.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.GridRoomsSummary.DisplayLayout.Override.RowAppearance = Appearance23
        Me.GridRoomsSummary.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridRoomsSummary.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.GridRoomsSummary.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridRoomsSummary.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridRoomsSummary.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridRoomsSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridRoomsSummary.Location = New System.Drawing.Point(0, 0)
        Me.GridRoomsSummary.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridRoomsSummary.Name = "GridRoomsSummary"
        Me.GridRoomsSummary.Size = New System.Drawing.Size(833, 392)
        Me.GridRoomsSummary.TabIndex = 67
        Me.GridRoomsSummary.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabUFHs
        '
        Me.tabUFHs.Controls.Add(Me.GridUFHs)
        Me.tabUFHs.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabUFHs.Name = "tabUFHs"
        Me.tabUFHs.Size = New System.Drawing.Size(833, 392)
        '
        'GridUFHs
        '
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridUFHs.DisplayLayout.Appearance = Appearance25
        Me.GridUFHs.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.GridUFHs.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridUFHs.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.GridUFHs.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridUFHs.DisplayLayout.GroupByBox.Hidden = True
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridUFHs.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.GridUFHs.DisplayLayout.MaxColScrollRegions = 1
        Me.GridUFHs.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridUFHs.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridUFHs.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.GridUFHs.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridUFHs.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.GridUFHs.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridUFHs.DisplayLayout.Override.CellAppearance = Appearance32
        Me.GridUFHs.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridUFHs.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.GridUFHs.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance34.TextHAlignAsString = "Left"
        Me.GridUFHs.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.GridUFHs.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridUFHs.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.GridUFHs.DisplayLayout.Override.RowAppearance = Appearance35
        Me.GridUFHs.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridUFHs.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.GridUFHs.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridUFHs.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridUFHs.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridUFHs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridUFHs.Location = New System.Drawing.Point(0, 0)
        Me.GridUFHs.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridUFHs.Name = "GridUFHs"
        Me.GridUFHs.Size = New System.Drawing.Size(833, 392)
        Me.GridUFHs.TabIndex = 67
        Me.GridUFHs.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabRadiators
        '
        Me.tabRadiators.Controls.Add(Me.GridRadiators)
        Me.tabRadiators.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabRadiators.Name = "tabRadiators"
        Me.tabRadiators.Size = New System.Drawing.Size(833, 392)
        '
        'GridRadiators
        '
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridRadiators.DisplayLayout.Appearance = Appearance37
        Me.GridRadiators.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance38.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance38.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance38.BorderColor = System.Drawing.SystemColors.Window
        Me.GridRadiators.DisplayLayout.GroupByBox.Appearance = Appearance38
        Appearance39.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridRadiators.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance39
        Me.GridRadiators.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridRadiators.DisplayLayout.GroupByBox.Hidden = True
        Appearance40.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance40.BackColor2 = System.Drawing.SystemColors.Control
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance40.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridRadiators.DisplayLayout.GroupByBox.PromptAppearance = Appearance40
        Me.GridRadiators.DisplayLayout.MaxColScrollRegions = 1
        Me.GridRadiators.DisplayLayout.MaxRowScrollRegions = 1
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Appearance41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridRadiators.DisplayLayout.Override.ActiveCellAppearance = Appearance41
        Appearance42.BackColor = System.Drawing.SystemColors.Highlight
        Appearance42.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridRadiators.DisplayLayout.Override.ActiveRowAppearance = Appearance42
        Me.GridRadiators.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridRadiators.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Me.GridRadiators.DisplayLayout.Override.CardAreaAppearance = Appearance43
        Appearance44.BorderColor = System.Drawing.Color.Silver
        Appearance44.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridRadiators.DisplayLayout.Override.CellAppearance = Appearance44
        Me.GridRadiators.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridRadiators.DisplayLayout.Override.CellPadding = 0
        Appearance45.BackColor = System.Drawing.SystemColors.Control
        Appearance45.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance45.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance45.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance45.BorderColor = System.Drawing.SystemColors.Window
        Me.GridRadiators.DisplayLayout.Override.GroupByRowAppearance = Appearance45
        Appearance46.TextHAlignAsString = "Left"
        Me.GridRadiators.DisplayLayout.Override.HeaderAppearance = Appearance46
        Me.GridRadiators.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridRadiators.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance47.BackColor = System.Drawing.SystemColors.Window
        Appearance47.BorderColor = System.Drawing.Color.Silver
        Me.GridRadiators.DisplayLayout.Override.RowAppearance = Appearance47
        Me.GridRadiators.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance48.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridRadiators.DisplayLayout.Override.TemplateAddRowAppearance = Appearance48
        Me.GridRadiators.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridRadiators.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridRadiators.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridRadiators.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridRadiators.Location = New System.Drawing.Point(0, 0)
        Me.GridRadiators.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridRadiators.Name = "GridRadiators"
        Me.GridRadiators.Size = New System.Drawing.Size(833, 392)
        Me.GridRadiators.TabIndex = 67
        Me.GridRadiators.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabFCUs
        '
        Me.tabFCUs.Controls.Add(Me.GridFCUs)
        Me.tabFCUs.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabFCUs.Name = "tabFCUs"
        Me.tabFCUs.Size = New System.Drawing.Size(833, 392)
        '
        'GridFCUs
        '
        Appearance49.BackColor = System.Drawing.SystemColors.Window
        Appearance49.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridFCUs.DisplayLayout.Appearance = Appearance49
        Me.GridFCUs.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance50.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance50.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance50.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance50.BorderColor = System.Drawing.SystemColors.Window
        Me.GridFCUs.DisplayLayout.GroupByBox.Appearance = Appearance50
        Appearance51.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridFCUs.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance51
        Me.GridFCUs.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridFCUs.DisplayLayout.GroupByBox.Hidden = True
        Appearance52.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance52.BackColor2 = System.Drawing.SystemColors.Control
        Appearance52.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance52.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridFCUs.DisplayLayout.GroupByBox.PromptAppearance = Appearance52
        Me.GridFCUs.DisplayLayout.MaxColScrollRegions = 1
        Me.GridFCUs.DisplayLayout.MaxRowScrollRegions = 1
        Appearance53.BackColor = System.Drawing.SystemColors.Window
        Appearance53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridFCUs.DisplayLayout.Override.ActiveCellAppearance = Appearance53
        Appearance54.BackColor = System.Drawing.SystemColors.Highlight
        Appearance54.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridFCUs.DisplayLayout.Override.ActiveRowAppearance = Appearance54
        Me.GridFCUs.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridFCUs.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance55.BackColor = System.Drawing.SystemColors.Window
        Me.GridFCUs.DisplayLayout.Override.CardAreaAppearance = Appearance55
        Appearance56.BorderColor = System.Drawing.Color.Silver
        Appearance56.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridFCUs.DisplayLayout.Override.CellAppearance = Appearance56
        Me.GridFCUs.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridFCUs.DisplayLayout.Override.CellPadding = 0
        Appearance57.BackColor = System.Drawing.SystemColors.Control
        Appearance57.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance57.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance57.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance57.BorderColor = System.Drawing.SystemColors.Window
        Me.GridFCUs.DisplayLayout.Override.GroupByRowAppearance = Appearance57
        Appearance58.TextHAlignAsString = "Left"
        Me.GridFCUs.DisplayLayout.Override.HeaderAppearance = Appearance58
        Me.GridFCUs.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridFCUs.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance59.BackColor = System.Drawing.SystemColors.Window
        Appearance59.BorderColor = System.Drawing.Color.Silver
        Me.GridFCUs.DisplayLayout.Override.RowAppearance = Appearance59
        Me.GridFCUs.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance60.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridFCUs.DisplayLayout.Override.TemplateAddRowAppearance = Appearance60
        Me.GridFCUs.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridFCUs.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridFCUs.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridFCUs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridFCUs.Location = New System.Drawing.Point(0, 0)
        Me.GridFCUs.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridFCUs.Name = "GridFCUs"
        Me.GridFCUs.Size = New System.Drawing.Size(833, 392)
        Me.GridFCUs.TabIndex = 68
        Me.GridFCUs.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabPipes
        '
        Me.tabPipes.Controls.Add(Me.GridPipes)
        Me.tabPipes.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabPipes.Name = "tabPipes"
        Me.tabPipes.Size = New System.Drawing.Size(833, 392)
        '
        'GridPipes
        '
        Appearance61.BackColor = System.Drawing.SystemColors.Window
        Appearance61.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridPipes.DisplayLayout.Appearance = Appearance61
        Me.GridPipes.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance62.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance62.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance62.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance62.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPipes.DisplayLayout.GroupByBox.Appearance = Appearance62
        Appearance63.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPipes.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance63
        Me.GridPipes.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridPipes.DisplayLayout.GroupByBox.Hidden = True
        Appearance64.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance64.BackColor2 = System.Drawing.SystemColors.Control
        Appearance64.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance64.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPipes.DisplayLayout.GroupByBox.PromptAppearance = Appearance64
        Me.GridPipes.DisplayLayout.MaxColScrollRegions = 1
        Me.GridPipes.DisplayLayout.MaxRowScrollRegions = 1
        Appearance65.BackColor = System.Drawing.SystemColors.Window
        Appearance65.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridPipes.DisplayLayout.Override.ActiveCellAppearance = Appearance65
        Appearance66.BackColor = System.Drawing.SystemColors.Highlight
        Appearance66.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridPipes.DisplayLayout.Override.ActiveRowAppearance = Appearance66
        Me.GridPipes.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridPipes.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance67.BackColor = System.Drawing.SystemColors.Window
        Me.GridPipes.DisplayLayout.Override.CardAreaAppearance = Appearance67
        Appearance68.BorderColor = System.Drawing.Color.Silver
        Appearance68.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridPipes.DisplayLayout.Override.CellAppearance = Appearance68
        Me.GridPipes.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridPipes.DisplayLayout.Override.CellPadding = 0
        Appearance69.BackColor = System.Drawing.SystemColors.Control
        Appearance69.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance69.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance69.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance69.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPipes.DisplayLayout.Override.GroupByRowAppearance = Appearance69
        Appearance70.TextHAlignAsString = "Left"
        Me.GridPipes.DisplayLayout.Override.HeaderAppearance = Appearance70
        Me.GridPipes.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridPipes.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance71.BackColor = System.Drawing.SystemColors.Window
        Appearance71.BorderColor = System.Drawing.Color.Silver
        Me.GridPipes.DisplayLayout.Override.RowAppearance = Appearance71
        Me.GridPipes.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance72.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridPipes.DisplayLayout.Override.TemplateAddRowAppearance = Appearance72
        Me.GridPipes.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridPipes.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridPipes.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridPipes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridPipes.Location = New System.Drawing.Point(0, 0)
        Me.GridPipes.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridPipes.Name = "GridPipes"
        Me.GridPipes.Size = New System.Drawing.Size(833, 392)
        Me.GridPipes.TabIndex = 67
        Me.GridPipes.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabManifolds
        '
        Me.tabManifolds.Controls.Add(Me.GridManifolds)
        Me.tabManifolds.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabManifolds.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tabManifolds.Name = "tabManifolds"
        Me.tabManifolds.Size = New System.Drawing.Size(833, 392)
        '
        'GridManifolds
        '
        Appearance73.BackColor = System.Drawing.SystemColors.Window
        Appearance73.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridManifolds.DisplayLayout.Appearance = Appearance73
        Me.GridManifolds.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance74.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance74.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance74.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance74.BorderColor = System.Drawing.SystemColors.Window
        Me.GridManifolds.DisplayLayout.GroupByBox.Appearance = Appearance74
        Appearance75.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridManifolds.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance75
        Me.GridManifolds.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridManifolds.DisplayLayout.GroupByBox.Hidden = True
        Appearance76.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance76.BackColor2 = System.Drawing.SystemColors.Control
        Appearance76.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance76.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridManifolds.DisplayLayout.GroupByBox.PromptAppearance = Appearance76
        Me.GridManifolds.DisplayLayout.MaxColScrollRegions = 1
        Me.GridManifolds.DisplayLayout.MaxRowScrollRegions = 1
        Appearance77.BackColor = System.Drawing.SystemColors.Window
        Appearance77.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridManifolds.DisplayLayout.Override.ActiveCellAppearance = Appearance77
        Appearance78.BackColor = System.Drawing.SystemColors.Highlight
        Appearance78.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridManifolds.DisplayLayout.Override.ActiveRowAppearance = Appearance78
        Me.GridManifolds.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridManifolds.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance79.BackColor = System.Drawing.SystemColors.Window
        Me.GridManifolds.DisplayLayout.Override.CardAreaAppearance = Appearance79
        Appearance80.BorderColor = System.Drawing.Color.Silver
        Appearance80.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridManifolds.DisplayLayout.Override.CellAppearance = Appearance80
        Me.GridManifolds.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridManifolds.DisplayLayout.Override.CellPadding = 0
        Appearance81.BackColor = System.Drawing.SystemColors.Control
        Appearance81.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance81.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance81.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance81.BorderColor = System.Drawing.SystemColors.Window
        Me.GridManifolds.DisplayLayout.Override.GroupByRowAppearance = Appearance81
        Appearance82.TextHAlignAsString = "Left"
        Me.GridManifolds.DisplayLayout.Override.HeaderAppearance = Appearance82
        Me.GridManifolds.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridManifolds.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance83.BackColor = System.Drawing.SystemColors.Window
        Appearance83.BorderColor = System.Drawing.Color.Silver
        Me.GridManifolds.DisplayLayout.Override.RowAppearance = Appearance83
        Me.GridManifolds.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance84.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridManifolds.DisplayLayout.Override.TemplateAddRowAppearance = Appearance84
        Me.GridManifolds.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridManifolds.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridManifolds.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridManifolds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridManifolds.Location = New System.Drawing.Point(0, 0)
        Me.GridManifolds.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridManifolds.Name = "GridManifolds"
        Me.GridManifolds.Size = New System.Drawing.Size(833, 392)
        Me.GridManifolds.TabIndex = 68
        Me.GridManifolds.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabHeatPumps
        '
        Me.tabHeatPumps.Controls.Add(Me.GridHeatPumps)
        Me.tabHeatPumps.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabHeatPumps.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tabHeatPumps.Name = "tabHeatPumps"
        Me.tabHeatPumps.Size = New System.Drawing.Size(833, 392)
        '
        'GridHeatPumps
        '
        Appearance85.BackColor = System.Drawing.SystemColors.Window
        Appearance85.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridHeatPumps.DisplayLayout.Appearance = Appearance85
        Me.GridHeatPumps.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance86.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance86.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance86.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance86.BorderColor = System.Drawing.SystemColors.Window
        Me.GridHeatPumps.DisplayLayout.GroupByBox.Appearance = Appearance86
        Appearance87.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridHeatPumps.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance87
        Me.GridHeatPumps.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridHeatPumps.DisplayLayout.GroupByBox.Hidden = True
        Appearance88.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance88.BackColor2 = System.Drawing.SystemColors.Control
        Appearance88.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance88.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridHeatPumps.DisplayLayout.GroupByBox.PromptAppearance = Appearance88
        Me.GridHeatPumps.DisplayLayout.MaxColScrollRegions = 1
        Me.GridHeatPumps.DisplayLayout.MaxRowScrollRegions = 1
        Appearance89.BackColor = System.Drawing.SystemColors.Window
        Appearance89.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridHeatPumps.DisplayLayout.Override.ActiveCellAppearance = Appearance89
        Appearance90.BackColor = System.Drawing.SystemColors.Highlight
        Appearance90.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridHeatPumps.DisplayLayout.Override.ActiveRowAppearance = Appearance90
        Me.GridHeatPumps.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridHeatPumps.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance91.BackColor = System.Drawing.SystemColors.Window
        Me.GridHeatPumps.DisplayLayout.Override.CardAreaAppearance = Appearance91
        Appearance92.BorderColor = System.Drawing.Color.Silver
        Appearance92.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridHeatPumps.DisplayLayout.Override.CellAppearance = Appearance92
        Me.GridHeatPumps.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridHeatPumps.DisplayLayout.Override.CellPadding = 0
        Appearance93.BackColor = System.Drawing.SystemColors.Control
        Appearance93.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance93.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance93.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance93.BorderColor = System.Drawing.SystemColors.Window
        Me.GridHeatPumps.DisplayLayout.Override.GroupByRowAppearance = Appearance93
        Appearance94.TextHAlignAsString = "Left"
        Me.GridHeatPumps.DisplayLayout.Override.HeaderAppearance = Appearance94
        Me.GridHeatPumps.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridHeatPumps.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance95.BackColor = System.Drawing.SystemColors.Window
        Appearance95.BorderColor = System.Drawing.Color.Silver
        Me.GridHeatPumps.DisplayLayout.Override.RowAppearance = Appearance95
        Me.GridHeatPumps.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance96.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridHeatPumps.DisplayLayout.Override.TemplateAddRowAppearance = Appearance96
        Me.GridHeatPumps.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridHeatPumps.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridHeatPumps.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridHeatPumps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridHeatPumps.Location = New System.Drawing.Point(0, 0)
        Me.GridHeatPumps.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridHeatPumps.Name = "GridHeatPumps"
        Me.GridHeatPumps.Size = New System.Drawing.Size(833, 392)
        Me.GridHeatPumps.TabIndex = 68
        Me.GridHeatPumps.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabDHWBoilers
        '
        Me.tabDHWBoilers.Controls.Add(Me.GridDHWBoilers)
        Me.tabDHWBoilers.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabDHWBoilers.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tabDHWBoilers.Name = "tabDHWBoilers"
        Me.tabDHWBoilers.Size = New System.Drawing.Size(833, 392)
        '
        'GridDHWBoilers
        '
        Appearance97.BackColor = System.Drawing.SystemColors.Window
        Appearance97.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridDHWBoilers.DisplayLayout.Appearance = Appearance97
        Me.GridDHWBoilers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance98.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance98.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance98.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance98.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDHWBoilers.DisplayLayout.GroupByBox.Appearance = Appearance98
        Appearance99.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDHWBoilers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance99
        Me.GridDHWBoilers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridDHWBoilers.DisplayLayout.GroupByBox.Hidden = True
        Appearance100.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance100.BackColor2 = System.Drawing.SystemColors.Control
        Appearance100.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance100.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDHWBoilers.DisplayLayout.GroupByBox.PromptAppearance = Appearance100
        Me.GridDHWBoilers.DisplayLayout.MaxColScrollRegions = 1
        Me.GridDHWBoilers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance101.BackColor = System.Drawing.SystemColors.Window
        Appearance101.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridDHWBoilers.DisplayLayout.Override.ActiveCellAppearance = Appearance101
        Appearance102.BackColor = System.Drawing.SystemColors.Highlight
        Appearance102.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridDHWBoilers.DisplayLayout.Override.ActiveRowAppearance = Appearance102
        Me.GridDHWBoilers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridDHWBoilers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance103.BackColor = System.Drawing.SystemColors.Window
        Me.GridDHWBoilers.DisplayLayout.Override.CardAreaAppearance = Appearance103
        Appearance104.BorderColor = System.Drawing.Color.Silver
        Appearance104.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridDHWBoilers.DisplayLayout.Override.CellAppearance = Appearance104
        Me.GridDHWBoilers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridDHWBoilers.DisplayLayout.Override.CellPadding = 0
        Appearance105.BackColor = System.Drawing.SystemColors.Control
        Appearance105.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance105.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance105.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance105.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDHWBoilers.DisplayLayout.Override.GroupByRowAppearance = Appearance105
        Appearance106.TextHAlignAsString = "Left"
        Me.GridDHWBoilers.DisplayLayout.Override.HeaderAppearance = Appearance106
        Me.GridDHWBoilers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridDHWBoilers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance107.BackColor = System.Drawing.SystemColors.Window
        Appearance107.BorderColor = System.Drawing.Color.Silver
        Me.GridDHWBoilers.DisplayLayout.Override.RowAppearance = Appearance107
        Me.GridDHWBoilers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance108.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridDHWBoilers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance108
        Me.GridDHWBoilers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridDHWBoilers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridDHWBoilers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridDHWBoilers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridDHWBoilers.Location = New System.Drawing.Point(0, 0)
        Me.GridDHWBoilers.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridDHWBoilers.Name = "GridDHWBoilers"
        Me.GridDHWBoilers.Size = New System.Drawing.Size(833, 392)
        Me.GridDHWBoilers.TabIndex = 68
        Me.GridDHWBoilers.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabBufferTanks
        '
        Me.tabBufferTanks.Controls.Add(Me.GridBufferTanks)
        Me.tabBufferTanks.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabBufferTanks.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tabBufferTanks.Name = "tabBufferTanks"
        Me.tabBufferTanks.Size = New System.Drawing.Size(833, 392)
        '
        'GridBufferTanks
        '
        Appearance109.BackColor = System.Drawing.SystemColors.Window
        Appearance109.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridBufferTanks.DisplayLayout.Appearance = Appearance109
        Me.GridBufferTanks.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance110.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance110.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance110.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance110.BorderColor = System.Drawing.SystemColors.Window
        Me.GridBufferTanks.DisplayLayout.GroupByBox.Appearance = Appearance110
        Appearance111.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridBufferTanks.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance111
        Me.GridBufferTanks.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridBufferTanks.DisplayLayout.GroupByBox.Hidden = True
        Appearance112.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance112.BackColor2 = System.Drawing.SystemColors.Control
        Appearance112.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance112.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridBufferTanks.DisplayLayout.GroupByBox.PromptAppearance = Appearance112
        Me.GridBufferTanks.DisplayLayout.MaxColScrollRegions = 1
        Me.GridBufferTanks.DisplayLayout.MaxRowScrollRegions = 1
        Appearance113.BackColor = System.Drawing.SystemColors.Window
        Appearance113.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridBufferTanks.DisplayLayout.Override.ActiveCellAppearance = Appearance113
        Appearance114.BackColor = System.Drawing.SystemColors.Highlight
        Appearance114.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridBufferTanks.DisplayLayout.Override.ActiveRowAppearance = Appearance114
        Me.GridBufferTanks.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridBufferTanks.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance115.BackColor = System.Drawing.SystemColors.Window
        Me.GridBufferTanks.DisplayLayout.Override.CardAreaAppearance = Appearance115
        Appearance116.BorderColor = System.Drawing.Color.Silver
        Appearance116.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridBufferTanks.DisplayLayout.Override.CellAppearance = Appearance116
        Me.GridBufferTanks.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridBufferTanks.DisplayLayout.Override.CellPadding = 0
        Appearance117.BackColor = System.Drawing.SystemColors.Control
        Appearance117.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance117.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance117.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance117.BorderColor = System.Drawing.SystemColors.Window
        Me.GridBufferTanks.DisplayLayout.Override.GroupByRowAppearance = Appearance117
        Appearance118.TextHAlignAsString = "Left"
        Me.GridBufferTanks.DisplayLayout.Override.HeaderAppearance = Appearance118
        Me.GridBufferTanks.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridBufferTanks.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance119.BackColor = System.Drawing.SystemColors.Window
        Appearance119.BorderColor = System.Drawing.Color.Silver
        Me.GridBufferTanks.DisplayLayout.Override.RowAppearance = Appearance119
        Me.GridBufferTanks.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance120.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridBufferTanks.DisplayLayout.Override.TemplateAddRowAppearance = Appearance120
        Me.GridBufferTanks.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridBufferTanks.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridBufferTanks.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridBufferTanks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridBufferTanks.Location = New System.Drawing.Point(0, 0)
        Me.GridBufferTanks.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridBufferTanks.Name = "GridBufferTanks"
        Me.GridBufferTanks.Size = New System.Drawing.Size(833, 392)
        Me.GridBufferTanks.TabIndex = 69
        Me.GridBufferTanks.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabWaterVolume
        '
        Me.tabWaterVolume.Controls.Add(Me.GridWaterVolume)
        Me.tabWaterVolume.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabWaterVolume.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tabWaterVolume.Name = "tabWaterVolume"
        Me.tabWaterVolume.Size = New System.Drawing.Size(833, 392)
        '
        'GridWaterVolume
        '
        Appearance121.BackColor = System.Drawing.SystemColors.Window
        Appearance121.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridWaterVolume.DisplayLayout.Appearance = Appearance121
        Me.GridWaterVolume.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance122.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance122.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance122.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance122.BorderColor = System.Drawing.SystemColors.Window
        Me.GridWaterVolume.DisplayLayout.GroupByBox.Appearance = Appearance122
        Appearance123.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridWaterVolume.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance123
        Me.GridWaterVolume.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridWaterVolume.DisplayLayout.GroupByBox.Hidden = True
        Appearance124.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance124.BackColor2 = System.Drawing.SystemColors.Control
        Appearance124.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance124.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridWaterVolume.DisplayLayout.GroupByBox.PromptAppearance = Appearance124
        Me.GridWaterVolume.DisplayLayout.MaxColScrollRegions = 1
        Me.GridWaterVolume.DisplayLayout.MaxRowScrollRegions = 1
        Appearance125.BackColor = System.Drawing.SystemColors.Window
        Appearance125.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridWaterVolume.DisplayLayout.Override.ActiveCellAppearance = Appearance125
        Appearance126.BackColor = System.Drawing.SystemColors.Highlight
        Appearance126.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridWaterVolume.DisplayLayout.Override.ActiveRowAppearance = Appearance126
        Me.GridWaterVolume.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridWaterVolume.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance127.BackColor = System.Drawing.SystemColors.Window
        Me.GridWaterVolume.DisplayLayout.Override.CardAreaAppearance = Appearance127
        Appearance128.BorderColor = System.Drawing.Color.Silver
        Appearance128.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridWaterVolume.DisplayLayout.Override.CellAppearance = Appearance128
        Me.GridWaterVolume.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridWaterVolume.DisplayLayout.Override.CellPadding = 0
        Appearance129.BackColor = System.Drawing.SystemColors.Control
        Appearance129.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance129.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance129.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance129.BorderColor = System.Drawing.SystemColors.Window
        Me.GridWaterVolume.DisplayLayout.Override.GroupByRowAppearance = Appearance129
        Appearance130.TextHAlignAsString = "Left"
        Me.GridWaterVolume.DisplayLayout.Override.HeaderAppearance = Appearance130
        Me.GridWaterVolume.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridWaterVolume.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance131.BackColor = System.Drawing.SystemColors.Window
        Appearance131.BorderColor = System.Drawing.Color.Silver
        Me.GridWaterVolume.DisplayLayout.Override.RowAppearance = Appearance131
        Me.GridWaterVolume.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance132.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridWaterVolume.DisplayLayout.Override.TemplateAddRowAppearance = Appearance132
        Me.GridWaterVolume.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridWaterVolume.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridWaterVolume.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridWaterVolume.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridWaterVolume.Location = New System.Drawing.Point(0, 0)
        Me.GridWaterVolume.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridWaterVolume.Name = "GridWaterVolume"
        Me.GridWaterVolume.Size = New System.Drawing.Size(833, 392)
        Me.GridWaterVolume.TabIndex = 68
        Me.GridWaterVolume.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabErrors
        '
        Me.tabErrors.Controls.Add(Me.GridErrors)
        Me.tabErrors.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabErrors.Name = "tabErrors"
        Me.tabErrors.Size = New System.Drawing.Size(833, 392)
        '
        'GridErrors
        '
        Appearance133.BackColor = System.Drawing.SystemColors.Window
        Appearance133.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridErrors.DisplayLayout.Appearance = Appearance133
        Me.GridErrors.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance134.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance134.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance134.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance134.BorderColor = System.Drawing.SystemColors.Window
        Me.GridErrors.DisplayLayout.GroupByBox.Appearance = Appearance134
        Appearance135.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridErrors.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance135
        Me.GridErrors.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridErrors.DisplayLayout.GroupByBox.Hidden = True
        Appearance136.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance136.BackColor2 = System.Drawing.SystemColors.Control
        Appearance136.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance136.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridErrors.DisplayLayout.GroupByBox.PromptAppearance = Appearance136
        Me.GridErrors.DisplayLayout.MaxColScrollRegions = 1
        Me.GridErrors.DisplayLayout.MaxRowScrollRegions = 1
        Appearance137.BackColor = System.Drawing.SystemColors.Window
        Appearance137.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridErrors.DisplayLayout.Override.ActiveCellAppearance = Appearance137
        Appearance138.BackColor = System.Drawing.SystemColors.Highlight
        Appearance138.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridErrors.DisplayLayout.Override.ActiveRowAppearance = Appearance138
        Me.GridErrors.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridErrors.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance139.BackColor = System.Drawing.SystemColors.Window
        Me.GridErrors.DisplayLayout.Override.CardAreaAppearance = Appearance139
        Appearance140.BorderColor = System.Drawing.Color.Silver
        Appearance140.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridErrors.DisplayLayout.Override.CellAppearance = Appearance140
        Me.GridErrors.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridErrors.DisplayLayout.Override.CellPadding = 0
        Appearance141.BackColor = System.Drawing.SystemColors.Control
        Appearance141.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance141.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance141.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance141.BorderColor = System.Drawing.SystemColors.Window
        Me.GridErrors.DisplayLayout.Override.GroupByRowAppearance = Appearance141
        Appearance142.TextHAlignAsString = "Left"
        Me.GridErrors.DisplayLayout.Override.HeaderAppearance = Appearance142
        Me.GridErrors.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridErrors.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance143.BackColor = System.Drawing.SystemColors.Window
        Appearance143.BorderColor = System.Drawing.Color.Silver
        Me.GridErrors.DisplayLayout.Override.RowAppearance = Appearance143
        Me.GridErrors.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance144.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridErrors.DisplayLayout.Override.TemplateAddRowAppearance = Appearance144
        Me.GridErrors.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridErrors.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridErrors.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridErrors.Location = New System.Drawing.Point(0, 0)
        Me.GridErrors.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridErrors.Name = "GridErrors"
        Me.GridErrors.Size = New System.Drawing.Size(833, 392)
        Me.GridErrors.TabIndex = 66
        Me.GridErrors.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabWarnings
        '
        Me.tabWarnings.Controls.Add(Me.GridWarnings)
        Me.tabWarnings.Location = New System.Drawing.Point(-6667, -6500)
        Me.tabWarnings.Name = "tabWarnings"
        Me.tabWarnings.Size = New System.Drawing.Size(833, 392)
        '
        'GridWarnings
        '
        Appearance145.BackColor = System.Drawing.SystemColors.Window
        Appearance145.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridWarnings.DisplayLayout.Appearance = Appearance145
        Me.GridWarnings.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance146.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance146.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance146.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance146.BorderColor = System.Drawing.SystemColors.Window
        Me.GridWarnings.DisplayLayout.GroupByBox.Appearance = Appearance146
        Appearance147.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridWarnings.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance147
        Me.GridWarnings.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridWarnings.DisplayLayout.GroupByBox.Hidden = True
        Appearance148.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance148.BackColor2 = System.Drawing.SystemColors.Control
        Appearance148.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance148.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridWarnings.DisplayLayout.GroupByBox.PromptAppearance = Appearance148
        Me.GridWarnings.DisplayLayout.MaxColScrollRegions = 1
        Me.GridWarnings.DisplayLayout.MaxRowScrollRegions = 1
        Appearance149.BackColor = System.Drawing.SystemColors.Window
        Appearance149.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridWarnings.DisplayLayout.Override.ActiveCellAppearance = Appearance149
        Appearance150.BackColor = System.Drawing.SystemColors.Highlight
        Appearance150.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridWarnings.DisplayLayout.Override.ActiveRowAppearance = Appearance150
        Me.GridWarnings.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridWarnings.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance151.BackColor = System.Drawing.SystemColors.Window
        Me.GridWarnings.DisplayLayout.Override.CardAreaAppearance = Appearance151
        Appearance152.BorderColor = System.Drawing.Color.Silver
        Appearance152.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridWarnings.DisplayLayout.Override.CellAppearance = Appearance152
        Me.GridWarnings.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridWarnings.DisplayLayout.Override.CellPadding = 0
        Appearance153.BackColor = System.Drawing.SystemColors.Control
        Appearance153.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance153.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance153.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance153.BorderColor = System.Drawing.SystemColors.Window
        Me.GridWarnings.DisplayLayout.Override.GroupByRowAppearance = Appearance153
        Appearance154.TextHAlignAsString = "Left"
        Me.GridWarnings.DisplayLayout.Override.HeaderAppearance = Appearance154
        Me.GridWarnings.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridWarnings.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance155.BackColor = System.Drawing.SystemColors.Window
        Appearance155.BorderColor = System.Drawing.Color.Silver
        Me.GridWarnings.DisplayLayout.Override.RowAppearance = Appearance155
        Me.GridWarnings.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance156.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridWarnings.DisplayLayout.Override.TemplateAddRowAppearance = Appearance156
        Me.GridWarnings.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridWarnings.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridWarnings.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridWarnings.Location = New System.Drawing.Point(0, 0)
        Me.GridWarnings.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridWarnings.Name = "GridWarnings"
        Me.GridWarnings.Size = New System.Drawing.Size(833, 392)
        Me.GridWarnings.TabIndex = 65
        Me.GridWarnings.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 3)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(830, 19)
        Me.ProgressBar1.TabIndex = 75
        '
        'UltraTabControl
        '
        Me.UltraTabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraTabControl.Controls.Add(Me.tabHeatLoads)
        Me.UltraTabControl.Controls.Add(Me.tabUFHs)
        Me.UltraTabControl.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.UltraTabControl.Controls.Add(Me.tabRadiators)
        Me.UltraTabControl.Controls.Add(Me.tabPipes)
        Me.UltraTabControl.Controls.Add(Me.tabErrors)
        Me.UltraTabControl.Controls.Add(Me.tabWarnings)
        Me.UltraTabControl.Controls.Add(Me.tabFCUs)
        Me.UltraTabControl.Controls.Add(Me.tabWaterVolume)
        Me.UltraTabControl.Controls.Add(Me.tabClimatisation)
        Me.UltraTabControl.Controls.Add(Me.tabManifolds)
        Me.UltraTabControl.Controls.Add(Me.tabHeatPumps)
        Me.UltraTabControl.Controls.Add(Me.tabDHWBoilers)
        Me.UltraTabControl.Controls.Add(Me.tabBufferTanks)
        Me.UltraTabControl.Location = New System.Drawing.Point(0, 27)
        Me.UltraTabControl.Name = "UltraTabControl"
        Me.UltraTabControl.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.UltraTabControl.Size = New System.Drawing.Size(835, 432)
        Me.UltraTabControl.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.PropertyPages2003
        Me.UltraTabControl.TabIndex = 76
        Me.UltraTabControl.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.MultiRowTabsPerRow
        UltraTab22.TabPage = Me.tabHeatLoads
        UltraTab22.Text = "tabHeatLoads"
        UltraTab23.TabPage = Me.tabClimatisation
        UltraTab23.Text = "tabClimatisation"
        UltraTab24.TabPage = Me.tabUFHs
        UltraTab24.Text = "tabUFHs"
        UltraTab25.TabPage = Me.tabRadiators
        UltraTab25.Text = "tabRadiators"
        UltraTab26.TabPage = Me.tabFCUs
        UltraTab26.Text = "tabFCUs"
        UltraTab27.TabPage = Me.tabPipes
        UltraTab27.Text = "tabPipes"
        UltraTab28.TabPage = Me.tabManifolds
        UltraTab28.Text = "tabManifolds"
        UltraTab29.TabPage = Me.tabHeatPumps
        UltraTab29.Text = "tabHeatPumps"
        UltraTab30.TabPage = Me.tabDHWBoilers
        UltraTab30.Text = "tabDHWBoilers"
        UltraTab31.TabPage = Me.tabBufferTanks
        UltraTab31.Text = "tabBufferTanks"
        UltraTab32.TabPage = Me.tabWaterVolume
        UltraTab32.Text = "tabWaterVolume"
        UltraTab33.TabPage = Me.tabErrors
        UltraTab33.Text = "tabErrors"
        UltraTab34.TabPage = Me.tabWarnings
        UltraTab34.Text = "tabWarnings"
        Me.UltraTabControl.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab22, UltraTab23, UltraTab24, UltraTab25, UltraTab26, UltraTab27, UltraTab28, UltraTab29, UltraTab30, UltraTab31, UltraTab32, UltraTab33, UltraTab34})
        Me.UltraTabControl.TabsPerRow = 6
        Me.UltraTabControl.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(833, 392)
        '
        'pnlBottom
        '
        Me.pnlBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Controls.Add(Me.btnHelp)
        Me.pnlBottom.Controls.Add(Me.btnExportToExcel)
        Me.pnlBottom.Controls.Add(Me.btnStart)
        Me.pnlBottom.Controls.Add(Me.LabelCurvesInfo)
        Me.pnlBottom.Location = New System.Drawing.Point(1, 458)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlBottom.Size = New System.Drawing.Size(834, 34)
        Me.pnlBottom.TabIndex = 97
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(713, 2)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(119, 27)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.Location = New System.Drawing.Point(597, 2)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(112, 27)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnExportToExcel
        '
        Me.btnExportToExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportToExcel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExportToExcel.Location = New System.Drawing.Point(457, 2)
        Me.btnExportToExcel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnExportToExcel.Name = "btnExportToExcel"
        Me.btnExportToExcel.Size = New System.Drawing.Size(136, 27)
        Me.btnExportToExcel.TabIndex = 8
        Me.btnExportToExcel.Text = "Export Excel"
        Me.btnExportToExcel.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStart.Location = New System.Drawing.Point(324, 2)
        Me.btnStart.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(129, 27)
        Me.btnStart.TabIndex = 11
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'LabelCurvesInfo
        '
        Me.LabelCurvesInfo.AllowDrop = True
        Me.LabelCurvesInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCurvesInfo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelCurvesInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelCurvesInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelCurvesInfo.Location = New System.Drawing.Point(4, 8)
        Me.LabelCurvesInfo.Name = "LabelCurvesInfo"
        Me.LabelCurvesInfo.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.LabelCurvesInfo.Size = New System.Drawing.Size(315, 23)
        Me.LabelCurvesInfo.TabIndex = 72
        Me.LabelCurvesInfo.Text = "Label1"
        Me.LabelCurvesInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmCalculateAndCheckProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(838, 491)
        Me.Controls.Add(Me.UltraTabControl)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCalculateAndCheckProject"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Υπολογισμός και έλεγχος έργου"
        Me.tabHeatLoads.ResumeLayout(False)
        CType(Me.GridHeatedRooms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabClimatisation.ResumeLayout(False)
        CType(Me.GridRoomsSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabUFHs.ResumeLayout(False)
        CType(Me.GridUFHs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRadiators.ResumeLayout(False)
        CType(Me.GridRadiators, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFCUs.ResumeLayout(False)
        CType(Me.GridFCUs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPipes.ResumeLayout(False)
        CType(Me.GridPipes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabManifolds.ResumeLayout(False)
        CType(Me.GridManifolds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabHeatPumps.ResumeLayout(False)
        CType(Me.GridHeatPumps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDHWBoilers.ResumeLayout(False)
        CType(Me.GridDHWBoilers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBufferTanks.ResumeLayout(False)
        CType(Me.GridBufferTanks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWaterVolume.ResumeLayout(False)
        CType(Me.GridWaterVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabErrors.ResumeLayout(False)
        CType(Me.GridErrors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWarnings.ResumeLayout(False)
        CType(Me.GridWarnings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
