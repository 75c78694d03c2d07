Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlFloorHeatingSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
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
        Me.groupCircuitColors = New System.Windows.Forms.GroupBox()
        Me.pnlCOLOR_MODE_INDEX1 = New System.Windows.Forms.Panel()
        Me.btnColor_Return_Pipe = New System.Windows.Forms.Button()
        Me.labelPerimeter = New System.Windows.Forms.Label()
        Me.btnColor_Supply_Pipe = New System.Windows.Forms.Button()
        Me.labelReturnPipe = New System.Windows.Forms.Label()
        Me.btnColor_Perimeter = New System.Windows.Forms.Button()
        Me.labelSupplyPipe = New System.Windows.Forms.Label()
        Me.optCOLOR_MODE_INDEX_1 = New System.Windows.Forms.RadioButton()
        Me.optCOLOR_MODE_INDEX_0 = New System.Windows.Forms.RadioButton()
        Me.groupCircuitDrawing = New System.Windows.Forms.GroupBox()
        Me.GridPipeDNRads = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cbProjectFloorHeating_Return_Pline_Style = New System.Windows.Forms.ComboBox()
        Me.cbProjectFloorHeating_Supply_Pline_Style = New System.Windows.Forms.ComboBox()
        Me.buttonSelectReturnLine = New System.Windows.Forms.Button()
        Me.buttonSelectSupplyLine = New System.Windows.Forms.Button()
        Me.textPline_LTScale = New System.Windows.Forms.NumericUpDown()
        Me.labelLineTypeScale = New System.Windows.Forms.Label()
        Me.labelReturnLine = New System.Windows.Forms.Label()
        Me.labelSupplyLine = New System.Windows.Forms.Label()
        Me.checkDRAW_FILLET_FLAG = New System.Windows.Forms.CheckBox()
        Me.groupLimitsInPipeDesign = New System.Windows.Forms.GroupBox()
        Me.labelSymbolLmax = New System.Windows.Forms.Label()
        Me.labelSymbolDpmax = New System.Windows.Forms.Label()
        Me.labelUnitLength = New System.Windows.Forms.Label()
        Me.labelUnitWaterPressureDrop = New System.Windows.Forms.Label()
        Me.textLMAX = New System.Windows.Forms.NumericUpDown()
        Me.labelPipeLength = New System.Windows.Forms.Label()
        Me.textL_MAX_CIRCUIT_DP = New System.Windows.Forms.NumericUpDown()
        Me.labelLoopPressureDrop = New System.Windows.Forms.Label()
        Me.groupHeatingFloor = New System.Windows.Forms.GroupBox()
        Me.labelUnitTemperature2 = New System.Windows.Forms.Label()
        Me.labelUnitTemperature1 = New System.Windows.Forms.Label()
        Me.labelSymbolThita_r1 = New System.Windows.Forms.Label()
        Me.labelSymbolThita_v1 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.labelReturnWater = New System.Windows.Forms.Label()
        Me.labelSupplyWater = New System.Windows.Forms.Label()
        Me.groupCoolingFloor = New System.Windows.Forms.GroupBox()
        Me.labelUnitTemperature4 = New System.Windows.Forms.Label()
        Me.labelUnitTemperature3 = New System.Windows.Forms.Label()
        Me.labelSymbolThita_r2 = New System.Windows.Forms.Label()
        Me.labelSymbolThita_v2 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.labelReturnWater2 = New System.Windows.Forms.Label()
        Me.labelSupplyWater2 = New System.Windows.Forms.Label()
        Me.groupCircuitColors.SuspendLayout()
        Me.pnlCOLOR_MODE_INDEX1.SuspendLayout()
        Me.groupCircuitDrawing.SuspendLayout()
        CType(Me.GridPipeDNRads, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textPline_LTScale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupLimitsInPipeDesign.SuspendLayout()
        CType(Me.textLMAX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textL_MAX_CIRCUIT_DP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupHeatingFloor.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupCoolingFloor.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupCircuitColors
        '
        Me.groupCircuitColors.Controls.Add(Me.pnlCOLOR_MODE_INDEX1)
        Me.groupCircuitColors.Controls.Add(Me.optCOLOR_MODE_INDEX_1)
        Me.groupCircuitColors.Controls.Add(Me.optCOLOR_MODE_INDEX_0)
        Me.groupCircuitColors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupCircuitColors.Location = New System.Drawing.Point(596, 148)
        Me.groupCircuitColors.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupCircuitColors.Name = "groupCircuitColors"
        Me.groupCircuitColors.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupCircuitColors.Size = New System.Drawing.Size(534, 337)
        Me.groupCircuitColors.TabIndex = 5
        Me.groupCircuitColors.TabStop = False
        Me.groupCircuitColors.Text = "Χρώματα κυκλωμάτων"
        '
        'pnlCOLOR_MODE_INDEX1
        '
        Me.pnlCOLOR_MODE_INDEX1.Controls.Add(Me.btnColor_Return_Pipe)
        Me.pnlCOLOR_MODE_INDEX1.Controls.Add(Me.labelPerimeter)
        Me.pnlCOLOR_MODE_INDEX1.Controls.Add(Me.btnColor_Supply_Pipe)
        Me.pnlCOLOR_MODE_INDEX1.Controls.Add(Me.labelReturnPipe)
        Me.pnlCOLOR_MODE_INDEX1.Controls.Add(Me.btnColor_Perimeter)
        Me.pnlCOLOR_MODE_INDEX1.Controls.Add(Me.labelSupplyPipe)
        Me.pnlCOLOR_MODE_INDEX1.Location = New System.Drawing.Point(9, 115)
        Me.pnlCOLOR_MODE_INDEX1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlCOLOR_MODE_INDEX1.Name = "pnlCOLOR_MODE_INDEX1"
        Me.pnlCOLOR_MODE_INDEX1.Size = New System.Drawing.Size(516, 212)
        Me.pnlCOLOR_MODE_INDEX1.TabIndex = 14
        '
        'btnColor_Return_Pipe
        '
        Me.btnColor_Return_Pipe.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnColor_Return_Pipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnColor_Return_Pipe.Location = New System.Drawing.Point(302, 135)
        Me.btnColor_Return_Pipe.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnColor_Return_Pipe.Name = "btnColor_Return_Pipe"
        Me.btnColor_Return_Pipe.Size = New System.Drawing.Size(38, 38)
        Me.btnColor_Return_Pipe.TabIndex = 122
        Me.btnColor_Return_Pipe.UseVisualStyleBackColor = True
        '
        'labelPerimeter
        '
        Me.labelPerimeter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPerimeter.Location = New System.Drawing.Point(14, 12)
        Me.labelPerimeter.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPerimeter.Name = "labelPerimeter"
        Me.labelPerimeter.Size = New System.Drawing.Size(278, 31)
        Me.labelPerimeter.TabIndex = 100
        Me.labelPerimeter.Text = "lblPerimeter"
        Me.labelPerimeter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnColor_Supply_Pipe
        '
        Me.btnColor_Supply_Pipe.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnColor_Supply_Pipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnColor_Supply_Pipe.Location = New System.Drawing.Point(302, 92)
        Me.btnColor_Supply_Pipe.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnColor_Supply_Pipe.Name = "btnColor_Supply_Pipe"
        Me.btnColor_Supply_Pipe.Size = New System.Drawing.Size(38, 38)
        Me.btnColor_Supply_Pipe.TabIndex = 121
        Me.btnColor_Supply_Pipe.UseVisualStyleBackColor = True
        '
        'labelReturnPipe
        '
        Me.labelReturnPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelReturnPipe.Location = New System.Drawing.Point(14, 138)
        Me.labelReturnPipe.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelReturnPipe.Name = "labelReturnPipe"
        Me.labelReturnPipe.Size = New System.Drawing.Size(279, 31)
        Me.labelReturnPipe.TabIndex = 109
        Me.labelReturnPipe.Text = "lblReturnPipe"
        Me.labelReturnPipe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnColor_Perimeter
        '
        Me.btnColor_Perimeter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnColor_Perimeter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnColor_Perimeter.Location = New System.Drawing.Point(298, 5)
        Me.btnColor_Perimeter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnColor_Perimeter.Name = "btnColor_Perimeter"
        Me.btnColor_Perimeter.Size = New System.Drawing.Size(38, 38)
        Me.btnColor_Perimeter.TabIndex = 95
        Me.btnColor_Perimeter.UseVisualStyleBackColor = True
        '
        'labelSupplyPipe
        '
        Me.labelSupplyPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSupplyPipe.Location = New System.Drawing.Point(14, 95)
        Me.labelSupplyPipe.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSupplyPipe.Name = "labelSupplyPipe"
        Me.labelSupplyPipe.Size = New System.Drawing.Size(279, 31)
        Me.labelSupplyPipe.TabIndex = 106
        Me.labelSupplyPipe.Text = "lblSupplyPipe"
        Me.labelSupplyPipe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optCOLOR_MODE_INDEX_1
        '
        Me.optCOLOR_MODE_INDEX_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optCOLOR_MODE_INDEX_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCOLOR_MODE_INDEX_1.Location = New System.Drawing.Point(8, 72)
        Me.optCOLOR_MODE_INDEX_1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optCOLOR_MODE_INDEX_1.Name = "optCOLOR_MODE_INDEX_1"
        Me.optCOLOR_MODE_INDEX_1.Size = New System.Drawing.Size(504, 31)
        Me.optCOLOR_MODE_INDEX_1.TabIndex = 1
        Me.optCOLOR_MODE_INDEX_1.Tag = "table=FloorHeating column=CircuitPolylineColorMode value=1"
        Me.optCOLOR_MODE_INDEX_1.Text = "optCOLOR_MODE_INDEX_1"
        Me.optCOLOR_MODE_INDEX_1.UseVisualStyleBackColor = True
        '
        'optCOLOR_MODE_INDEX_0
        '
        Me.optCOLOR_MODE_INDEX_0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optCOLOR_MODE_INDEX_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCOLOR_MODE_INDEX_0.Location = New System.Drawing.Point(8, 29)
        Me.optCOLOR_MODE_INDEX_0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optCOLOR_MODE_INDEX_0.Name = "optCOLOR_MODE_INDEX_0"
        Me.optCOLOR_MODE_INDEX_0.Size = New System.Drawing.Size(518, 31)
        Me.optCOLOR_MODE_INDEX_0.TabIndex = 0
        Me.optCOLOR_MODE_INDEX_0.Tag = "table=FloorHeating column=CircuitPolylineColorMode value=0"
        Me.optCOLOR_MODE_INDEX_0.Text = "optCOLOR_MODE_INDEX_0"
        Me.optCOLOR_MODE_INDEX_0.UseVisualStyleBackColor = True
        '
        'groupCircuitDrawing
        '
        Me.groupCircuitDrawing.Controls.Add(Me.GridPipeDNRads)
        Me.groupCircuitDrawing.Controls.Add(Me.cbProjectFloorHeating_Return_Pline_Style)
        Me.groupCircuitDrawing.Controls.Add(Me.cbProjectFloorHeating_Supply_Pline_Style)
        Me.groupCircuitDrawing.Controls.Add(Me.buttonSelectReturnLine)
        Me.groupCircuitDrawing.Controls.Add(Me.buttonSelectSupplyLine)
        Me.groupCircuitDrawing.Controls.Add(Me.textPline_LTScale)
        Me.groupCircuitDrawing.Controls.Add(Me.labelLineTypeScale)
        Me.groupCircuitDrawing.Controls.Add(Me.labelReturnLine)
        Me.groupCircuitDrawing.Controls.Add(Me.labelSupplyLine)
        Me.groupCircuitDrawing.Controls.Add(Me.checkDRAW_FILLET_FLAG)
        Me.groupCircuitDrawing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupCircuitDrawing.Location = New System.Drawing.Point(4, 306)
        Me.groupCircuitDrawing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupCircuitDrawing.Name = "groupCircuitDrawing"
        Me.groupCircuitDrawing.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupCircuitDrawing.Size = New System.Drawing.Size(584, 634)
        Me.groupCircuitDrawing.TabIndex = 4
        Me.groupCircuitDrawing.TabStop = False
        Me.groupCircuitDrawing.Text = "Σχεδίαση κυκλωμάτων στην κάτοψη"
        '
        'GridPipeDNRads
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridPipeDNRads.DisplayLayout.Appearance = Appearance1
        Me.GridPipeDNRads.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPipeDNRads.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPipeDNRads.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridPipeDNRads.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridPipeDNRads.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPipeDNRads.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridPipeDNRads.DisplayLayout.MaxColScrollRegions = 1
        Me.GridPipeDNRads.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridPipeDNRads.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridPipeDNRads.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridPipeDNRads.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridPipeDNRads.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridPipeDNRads.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridPipeDNRads.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridPipeDNRads.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridPipeDNRads.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPipeDNRads.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridPipeDNRads.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridPipeDNRads.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridPipeDNRads.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridPipeDNRads.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridPipeDNRads.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridPipeDNRads.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridPipeDNRads.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridPipeDNRads.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridPipeDNRads.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridPipeDNRads.Location = New System.Drawing.Point(9, 205)
        Me.GridPipeDNRads.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridPipeDNRads.Name = "GridPipeDNRads"
        Me.GridPipeDNRads.Size = New System.Drawing.Size(561, 420)
        Me.GridPipeDNRads.TabIndex = 49
        Me.GridPipeDNRads.Text = "Grid"
        Me.GridPipeDNRads.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'cbProjectFloorHeating_Return_Pline_Style
        '
        Me.cbProjectFloorHeating_Return_Pline_Style.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProjectFloorHeating_Return_Pline_Style.FormattingEnabled = True
        Me.cbProjectFloorHeating_Return_Pline_Style.Location = New System.Drawing.Point(296, 72)
        Me.cbProjectFloorHeating_Return_Pline_Style.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbProjectFloorHeating_Return_Pline_Style.Name = "cbProjectFloorHeating_Return_Pline_Style"
        Me.cbProjectFloorHeating_Return_Pline_Style.Size = New System.Drawing.Size(139, 28)
        Me.cbProjectFloorHeating_Return_Pline_Style.TabIndex = 6
        Me.cbProjectFloorHeating_Return_Pline_Style.Tag = "table=FloorHeating column=ReturnLine_LineType"
        '
        'cbProjectFloorHeating_Supply_Pline_Style
        '
        Me.cbProjectFloorHeating_Supply_Pline_Style.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProjectFloorHeating_Supply_Pline_Style.FormattingEnabled = True
        Me.cbProjectFloorHeating_Supply_Pline_Style.Location = New System.Drawing.Point(296, 29)
        Me.cbProjectFloorHeating_Supply_Pline_Style.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbProjectFloorHeating_Supply_Pline_Style.Name = "cbProjectFloorHeating_Supply_Pline_Style"
        Me.cbProjectFloorHeating_Supply_Pline_Style.Size = New System.Drawing.Size(139, 28)
        Me.cbProjectFloorHeating_Supply_Pline_Style.TabIndex = 4
        Me.cbProjectFloorHeating_Supply_Pline_Style.Tag = "table=FloorHeating column=SupplyLine_LineType"
        '
        'buttonSelectReturnLine
        '
        Me.buttonSelectReturnLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.buttonSelectReturnLine.Location = New System.Drawing.Point(446, 69)
        Me.buttonSelectReturnLine.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.buttonSelectReturnLine.Name = "buttonSelectReturnLine"
        Me.buttonSelectReturnLine.Size = New System.Drawing.Size(124, 38)
        Me.buttonSelectReturnLine.TabIndex = 7
        Me.buttonSelectReturnLine.Text = "btnSelectReturnLine"
        Me.buttonSelectReturnLine.UseVisualStyleBackColor = True
        '
        'buttonSelectSupplyLine
        '
        Me.buttonSelectSupplyLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.buttonSelectSupplyLine.Location = New System.Drawing.Point(446, 26)
        Me.buttonSelectSupplyLine.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.buttonSelectSupplyLine.Name = "buttonSelectSupplyLine"
        Me.buttonSelectSupplyLine.Size = New System.Drawing.Size(124, 38)
        Me.buttonSelectSupplyLine.TabIndex = 5
        Me.buttonSelectSupplyLine.Text = "btnSelectSupplyLine"
        Me.buttonSelectSupplyLine.UseVisualStyleBackColor = True
        '
        'textPline_LTScale
        '
        Me.textPline_LTScale.DecimalPlaces = 3
        Me.textPline_LTScale.Location = New System.Drawing.Point(207, 115)
        Me.textPline_LTScale.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textPline_LTScale.Name = "textPline_LTScale"
        Me.textPline_LTScale.Size = New System.Drawing.Size(82, 26)
        Me.textPline_LTScale.TabIndex = 8
        Me.textPline_LTScale.Tag = "table=FloorHeating column=Polyline_LineTypeScale"
        '
        'labelLineTypeScale
        '
        Me.labelLineTypeScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelLineTypeScale.Location = New System.Drawing.Point(9, 115)
        Me.labelLineTypeScale.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLineTypeScale.Name = "labelLineTypeScale"
        Me.labelLineTypeScale.Size = New System.Drawing.Size(189, 31)
        Me.labelLineTypeScale.TabIndex = 94
        Me.labelLineTypeScale.Text = "lblLineTypeScale"
        Me.labelLineTypeScale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelReturnLine
        '
        Me.labelReturnLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelReturnLine.Location = New System.Drawing.Point(10, 72)
        Me.labelReturnLine.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelReturnLine.Name = "labelReturnLine"
        Me.labelReturnLine.Size = New System.Drawing.Size(290, 31)
        Me.labelReturnLine.TabIndex = 92
        Me.labelReturnLine.Text = "lblReturnLine"
        Me.labelReturnLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSupplyLine
        '
        Me.labelSupplyLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSupplyLine.Location = New System.Drawing.Point(9, 29)
        Me.labelSupplyLine.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSupplyLine.Name = "labelSupplyLine"
        Me.labelSupplyLine.Size = New System.Drawing.Size(291, 31)
        Me.labelSupplyLine.TabIndex = 90
        Me.labelSupplyLine.Text = "lblSupplyLine"
        Me.labelSupplyLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'checkDRAW_FILLET_FLAG
        '
        Me.checkDRAW_FILLET_FLAG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkDRAW_FILLET_FLAG.Location = New System.Drawing.Point(10, 168)
        Me.checkDRAW_FILLET_FLAG.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkDRAW_FILLET_FLAG.Name = "checkDRAW_FILLET_FLAG"
        Me.checkDRAW_FILLET_FLAG.Size = New System.Drawing.Size(276, 28)
        Me.checkDRAW_FILLET_FLAG.TabIndex = 1
        Me.checkDRAW_FILLET_FLAG.Tag = "table=FloorHeating column=DrawFillet"
        Me.checkDRAW_FILLET_FLAG.Text = "checkDRAW_FILLET_FLAG"
        Me.checkDRAW_FILLET_FLAG.UseVisualStyleBackColor = True
        '
        'groupLimitsInPipeDesign
        '
        Me.groupLimitsInPipeDesign.Controls.Add(Me.labelSymbolLmax)
        Me.groupLimitsInPipeDesign.Controls.Add(Me.labelSymbolDpmax)
        Me.groupLimitsInPipeDesign.Controls.Add(Me.labelUnitLength)
        Me.groupLimitsInPipeDesign.Controls.Add(Me.labelUnitWaterPressureDrop)
        Me.groupLimitsInPipeDesign.Controls.Add(Me.textLMAX)
        Me.groupLimitsInPipeDesign.Controls.Add(Me.labelPipeLength)
        Me.groupLimitsInPipeDesign.Controls.Add(Me.textL_MAX_CIRCUIT_DP)
        Me.groupLimitsInPipeDesign.Controls.Add(Me.labelLoopPressureDrop)
        Me.groupLimitsInPipeDesign.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupLimitsInPipeDesign.Location = New System.Drawing.Point(4, 148)
        Me.groupLimitsInPipeDesign.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLimitsInPipeDesign.Name = "groupLimitsInPipeDesign"
        Me.groupLimitsInPipeDesign.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.groupLimitsInPipeDesign.Size = New System.Drawing.Size(584, 145)
        Me.groupLimitsInPipeDesign.TabIndex = 2
        Me.groupLimitsInPipeDesign.TabStop = False
        Me.groupLimitsInPipeDesign.Text = "Μέγιστες επιτρεπτές τιμές "
        '
        'labelSymbolLmax
        '
        Me.labelSymbolLmax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolLmax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolLmax.Location = New System.Drawing.Point(285, 66)
        Me.labelSymbolLmax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolLmax.Name = "labelSymbolLmax"
        Me.labelSymbolLmax.Size = New System.Drawing.Size(112, 31)
        Me.labelSymbolLmax.TabIndex = 101
        Me.labelSymbolLmax.Text = "Lmax"
        Me.labelSymbolLmax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolDpmax
        '
        Me.labelSymbolDpmax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolDpmax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolDpmax.Location = New System.Drawing.Point(285, 23)
        Me.labelSymbolDpmax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolDpmax.Name = "labelSymbolDpmax"
        Me.labelSymbolDpmax.Size = New System.Drawing.Size(112, 31)
        Me.labelSymbolDpmax.TabIndex = 100
        Me.labelSymbolDpmax.Text = "Δpmax"
        Me.labelSymbolDpmax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelUnitLength
        '
        Me.labelUnitLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitLength.Location = New System.Drawing.Point(519, 71)
        Me.labelUnitLength.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitLength.Name = "labelUnitLength"
        Me.labelUnitLength.Size = New System.Drawing.Size(111, 31)
        Me.labelUnitLength.TabIndex = 97
        Me.labelUnitLength.Text = "m"
        Me.labelUnitLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitWaterPressureDrop
        '
        Me.labelUnitWaterPressureDrop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitWaterPressureDrop.Location = New System.Drawing.Point(519, 28)
        Me.labelUnitWaterPressureDrop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitWaterPressureDrop.Name = "labelUnitWaterPressureDrop"
        Me.labelUnitWaterPressureDrop.Size = New System.Drawing.Size(111, 31)
        Me.labelUnitWaterPressureDrop.TabIndex = 96
        Me.labelUnitWaterPressureDrop.Text = "xxx"
        Me.labelUnitWaterPressureDrop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textLMAX
        '
        Me.textLMAX.Location = New System.Drawing.Point(406, 69)
        Me.textLMAX.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textLMAX.Name = "textLMAX"
        Me.textLMAX.Size = New System.Drawing.Size(105, 26)
        Me.textLMAX.TabIndex = 3
        Me.textLMAX.Tag = "table=FloorHeating column=LMAX"
        '
        'labelPipeLength
        '
        Me.labelPipeLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPipeLength.Location = New System.Drawing.Point(9, 63)
        Me.labelPipeLength.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPipeLength.Name = "labelPipeLength"
        Me.labelPipeLength.Size = New System.Drawing.Size(267, 31)
        Me.labelPipeLength.TabIndex = 93
        Me.labelPipeLength.Text = "Μήκος κυκλώματος"
        Me.labelPipeLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'textL_MAX_CIRCUIT_DP
        '
        Me.textL_MAX_CIRCUIT_DP.BackColor = System.Drawing.SystemColors.Window
        Me.textL_MAX_CIRCUIT_DP.Location = New System.Drawing.Point(406, 26)
        Me.textL_MAX_CIRCUIT_DP.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textL_MAX_CIRCUIT_DP.Name = "textL_MAX_CIRCUIT_DP"
        Me.textL_MAX_CIRCUIT_DP.Size = New System.Drawing.Size(105, 26)
        Me.textL_MAX_CIRCUIT_DP.TabIndex = 2
        Me.textL_MAX_CIRCUIT_DP.Tag = "table=FloorHeating column=Circuit_DP_max"
        '
        'labelLoopPressureDrop
        '
        Me.labelLoopPressureDrop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelLoopPressureDrop.Location = New System.Drawing.Point(9, 20)
        Me.labelLoopPressureDrop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLoopPressureDrop.Name = "labelLoopPressureDrop"
        Me.labelLoopPressureDrop.Size = New System.Drawing.Size(267, 31)
        Me.labelLoopPressureDrop.TabIndex = 91
        Me.labelLoopPressureDrop.Text = "Πτώση πίεσης κυκλώματος"
        Me.labelLoopPressureDrop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'groupHeatingFloor
        '
        Me.groupHeatingFloor.Controls.Add(Me.labelUnitTemperature2)
        Me.groupHeatingFloor.Controls.Add(Me.labelUnitTemperature1)
        Me.groupHeatingFloor.Controls.Add(Me.labelSymbolThita_r1)
        Me.groupHeatingFloor.Controls.Add(Me.labelSymbolThita_v1)
        Me.groupHeatingFloor.Controls.Add(Me.NumericUpDown1)
        Me.groupHeatingFloor.Controls.Add(Me.NumericUpDown2)
        Me.groupHeatingFloor.Controls.Add(Me.labelReturnWater)
        Me.groupHeatingFloor.Controls.Add(Me.labelSupplyWater)
        Me.groupHeatingFloor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupHeatingFloor.Location = New System.Drawing.Point(4, 3)
        Me.groupHeatingFloor.Name = "groupHeatingFloor"
        Me.groupHeatingFloor.Size = New System.Drawing.Size(572, 118)
        Me.groupHeatingFloor.TabIndex = 48
        Me.groupHeatingFloor.TabStop = False
        Me.groupHeatingFloor.Text = "Θερμοκρασίες σχεδιασμού θερμενόμενου δαπέδου"
        '
        'labelUnitTemperature2
        '
        Me.labelUnitTemperature2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature2.Location = New System.Drawing.Point(513, 72)
        Me.labelUnitTemperature2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature2.Name = "labelUnitTemperature2"
        Me.labelUnitTemperature2.Size = New System.Drawing.Size(46, 31)
        Me.labelUnitTemperature2.TabIndex = 98
        Me.labelUnitTemperature2.Text = "xxx"
        Me.labelUnitTemperature2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitTemperature1
        '
        Me.labelUnitTemperature1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature1.Location = New System.Drawing.Point(514, 37)
        Me.labelUnitTemperature1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature1.Name = "labelUnitTemperature1"
        Me.labelUnitTemperature1.Size = New System.Drawing.Size(46, 31)
        Me.labelUnitTemperature1.TabIndex = 97
        Me.labelUnitTemperature1.Text = "xxx"
        Me.labelUnitTemperature1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolThita_r1
        '
        Me.labelSymbolThita_r1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThita_r1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThita_r1.Location = New System.Drawing.Point(285, 77)
        Me.labelSymbolThita_r1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThita_r1.Name = "labelSymbolThita_r1"
        Me.labelSymbolThita_r1.Size = New System.Drawing.Size(114, 31)
        Me.labelSymbolThita_r1.TabIndex = 50
        Me.labelSymbolThita_r1.Text = "θr,H,UFH"
        Me.labelSymbolThita_r1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolThita_v1
        '
        Me.labelSymbolThita_v1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThita_v1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThita_v1.Location = New System.Drawing.Point(285, 37)
        Me.labelSymbolThita_v1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThita_v1.Name = "labelSymbolThita_v1"
        Me.labelSymbolThita_v1.Size = New System.Drawing.Size(116, 31)
        Me.labelSymbolThita_v1.TabIndex = 49
        Me.labelSymbolThita_v1.Text = "θv,H,UFH"
        Me.labelSymbolThita_v1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(408, 75)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown1.TabIndex = 48
        Me.NumericUpDown1.Tag = "table=Heating column=THITA_R_H_UF"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(408, 37)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown2.TabIndex = 47
        Me.NumericUpDown2.Tag = "table=Heating column=THITA_V_H_UF"
        '
        'labelReturnWater
        '
        Me.labelReturnWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelReturnWater.Location = New System.Drawing.Point(6, 77)
        Me.labelReturnWater.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelReturnWater.Name = "labelReturnWater"
        Me.labelReturnWater.Size = New System.Drawing.Size(270, 31)
        Me.labelReturnWater.TabIndex = 46
        Me.labelReturnWater.Tag = " "
        Me.labelReturnWater.Text = "Νερό επιστροφής"
        Me.labelReturnWater.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSupplyWater
        '
        Me.labelSupplyWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSupplyWater.Location = New System.Drawing.Point(6, 37)
        Me.labelSupplyWater.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSupplyWater.Name = "labelSupplyWater"
        Me.labelSupplyWater.Size = New System.Drawing.Size(270, 31)
        Me.labelSupplyWater.TabIndex = 45
        Me.labelSupplyWater.Tag = " "
        Me.labelSupplyWater.Text = "Νερό προσαγωγής"
        Me.labelSupplyWater.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'groupCoolingFloor
        '
        Me.groupCoolingFloor.Controls.Add(Me.labelUnitTemperature4)
        Me.groupCoolingFloor.Controls.Add(Me.labelUnitTemperature3)
        Me.groupCoolingFloor.Controls.Add(Me.labelSymbolThita_r2)
        Me.groupCoolingFloor.Controls.Add(Me.labelSymbolThita_v2)
        Me.groupCoolingFloor.Controls.Add(Me.NumericUpDown3)
        Me.groupCoolingFloor.Controls.Add(Me.NumericUpDown4)
        Me.groupCoolingFloor.Controls.Add(Me.labelReturnWater2)
        Me.groupCoolingFloor.Controls.Add(Me.labelSupplyWater2)
        Me.groupCoolingFloor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupCoolingFloor.Location = New System.Drawing.Point(582, 3)
        Me.groupCoolingFloor.Name = "groupCoolingFloor"
        Me.groupCoolingFloor.Size = New System.Drawing.Size(574, 118)
        Me.groupCoolingFloor.TabIndex = 49
        Me.groupCoolingFloor.TabStop = False
        Me.groupCoolingFloor.Text = "Θερμοκρασίες σχεδιασμού ψυχόμενου δαπέδου"
        '
        'labelUnitTemperature4
        '
        Me.labelUnitTemperature4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature4.Location = New System.Drawing.Point(519, 72)
        Me.labelUnitTemperature4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature4.Name = "labelUnitTemperature4"
        Me.labelUnitTemperature4.Size = New System.Drawing.Size(46, 31)
        Me.labelUnitTemperature4.TabIndex = 100
        Me.labelUnitTemperature4.Text = "xxx"
        Me.labelUnitTemperature4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnitTemperature3
        '
        Me.labelUnitTemperature3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelUnitTemperature3.Location = New System.Drawing.Point(520, 37)
        Me.labelUnitTemperature3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelUnitTemperature3.Name = "labelUnitTemperature3"
        Me.labelUnitTemperature3.Size = New System.Drawing.Size(46, 31)
        Me.labelUnitTemperature3.TabIndex = 99
        Me.labelUnitTemperature3.Text = "xxx"
        Me.labelUnitTemperature3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSymbolThita_r2
        '
        Me.labelSymbolThita_r2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThita_r2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThita_r2.Location = New System.Drawing.Point(285, 77)
        Me.labelSymbolThita_r2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThita_r2.Name = "labelSymbolThita_r2"
        Me.labelSymbolThita_r2.Size = New System.Drawing.Size(114, 31)
        Me.labelSymbolThita_r2.TabIndex = 50
        Me.labelSymbolThita_r2.Text = "θr,C,UFH"
        Me.labelSymbolThita_r2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSymbolThita_v2
        '
        Me.labelSymbolThita_v2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelSymbolThita_v2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelSymbolThita_v2.Location = New System.Drawing.Point(285, 37)
        Me.labelSymbolThita_v2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSymbolThita_v2.Name = "labelSymbolThita_v2"
        Me.labelSymbolThita_v2.Size = New System.Drawing.Size(116, 31)
        Me.labelSymbolThita_v2.TabIndex = 49
        Me.labelSymbolThita_v2.Text = "θv,C,UFH"
        Me.labelSymbolThita_v2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(408, 75)
        Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown3.TabIndex = 48
        Me.NumericUpDown3.Tag = "table=Heating column=THITA_R_C_UF"
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(408, 37)
        Me.NumericUpDown4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown4.TabIndex = 47
        Me.NumericUpDown4.Tag = "table=Heating column=THITA_V_C_UF"
        '
        'labelReturnWater2
        '
        Me.labelReturnWater2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelReturnWater2.Location = New System.Drawing.Point(6, 77)
        Me.labelReturnWater2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelReturnWater2.Name = "labelReturnWater2"
        Me.labelReturnWater2.Size = New System.Drawing.Size(270, 31)
        Me.labelReturnWater2.TabIndex = 46
        Me.labelReturnWater2.Tag = " "
        Me.labelReturnWater2.Text = "Νερό επιστροφής"
        Me.labelReturnWater2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelSupplyWater2
        '
        Me.labelSupplyWater2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSupplyWater2.Location = New System.Drawing.Point(6, 37)
        Me.labelSupplyWater2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelSupplyWater2.Name = "labelSupplyWater2"
        Me.labelSupplyWater2.Size = New System.Drawing.Size(270, 31)
        Me.labelSupplyWater2.TabIndex = 45
        Me.labelSupplyWater2.Tag = " "
        Me.labelSupplyWater2.Text = "Νερό προσαγωγής"
        Me.labelSupplyWater2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlFloorHeatingSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupCoolingFloor)
        Me.Controls.Add(Me.groupHeatingFloor)
        Me.Controls.Add(Me.groupCircuitColors)
        Me.Controls.Add(Me.groupCircuitDrawing)
        Me.Controls.Add(Me.groupLimitsInPipeDesign)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlFloorHeatingSettings"
        Me.Size = New System.Drawing.Size(1304, 962)
        Me.groupCircuitColors.ResumeLayout(False)
        Me.pnlCOLOR_MODE_INDEX1.ResumeLayout(False)
        Me.groupCircuitDrawing.ResumeLayout(False)
        CType(Me.GridPipeDNRads, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textPline_LTScale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupLimitsInPipeDesign.ResumeLayout(False)
        CType(Me.textLMAX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textL_MAX_CIRCUIT_DP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupHeatingFloor.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupCoolingFloor.ResumeLayout(False)
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupCircuitColors As System.Windows.Forms.GroupBox
    Friend WithEvents pnlCOLOR_MODE_INDEX1 As System.Windows.Forms.Panel
    Friend WithEvents labelPerimeter As System.Windows.Forms.Label
    Friend WithEvents labelReturnPipe As System.Windows.Forms.Label
    Friend WithEvents labelSupplyPipe As System.Windows.Forms.Label
    Friend WithEvents optCOLOR_MODE_INDEX_1 As System.Windows.Forms.RadioButton
    Friend WithEvents optCOLOR_MODE_INDEX_0 As System.Windows.Forms.RadioButton
    Friend WithEvents groupCircuitDrawing As System.Windows.Forms.GroupBox
    Friend WithEvents cbProjectFloorHeating_Return_Pline_Style As System.Windows.Forms.ComboBox
    Friend WithEvents cbProjectFloorHeating_Supply_Pline_Style As System.Windows.Forms.ComboBox
    Friend WithEvents buttonSelectReturnLine As System.Windows.Forms.Button
    Friend WithEvents buttonSelectSupplyLine As System.Windows.Forms.Button
    Friend WithEvents textPline_LTScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelLineTypeScale As System.Windows.Forms.Label
    Friend WithEvents labelReturnLine As System.Windows.Forms.Label
    Friend WithEvents labelSupplyLine As System.Windows.Forms.Label
    Friend WithEvents checkDRAW_FILLET_FLAG As System.Windows.Forms.CheckBox
    Friend WithEvents groupLimitsInPipeDesign As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbolLmax As System.Windows.Forms.Label
    Friend WithEvents labelSymbolDpmax As System.Windows.Forms.Label
    Friend WithEvents labelUnitLength As System.Windows.Forms.Label
    Friend WithEvents labelUnitWaterPressureDrop As System.Windows.Forms.Label
    Friend WithEvents textLMAX As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelPipeLength As System.Windows.Forms.Label
    Friend WithEvents textL_MAX_CIRCUIT_DP As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelLoopPressureDrop As System.Windows.Forms.Label
    Friend WithEvents btnColor_Return_Pipe As System.Windows.Forms.Button
    Friend WithEvents btnColor_Supply_Pipe As System.Windows.Forms.Button
    Friend WithEvents btnColor_Perimeter As System.Windows.Forms.Button
    Friend WithEvents groupHeatingFloor As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbolThita_r1 As System.Windows.Forms.Label
    Friend WithEvents labelSymbolThita_v1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelReturnWater As System.Windows.Forms.Label
    Friend WithEvents labelSupplyWater As System.Windows.Forms.Label
    Friend WithEvents GridPipeDNRads As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents groupCoolingFloor As System.Windows.Forms.GroupBox
    Friend WithEvents labelSymbolThita_r2 As System.Windows.Forms.Label
    Friend WithEvents labelSymbolThita_v2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelReturnWater2 As System.Windows.Forms.Label
    Friend WithEvents labelSupplyWater2 As System.Windows.Forms.Label
    Friend WithEvents labelUnitTemperature2 As System.Windows.Forms.Label
    Friend WithEvents labelUnitTemperature1 As System.Windows.Forms.Label
    Friend WithEvents labelUnitTemperature4 As System.Windows.Forms.Label
    Friend WithEvents labelUnitTemperature3 As System.Windows.Forms.Label

End Class
End Namespace
