Namespace UI
Partial Class pnlBlockDiagram
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        cmnuVDraw = New ContextMenuStrip(components)
        cmnuZoomExtends = New ToolStripMenuItem()
        cmnuZoomWindow = New ToolStripMenuItem()
        cmnuZoomIn = New ToolStripMenuItem()
        cmnuZoomOut = New ToolStripMenuItem()
        cmnuZoomPrevious = New ToolStripMenuItem()
        cmnuPan = New ToolStripMenuItem()
        FlowLayoutPanel1 = New FlowLayoutPanel()
        GroupBlockDiagramOptions = New GroupBox()
        GroupLegend = New GroupBox()
        LabelSymbolNo = New Label()
        LabelTitle = New Label()
        TextBox2 = New TextBox()
        TextBox1 = New TextBox()
        GroupFormSize = New GroupBox()
        GroupCustomSize = New GroupBox()
        LabelSymbolx = New Label()
        NumericUpDown5 = New NumericUpDown()
        NumericUpDown1 = New NumericUpDown()
        ComboFormSize = New ComboBox()
        CheckBox1 = New CheckBox()
        GroupAuxDistances = New GroupBox()
        LabelXFirstBox = New Label()
        LabelDYBetBoxes = New Label()
        LabelDXBetBoxes = New Label()
        LabelBoxHeight = New Label()
        LabelBoxWidth = New Label()
        LabelYFirstBox = New Label()
        LabelSymbolYfirst = New Label()
        NumericUpDown22 = New NumericUpDown()
        LabelSymbolDY = New Label()
        LabelSymbolDYLevels = New Label()
        Text6 = New NumericUpDown()
        LabelACSource = New Label()
        NumericUpDown23 = New NumericUpDown()
        LabelSymbolXFirstBox = New Label()
        NumericUpDown27 = New NumericUpDown()
        Label5 = New Label()
        NumericUpDown28 = New NumericUpDown()
        Label14 = New Label()
        NumericUpDown29 = New NumericUpDown()
        LabelSymbolBoxW = New Label()
        NumericUpDown30 = New NumericUpDown()
        GroupExtraOptions = New GroupBox()
        CheckIncomerMaterials = New CheckBox()
        ButtonSelectNone = New Button()
        ButtonSelectAll = New Button()
        CheckIkmax = New CheckBox()
        CheckPower = New CheckBox()
        CheckDU = New CheckBox()
        CheckIz = New CheckBox()
        CheckIr = New CheckBox()
        CheckIb = New CheckBox()
        CheckLength = New CheckBox()
        CheckIn = New CheckBox()
        CheckDrawSiblings = New CheckBox()
        GroupTextHeights = New GroupBox()
        LabelCableData = New Label()
        LabelPanelData = New Label()
        LabelPanelName = New Label()
        NumericUpDown6 = New NumericUpDown()
        LabelSymbolH3 = New Label()
        LabelSymbolText = New Label()
        NumericUpDown3 = New NumericUpDown()
        LabelSymbolH1 = New Label()
        NumericUpDown2 = New NumericUpDown()
        GroupInverterDiagram = New GroupBox()
        Label204 = New Label()
        LabelSymbolW4 = New Label()
        NumericUpDown21 = New NumericUpDown()
        Label203 = New Label()
        LabelSymbolW3 = New Label()
        NumericUpDown20 = New NumericUpDown()
        Label201 = New Label()
        GroupBox4 = New GroupBox()
        Label41 = New Label()
        Label42 = New Label()
        Label43 = New Label()
        Label44 = New Label()
        LabelSymbolDY4 = New Label()
        NumericUpDown18 = New NumericUpDown()
        LabelSymbolDY2A = New Label()
        NumericUpDown15 = New NumericUpDown()
        LabelSymbolDY1 = New Label()
        LabelSymbolDY3 = New Label()
        NumericUpDown16 = New NumericUpDown()
        NumericUpDown17 = New NumericUpDown()
        GroupBox3 = New GroupBox()
        LabelSymbolDX4 = New Label()
        NumericUpDown19 = New NumericUpDown()
        Label34 = New Label()
        LabelSymbolDX3 = New Label()
        NumericUpDown13 = New NumericUpDown()
        Label33 = New Label()
        Label31 = New Label()
        Label32 = New Label()
        LabelSymbolDX2 = New Label()
        NumericUpDown10 = New NumericUpDown()
        LabelSymbolDX1 = New Label()
        NumericUpDown14 = New NumericUpDown()
        Label202 = New Label()
        GroupBox5 = New GroupBox()
        Label53 = New Label()
        Label52 = New Label()
        Label51 = New Label()
        NumericUpDown7 = New NumericUpDown()
        LabelSymbolH101 = New Label()
        LabelSymbolH102 = New Label()
        NumericUpDown8 = New NumericUpDown()
        LabelSymbolH100 = New Label()
        NumericUpDown9 = New NumericUpDown()
        LabelSymbolW1 = New Label()
        NumericUpDown11 = New NumericUpDown()
        LabelSymbolH2 = New Label()
        NumericUpDown12 = New NumericUpDown()
        LabelSymbolDX5 = New Label()
        NumericUpDown4 = New NumericUpDown()
        Label2 = New Label()
        cmnuVDraw.SuspendLayout()
        FlowLayoutPanel1.SuspendLayout()
        GroupBlockDiagramOptions.SuspendLayout()
        GroupLegend.SuspendLayout()
        GroupFormSize.SuspendLayout()
        GroupCustomSize.SuspendLayout()
        CType(NumericUpDown5, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).BeginInit()
        GroupAuxDistances.SuspendLayout()
        CType(NumericUpDown22, ComponentModel.ISupportInitialize).BeginInit()
        CType(Text6, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown23, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown27, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown28, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown29, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown30, ComponentModel.ISupportInitialize).BeginInit()
        GroupExtraOptions.SuspendLayout()
        GroupTextHeights.SuspendLayout()
        CType(NumericUpDown6, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown3, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).BeginInit()
        GroupInverterDiagram.SuspendLayout()
        CType(NumericUpDown21, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown20, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox4.SuspendLayout()
        CType(NumericUpDown18, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown15, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown16, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown17, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox3.SuspendLayout()
        CType(NumericUpDown19, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown13, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown10, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown14, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox5.SuspendLayout()
        CType(NumericUpDown7, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown8, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown9, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown11, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown12, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown4, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' cmnuVDraw
        ' 
        cmnuVDraw.ImageScalingSize = New Size(24, 24)
        cmnuVDraw.Items.AddRange(New ToolStripItem() {cmnuZoomExtends, cmnuZoomWindow, cmnuZoomIn, cmnuZoomOut, cmnuZoomPrevious, cmnuPan})
        cmnuVDraw.Name = "cmnuVDraw"
        cmnuVDraw.Size = New Size(345, 196)
        ' 
        ' cmnuZoomExtends
        ' 
        cmnuZoomExtends.Name = "cmnuZoomExtends"
        cmnuZoomExtends.Size = New Size(344, 32)
        cmnuZoomExtends.Text = "cmnuZoomExtends"
        ' 
        ' cmnuZoomWindow
        ' 
        cmnuZoomWindow.Name = "cmnuZoomWindow"
        cmnuZoomWindow.Size = New Size(344, 32)
        cmnuZoomWindow.Text = "cmnuZoomWindow"
        ' 
        ' cmnuZoomIn
        ' 
        cmnuZoomIn.Name = "cmnuZoomIn"
        cmnuZoomIn.ShortcutKeys = Keys.LButton Or Keys.RButton Or Keys.Back Or Keys.ShiftKey Or Keys.Space Or Keys.F17 Or Keys.Control
        cmnuZoomIn.Size = New Size(344, 32)
        cmnuZoomIn.Text = "cmnuZoomIn"
        ' 
        ' cmnuZoomOut
        ' 
        cmnuZoomOut.Name = "cmnuZoomOut"
        cmnuZoomOut.ShortcutKeys = Keys.LButton Or Keys.MButton Or Keys.Back Or Keys.ShiftKey Or Keys.Space Or Keys.F17 Or Keys.Control
        cmnuZoomOut.Size = New Size(344, 32)
        cmnuZoomOut.Text = "cmnuZoomOut"
        ' 
        ' cmnuZoomPrevious
        ' 
        cmnuZoomPrevious.Name = "cmnuZoomPrevious"
        cmnuZoomPrevious.Size = New Size(344, 32)
        cmnuZoomPrevious.Text = "cmnuZoomPrevious"
        ' 
        ' cmnuPan
        ' 
        cmnuPan.Name = "cmnuPan"
        cmnuPan.Size = New Size(344, 32)
        cmnuPan.Text = "cmnuPan"
        ' 
        ' FlowLayoutPanel1
        ' 
        FlowLayoutPanel1.AutoScroll = True
        FlowLayoutPanel1.Controls.Add(GroupBlockDiagramOptions)
        FlowLayoutPanel1.Controls.Add(GroupInverterDiagram)
        FlowLayoutPanel1.Location = New Point(6, 17)
        FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        FlowLayoutPanel1.Size = New Size(598, 1828)
        FlowLayoutPanel1.TabIndex = 127
        ' 
        ' GroupBlockDiagramOptions
        ' 
        GroupBlockDiagramOptions.Controls.Add(GroupLegend)
        GroupBlockDiagramOptions.Controls.Add(GroupFormSize)
        GroupBlockDiagramOptions.Controls.Add(GroupAuxDistances)
        GroupBlockDiagramOptions.Controls.Add(GroupExtraOptions)
        GroupBlockDiagramOptions.Controls.Add(CheckDrawSiblings)
        GroupBlockDiagramOptions.Controls.Add(GroupTextHeights)
        GroupBlockDiagramOptions.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        GroupBlockDiagramOptions.Location = New Point(4, 5)
        GroupBlockDiagramOptions.Margin = New Padding(4, 5, 4, 5)
        GroupBlockDiagramOptions.Name = "GroupBlockDiagramOptions"
        GroupBlockDiagramOptions.Padding = New Padding(4, 5, 4, 5)
        GroupBlockDiagramOptions.Size = New Size(575, 983)
        GroupBlockDiagramOptions.TabIndex = 118
        GroupBlockDiagramOptions.TabStop = False
        GroupBlockDiagramOptions.Text = "Παράμετροι κυβοδιαγράμματος"
        ' 
        ' GroupLegend
        ' 
        GroupLegend.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        GroupLegend.Controls.Add(LabelSymbolNo)
        GroupLegend.Controls.Add(LabelTitle)
        GroupLegend.Controls.Add(TextBox2)
        GroupLegend.Controls.Add(TextBox1)
        GroupLegend.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        GroupLegend.Location = New Point(9, 199)
        GroupLegend.Name = "GroupLegend"
        GroupLegend.Size = New Size(559, 101)
        GroupLegend.TabIndex = 140
        GroupLegend.TabStop = False
        GroupLegend.Text = "Υπόμνημα σχεδίου"
        ' 
        ' LabelSymbolNo
        ' 
        LabelSymbolNo.ForeColor = Color.Black
        LabelSymbolNo.Location = New Point(16, 56)
        LabelSymbolNo.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolNo.Name = "LabelSymbolNo"
        LabelSymbolNo.Size = New Size(40, 31)
        LabelSymbolNo.TabIndex = 181
        LabelSymbolNo.Text = "No"
        LabelSymbolNo.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelTitle
        ' 
        LabelTitle.ForeColor = Color.Black
        LabelTitle.Location = New Point(12, 25)
        LabelTitle.Margin = New Padding(4, 0, 4, 0)
        LabelTitle.Name = "LabelTitle"
        LabelTitle.Size = New Size(66, 31)
        LabelTitle.TabIndex = 180
        LabelTitle.Text = "Τίτλος"
        LabelTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' TextBox2
        ' 
        TextBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        TextBox2.Location = New Point(96, 59)
        TextBox2.Name = "TextBox2"
        TextBox2.Size = New Size(457, 26)
        TextBox2.TabIndex = 144
        TextBox2.Tag = "table=Settings column=BlockDiagramSettings.DrawingNo"
        ' 
        ' TextBox1
        ' 
        TextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        TextBox1.Location = New Point(96, 27)
        TextBox1.Name = "TextBox1"
        TextBox1.Size = New Size(457, 26)
        TextBox1.TabIndex = 142
        TextBox1.Tag = "table=Settings column=BlockDiagramSettings.Title"
        ' 
        ' GroupFormSize
        ' 
        GroupFormSize.Controls.Add(GroupCustomSize)
        GroupFormSize.Controls.Add(ComboFormSize)
        GroupFormSize.Controls.Add(CheckBox1)
        GroupFormSize.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        GroupFormSize.Location = New Point(9, 64)
        GroupFormSize.Name = "GroupFormSize"
        GroupFormSize.Size = New Size(545, 129)
        GroupFormSize.TabIndex = 139
        GroupFormSize.TabStop = False
        GroupFormSize.Text = "Μέγεθος χαρτιού"
        ' 
        ' GroupCustomSize
        ' 
        GroupCustomSize.Controls.Add(LabelSymbolx)
        GroupCustomSize.Controls.Add(NumericUpDown5)
        GroupCustomSize.Controls.Add(NumericUpDown1)
        GroupCustomSize.Location = New Point(12, 61)
        GroupCustomSize.Name = "GroupCustomSize"
        GroupCustomSize.Size = New Size(290, 68)
        GroupCustomSize.TabIndex = 147
        GroupCustomSize.TabStop = False
        GroupCustomSize.Text = "Πλάτος x Ύψος χαρτιού"
        ' 
        ' LabelSymbolx
        ' 
        LabelSymbolx.ForeColor = Color.Black
        LabelSymbolx.Location = New Point(103, 28)
        LabelSymbolx.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolx.Name = "LabelSymbolx"
        LabelSymbolx.Size = New Size(23, 31)
        LabelSymbolx.TabIndex = 155
        LabelSymbolx.Text = "x"
        LabelSymbolx.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown5
        ' 
        NumericUpDown5.DecimalPlaces = 2
        NumericUpDown5.Location = New Point(135, 30)
        NumericUpDown5.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown5.Name = "NumericUpDown5"
        NumericUpDown5.Size = New Size(96, 26)
        NumericUpDown5.TabIndex = 149
        NumericUpDown5.Tag = "table=Settings column=BlockDiagramSettings.PageHeight"
        ' 
        ' NumericUpDown1
        ' 
        NumericUpDown1.DecimalPlaces = 2
        NumericUpDown1.Location = New Point(7, 30)
        NumericUpDown1.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown1.Name = "NumericUpDown1"
        NumericUpDown1.Size = New Size(96, 26)
        NumericUpDown1.TabIndex = 148
        NumericUpDown1.Tag = "table=Settings column=BlockDiagramSettings.PageWidth"
        ' 
        ' ComboFormSize
        ' 
        ComboFormSize.DropDownStyle = ComboBoxStyle.DropDownList
        ComboFormSize.FormattingEnabled = True
        ComboFormSize.Location = New Point(12, 22)
        ComboFormSize.Name = "ComboFormSize"
        ComboFormSize.Size = New Size(527, 28)
        ComboFormSize.TabIndex = 143
        ComboFormSize.Tag = "table=Settings column=BlockDiagramSettings.PageSize"
        ' 
        ' CheckBox1
        ' 
        CheckBox1.AutoSize = True
        CheckBox1.ForeColor = Color.Black
        CheckBox1.Location = New Point(365, 74)
        CheckBox1.Name = "CheckBox1"
        CheckBox1.Size = New Size(139, 24)
        CheckBox1.TabIndex = 142
        CheckBox1.Tag = "table=Settings column=BlockDiagramSettings.AddPageBorder"
        CheckBox1.Text = "Δείξε το χαρτί"
        CheckBox1.UseVisualStyleBackColor = True
        ' 
        ' GroupAuxDistances
        ' 
        GroupAuxDistances.Controls.Add(LabelXFirstBox)
        GroupAuxDistances.Controls.Add(LabelDYBetBoxes)
        GroupAuxDistances.Controls.Add(LabelDXBetBoxes)
        GroupAuxDistances.Controls.Add(LabelBoxHeight)
        GroupAuxDistances.Controls.Add(LabelBoxWidth)
        GroupAuxDistances.Controls.Add(LabelYFirstBox)
        GroupAuxDistances.Controls.Add(LabelSymbolYfirst)
        GroupAuxDistances.Controls.Add(NumericUpDown22)
        GroupAuxDistances.Controls.Add(LabelSymbolDY)
        GroupAuxDistances.Controls.Add(LabelSymbolDYLevels)
        GroupAuxDistances.Controls.Add(Text6)
        GroupAuxDistances.Controls.Add(LabelACSource)
        GroupAuxDistances.Controls.Add(NumericUpDown23)
        GroupAuxDistances.Controls.Add(LabelSymbolXFirstBox)
        GroupAuxDistances.Controls.Add(NumericUpDown27)
        GroupAuxDistances.Controls.Add(Label5)
        GroupAuxDistances.Controls.Add(NumericUpDown28)
        GroupAuxDistances.Controls.Add(Label14)
        GroupAuxDistances.Controls.Add(NumericUpDown29)
        GroupAuxDistances.Controls.Add(LabelSymbolBoxW)
        GroupAuxDistances.Controls.Add(NumericUpDown30)
        GroupAuxDistances.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        GroupAuxDistances.Location = New Point(9, 313)
        GroupAuxDistances.Name = "GroupAuxDistances"
        GroupAuxDistances.Size = New Size(524, 272)
        GroupAuxDistances.TabIndex = 138
        GroupAuxDistances.TabStop = False
        GroupAuxDistances.Text = "Βοηθητικές απόστάσεις"
        ' 
        ' LabelXFirstBox
        ' 
        LabelXFirstBox.ForeColor = Color.Black
        LabelXFirstBox.Location = New Point(16, 173)
        LabelXFirstBox.Margin = New Padding(4, 0, 4, 0)
        LabelXFirstBox.Name = "LabelXFirstBox"
        LabelXFirstBox.Size = New Size(286, 23)
        LabelXFirstBox.TabIndex = 183
        LabelXFirstBox.Text = "x πρώτου κουτιού"
        LabelXFirstBox.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelDYBetBoxes
        ' 
        LabelDYBetBoxes.ForeColor = Color.Black
        LabelDYBetBoxes.Location = New Point(16, 132)
        LabelDYBetBoxes.Margin = New Padding(4, 0, 4, 0)
        LabelDYBetBoxes.Name = "LabelDYBetBoxes"
        LabelDYBetBoxes.Size = New Size(286, 31)
        LabelDYBetBoxes.TabIndex = 182
        LabelDYBetBoxes.Text = "Dy μεταξύ κουτιών"
        LabelDYBetBoxes.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelDXBetBoxes
        ' 
        LabelDXBetBoxes.ForeColor = Color.Black
        LabelDXBetBoxes.Location = New Point(16, 97)
        LabelDXBetBoxes.Margin = New Padding(4, 0, 4, 0)
        LabelDXBetBoxes.Name = "LabelDXBetBoxes"
        LabelDXBetBoxes.Size = New Size(286, 31)
        LabelDXBetBoxes.TabIndex = 181
        LabelDXBetBoxes.Text = "Dx μεταξύ κουτιών"
        LabelDXBetBoxes.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelBoxHeight
        ' 
        LabelBoxHeight.ForeColor = Color.Black
        LabelBoxHeight.Location = New Point(16, 61)
        LabelBoxHeight.Margin = New Padding(4, 0, 4, 0)
        LabelBoxHeight.Name = "LabelBoxHeight"
        LabelBoxHeight.Size = New Size(286, 31)
        LabelBoxHeight.TabIndex = 180
        LabelBoxHeight.Text = "Υψος κουτιού"
        LabelBoxHeight.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelBoxWidth
        ' 
        LabelBoxWidth.ForeColor = Color.Black
        LabelBoxWidth.Location = New Point(16, 26)
        LabelBoxWidth.Margin = New Padding(4, 0, 4, 0)
        LabelBoxWidth.Name = "LabelBoxWidth"
        LabelBoxWidth.Size = New Size(286, 31)
        LabelBoxWidth.TabIndex = 179
        LabelBoxWidth.Text = "Πλάτος κουτιού"
        LabelBoxWidth.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelYFirstBox
        ' 
        LabelYFirstBox.ForeColor = Color.Black
        LabelYFirstBox.Location = New Point(16, 204)
        LabelYFirstBox.Margin = New Padding(4, 0, 4, 0)
        LabelYFirstBox.Name = "LabelYFirstBox"
        LabelYFirstBox.Size = New Size(286, 31)
        LabelYFirstBox.TabIndex = 178
        LabelYFirstBox.Text = "y πρώτου κουτιού"
        LabelYFirstBox.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelSymbolYfirst
        ' 
        LabelSymbolYfirst.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolYfirst.ForeColor = Color.Black
        LabelSymbolYfirst.Location = New Point(306, 204)
        LabelSymbolYfirst.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolYfirst.Name = "LabelSymbolYfirst"
        LabelSymbolYfirst.Size = New Size(104, 31)
        LabelSymbolYfirst.TabIndex = 176
        LabelSymbolYfirst.Text = "y_start"
        LabelSymbolYfirst.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown22
        ' 
        NumericUpDown22.DecimalPlaces = 2
        NumericUpDown22.Location = New Point(418, 206)
        NumericUpDown22.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown22.Name = "NumericUpDown22"
        NumericUpDown22.Size = New Size(96, 26)
        NumericUpDown22.TabIndex = 175
        NumericUpDown22.Tag = "table=Settings column=BlockDiagramSettings.y_First_Box"
        ' 
        ' LabelSymbolDY
        ' 
        LabelSymbolDY.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDY.ForeColor = Color.Black
        LabelSymbolDY.Location = New Point(304, 244)
        LabelSymbolDY.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDY.Name = "LabelSymbolDY"
        LabelSymbolDY.Size = New Size(103, 31)
        LabelSymbolDY.TabIndex = 119
        LabelSymbolDY.Text = "Δy2"
        LabelSymbolDY.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelSymbolDYLevels
        ' 
        LabelSymbolDYLevels.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDYLevels.ForeColor = Color.Black
        LabelSymbolDYLevels.Location = New Point(306, 132)
        LabelSymbolDYLevels.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDYLevels.Name = "LabelSymbolDYLevels"
        LabelSymbolDYLevels.Size = New Size(103, 31)
        LabelSymbolDYLevels.TabIndex = 173
        LabelSymbolDYLevels.Text = "dy1"
        LabelSymbolDYLevels.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Text6
        ' 
        Text6.DecimalPlaces = 2
        Text6.Location = New Point(417, 244)
        Text6.Margin = New Padding(4, 5, 4, 5)
        Text6.Name = "Text6"
        Text6.Size = New Size(96, 26)
        Text6.TabIndex = 109
        Text6.Tag = "table=Settings column=BlockDiagramSettings.ExtraSourceVerticalMargin"
        ' 
        ' LabelACSource
        ' 
        LabelACSource.ForeColor = Color.Black
        LabelACSource.Location = New Point(16, 244)
        LabelACSource.Margin = New Padding(4, 0, 4, 0)
        LabelACSource.Name = "LabelACSource"
        LabelACSource.Size = New Size(148, 31)
        LabelACSource.TabIndex = 112
        LabelACSource.Text = "Dy AC πηγή"
        LabelACSource.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NumericUpDown23
        ' 
        NumericUpDown23.DecimalPlaces = 2
        NumericUpDown23.Location = New Point(417, 134)
        NumericUpDown23.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown23.Name = "NumericUpDown23"
        NumericUpDown23.Size = New Size(96, 26)
        NumericUpDown23.TabIndex = 172
        NumericUpDown23.Tag = "table=Settings column=BlockDiagramSettings.VerticalMargin"
        ' 
        ' LabelSymbolXFirstBox
        ' 
        LabelSymbolXFirstBox.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolXFirstBox.ForeColor = Color.Black
        LabelSymbolXFirstBox.Location = New Point(304, 168)
        LabelSymbolXFirstBox.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolXFirstBox.Name = "LabelSymbolXFirstBox"
        LabelSymbolXFirstBox.Size = New Size(105, 31)
        LabelSymbolXFirstBox.TabIndex = 161
        LabelSymbolXFirstBox.Text = "x_start"
        LabelSymbolXFirstBox.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown27
        ' 
        NumericUpDown27.DecimalPlaces = 2
        NumericUpDown27.Location = New Point(417, 170)
        NumericUpDown27.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown27.Name = "NumericUpDown27"
        NumericUpDown27.Size = New Size(96, 26)
        NumericUpDown27.TabIndex = 160
        NumericUpDown27.Tag = "table=Settings column=BlockDiagramSettings.x_First_Box"
        ' 
        ' Label5
        ' 
        Label5.BorderStyle = BorderStyle.Fixed3D
        Label5.ForeColor = Color.Black
        Label5.Location = New Point(304, 98)
        Label5.Margin = New Padding(4, 0, 4, 0)
        Label5.Name = "Label5"
        Label5.Size = New Size(105, 31)
        Label5.TabIndex = 158
        Label5.Text = "dx1"
        Label5.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown28
        ' 
        NumericUpDown28.DecimalPlaces = 2
        NumericUpDown28.Location = New Point(417, 100)
        NumericUpDown28.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown28.Name = "NumericUpDown28"
        NumericUpDown28.Size = New Size(96, 26)
        NumericUpDown28.TabIndex = 157
        NumericUpDown28.Tag = "table=Settings column=BlockDiagramSettings.HorizontalMargin"
        ' 
        ' Label14
        ' 
        Label14.BorderStyle = BorderStyle.Fixed3D
        Label14.ForeColor = Color.Black
        Label14.Location = New Point(304, 62)
        Label14.Margin = New Padding(4, 0, 4, 0)
        Label14.Name = "Label14"
        Label14.Size = New Size(105, 31)
        Label14.TabIndex = 155
        Label14.Text = "H"
        Label14.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown29
        ' 
        NumericUpDown29.DecimalPlaces = 2
        NumericUpDown29.Location = New Point(417, 64)
        NumericUpDown29.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown29.Name = "NumericUpDown29"
        NumericUpDown29.Size = New Size(96, 26)
        NumericUpDown29.TabIndex = 154
        NumericUpDown29.Tag = "table=Settings column=BlockDiagramSettings.BoxHeight"
        ' 
        ' LabelSymbolBoxW
        ' 
        LabelSymbolBoxW.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolBoxW.ForeColor = Color.Black
        LabelSymbolBoxW.Location = New Point(304, 26)
        LabelSymbolBoxW.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolBoxW.Name = "LabelSymbolBoxW"
        LabelSymbolBoxW.Size = New Size(105, 31)
        LabelSymbolBoxW.TabIndex = 152
        LabelSymbolBoxW.Text = "W"
        LabelSymbolBoxW.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown30
        ' 
        NumericUpDown30.DecimalPlaces = 2
        NumericUpDown30.Location = New Point(417, 28)
        NumericUpDown30.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown30.Name = "NumericUpDown30"
        NumericUpDown30.Size = New Size(96, 26)
        NumericUpDown30.TabIndex = 151
        NumericUpDown30.Tag = "table=Settings column=BlockDiagramSettings.BoxWidth"
        ' 
        ' GroupExtraOptions
        ' 
        GroupExtraOptions.Controls.Add(CheckIncomerMaterials)
        GroupExtraOptions.Controls.Add(ButtonSelectNone)
        GroupExtraOptions.Controls.Add(ButtonSelectAll)
        GroupExtraOptions.Controls.Add(CheckIkmax)
        GroupExtraOptions.Controls.Add(CheckPower)
        GroupExtraOptions.Controls.Add(CheckDU)
        GroupExtraOptions.Controls.Add(CheckIz)
        GroupExtraOptions.Controls.Add(CheckIr)
        GroupExtraOptions.Controls.Add(CheckIb)
        GroupExtraOptions.Controls.Add(CheckLength)
        GroupExtraOptions.Controls.Add(CheckIn)
        GroupExtraOptions.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        GroupExtraOptions.Location = New Point(12, 760)
        GroupExtraOptions.Margin = New Padding(4, 5, 4, 5)
        GroupExtraOptions.Name = "GroupExtraOptions"
        GroupExtraOptions.Padding = New Padding(4, 5, 4, 5)
        GroupExtraOptions.Size = New Size(462, 191)
        GroupExtraOptions.TabIndex = 135
        GroupExtraOptions.TabStop = False
        GroupExtraOptions.Text = "Επιπλέον επιλογές"
        ' 
        ' CheckIncomerMaterials
        ' 
        CheckIncomerMaterials.ForeColor = Color.Black
        CheckIncomerMaterials.Location = New Point(213, 149)
        CheckIncomerMaterials.Margin = New Padding(4, 5, 4, 5)
        CheckIncomerMaterials.Name = "CheckIncomerMaterials"
        CheckIncomerMaterials.Size = New Size(216, 31)
        CheckIncomerMaterials.TabIndex = 59
        CheckIncomerMaterials.Tag = "table=Settings column=BlockDiagramSettings.ShowIncomerProtectiveDevices"
        CheckIncomerMaterials.Text = "Διακόπτης άφιξης"
        CheckIncomerMaterials.UseVisualStyleBackColor = True
        ' 
        ' ButtonSelectNone
        ' 
        ButtonSelectNone.Location = New Point(212, 61)
        ButtonSelectNone.Margin = New Padding(4, 5, 4, 5)
        ButtonSelectNone.Name = "ButtonSelectNone"
        ButtonSelectNone.Size = New Size(218, 35)
        ButtonSelectNone.TabIndex = 58
        ButtonSelectNone.Text = "Από-επιλογή όλων"
        ButtonSelectNone.UseVisualStyleBackColor = True
        ' 
        ' ButtonSelectAll
        ' 
        ButtonSelectAll.Location = New Point(212, 19)
        ButtonSelectAll.Margin = New Padding(4, 5, 4, 5)
        ButtonSelectAll.Name = "ButtonSelectAll"
        ButtonSelectAll.Size = New Size(218, 35)
        ButtonSelectAll.TabIndex = 57
        ButtonSelectAll.Text = "Επιλογή όλων"
        ButtonSelectAll.UseVisualStyleBackColor = True
        ' 
        ' CheckIkmax
        ' 
        CheckIkmax.ForeColor = Color.Black
        CheckIkmax.Location = New Point(9, 29)
        CheckIkmax.Margin = New Padding(4, 5, 4, 5)
        CheckIkmax.Name = "CheckIkmax"
        CheckIkmax.Size = New Size(92, 31)
        CheckIkmax.TabIndex = 56
        CheckIkmax.Tag = "table=Settings column=BlockDiagramSettings.ShowIkmax"
        CheckIkmax.Text = "Ιkmax"
        CheckIkmax.UseVisualStyleBackColor = True
        ' 
        ' CheckPower
        ' 
        CheckPower.ForeColor = Color.Black
        CheckPower.Location = New Point(8, 70)
        CheckPower.Margin = New Padding(4, 5, 4, 5)
        CheckPower.Name = "CheckPower"
        CheckPower.Size = New Size(70, 31)
        CheckPower.TabIndex = 54
        CheckPower.Tag = "table=Settings column=BlockDiagramSettings.ShowPower"
        CheckPower.Text = "P"
        CheckPower.UseVisualStyleBackColor = True
        ' 
        ' CheckDU
        ' 
        CheckDU.ForeColor = Color.Black
        CheckDU.Location = New Point(110, 109)
        CheckDU.Margin = New Padding(4, 5, 4, 5)
        CheckDU.Name = "CheckDU"
        CheckDU.Size = New Size(70, 31)
        CheckDU.TabIndex = 53
        CheckDU.Tag = "table=Settings column=BlockDiagramSettings.ShowCableDU"
        CheckDU.Text = "DU"
        CheckDU.UseVisualStyleBackColor = True
        ' 
        ' CheckIz
        ' 
        CheckIz.ForeColor = Color.Black
        CheckIz.Location = New Point(110, 69)
        CheckIz.Margin = New Padding(4, 5, 4, 5)
        CheckIz.Name = "CheckIz"
        CheckIz.Size = New Size(70, 31)
        CheckIz.TabIndex = 52
        CheckIz.Tag = "table=Settings column=BlockDiagramSettings.ShowCableIz"
        CheckIz.Text = "Iz"
        CheckIz.UseVisualStyleBackColor = True
        ' 
        ' CheckIr
        ' 
        CheckIr.ForeColor = Color.Black
        CheckIr.Location = New Point(110, 29)
        CheckIr.Margin = New Padding(4, 5, 4, 5)
        CheckIr.Name = "CheckIr"
        CheckIr.Size = New Size(70, 31)
        CheckIr.TabIndex = 51
        CheckIr.Tag = "table=Settings column=BlockDiagramSettings.ShowCableIr"
        CheckIr.Text = "Ir"
        CheckIr.UseVisualStyleBackColor = True
        ' 
        ' CheckIb
        ' 
        CheckIb.ForeColor = Color.Black
        CheckIb.Location = New Point(9, 149)
        CheckIb.Margin = New Padding(4, 5, 4, 5)
        CheckIb.Name = "CheckIb"
        CheckIb.Size = New Size(87, 31)
        CheckIb.TabIndex = 50
        CheckIb.Tag = "table=Settings column=BlockDiagramSettings.ShowCableIb"
        CheckIb.Text = "Ιb"
        CheckIb.UseVisualStyleBackColor = True
        ' 
        ' CheckLength
        ' 
        CheckLength.ForeColor = Color.Black
        CheckLength.Location = New Point(9, 109)
        CheckLength.Margin = New Padding(4, 5, 4, 5)
        CheckLength.Name = "CheckLength"
        CheckLength.Size = New Size(87, 31)
        CheckLength.TabIndex = 49
        CheckLength.Tag = "table=Settings column=BlockDiagramSettings.ShowCableLength"
        CheckLength.Text = "L"
        CheckLength.UseVisualStyleBackColor = True
        ' 
        ' CheckIn
        ' 
        CheckIn.ForeColor = Color.Black
        CheckIn.Location = New Point(213, 109)
        CheckIn.Margin = New Padding(4, 5, 4, 5)
        CheckIn.Name = "CheckIn"
        CheckIn.Size = New Size(217, 31)
        CheckIn.TabIndex = 48
        CheckIn.Tag = "table=Settings column=BlockDiagramSettings.ShowProtectiveDevices"
        CheckIn.Text = "Διάταξη προστασίας"
        CheckIn.UseVisualStyleBackColor = True
        ' 
        ' CheckDrawSiblings
        ' 
        CheckDrawSiblings.ForeColor = Color.Black
        CheckDrawSiblings.Location = New Point(9, 25)
        CheckDrawSiblings.Margin = New Padding(4, 5, 4, 5)
        CheckDrawSiblings.Name = "CheckDrawSiblings"
        CheckDrawSiblings.Size = New Size(464, 31)
        CheckDrawSiblings.TabIndex = 134
        CheckDrawSiblings.Tag = "table=Settings column=BlockDiagramSettings.DrawNodeSiblings"
        CheckDrawSiblings.Text = "Σχεδίασε και τα αδέρφια του επιλεγμένου κόμβου"
        CheckDrawSiblings.UseVisualStyleBackColor = True
        ' 
        ' GroupTextHeights
        ' 
        GroupTextHeights.Controls.Add(LabelCableData)
        GroupTextHeights.Controls.Add(LabelPanelData)
        GroupTextHeights.Controls.Add(LabelPanelName)
        GroupTextHeights.Controls.Add(NumericUpDown6)
        GroupTextHeights.Controls.Add(LabelSymbolH3)
        GroupTextHeights.Controls.Add(LabelSymbolText)
        GroupTextHeights.Controls.Add(NumericUpDown3)
        GroupTextHeights.Controls.Add(LabelSymbolH1)
        GroupTextHeights.Controls.Add(NumericUpDown2)
        GroupTextHeights.Location = New Point(8, 604)
        GroupTextHeights.Margin = New Padding(4, 5, 4, 5)
        GroupTextHeights.Name = "GroupTextHeights"
        GroupTextHeights.Padding = New Padding(4, 5, 4, 5)
        GroupTextHeights.Size = New Size(525, 146)
        GroupTextHeights.TabIndex = 133
        GroupTextHeights.TabStop = False
        GroupTextHeights.Text = "Υψος κειμένων"
        ' 
        ' LabelCableData
        ' 
        LabelCableData.ForeColor = Color.Black
        LabelCableData.Location = New Point(16, 98)
        LabelCableData.Margin = New Padding(4, 0, 4, 0)
        LabelCableData.Name = "LabelCableData"
        LabelCableData.Size = New Size(290, 31)
        LabelCableData.TabIndex = 141
        LabelCableData.Text = "Δεδομένα καλωδίου"
        LabelCableData.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelPanelData
        ' 
        LabelPanelData.ForeColor = Color.Black
        LabelPanelData.Location = New Point(13, 62)
        LabelPanelData.Margin = New Padding(4, 0, 4, 0)
        LabelPanelData.Name = "LabelPanelData"
        LabelPanelData.Size = New Size(290, 31)
        LabelPanelData.TabIndex = 140
        LabelPanelData.Text = "Δεδομένα πίνακα διανομής"
        LabelPanelData.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelPanelName
        ' 
        LabelPanelName.ForeColor = Color.Black
        LabelPanelName.Location = New Point(16, 24)
        LabelPanelName.Margin = New Padding(4, 0, 4, 0)
        LabelPanelName.Name = "LabelPanelName"
        LabelPanelName.Size = New Size(290, 31)
        LabelPanelName.TabIndex = 139
        LabelPanelName.Text = "Ονομα πίνακα διανομής"
        LabelPanelName.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NumericUpDown6
        ' 
        NumericUpDown6.DecimalPlaces = 2
        NumericUpDown6.Location = New Point(419, 101)
        NumericUpDown6.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown6.Name = "NumericUpDown6"
        NumericUpDown6.Size = New Size(96, 26)
        NumericUpDown6.TabIndex = 138
        NumericUpDown6.Tag = "table=Settings column=BlockDiagramSettings.CableTextHeight"
        ' 
        ' LabelSymbolH3
        ' 
        LabelSymbolH3.BackColor = SystemColors.Control
        LabelSymbolH3.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolH3.ForeColor = Color.Black
        LabelSymbolH3.Location = New Point(320, 101)
        LabelSymbolH3.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolH3.Name = "LabelSymbolH3"
        LabelSymbolH3.Size = New Size(93, 31)
        LabelSymbolH3.TabIndex = 137
        LabelSymbolH3.Text = "h3"
        LabelSymbolH3.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelSymbolText
        ' 
        LabelSymbolText.BackColor = SystemColors.Control
        LabelSymbolText.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolText.ForeColor = Color.Black
        LabelSymbolText.Location = New Point(320, 63)
        LabelSymbolText.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolText.Name = "LabelSymbolText"
        LabelSymbolText.Size = New Size(93, 31)
        LabelSymbolText.TabIndex = 136
        LabelSymbolText.Text = "h2"
        LabelSymbolText.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown3
        ' 
        NumericUpDown3.DecimalPlaces = 2
        NumericUpDown3.Location = New Point(420, 65)
        NumericUpDown3.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown3.Name = "NumericUpDown3"
        NumericUpDown3.Size = New Size(96, 26)
        NumericUpDown3.TabIndex = 135
        NumericUpDown3.Tag = "table=Settings column=BlockDiagramSettings.VoltageTextHeight"
        ' 
        ' LabelSymbolH1
        ' 
        LabelSymbolH1.BackColor = SystemColors.Control
        LabelSymbolH1.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolH1.ForeColor = Color.Black
        LabelSymbolH1.Location = New Point(320, 27)
        LabelSymbolH1.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolH1.Name = "LabelSymbolH1"
        LabelSymbolH1.Size = New Size(93, 31)
        LabelSymbolH1.TabIndex = 134
        LabelSymbolH1.Text = "h1"
        LabelSymbolH1.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown2
        ' 
        NumericUpDown2.DecimalPlaces = 2
        NumericUpDown2.Location = New Point(419, 29)
        NumericUpDown2.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown2.Name = "NumericUpDown2"
        NumericUpDown2.Size = New Size(96, 26)
        NumericUpDown2.TabIndex = 133
        NumericUpDown2.Tag = "table=Settings column=BlockDiagramSettings.TextHeight"
        ' 
        ' GroupInverterDiagram
        ' 
        GroupInverterDiagram.Controls.Add(Label204)
        GroupInverterDiagram.Controls.Add(LabelSymbolW4)
        GroupInverterDiagram.Controls.Add(NumericUpDown21)
        GroupInverterDiagram.Controls.Add(Label203)
        GroupInverterDiagram.Controls.Add(LabelSymbolW3)
        GroupInverterDiagram.Controls.Add(NumericUpDown20)
        GroupInverterDiagram.Controls.Add(Label201)
        GroupInverterDiagram.Controls.Add(GroupBox4)
        GroupInverterDiagram.Controls.Add(GroupBox3)
        GroupInverterDiagram.Controls.Add(Label202)
        GroupInverterDiagram.Controls.Add(GroupBox5)
        GroupInverterDiagram.Controls.Add(LabelSymbolW1)
        GroupInverterDiagram.Controls.Add(NumericUpDown11)
        GroupInverterDiagram.Controls.Add(LabelSymbolH2)
        GroupInverterDiagram.Controls.Add(NumericUpDown12)
        GroupInverterDiagram.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        GroupInverterDiagram.Location = New Point(4, 998)
        GroupInverterDiagram.Margin = New Padding(4, 5, 4, 5)
        GroupInverterDiagram.Name = "GroupInverterDiagram"
        GroupInverterDiagram.Padding = New Padding(4, 5, 4, 5)
        GroupInverterDiagram.Size = New Size(513, 768)
        GroupInverterDiagram.TabIndex = 129
        GroupInverterDiagram.TabStop = False
        GroupInverterDiagram.Text = "Σχεδιαστικές παράμετροι διαγράμματος αντιστροφέα "
        ' 
        ' Label204
        ' 
        Label204.ForeColor = Color.Black
        Label204.Location = New Point(8, 157)
        Label204.Margin = New Padding(4, 0, 4, 0)
        Label204.Name = "Label204"
        Label204.Size = New Size(282, 31)
        Label204.TabIndex = 160
        Label204.Text = "Πλάτος κουτιών Αντιστροφέα"
        Label204.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' LabelSymbolW4
        ' 
        LabelSymbolW4.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolW4.ForeColor = Color.Black
        LabelSymbolW4.Location = New Point(300, 157)
        LabelSymbolW4.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolW4.Name = "LabelSymbolW4"
        LabelSymbolW4.Size = New Size(93, 31)
        LabelSymbolW4.TabIndex = 159
        LabelSymbolW4.Text = "W"
        LabelSymbolW4.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown21
        ' 
        NumericUpDown21.DecimalPlaces = 2
        NumericUpDown21.Location = New Point(399, 157)
        NumericUpDown21.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown21.Name = "NumericUpDown21"
        NumericUpDown21.Size = New Size(96, 26)
        NumericUpDown21.TabIndex = 158
        NumericUpDown21.Tag = "table=Settings column=InverterDiagramSettings.BoxWidth"
        ' 
        ' Label203
        ' 
        Label203.ForeColor = Color.Black
        Label203.Location = New Point(8, 120)
        Label203.Margin = New Padding(4, 0, 4, 0)
        Label203.Name = "Label203"
        Label203.Size = New Size(282, 31)
        Label203.TabIndex = 157
        Label203.Text = "Πλάτος MPPT"
        Label203.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' LabelSymbolW3
        ' 
        LabelSymbolW3.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolW3.ForeColor = Color.Black
        LabelSymbolW3.Location = New Point(300, 120)
        LabelSymbolW3.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolW3.Name = "LabelSymbolW3"
        LabelSymbolW3.Size = New Size(93, 31)
        LabelSymbolW3.TabIndex = 156
        LabelSymbolW3.Text = "W"
        LabelSymbolW3.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown20
        ' 
        NumericUpDown20.DecimalPlaces = 2
        NumericUpDown20.Location = New Point(399, 120)
        NumericUpDown20.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown20.Name = "NumericUpDown20"
        NumericUpDown20.Size = New Size(96, 26)
        NumericUpDown20.TabIndex = 155
        NumericUpDown20.Tag = "table=Settings column=InverterDiagramSettings.MPPTWidth"
        ' 
        ' Label201
        ' 
        Label201.ForeColor = Color.Black
        Label201.Location = New Point(52, 42)
        Label201.Margin = New Padding(4, 0, 4, 0)
        Label201.Name = "Label201"
        Label201.Size = New Size(238, 31)
        Label201.TabIndex = 154
        Label201.Text = "Πλάτος Φ/Β πλαισίου"
        Label201.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' GroupBox4
        ' 
        GroupBox4.Controls.Add(Label41)
        GroupBox4.Controls.Add(Label42)
        GroupBox4.Controls.Add(Label43)
        GroupBox4.Controls.Add(Label44)
        GroupBox4.Controls.Add(LabelSymbolDY4)
        GroupBox4.Controls.Add(NumericUpDown18)
        GroupBox4.Controls.Add(LabelSymbolDY2A)
        GroupBox4.Controls.Add(NumericUpDown15)
        GroupBox4.Controls.Add(LabelSymbolDY1)
        GroupBox4.Controls.Add(LabelSymbolDY3)
        GroupBox4.Controls.Add(NumericUpDown16)
        GroupBox4.Controls.Add(NumericUpDown17)
        GroupBox4.ForeColor = Color.Blue
        GroupBox4.Location = New Point(9, 431)
        GroupBox4.Margin = New Padding(4, 5, 4, 5)
        GroupBox4.Name = "GroupBox4"
        GroupBox4.Padding = New Padding(4, 5, 4, 5)
        GroupBox4.Size = New Size(486, 181)
        GroupBox4.TabIndex = 153
        GroupBox4.TabStop = False
        GroupBox4.Text = "Κατακόρυφες αποστάσεις μεταξύ "
        ' 
        ' Label41
        ' 
        Label41.ForeColor = Color.Black
        Label41.Location = New Point(24, 29)
        Label41.Margin = New Padding(4, 0, 4, 0)
        Label41.Name = "Label41"
        Label41.Size = New Size(249, 31)
        Label41.TabIndex = 157
        Label41.Text = "Σημείων σύνσεης Φ/Β πλαισίου"
        Label41.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label42
        ' 
        Label42.ForeColor = Color.Black
        Label42.Location = New Point(24, 68)
        Label42.Margin = New Padding(4, 0, 4, 0)
        Label42.Name = "Label42"
        Label42.Size = New Size(249, 31)
        Label42.TabIndex = 156
        Label42.Text = "Αγκύλης και Φ/Β πλαισίου"
        Label42.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label43
        ' 
        Label43.ForeColor = Color.Black
        Label43.Location = New Point(24, 105)
        Label43.Margin = New Padding(4, 0, 4, 0)
        Label43.Name = "Label43"
        Label43.Size = New Size(249, 31)
        Label43.TabIndex = 155
        Label43.Text = "Φ/Β σειρών ίδιου MPPT"
        Label43.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label44
        ' 
        Label44.ForeColor = Color.Black
        Label44.Location = New Point(24, 137)
        Label44.Margin = New Padding(4, 0, 4, 0)
        Label44.Name = "Label44"
        Label44.Size = New Size(249, 31)
        Label44.TabIndex = 154
        Label44.Text = "Φ/Β σειρών άλλων MPPT"
        Label44.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' LabelSymbolDY4
        ' 
        LabelSymbolDY4.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDY4.ForeColor = Color.Black
        LabelSymbolDY4.Location = New Point(282, 140)
        LabelSymbolDY4.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDY4.Name = "LabelSymbolDY4"
        LabelSymbolDY4.Size = New Size(90, 31)
        LabelSymbolDY4.TabIndex = 153
        LabelSymbolDY4.Text = "Δy4"
        LabelSymbolDY4.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown18
        ' 
        NumericUpDown18.DecimalPlaces = 2
        NumericUpDown18.Location = New Point(381, 140)
        NumericUpDown18.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown18.Name = "NumericUpDown18"
        NumericUpDown18.Size = New Size(96, 26)
        NumericUpDown18.TabIndex = 152
        NumericUpDown18.Tag = "table=Settings column=InverterDiagramSettings.DistanceDy4"
        ' 
        ' LabelSymbolDY2A
        ' 
        LabelSymbolDY2A.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDY2A.ForeColor = Color.Black
        LabelSymbolDY2A.Location = New Point(282, 66)
        LabelSymbolDY2A.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDY2A.Name = "LabelSymbolDY2A"
        LabelSymbolDY2A.Size = New Size(93, 31)
        LabelSymbolDY2A.TabIndex = 151
        LabelSymbolDY2A.Text = "Δy2"
        LabelSymbolDY2A.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown15
        ' 
        NumericUpDown15.DecimalPlaces = 2
        NumericUpDown15.Location = New Point(381, 68)
        NumericUpDown15.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown15.Name = "NumericUpDown15"
        NumericUpDown15.Size = New Size(96, 26)
        NumericUpDown15.TabIndex = 150
        NumericUpDown15.Tag = "table=Settings column=InverterDiagramSettings.DistanceDy2"
        ' 
        ' LabelSymbolDY1
        ' 
        LabelSymbolDY1.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDY1.ForeColor = Color.Black
        LabelSymbolDY1.Location = New Point(282, 29)
        LabelSymbolDY1.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDY1.Name = "LabelSymbolDY1"
        LabelSymbolDY1.Size = New Size(93, 31)
        LabelSymbolDY1.TabIndex = 149
        LabelSymbolDY1.Text = "Δy1"
        LabelSymbolDY1.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelSymbolDY3
        ' 
        LabelSymbolDY3.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDY3.ForeColor = Color.Black
        LabelSymbolDY3.Location = New Point(282, 105)
        LabelSymbolDY3.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDY3.Name = "LabelSymbolDY3"
        LabelSymbolDY3.Size = New Size(90, 31)
        LabelSymbolDY3.TabIndex = 148
        LabelSymbolDY3.Text = "Δy3"
        LabelSymbolDY3.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown16
        ' 
        NumericUpDown16.DecimalPlaces = 2
        NumericUpDown16.Location = New Point(381, 105)
        NumericUpDown16.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown16.Name = "NumericUpDown16"
        NumericUpDown16.Size = New Size(96, 26)
        NumericUpDown16.TabIndex = 146
        NumericUpDown16.Tag = "table=Settings column=InverterDiagramSettings.DistanceDy3"
        ' 
        ' NumericUpDown17
        ' 
        NumericUpDown17.DecimalPlaces = 2
        NumericUpDown17.Location = New Point(381, 29)
        NumericUpDown17.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown17.Name = "NumericUpDown17"
        NumericUpDown17.Size = New Size(96, 26)
        NumericUpDown17.TabIndex = 147
        NumericUpDown17.Tag = "table=Settings column=InverterDiagramSettings.DistanceDy1"
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(LabelSymbolDX5)
        GroupBox3.Controls.Add(NumericUpDown4)
        GroupBox3.Controls.Add(Label2)
        GroupBox3.Controls.Add(LabelSymbolDX4)
        GroupBox3.Controls.Add(NumericUpDown19)
        GroupBox3.Controls.Add(Label34)
        GroupBox3.Controls.Add(LabelSymbolDX3)
        GroupBox3.Controls.Add(NumericUpDown13)
        GroupBox3.Controls.Add(Label33)
        GroupBox3.Controls.Add(Label31)
        GroupBox3.Controls.Add(Label32)
        GroupBox3.Controls.Add(LabelSymbolDX2)
        GroupBox3.Controls.Add(NumericUpDown10)
        GroupBox3.Controls.Add(LabelSymbolDX1)
        GroupBox3.Controls.Add(NumericUpDown14)
        GroupBox3.ForeColor = Color.Blue
        GroupBox3.Location = New Point(9, 206)
        GroupBox3.Margin = New Padding(4, 5, 4, 5)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Padding = New Padding(4, 5, 4, 5)
        GroupBox3.Size = New Size(495, 215)
        GroupBox3.TabIndex = 152
        GroupBox3.TabStop = False
        GroupBox3.Text = "Οριζόντιες αποστάσεις μεταξύ "
        ' 
        ' LabelSymbolDX4
        ' 
        LabelSymbolDX4.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDX4.ForeColor = Color.Black
        LabelSymbolDX4.Location = New Point(291, 142)
        LabelSymbolDX4.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDX4.Name = "LabelSymbolDX4"
        LabelSymbolDX4.Size = New Size(90, 31)
        LabelSymbolDX4.TabIndex = 159
        LabelSymbolDX4.Text = "Δx4"
        LabelSymbolDX4.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown19
        ' 
        NumericUpDown19.DecimalPlaces = 2
        NumericUpDown19.Location = New Point(390, 142)
        NumericUpDown19.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown19.Name = "NumericUpDown19"
        NumericUpDown19.Size = New Size(96, 26)
        NumericUpDown19.TabIndex = 157
        NumericUpDown19.Tag = "table=Settings column=InverterDiagramSettings.DistanceDx4"
        ' 
        ' Label34
        ' 
        Label34.ForeColor = Color.Black
        Label34.Location = New Point(38, 142)
        Label34.Margin = New Padding(4, 0, 4, 0)
        Label34.Name = "Label34"
        Label34.Size = New Size(238, 31)
        Label34.TabIndex = 158
        Label34.Text = "Κουτιών Αντιστροφέα"
        Label34.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' LabelSymbolDX3
        ' 
        LabelSymbolDX3.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDX3.ForeColor = Color.Black
        LabelSymbolDX3.Location = New Point(291, 102)
        LabelSymbolDX3.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDX3.Name = "LabelSymbolDX3"
        LabelSymbolDX3.Size = New Size(90, 31)
        LabelSymbolDX3.TabIndex = 156
        LabelSymbolDX3.Text = "Δx3"
        LabelSymbolDX3.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown13
        ' 
        NumericUpDown13.DecimalPlaces = 2
        NumericUpDown13.Location = New Point(390, 102)
        NumericUpDown13.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown13.Name = "NumericUpDown13"
        NumericUpDown13.Size = New Size(96, 26)
        NumericUpDown13.TabIndex = 154
        NumericUpDown13.Tag = "table=Settings column=InverterDiagramSettings.DistanceDx3"
        ' 
        ' Label33
        ' 
        Label33.ForeColor = Color.Black
        Label33.Location = New Point(38, 102)
        Label33.Margin = New Padding(4, 0, 4, 0)
        Label33.Name = "Label33"
        Label33.Size = New Size(238, 31)
        Label33.TabIndex = 155
        Label33.Text = "Φ/Β πλαισίου και MPPT"
        Label33.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label31
        ' 
        Label31.ForeColor = Color.Black
        Label31.Location = New Point(44, 29)
        Label31.Margin = New Padding(4, 0, 4, 0)
        Label31.Name = "Label31"
        Label31.Size = New Size(238, 31)
        Label31.TabIndex = 153
        Label31.Text = "Φ/Β πλαισίων ίδιας ομάδας"
        Label31.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label32
        ' 
        Label32.ForeColor = Color.Black
        Label32.Location = New Point(44, 65)
        Label32.Margin = New Padding(4, 0, 4, 0)
        Label32.Name = "Label32"
        Label32.Size = New Size(238, 31)
        Label32.TabIndex = 152
        Label32.Text = "Φ/Β πλαισίων άλλης ομάδας"
        Label32.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' LabelSymbolDX2
        ' 
        LabelSymbolDX2.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDX2.ForeColor = Color.Black
        LabelSymbolDX2.Location = New Point(291, 66)
        LabelSymbolDX2.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDX2.Name = "LabelSymbolDX2"
        LabelSymbolDX2.Size = New Size(93, 31)
        LabelSymbolDX2.TabIndex = 151
        LabelSymbolDX2.Text = "Δx2"
        LabelSymbolDX2.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown10
        ' 
        NumericUpDown10.DecimalPlaces = 2
        NumericUpDown10.Location = New Point(390, 68)
        NumericUpDown10.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown10.Name = "NumericUpDown10"
        NumericUpDown10.Size = New Size(96, 26)
        NumericUpDown10.TabIndex = 150
        NumericUpDown10.Tag = "table=Settings column=InverterDiagramSettings.DistanceDx2"
        ' 
        ' LabelSymbolDX1
        ' 
        LabelSymbolDX1.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDX1.ForeColor = Color.Black
        LabelSymbolDX1.Location = New Point(291, 29)
        LabelSymbolDX1.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDX1.Name = "LabelSymbolDX1"
        LabelSymbolDX1.Size = New Size(93, 31)
        LabelSymbolDX1.TabIndex = 149
        LabelSymbolDX1.Text = "Δx1"
        LabelSymbolDX1.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown14
        ' 
        NumericUpDown14.DecimalPlaces = 2
        NumericUpDown14.Location = New Point(390, 29)
        NumericUpDown14.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown14.Name = "NumericUpDown14"
        NumericUpDown14.Size = New Size(96, 26)
        NumericUpDown14.TabIndex = 148
        NumericUpDown14.Tag = "table=Settings column=InverterDiagramSettings.DistanceDx1"
        ' 
        ' Label202
        ' 
        Label202.ForeColor = Color.Black
        Label202.Location = New Point(58, 80)
        Label202.Margin = New Padding(4, 0, 4, 0)
        Label202.Name = "Label202"
        Label202.Size = New Size(238, 31)
        Label202.TabIndex = 148
        Label202.Text = "Υψος Φ/Β πλαισίου"
        Label202.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' GroupBox5
        ' 
        GroupBox5.Controls.Add(Label53)
        GroupBox5.Controls.Add(Label52)
        GroupBox5.Controls.Add(Label51)
        GroupBox5.Controls.Add(NumericUpDown7)
        GroupBox5.Controls.Add(LabelSymbolH101)
        GroupBox5.Controls.Add(LabelSymbolH102)
        GroupBox5.Controls.Add(NumericUpDown8)
        GroupBox5.Controls.Add(LabelSymbolH100)
        GroupBox5.Controls.Add(NumericUpDown9)
        GroupBox5.ForeColor = Color.Blue
        GroupBox5.Location = New Point(9, 616)
        GroupBox5.Margin = New Padding(4, 5, 4, 5)
        GroupBox5.Name = "GroupBox5"
        GroupBox5.Padding = New Padding(4, 5, 4, 5)
        GroupBox5.Size = New Size(486, 142)
        GroupBox5.TabIndex = 133
        GroupBox5.TabStop = False
        GroupBox5.Text = "Υψος κειμένων"
        ' 
        ' Label53
        ' 
        Label53.ForeColor = Color.Black
        Label53.Location = New Point(24, 97)
        Label53.Margin = New Padding(4, 0, 4, 0)
        Label53.Name = "Label53"
        Label53.Size = New Size(249, 31)
        Label53.TabIndex = 157
        Label53.Text = "Ακροδεκτών"
        Label53.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label52
        ' 
        Label52.ForeColor = Color.Black
        Label52.Location = New Point(24, 57)
        Label52.Margin = New Padding(4, 0, 4, 0)
        Label52.Name = "Label52"
        Label52.Size = New Size(249, 31)
        Label52.TabIndex = 156
        Label52.Text = "Καλωδίων"
        Label52.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label51
        ' 
        Label51.ForeColor = Color.Black
        Label51.Location = New Point(24, 20)
        Label51.Margin = New Padding(4, 0, 4, 0)
        Label51.Name = "Label51"
        Label51.Size = New Size(249, 31)
        Label51.TabIndex = 155
        Label51.Text = "Ονομάτων αντικειμένων"
        Label51.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' NumericUpDown7
        ' 
        NumericUpDown7.DecimalPlaces = 2
        NumericUpDown7.Location = New Point(381, 57)
        NumericUpDown7.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown7.Name = "NumericUpDown7"
        NumericUpDown7.Size = New Size(96, 26)
        NumericUpDown7.TabIndex = 138
        NumericUpDown7.Tag = "table=Settings column=InverterDiagramSettings.CableTextHeight"
        ' 
        ' LabelSymbolH101
        ' 
        LabelSymbolH101.BackColor = SystemColors.Control
        LabelSymbolH101.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolH101.ForeColor = Color.Black
        LabelSymbolH101.Location = New Point(282, 57)
        LabelSymbolH101.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolH101.Name = "LabelSymbolH101"
        LabelSymbolH101.Size = New Size(93, 31)
        LabelSymbolH101.TabIndex = 137
        LabelSymbolH101.Text = "h2"
        LabelSymbolH101.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelSymbolH102
        ' 
        LabelSymbolH102.BackColor = SystemColors.Control
        LabelSymbolH102.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolH102.ForeColor = Color.Black
        LabelSymbolH102.Location = New Point(282, 95)
        LabelSymbolH102.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolH102.Name = "LabelSymbolH102"
        LabelSymbolH102.Size = New Size(93, 31)
        LabelSymbolH102.TabIndex = 136
        LabelSymbolH102.Text = "h3"
        LabelSymbolH102.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown8
        ' 
        NumericUpDown8.DecimalPlaces = 2
        NumericUpDown8.Location = New Point(381, 97)
        NumericUpDown8.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown8.Name = "NumericUpDown8"
        NumericUpDown8.Size = New Size(96, 26)
        NumericUpDown8.TabIndex = 135
        NumericUpDown8.Tag = "table=Settings column=InverterDiagramSettings.TerminalTextHeight"
        ' 
        ' LabelSymbolH100
        ' 
        LabelSymbolH100.BackColor = SystemColors.Control
        LabelSymbolH100.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolH100.ForeColor = Color.Black
        LabelSymbolH100.Location = New Point(282, 18)
        LabelSymbolH100.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolH100.Name = "LabelSymbolH100"
        LabelSymbolH100.Size = New Size(93, 31)
        LabelSymbolH100.TabIndex = 134
        LabelSymbolH100.Tag = ""
        LabelSymbolH100.Text = "h1"
        LabelSymbolH100.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown9
        ' 
        NumericUpDown9.DecimalPlaces = 2
        NumericUpDown9.Location = New Point(381, 20)
        NumericUpDown9.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown9.Name = "NumericUpDown9"
        NumericUpDown9.Size = New Size(96, 26)
        NumericUpDown9.TabIndex = 133
        NumericUpDown9.Tag = "table=Settings column=InverterDiagramSettings.ElementTextHeight"
        ' 
        ' LabelSymbolW1
        ' 
        LabelSymbolW1.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolW1.ForeColor = Color.Black
        LabelSymbolW1.Location = New Point(300, 42)
        LabelSymbolW1.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolW1.Name = "LabelSymbolW1"
        LabelSymbolW1.Size = New Size(93, 31)
        LabelSymbolW1.TabIndex = 127
        LabelSymbolW1.Text = "W"
        LabelSymbolW1.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown11
        ' 
        NumericUpDown11.DecimalPlaces = 2
        NumericUpDown11.Location = New Point(399, 42)
        NumericUpDown11.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown11.Name = "NumericUpDown11"
        NumericUpDown11.Size = New Size(96, 26)
        NumericUpDown11.TabIndex = 125
        NumericUpDown11.Tag = "table=Settings column=InverterDiagramSettings.ModuleWidth"
        ' 
        ' LabelSymbolH2
        ' 
        LabelSymbolH2.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolH2.ForeColor = Color.Black
        LabelSymbolH2.Location = New Point(298, 78)
        LabelSymbolH2.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolH2.Name = "LabelSymbolH2"
        LabelSymbolH2.Size = New Size(93, 31)
        LabelSymbolH2.TabIndex = 117
        LabelSymbolH2.Text = "H"
        LabelSymbolH2.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown12
        ' 
        NumericUpDown12.DecimalPlaces = 2
        NumericUpDown12.Location = New Point(399, 80)
        NumericUpDown12.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown12.Name = "NumericUpDown12"
        NumericUpDown12.Size = New Size(96, 26)
        NumericUpDown12.TabIndex = 107
        NumericUpDown12.Tag = "table=Settings column=InverterDiagramSettings.ModuleHeight"
        ' 
        ' LabelSymbolDX5
        ' 
        LabelSymbolDX5.BorderStyle = BorderStyle.Fixed3D
        LabelSymbolDX5.ForeColor = Color.Black
        LabelSymbolDX5.Location = New Point(292, 178)
        LabelSymbolDX5.Margin = New Padding(4, 0, 4, 0)
        LabelSymbolDX5.Name = "LabelSymbolDX5"
        LabelSymbolDX5.Size = New Size(90, 31)
        LabelSymbolDX5.TabIndex = 162
        LabelSymbolDX5.Text = "Δx5"
        LabelSymbolDX5.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' NumericUpDown4
        ' 
        NumericUpDown4.DecimalPlaces = 2
        NumericUpDown4.Location = New Point(391, 178)
        NumericUpDown4.Margin = New Padding(4, 5, 4, 5)
        NumericUpDown4.Name = "NumericUpDown4"
        NumericUpDown4.Size = New Size(96, 26)
        NumericUpDown4.TabIndex = 160
        NumericUpDown4.Tag = "table=Settings column=InverterDiagramSettings.DistanceDx5"
        ' 
        ' Label2
        ' 
        Label2.ForeColor = Color.Black
        Label2.Location = New Point(11, 178)
        Label2.Margin = New Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(266, 31)
        Label2.TabIndex = 161
        Label2.Text = "Αντιστροφέα - MPPT"
        Label2.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' pnlBlockDiagram
        ' 
        AutoScaleDimensions = New SizeF(9F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(FlowLayoutPanel1)
        Margin = New Padding(4, 5, 4, 5)
        Name = "pnlBlockDiagram"
        Size = New Size(907, 1036)
        cmnuVDraw.ResumeLayout(False)
        FlowLayoutPanel1.ResumeLayout(False)
        GroupBlockDiagramOptions.ResumeLayout(False)
        GroupLegend.ResumeLayout(False)
        GroupLegend.PerformLayout()
        GroupFormSize.ResumeLayout(False)
        GroupFormSize.PerformLayout()
        GroupCustomSize.ResumeLayout(False)
        CType(NumericUpDown5, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).EndInit()
        GroupAuxDistances.ResumeLayout(False)
        CType(NumericUpDown22, ComponentModel.ISupportInitialize).EndInit()
        CType(Text6, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown23, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown27, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown28, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown29, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown30, ComponentModel.ISupportInitialize).EndInit()
        GroupExtraOptions.ResumeLayout(False)
        GroupTextHeights.ResumeLayout(False)
        CType(NumericUpDown6, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown3, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).EndInit()
        GroupInverterDiagram.ResumeLayout(False)
        CType(NumericUpDown21, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown20, ComponentModel.ISupportInitialize).EndInit()
        GroupBox4.ResumeLayout(False)
        CType(NumericUpDown18, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown15, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown16, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown17, ComponentModel.ISupportInitialize).EndInit()
        GroupBox3.ResumeLayout(False)
        CType(NumericUpDown19, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown13, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown10, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown14, ComponentModel.ISupportInitialize).EndInit()
        GroupBox5.ResumeLayout(False)
        CType(NumericUpDown7, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown8, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown9, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown11, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown12, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown4, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

End Class
End Namespace
