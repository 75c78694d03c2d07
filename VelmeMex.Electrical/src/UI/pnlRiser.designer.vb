Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlRiser
    Inherits System.Windows.Forms.UserControl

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmnuVDraw = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuZoomExtends = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuZoomWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuZoomPrevious = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPan = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBlockDiagramOptions = New System.Windows.Forms.GroupBox()
        Me.GroupAuxDistances = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolW2 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolDYLevels = New System.Windows.Forms.Label()
        Me.Text4 = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.NumericUpDown13 = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumericUpDown12 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolXFirstBox = New System.Windows.Forms.Label()
        Me.NumericUpDown10 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolDx1 = New System.Windows.Forms.Label()
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolH = New System.Windows.Forms.Label()
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolBoxW = New System.Windows.Forms.Label()
        Me.NumericUpDown11 = New System.Windows.Forms.NumericUpDown()
        Me.GroupLegend = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupFormSize = New System.Windows.Forms.GroupBox()
        Me.GroupCustomSize = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolx = New System.Windows.Forms.Label()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.ComboFormSize = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupTextHeights = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolh3 = New System.Windows.Forms.Label()
        Me.LabelSymbolh2 = New System.Windows.Forms.Label()
        Me.LabelSymbolh1 = New System.Windows.Forms.Label()
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.LabelBoxHeight = New System.Windows.Forms.Label()
        Me.LabelBoxWidth = New System.Windows.Forms.Label()
        Me.LabelDXBetBoxes = New System.Windows.Forms.Label()
        Me.LabelXFirstBox = New System.Windows.Forms.Label()
        Me.LabelYFirstFloor = New System.Windows.Forms.Label()
        Me.LabelDyBoxFloor = New System.Windows.Forms.Label()
        Me.LabelDyBetFloors = New System.Windows.Forms.Label()
        Me.LabelDyBoxCable = New System.Windows.Forms.Label()
        Me.LabelDyBetCables = New System.Windows.Forms.Label()
        Me.LabelFloorName = New System.Windows.Forms.Label()
        Me.LabelPanelName = New System.Windows.Forms.Label()
        Me.LabelPropertyName = New System.Windows.Forms.Label()
        Me.LabelSymbolNo = New System.Windows.Forms.Label()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.cmnuVDraw.SuspendLayout()
        Me.GroupBlockDiagramOptions.SuspendLayout()
        Me.GroupAuxDistances.SuspendLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Text4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLegend.SuspendLayout()
        Me.GroupFormSize.SuspendLayout()
        Me.GroupCustomSize.SuspendLayout()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupTextHeights.SuspendLayout()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmnuVDraw
        '
        Me.cmnuVDraw.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnuVDraw.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuZoomExtends, Me.cmnuZoomWindow, Me.cmnuZoomIn, Me.cmnuZoomOut, Me.cmnuZoomPrevious, Me.cmnuPan})
        Me.cmnuVDraw.Name = "cmnuVDraw"
        Me.cmnuVDraw.Size = New System.Drawing.Size(345, 196)
        '
        'cmnuZoomExtends
        '
        Me.cmnuZoomExtends.Name = "cmnuZoomExtends"
        Me.cmnuZoomExtends.Size = New System.Drawing.Size(344, 32)
        Me.cmnuZoomExtends.Text = "cmnuZoomExtends"
        '
        'cmnuZoomWindow
        '
        Me.cmnuZoomWindow.Name = "cmnuZoomWindow"
        Me.cmnuZoomWindow.Size = New System.Drawing.Size(344, 32)
        Me.cmnuZoomWindow.Text = "cmnuZoomWindow"
        '
        'cmnuZoomIn
        '
        Me.cmnuZoomIn.Name = "cmnuZoomIn"
        Me.cmnuZoomIn.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.ShiftKey) _
                    Or System.Windows.Forms.Keys.Oemplus), System.Windows.Forms.Keys)
        Me.cmnuZoomIn.Size = New System.Drawing.Size(344, 32)
        Me.cmnuZoomIn.Text = "cmnuZoomIn"
        '
        'cmnuZoomOut
        '
        Me.cmnuZoomOut.Name = "cmnuZoomOut"
        Me.cmnuZoomOut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.OemMinus), System.Windows.Forms.Keys)
        Me.cmnuZoomOut.Size = New System.Drawing.Size(344, 32)
        Me.cmnuZoomOut.Text = "cmnuZoomOut"
        '
        'cmnuZoomPrevious
        '
        Me.cmnuZoomPrevious.Name = "cmnuZoomPrevious"
        Me.cmnuZoomPrevious.Size = New System.Drawing.Size(344, 32)
        Me.cmnuZoomPrevious.Text = "cmnuZoomPrevious"
        '
        'cmnuPan
        '
        Me.cmnuPan.Name = "cmnuPan"
        Me.cmnuPan.Size = New System.Drawing.Size(344, 32)
        Me.cmnuPan.Text = "cmnuPan"
        '
        'GroupBlockDiagramOptions
        '
        Me.GroupBlockDiagramOptions.Controls.Add(Me.GroupAuxDistances)
        Me.GroupBlockDiagramOptions.Controls.Add(Me.GroupLegend)
        Me.GroupBlockDiagramOptions.Controls.Add(Me.GroupFormSize)
        Me.GroupBlockDiagramOptions.Controls.Add(Me.GroupTextHeights)
        Me.GroupBlockDiagramOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBlockDiagramOptions.Location = New System.Drawing.Point(4, 0)
        Me.GroupBlockDiagramOptions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBlockDiagramOptions.Name = "GroupBlockDiagramOptions"
        Me.GroupBlockDiagramOptions.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBlockDiagramOptions.Size = New System.Drawing.Size(650, 916)
        Me.GroupBlockDiagramOptions.TabIndex = 119
        Me.GroupBlockDiagramOptions.TabStop = False
        Me.GroupBlockDiagramOptions.Text = "Παράμετροι κατακόρυφου διαγράμματος"
        '
        'GroupAuxDistances
        '
        Me.GroupAuxDistances.Controls.Add(Me.LabelDyBetCables)
        Me.GroupAuxDistances.Controls.Add(Me.LabelDyBoxCable)
        Me.GroupAuxDistances.Controls.Add(Me.LabelDyBetFloors)
        Me.GroupAuxDistances.Controls.Add(Me.LabelDyBoxFloor)
        Me.GroupAuxDistances.Controls.Add(Me.LabelYFirstFloor)
        Me.GroupAuxDistances.Controls.Add(Me.LabelXFirstBox)
        Me.GroupAuxDistances.Controls.Add(Me.LabelDXBetBoxes)
        Me.GroupAuxDistances.Controls.Add(Me.LabelBoxHeight)
        Me.GroupAuxDistances.Controls.Add(Me.LabelBoxWidth)
        Me.GroupAuxDistances.Controls.Add(Me.LabelSymbolW2)
        Me.GroupAuxDistances.Controls.Add(Me.NumericUpDown4)
        Me.GroupAuxDistances.Controls.Add(Me.LabelSymbolDYLevels)
        Me.GroupAuxDistances.Controls.Add(Me.Text4)
        Me.GroupAuxDistances.Controls.Add(Me.Label13)
        Me.GroupAuxDistances.Controls.Add(Me.NumericUpDown7)
        Me.GroupAuxDistances.Controls.Add(Me.Label11)
        Me.GroupAuxDistances.Controls.Add(Me.NumericUpDown13)
        Me.GroupAuxDistances.Controls.Add(Me.Label9)
        Me.GroupAuxDistances.Controls.Add(Me.NumericUpDown12)
        Me.GroupAuxDistances.Controls.Add(Me.LabelSymbolXFirstBox)
        Me.GroupAuxDistances.Controls.Add(Me.NumericUpDown10)
        Me.GroupAuxDistances.Controls.Add(Me.LabelSymbolDx1)
        Me.GroupAuxDistances.Controls.Add(Me.NumericUpDown9)
        Me.GroupAuxDistances.Controls.Add(Me.LabelSymbolH)
        Me.GroupAuxDistances.Controls.Add(Me.NumericUpDown8)
        Me.GroupAuxDistances.Controls.Add(Me.LabelSymbolBoxW)
        Me.GroupAuxDistances.Controls.Add(Me.NumericUpDown11)
        Me.GroupAuxDistances.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupAuxDistances.Location = New System.Drawing.Point(16, 284)
        Me.GroupAuxDistances.Name = "GroupAuxDistances"
        Me.GroupAuxDistances.Size = New System.Drawing.Size(524, 358)
        Me.GroupAuxDistances.TabIndex = 137
        Me.GroupAuxDistances.TabStop = False
        Me.GroupAuxDistances.Text = "Βοηθητικές απόστάσεις"
        '
        'LabelSymbolW2
        '
        Me.LabelSymbolW2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolW2.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolW2.Location = New System.Drawing.Point(306, 170)
        Me.LabelSymbolW2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolW2.Name = "LabelSymbolW2"
        Me.LabelSymbolW2.Size = New System.Drawing.Size(104, 31)
        Me.LabelSymbolW2.TabIndex = 176
        Me.LabelSymbolW2.Text = "y_first"
        Me.LabelSymbolW2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.DecimalPlaces = 2
        Me.NumericUpDown4.Location = New System.Drawing.Point(418, 172)
        Me.NumericUpDown4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown4.TabIndex = 175
        Me.NumericUpDown4.Tag = "table=Settings column=Y_First_Level"
        '
        'LabelSymbolDYLevels
        '
        Me.LabelSymbolDYLevels.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolDYLevels.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolDYLevels.Location = New System.Drawing.Point(306, 206)
        Me.LabelSymbolDYLevels.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolDYLevels.Name = "LabelSymbolDYLevels"
        Me.LabelSymbolDYLevels.Size = New System.Drawing.Size(103, 31)
        Me.LabelSymbolDYLevels.TabIndex = 173
        Me.LabelSymbolDYLevels.Text = "dy0"
        Me.LabelSymbolDYLevels.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Text4
        '
        Me.Text4.DecimalPlaces = 2
        Me.Text4.Location = New System.Drawing.Point(417, 208)
        Me.Text4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(96, 26)
        Me.Text4.TabIndex = 172
        Me.Text4.Tag = "table=Settings column=DY_Bet_Level"
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(305, 278)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(105, 31)
        Me.Label13.TabIndex = 170
        Me.Label13.Text = "dy2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown7
        '
        Me.NumericUpDown7.DecimalPlaces = 2
        Me.NumericUpDown7.Location = New System.Drawing.Point(418, 280)
        Me.NumericUpDown7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown7.TabIndex = 169
        Me.NumericUpDown7.Tag = "table=Settings column=dy_boxTop_cable"
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(304, 242)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(105, 31)
        Me.Label11.TabIndex = 167
        Me.Label11.Text = "dy1"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown13
        '
        Me.NumericUpDown13.DecimalPlaces = 2
        Me.NumericUpDown13.Location = New System.Drawing.Point(417, 244)
        Me.NumericUpDown13.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown13.Name = "NumericUpDown13"
        Me.NumericUpDown13.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown13.TabIndex = 166
        Me.NumericUpDown13.Tag = "table=Settings column=dy_floor_boxTop"
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(304, 314)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(105, 31)
        Me.Label9.TabIndex = 164
        Me.Label9.Text = "dy3"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown12
        '
        Me.NumericUpDown12.DecimalPlaces = 2
        Me.NumericUpDown12.Location = New System.Drawing.Point(417, 316)
        Me.NumericUpDown12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown12.Name = "NumericUpDown12"
        Me.NumericUpDown12.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown12.TabIndex = 163
        Me.NumericUpDown12.Tag = "table=Settings column=dy_bet_cables"
        '
        'LabelSymbolXFirstBox
        '
        Me.LabelSymbolXFirstBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolXFirstBox.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolXFirstBox.Location = New System.Drawing.Point(304, 134)
        Me.LabelSymbolXFirstBox.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolXFirstBox.Name = "LabelSymbolXFirstBox"
        Me.LabelSymbolXFirstBox.Size = New System.Drawing.Size(105, 31)
        Me.LabelSymbolXFirstBox.TabIndex = 161
        Me.LabelSymbolXFirstBox.Text = "x_start"
        Me.LabelSymbolXFirstBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown10
        '
        Me.NumericUpDown10.DecimalPlaces = 2
        Me.NumericUpDown10.Location = New System.Drawing.Point(417, 136)
        Me.NumericUpDown10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown10.Name = "NumericUpDown10"
        Me.NumericUpDown10.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown10.TabIndex = 160
        Me.NumericUpDown10.Tag = "table=Settings column=x_First_Box"
        '
        'LabelSymbolDx1
        '
        Me.LabelSymbolDx1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolDx1.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolDx1.Location = New System.Drawing.Point(304, 98)
        Me.LabelSymbolDx1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolDx1.Name = "LabelSymbolDx1"
        Me.LabelSymbolDx1.Size = New System.Drawing.Size(105, 31)
        Me.LabelSymbolDx1.TabIndex = 158
        Me.LabelSymbolDx1.Text = "dx1"
        Me.LabelSymbolDx1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown9
        '
        Me.NumericUpDown9.DecimalPlaces = 2
        Me.NumericUpDown9.Location = New System.Drawing.Point(417, 100)
        Me.NumericUpDown9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown9.TabIndex = 157
        Me.NumericUpDown9.Tag = "table=Settings column=HorizontalMargin"
        '
        'LabelSymbolH
        '
        Me.LabelSymbolH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolH.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolH.Location = New System.Drawing.Point(304, 62)
        Me.LabelSymbolH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolH.Name = "LabelSymbolH"
        Me.LabelSymbolH.Size = New System.Drawing.Size(105, 31)
        Me.LabelSymbolH.TabIndex = 155
        Me.LabelSymbolH.Text = "H"
        Me.LabelSymbolH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown8
        '
        Me.NumericUpDown8.DecimalPlaces = 2
        Me.NumericUpDown8.Location = New System.Drawing.Point(417, 64)
        Me.NumericUpDown8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown8.TabIndex = 154
        Me.NumericUpDown8.Tag = "table=Settings column=BoxHeight"
        '
        'LabelSymbolBoxW
        '
        Me.LabelSymbolBoxW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolBoxW.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolBoxW.Location = New System.Drawing.Point(304, 26)
        Me.LabelSymbolBoxW.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolBoxW.Name = "LabelSymbolBoxW"
        Me.LabelSymbolBoxW.Size = New System.Drawing.Size(105, 31)
        Me.LabelSymbolBoxW.TabIndex = 152
        Me.LabelSymbolBoxW.Text = "W"
        Me.LabelSymbolBoxW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown11
        '
        Me.NumericUpDown11.DecimalPlaces = 2
        Me.NumericUpDown11.Location = New System.Drawing.Point(417, 28)
        Me.NumericUpDown11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown11.Name = "NumericUpDown11"
        Me.NumericUpDown11.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown11.TabIndex = 151
        Me.NumericUpDown11.Tag = "table=Settings column=BoxWidth"
        '
        'GroupLegend
        '
        Me.GroupLegend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupLegend.Controls.Add(Me.LabelSymbolNo)
        Me.GroupLegend.Controls.Add(Me.LabelTitle)
        Me.GroupLegend.Controls.Add(Me.TextBox2)
        Me.GroupLegend.Controls.Add(Me.TextBox1)
        Me.GroupLegend.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupLegend.Location = New System.Drawing.Point(16, 168)
        Me.GroupLegend.Name = "GroupLegend"
        Me.GroupLegend.Size = New System.Drawing.Size(593, 101)
        Me.GroupLegend.TabIndex = 136
        Me.GroupLegend.TabStop = False
        Me.GroupLegend.Text = "Υπόμνημα σχεδίου"
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Location = New System.Drawing.Point(83, 65)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(504, 26)
        Me.TextBox2.TabIndex = 144
        Me.TextBox2.Tag = "table=Settings column=DrawingNo"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(83, 27)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(504, 26)
        Me.TextBox1.TabIndex = 142
        Me.TextBox1.Tag = "table=Settings column=Title"
        '
        'GroupFormSize
        '
        Me.GroupFormSize.Controls.Add(Me.GroupCustomSize)
        Me.GroupFormSize.Controls.Add(Me.ComboFormSize)
        Me.GroupFormSize.Controls.Add(Me.CheckBox1)
        Me.GroupFormSize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupFormSize.Location = New System.Drawing.Point(16, 33)
        Me.GroupFormSize.Name = "GroupFormSize"
        Me.GroupFormSize.Size = New System.Drawing.Size(545, 129)
        Me.GroupFormSize.TabIndex = 134
        Me.GroupFormSize.TabStop = False
        Me.GroupFormSize.Text = "Μέγεθος χαρτιού"
        '
        'GroupCustomSize
        '
        Me.GroupCustomSize.Controls.Add(Me.LabelSymbolx)
        Me.GroupCustomSize.Controls.Add(Me.NumericUpDown5)
        Me.GroupCustomSize.Controls.Add(Me.NumericUpDown1)
        Me.GroupCustomSize.Location = New System.Drawing.Point(12, 61)
        Me.GroupCustomSize.Name = "GroupCustomSize"
        Me.GroupCustomSize.Size = New System.Drawing.Size(274, 59)
        Me.GroupCustomSize.TabIndex = 147
        Me.GroupCustomSize.TabStop = False
        Me.GroupCustomSize.Text = "Πλάτος x Ύψος χαρτιού"
        '
        'LabelSymbolx
        '
        Me.LabelSymbolx.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolx.Location = New System.Drawing.Point(103, 23)
        Me.LabelSymbolx.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolx.Name = "LabelSymbolx"
        Me.LabelSymbolx.Size = New System.Drawing.Size(23, 31)
        Me.LabelSymbolx.TabIndex = 155
        Me.LabelSymbolx.Text = "x"
        Me.LabelSymbolx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.DecimalPlaces = 2
        Me.NumericUpDown5.Location = New System.Drawing.Point(135, 25)
        Me.NumericUpDown5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown5.TabIndex = 149
        Me.NumericUpDown5.Tag = "table=Settings column=PageHeight"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.DecimalPlaces = 2
        Me.NumericUpDown1.Location = New System.Drawing.Point(7, 25)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown1.TabIndex = 148
        Me.NumericUpDown1.Tag = "table=Settings column=PageWidth"
        '
        'ComboFormSize
        '
        Me.ComboFormSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFormSize.FormattingEnabled = True
        Me.ComboFormSize.Location = New System.Drawing.Point(12, 22)
        Me.ComboFormSize.Name = "ComboFormSize"
        Me.ComboFormSize.Size = New System.Drawing.Size(527, 28)
        Me.ComboFormSize.TabIndex = 143
        Me.ComboFormSize.Tag = "table=Settings column=PageSize"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.ForeColor = System.Drawing.Color.Black
        Me.CheckBox1.Location = New System.Drawing.Point(333, 72)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(139, 24)
        Me.CheckBox1.TabIndex = 142
        Me.CheckBox1.Tag = "table=Settings column=AddPageBorder"
        Me.CheckBox1.Text = "Δείξε το χαρτί"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupTextHeights
        '
        Me.GroupTextHeights.Controls.Add(Me.LabelPropertyName)
        Me.GroupTextHeights.Controls.Add(Me.LabelPanelName)
        Me.GroupTextHeights.Controls.Add(Me.LabelFloorName)
        Me.GroupTextHeights.Controls.Add(Me.LabelSymbolh3)
        Me.GroupTextHeights.Controls.Add(Me.LabelSymbolh2)
        Me.GroupTextHeights.Controls.Add(Me.LabelSymbolh1)
        Me.GroupTextHeights.Controls.Add(Me.NumericUpDown6)
        Me.GroupTextHeights.Controls.Add(Me.NumericUpDown3)
        Me.GroupTextHeights.Controls.Add(Me.NumericUpDown2)
        Me.GroupTextHeights.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupTextHeights.Location = New System.Drawing.Point(19, 650)
        Me.GroupTextHeights.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupTextHeights.Name = "GroupTextHeights"
        Me.GroupTextHeights.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupTextHeights.Size = New System.Drawing.Size(521, 133)
        Me.GroupTextHeights.TabIndex = 133
        Me.GroupTextHeights.TabStop = False
        Me.GroupTextHeights.Text = "Υψος κειμένων"
        '
        'LabelSymbolh3
        '
        Me.LabelSymbolh3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolh3.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolh3.Location = New System.Drawing.Point(301, 95)
        Me.LabelSymbolh3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolh3.Name = "LabelSymbolh3"
        Me.LabelSymbolh3.Size = New System.Drawing.Size(105, 31)
        Me.LabelSymbolh3.TabIndex = 161
        Me.LabelSymbolh3.Text = "h3"
        Me.LabelSymbolh3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbolh2
        '
        Me.LabelSymbolh2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolh2.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolh2.Location = New System.Drawing.Point(301, 60)
        Me.LabelSymbolh2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolh2.Name = "LabelSymbolh2"
        Me.LabelSymbolh2.Size = New System.Drawing.Size(105, 31)
        Me.LabelSymbolh2.TabIndex = 160
        Me.LabelSymbolh2.Text = "h2"
        Me.LabelSymbolh2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbolh1
        '
        Me.LabelSymbolh1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolh1.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolh1.Location = New System.Drawing.Point(301, 24)
        Me.LabelSymbolh1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolh1.Name = "LabelSymbolh1"
        Me.LabelSymbolh1.Size = New System.Drawing.Size(105, 31)
        Me.LabelSymbolh1.TabIndex = 159
        Me.LabelSymbolh1.Text = "h1"
        Me.LabelSymbolh1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown6
        '
        Me.NumericUpDown6.DecimalPlaces = 2
        Me.NumericUpDown6.Location = New System.Drawing.Point(412, 97)
        Me.NumericUpDown6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown6.TabIndex = 138
        Me.NumericUpDown6.Tag = "table=Settings column=DevicePropertiesTextHeight"
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.DecimalPlaces = 2
        Me.NumericUpDown3.Location = New System.Drawing.Point(413, 62)
        Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown3.TabIndex = 135
        Me.NumericUpDown3.Tag = "table=Settings column=DeviceNameTextHeight"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.DecimalPlaces = 2
        Me.NumericUpDown2.Location = New System.Drawing.Point(412, 26)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(96, 26)
        Me.NumericUpDown2.TabIndex = 133
        Me.NumericUpDown2.Tag = "table=Settings column=LevelNameTextHeight"
        '
        'LabelBoxHeight
        '
        Me.LabelBoxHeight.ForeColor = System.Drawing.Color.Black
        Me.LabelBoxHeight.Location = New System.Drawing.Point(10, 60)
        Me.LabelBoxHeight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBoxHeight.Name = "LabelBoxHeight"
        Me.LabelBoxHeight.Size = New System.Drawing.Size(286, 31)
        Me.LabelBoxHeight.TabIndex = 182
        Me.LabelBoxHeight.Text = "Υψος κουτιού"
        Me.LabelBoxHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelBoxWidth
        '
        Me.LabelBoxWidth.ForeColor = System.Drawing.Color.Black
        Me.LabelBoxWidth.Location = New System.Drawing.Point(10, 25)
        Me.LabelBoxWidth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBoxWidth.Name = "LabelBoxWidth"
        Me.LabelBoxWidth.Size = New System.Drawing.Size(286, 31)
        Me.LabelBoxWidth.TabIndex = 181
        Me.LabelBoxWidth.Text = "Πλάτος κουτιού"
        Me.LabelBoxWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDXBetBoxes
        '
        Me.LabelDXBetBoxes.ForeColor = System.Drawing.Color.Black
        Me.LabelDXBetBoxes.Location = New System.Drawing.Point(10, 100)
        Me.LabelDXBetBoxes.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDXBetBoxes.Name = "LabelDXBetBoxes"
        Me.LabelDXBetBoxes.Size = New System.Drawing.Size(286, 31)
        Me.LabelDXBetBoxes.TabIndex = 183
        Me.LabelDXBetBoxes.Text = "Dx μεταξύ κουτιών"
        Me.LabelDXBetBoxes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelXFirstBox
        '
        Me.LabelXFirstBox.ForeColor = System.Drawing.Color.Black
        Me.LabelXFirstBox.Location = New System.Drawing.Point(10, 134)
        Me.LabelXFirstBox.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelXFirstBox.Name = "LabelXFirstBox"
        Me.LabelXFirstBox.Size = New System.Drawing.Size(286, 31)
        Me.LabelXFirstBox.TabIndex = 184
        Me.LabelXFirstBox.Text = "x πρώτου κουτιού"
        Me.LabelXFirstBox.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelYFirstFloor
        '
        Me.LabelYFirstFloor.ForeColor = System.Drawing.Color.Black
        Me.LabelYFirstFloor.Location = New System.Drawing.Point(10, 172)
        Me.LabelYFirstFloor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelYFirstFloor.Name = "LabelYFirstFloor"
        Me.LabelYFirstFloor.Size = New System.Drawing.Size(286, 31)
        Me.LabelYFirstFloor.TabIndex = 185
        Me.LabelYFirstFloor.Text = "y γραμμής πρώτου ορόφου"
        Me.LabelYFirstFloor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDyBoxFloor
        '
        Me.LabelDyBoxFloor.ForeColor = System.Drawing.Color.Black
        Me.LabelDyBoxFloor.Location = New System.Drawing.Point(10, 241)
        Me.LabelDyBoxFloor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDyBoxFloor.Name = "LabelDyBoxFloor"
        Me.LabelDyBoxFloor.Size = New System.Drawing.Size(286, 31)
        Me.LabelDyBoxFloor.TabIndex = 186
        Me.LabelDyBoxFloor.Text = "Dy κορυφής κουτιού-ορόφου"
        Me.LabelDyBoxFloor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDyBetFloors
        '
        Me.LabelDyBetFloors.ForeColor = System.Drawing.Color.Black
        Me.LabelDyBetFloors.Location = New System.Drawing.Point(10, 205)
        Me.LabelDyBetFloors.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDyBetFloors.Name = "LabelDyBetFloors"
        Me.LabelDyBetFloors.Size = New System.Drawing.Size(286, 31)
        Me.LabelDyBetFloors.TabIndex = 187
        Me.LabelDyBetFloors.Text = "Δy γραμμών ορόφων"
        Me.LabelDyBetFloors.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDyBoxCable
        '
        Me.LabelDyBoxCable.ForeColor = System.Drawing.Color.Black
        Me.LabelDyBoxCable.Location = New System.Drawing.Point(10, 278)
        Me.LabelDyBoxCable.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDyBoxCable.Name = "LabelDyBoxCable"
        Me.LabelDyBoxCable.Size = New System.Drawing.Size(286, 31)
        Me.LabelDyBoxCable.TabIndex = 188
        Me.LabelDyBoxCable.Text = "Dy κορυφής κουτιού-καλωδίου"
        Me.LabelDyBoxCable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDyBetCables
        '
        Me.LabelDyBetCables.ForeColor = System.Drawing.Color.Black
        Me.LabelDyBetCables.Location = New System.Drawing.Point(10, 311)
        Me.LabelDyBetCables.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDyBetCables.Name = "LabelDyBetCables"
        Me.LabelDyBetCables.Size = New System.Drawing.Size(286, 31)
        Me.LabelDyBetCables.TabIndex = 189
        Me.LabelDyBetCables.Text = "Dy μεταξύ καλωδίων"
        Me.LabelDyBetCables.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFloorName
        '
        Me.LabelFloorName.ForeColor = System.Drawing.Color.Black
        Me.LabelFloorName.Location = New System.Drawing.Point(8, 24)
        Me.LabelFloorName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFloorName.Name = "LabelFloorName"
        Me.LabelFloorName.Size = New System.Drawing.Size(286, 31)
        Me.LabelFloorName.TabIndex = 182
        Me.LabelFloorName.Text = "Όνομα ορόφου"
        Me.LabelFloorName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelPanelName
        '
        Me.LabelPanelName.ForeColor = System.Drawing.Color.Black
        Me.LabelPanelName.Location = New System.Drawing.Point(8, 60)
        Me.LabelPanelName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPanelName.Name = "LabelPanelName"
        Me.LabelPanelName.Size = New System.Drawing.Size(286, 31)
        Me.LabelPanelName.TabIndex = 183
        Me.LabelPanelName.Text = "Όνομα πίνακα"
        Me.LabelPanelName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelPropertyName
        '
        Me.LabelPropertyName.ForeColor = System.Drawing.Color.Black
        Me.LabelPropertyName.Location = New System.Drawing.Point(8, 95)
        Me.LabelPropertyName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPropertyName.Name = "LabelPropertyName"
        Me.LabelPropertyName.Size = New System.Drawing.Size(286, 31)
        Me.LabelPropertyName.TabIndex = 184
        Me.LabelPropertyName.Text = "Όνομα ιδιότητας"
        Me.LabelPropertyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSymbolNo
        '
        Me.LabelSymbolNo.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolNo.Location = New System.Drawing.Point(19, 59)
        Me.LabelSymbolNo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolNo.Name = "LabelSymbolNo"
        Me.LabelSymbolNo.Size = New System.Drawing.Size(40, 31)
        Me.LabelSymbolNo.TabIndex = 183
        Me.LabelSymbolNo.Text = "No"
        Me.LabelSymbolNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTitle
        '
        Me.LabelTitle.ForeColor = System.Drawing.Color.Black
        Me.LabelTitle.Location = New System.Drawing.Point(15, 22)
        Me.LabelTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(66, 31)
        Me.LabelTitle.TabIndex = 182
        Me.LabelTitle.Text = "Τίτλος"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlRiser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupBlockDiagramOptions)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlRiser"
        Me.Size = New System.Drawing.Size(707, 876)
        Me.cmnuVDraw.ResumeLayout(False)
        Me.GroupBlockDiagramOptions.ResumeLayout(False)
        Me.GroupAuxDistances.ResumeLayout(False)
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Text4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLegend.ResumeLayout(False)
        Me.GroupLegend.PerformLayout()
        Me.GroupFormSize.ResumeLayout(False)
        Me.GroupFormSize.PerformLayout()
        Me.GroupCustomSize.ResumeLayout(False)
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupTextHeights.ResumeLayout(False)
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmnuVDraw As ContextMenuStrip
    Friend WithEvents cmnuZoomExtends As ToolStripMenuItem
    Friend WithEvents cmnuZoomWindow As ToolStripMenuItem
    Friend WithEvents cmnuZoomIn As ToolStripMenuItem
    Friend WithEvents cmnuZoomOut As ToolStripMenuItem
    Friend WithEvents cmnuZoomPrevious As ToolStripMenuItem
    Friend WithEvents cmnuPan As ToolStripMenuItem
    Friend WithEvents GroupBlockDiagramOptions As GroupBox
    Friend WithEvents GroupFormSize As GroupBox
    Friend WithEvents ComboFormSize As ComboBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents GroupTextHeights As GroupBox
    Friend WithEvents NumericUpDown6 As NumericUpDown
    Friend WithEvents NumericUpDown3 As NumericUpDown
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents GroupLegend As GroupBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents GroupAuxDistances As GroupBox
    Friend WithEvents LabelSymbolXFirstBox As Label
    Friend WithEvents NumericUpDown10 As NumericUpDown
    Friend WithEvents LabelSymbolDx1 As Label
    Friend WithEvents NumericUpDown9 As NumericUpDown
    Friend WithEvents LabelSymbolH As Label
    Friend WithEvents NumericUpDown8 As NumericUpDown
    Friend WithEvents LabelSymbolBoxW As Label
    Friend WithEvents NumericUpDown11 As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents NumericUpDown12 As NumericUpDown
    Friend WithEvents Label11 As Label
    Friend WithEvents NumericUpDown13 As NumericUpDown
    Friend WithEvents Label13 As Label
    Friend WithEvents NumericUpDown7 As NumericUpDown
    Friend WithEvents LabelSymbolDYLevels As Label
    Friend WithEvents Text4 As NumericUpDown
    Friend WithEvents LabelSymbolW2 As Label
    Friend WithEvents NumericUpDown4 As NumericUpDown
    Friend WithEvents LabelSymbolh3 As Label
    Friend WithEvents LabelSymbolh2 As Label
    Friend WithEvents LabelSymbolh1 As Label
    Friend WithEvents GroupCustomSize As GroupBox
    Friend WithEvents NumericUpDown5 As NumericUpDown
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents LabelSymbolx As Label
    Friend WithEvents LabelBoxHeight As Label
    Friend WithEvents LabelBoxWidth As Label
    Friend WithEvents LabelYFirstFloor As Label
    Friend WithEvents LabelXFirstBox As Label
    Friend WithEvents LabelDXBetBoxes As Label
    Friend WithEvents LabelDyBetCables As Label
    Friend WithEvents LabelDyBoxCable As Label
    Friend WithEvents LabelDyBetFloors As Label
    Friend WithEvents LabelDyBoxFloor As Label
    Friend WithEvents LabelPropertyName As Label
    Friend WithEvents LabelPanelName As Label
    Friend WithEvents LabelFloorName As Label
    Friend WithEvents LabelSymbolNo As Label
    Friend WithEvents LabelTitle As Label
End Class
End Namespace
