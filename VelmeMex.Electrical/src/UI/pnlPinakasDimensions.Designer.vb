Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlPinakasDimensions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmnuVDraw = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuZoomExtends = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuZoomWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuZoomPrevious = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPan = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckDimension = New System.Windows.Forms.CheckBox()
        Me.GroupWallMountCabinet = New System.Windows.Forms.GroupBox()
        Me.CheckDRAW_LEGEND_FLAG = New System.Windows.Forms.CheckBox()
        Me.CheckDRAW_MATERIAL_TERMINALS_FLAG = New System.Windows.Forms.CheckBox()
        Me.GroupDimensions = New System.Windows.Forms.GroupBox()
        Me.LabelCalcHeight = New System.Windows.Forms.Label()
        Me.Texth2 = New System.Windows.Forms.NumericUpDown()
        Me.labelsymbol_h2 = New System.Windows.Forms.Label()
        Me.Texth1 = New System.Windows.Forms.NumericUpDown()
        Me.labelsymbol_h1 = New System.Windows.Forms.Label()
        Me.LabelCalcWidth = New System.Windows.Forms.Label()
        Me.Textw2 = New System.Windows.Forms.NumericUpDown()
        Me.labelsymbol_w2 = New System.Windows.Forms.Label()
        Me.Textw1 = New System.Windows.Forms.NumericUpDown()
        Me.labelsymbol_w1 = New System.Windows.Forms.Label()
        Me.GroupBaseData = New System.Windows.Forms.GroupBox()
        Me.CbMaterialsDirection = New System.Windows.Forms.ComboBox()
        Me.LabelMaterialDirection = New System.Windows.Forms.Label()
        Me.CbRowClearance = New System.Windows.Forms.ComboBox()
        Me.LabelRowClearance = New System.Windows.Forms.Label()
        Me.Label_MW_TOTAL = New System.Windows.Forms.Label()
        Me.PictureCableImage = New System.Windows.Forms.PictureBox()
        Me.TextMW_PER_ROW = New System.Windows.Forms.NumericUpDown()
        Me.LabelMWPerRow = New System.Windows.Forms.Label()
        Me.TextROWS = New System.Windows.Forms.NumericUpDown()
        Me.TextCOLUMNS = New System.Windows.Forms.NumericUpDown()
        Me.LabelRows = New System.Windows.Forms.Label()
        Me.LabelColumns = New System.Windows.Forms.Label()
        Me.pnlLowVoltage = New System.Windows.Forms.Panel()
        Me.CbCabinetType = New System.Windows.Forms.ComboBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupFloorMountCabinet = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.labelUnit_mm3 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.LabelDepth = New System.Windows.Forms.Label()
        Me.labelUnit_mm2 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.LabelWidth = New System.Windows.Forms.Label()
        Me.labelUnit_mm1 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.pnlMediumVoltage = New System.Windows.Forms.Panel()
        Me.LabelNoMVDimension = New System.Windows.Forms.Label()
        Me.cmnuVDraw.SuspendLayout()
        Me.GroupWallMountCabinet.SuspendLayout()
        Me.GroupDimensions.SuspendLayout()
        CType(Me.Texth2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Texth1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Textw2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Textw1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBaseData.SuspendLayout()
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextMW_PER_ROW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextROWS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextCOLUMNS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLowVoltage.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupFloorMountCabinet.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMediumVoltage.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmnuVDraw
        '
        Me.cmnuVDraw.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuZoomExtends, Me.cmnuZoomWindow, Me.cmnuZoomIn, Me.cmnuZoomOut, Me.cmnuZoomPrevious, Me.cmnuPan})
        Me.cmnuVDraw.Name = "cmnuVDraw"
        Me.cmnuVDraw.Size = New System.Drawing.Size(251, 136)
        '
        'cmnuZoomExtends
        '
        Me.cmnuZoomExtends.Name = "cmnuZoomExtends"
        Me.cmnuZoomExtends.Size = New System.Drawing.Size(250, 22)
        Me.cmnuZoomExtends.Text = "cmnuZoomExtends"
        '
        'cmnuZoomWindow
        '
        Me.cmnuZoomWindow.Name = "cmnuZoomWindow"
        Me.cmnuZoomWindow.Size = New System.Drawing.Size(250, 22)
        Me.cmnuZoomWindow.Text = "cmnuZoomWindow"
        '
        'cmnuZoomIn
        '
        Me.cmnuZoomIn.Name = "cmnuZoomIn"
        Me.cmnuZoomIn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Oemplus), System.Windows.Forms.Keys)
        Me.cmnuZoomIn.Size = New System.Drawing.Size(250, 22)
        Me.cmnuZoomIn.Text = "cmnuZoomIn"
        '
        'cmnuZoomOut
        '
        Me.cmnuZoomOut.Name = "cmnuZoomOut"
        Me.cmnuZoomOut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.OemMinus), System.Windows.Forms.Keys)
        Me.cmnuZoomOut.Size = New System.Drawing.Size(250, 22)
        Me.cmnuZoomOut.Text = "cmnuZoomOut"
        '
        'cmnuZoomPrevious
        '
        Me.cmnuZoomPrevious.Name = "cmnuZoomPrevious"
        Me.cmnuZoomPrevious.Size = New System.Drawing.Size(250, 22)
        Me.cmnuZoomPrevious.Text = "cmnuZoomPrevious"
        '
        'cmnuPan
        '
        Me.cmnuPan.Name = "cmnuPan"
        Me.cmnuPan.Size = New System.Drawing.Size(250, 22)
        Me.cmnuPan.Text = "cmnuPan"
        '
        'CheckDimension
        '
        Me.CheckDimension.ForeColor = System.Drawing.Color.Black
        Me.CheckDimension.Location = New System.Drawing.Point(5, 8)
        Me.CheckDimension.Name = "CheckDimension"
        Me.CheckDimension.Size = New System.Drawing.Size(283, 24)
        Me.CheckDimension.TabIndex = 117
        Me.CheckDimension.Tag = "table=Pinakes column=HasDimensions"
        Me.CheckDimension.Text = "Διαστασιολόγηση πίνακα"
        Me.CheckDimension.UseVisualStyleBackColor = True
        '
        'GroupWallMountCabinet
        '
        Me.GroupWallMountCabinet.Controls.Add(Me.CheckDRAW_LEGEND_FLAG)
        Me.GroupWallMountCabinet.Controls.Add(Me.CheckDRAW_MATERIAL_TERMINALS_FLAG)
        Me.GroupWallMountCabinet.Controls.Add(Me.GroupDimensions)
        Me.GroupWallMountCabinet.Controls.Add(Me.GroupBaseData)
        Me.GroupWallMountCabinet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupWallMountCabinet.Location = New System.Drawing.Point(3, 3)
        Me.GroupWallMountCabinet.Name = "GroupWallMountCabinet"
        Me.GroupWallMountCabinet.Size = New System.Drawing.Size(337, 459)
        Me.GroupWallMountCabinet.TabIndex = 122
        Me.GroupWallMountCabinet.TabStop = False
        Me.GroupWallMountCabinet.Text = "Χωνευτά ή επίτοιχα ερμάρια για ραγοϋλικό"
        '
        'CheckDRAW_LEGEND_FLAG
        '
        Me.CheckDRAW_LEGEND_FLAG.ForeColor = System.Drawing.Color.Black
        Me.CheckDRAW_LEGEND_FLAG.Location = New System.Drawing.Point(20, 433)
        Me.CheckDRAW_LEGEND_FLAG.Name = "CheckDRAW_LEGEND_FLAG"
        Me.CheckDRAW_LEGEND_FLAG.Size = New System.Drawing.Size(196, 24)
        Me.CheckDRAW_LEGEND_FLAG.TabIndex = 118
        Me.CheckDRAW_LEGEND_FLAG.Tag = "table=Pinakes column=Dimensions.PrintSettings.LegendVisible"
        Me.CheckDRAW_LEGEND_FLAG.Text = "Πίνακας με φορτία"
        Me.CheckDRAW_LEGEND_FLAG.UseVisualStyleBackColor = True
        '
        'CheckDRAW_MATERIAL_TERMINALS_FLAG
        '
        Me.CheckDRAW_MATERIAL_TERMINALS_FLAG.ForeColor = System.Drawing.Color.Black
        Me.CheckDRAW_MATERIAL_TERMINALS_FLAG.Location = New System.Drawing.Point(21, 403)
        Me.CheckDRAW_MATERIAL_TERMINALS_FLAG.Name = "CheckDRAW_MATERIAL_TERMINALS_FLAG"
        Me.CheckDRAW_MATERIAL_TERMINALS_FLAG.Size = New System.Drawing.Size(151, 24)
        Me.CheckDRAW_MATERIAL_TERMINALS_FLAG.TabIndex = 117
        Me.CheckDRAW_MATERIAL_TERMINALS_FLAG.Tag = "table=Pinakes column=Dimensions.DrawMaterialTerminals"
        Me.CheckDRAW_MATERIAL_TERMINALS_FLAG.Text = "με ακροδέκτες"
        Me.CheckDRAW_MATERIAL_TERMINALS_FLAG.UseVisualStyleBackColor = True
        '
        'GroupDimensions
        '
        Me.GroupDimensions.BackColor = System.Drawing.Color.Transparent
        Me.GroupDimensions.Controls.Add(Me.LabelCalcHeight)
        Me.GroupDimensions.Controls.Add(Me.Texth2)
        Me.GroupDimensions.Controls.Add(Me.labelsymbol_h2)
        Me.GroupDimensions.Controls.Add(Me.Texth1)
        Me.GroupDimensions.Controls.Add(Me.labelsymbol_h1)
        Me.GroupDimensions.Controls.Add(Me.LabelCalcWidth)
        Me.GroupDimensions.Controls.Add(Me.Textw2)
        Me.GroupDimensions.Controls.Add(Me.labelsymbol_w2)
        Me.GroupDimensions.Controls.Add(Me.Textw1)
        Me.GroupDimensions.Controls.Add(Me.labelsymbol_w1)
        Me.GroupDimensions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupDimensions.Location = New System.Drawing.Point(11, 255)
        Me.GroupDimensions.Name = "GroupDimensions"
        Me.GroupDimensions.Size = New System.Drawing.Size(315, 142)
        Me.GroupDimensions.TabIndex = 120
        Me.GroupDimensions.TabStop = False
        Me.GroupDimensions.Text = "Διαστάσεις πίνακα  σε mm"
        '
        'LabelCalcHeight
        '
        Me.LabelCalcHeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelCalcHeight.ForeColor = System.Drawing.Color.Black
        Me.LabelCalcHeight.Location = New System.Drawing.Point(6, 113)
        Me.LabelCalcHeight.Name = "LabelCalcHeight"
        Me.LabelCalcHeight.Size = New System.Drawing.Size(301, 26)
        Me.LabelCalcHeight.TabIndex = 115
        Me.LabelCalcHeight.Tag = ""
        Me.LabelCalcHeight.Text = "HEIGHT"
        Me.LabelCalcHeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Texth2
        '
        Me.Texth2.Location = New System.Drawing.Point(165, 50)
        Me.Texth2.Name = "Texth2"
        Me.Texth2.Size = New System.Drawing.Size(53, 20)
        Me.Texth2.TabIndex = 113
        Me.Texth2.Tag = "table=Pinakes column=Dimensions.H2"
        '
        'labelsymbol_h2
        '
        Me.labelsymbol_h2.ForeColor = System.Drawing.Color.Black
        Me.labelsymbol_h2.Location = New System.Drawing.Point(128, 52)
        Me.labelsymbol_h2.Name = "labelsymbol_h2"
        Me.labelsymbol_h2.Size = New System.Drawing.Size(31, 20)
        Me.labelsymbol_h2.TabIndex = 114
        Me.labelsymbol_h2.Text = "h2"
        Me.labelsymbol_h2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Texth1
        '
        Me.Texth1.Location = New System.Drawing.Point(42, 50)
        Me.Texth1.Name = "Texth1"
        Me.Texth1.Size = New System.Drawing.Size(53, 20)
        Me.Texth1.TabIndex = 111
        Me.Texth1.Tag = "table=Pinakes column=Dimensions.H1"
        '
        'labelsymbol_h1
        '
        Me.labelsymbol_h1.ForeColor = System.Drawing.Color.Black
        Me.labelsymbol_h1.Location = New System.Drawing.Point(5, 52)
        Me.labelsymbol_h1.Name = "labelsymbol_h1"
        Me.labelsymbol_h1.Size = New System.Drawing.Size(31, 20)
        Me.labelsymbol_h1.TabIndex = 112
        Me.labelsymbol_h1.Text = "h1"
        Me.labelsymbol_h1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelCalcWidth
        '
        Me.LabelCalcWidth.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelCalcWidth.ForeColor = System.Drawing.Color.Black
        Me.LabelCalcWidth.Location = New System.Drawing.Point(6, 80)
        Me.LabelCalcWidth.Name = "LabelCalcWidth"
        Me.LabelCalcWidth.Size = New System.Drawing.Size(301, 26)
        Me.LabelCalcWidth.TabIndex = 110
        Me.LabelCalcWidth.Tag = ""
        Me.LabelCalcWidth.Text = "WIDTH"
        Me.LabelCalcWidth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Textw2
        '
        Me.Textw2.Location = New System.Drawing.Point(166, 20)
        Me.Textw2.Name = "Textw2"
        Me.Textw2.Size = New System.Drawing.Size(53, 20)
        Me.Textw2.TabIndex = 108
        Me.Textw2.Tag = "table=Pinakes column=Dimensions.W2"
        '
        'labelsymbol_w2
        '
        Me.labelsymbol_w2.ForeColor = System.Drawing.Color.Black
        Me.labelsymbol_w2.Location = New System.Drawing.Point(129, 22)
        Me.labelsymbol_w2.Name = "labelsymbol_w2"
        Me.labelsymbol_w2.Size = New System.Drawing.Size(31, 20)
        Me.labelsymbol_w2.TabIndex = 109
        Me.labelsymbol_w2.Text = "w2 :"
        Me.labelsymbol_w2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Textw1
        '
        Me.Textw1.Location = New System.Drawing.Point(43, 20)
        Me.Textw1.Name = "Textw1"
        Me.Textw1.Size = New System.Drawing.Size(53, 20)
        Me.Textw1.TabIndex = 101
        Me.Textw1.Tag = "table=Pinakes column=Dimensions.W1"
        '
        'labelsymbol_w1
        '
        Me.labelsymbol_w1.ForeColor = System.Drawing.Color.Black
        Me.labelsymbol_w1.Location = New System.Drawing.Point(6, 22)
        Me.labelsymbol_w1.Name = "labelsymbol_w1"
        Me.labelsymbol_w1.Size = New System.Drawing.Size(31, 20)
        Me.labelsymbol_w1.TabIndex = 104
        Me.labelsymbol_w1.Text = "w1 :"
        Me.labelsymbol_w1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBaseData
        '
        Me.GroupBaseData.BackColor = System.Drawing.Color.Transparent
        Me.GroupBaseData.Controls.Add(Me.CbMaterialsDirection)
        Me.GroupBaseData.Controls.Add(Me.LabelMaterialDirection)
        Me.GroupBaseData.Controls.Add(Me.CbRowClearance)
        Me.GroupBaseData.Controls.Add(Me.LabelRowClearance)
        Me.GroupBaseData.Controls.Add(Me.Label_MW_TOTAL)
        Me.GroupBaseData.Controls.Add(Me.PictureCableImage)
        Me.GroupBaseData.Controls.Add(Me.TextMW_PER_ROW)
        Me.GroupBaseData.Controls.Add(Me.LabelMWPerRow)
        Me.GroupBaseData.Controls.Add(Me.TextROWS)
        Me.GroupBaseData.Controls.Add(Me.TextCOLUMNS)
        Me.GroupBaseData.Controls.Add(Me.LabelRows)
        Me.GroupBaseData.Controls.Add(Me.LabelColumns)
        Me.GroupBaseData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBaseData.Location = New System.Drawing.Point(11, 22)
        Me.GroupBaseData.Name = "GroupBaseData"
        Me.GroupBaseData.Size = New System.Drawing.Size(315, 226)
        Me.GroupBaseData.TabIndex = 119
        Me.GroupBaseData.TabStop = False
        Me.GroupBaseData.Text = "Βασικά δεδομένα"
        '
        'CbMaterialsDirection
        '
        Me.CbMaterialsDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaterialsDirection.FormattingEnabled = True
        Me.CbMaterialsDirection.Location = New System.Drawing.Point(9, 161)
        Me.CbMaterialsDirection.Name = "CbMaterialsDirection"
        Me.CbMaterialsDirection.Size = New System.Drawing.Size(162, 21)
        Me.CbMaterialsDirection.TabIndex = 113
        Me.CbMaterialsDirection.Tag = "table=Pinakes column=Dimensions.DrawMaterialDirection"
        '
        'LabelMaterialDirection
        '
        Me.LabelMaterialDirection.ForeColor = System.Drawing.Color.Black
        Me.LabelMaterialDirection.Location = New System.Drawing.Point(6, 136)
        Me.LabelMaterialDirection.Name = "LabelMaterialDirection"
        Me.LabelMaterialDirection.Size = New System.Drawing.Size(165, 20)
        Me.LabelMaterialDirection.TabIndex = 112
        Me.LabelMaterialDirection.Text = "Φορά τοποθέτησης υλικών"
        Me.LabelMaterialDirection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbRowClearance
        '
        Me.CbRowClearance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbRowClearance.FormattingEnabled = True
        Me.CbRowClearance.Location = New System.Drawing.Point(118, 106)
        Me.CbRowClearance.Name = "CbRowClearance"
        Me.CbRowClearance.Size = New System.Drawing.Size(53, 21)
        Me.CbRowClearance.TabIndex = 111
        Me.CbRowClearance.Tag = "table=Pinakes column=Dimensions.RowsDistanceIndex"
        '
        'LabelRowClearance
        '
        Me.LabelRowClearance.ForeColor = System.Drawing.Color.Black
        Me.LabelRowClearance.Location = New System.Drawing.Point(6, 107)
        Me.LabelRowClearance.Name = "LabelRowClearance"
        Me.LabelRowClearance.Size = New System.Drawing.Size(108, 20)
        Me.LabelRowClearance.TabIndex = 110
        Me.LabelRowClearance.Text = "Απόσταση σειρών"
        Me.LabelRowClearance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_MW_TOTAL
        '
        Me.Label_MW_TOTAL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_MW_TOTAL.ForeColor = System.Drawing.Color.Black
        Me.Label_MW_TOTAL.Location = New System.Drawing.Point(9, 191)
        Me.Label_MW_TOTAL.Name = "Label_MW_TOTAL"
        Me.Label_MW_TOTAL.Size = New System.Drawing.Size(298, 26)
        Me.Label_MW_TOTAL.TabIndex = 109
        Me.Label_MW_TOTAL.Tag = "table=Pinakes column=Dimensions.MWTotal"
        Me.Label_MW_TOTAL.Text = "mwtotal"
        Me.Label_MW_TOTAL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureCableImage
        '
        Me.PictureCableImage.Location = New System.Drawing.Point(177, 25)
        Me.PictureCableImage.Name = "PictureCableImage"
        Me.PictureCableImage.Size = New System.Drawing.Size(130, 163)
        Me.PictureCableImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureCableImage.TabIndex = 108
        Me.PictureCableImage.TabStop = False
        '
        'TextMW_PER_ROW
        '
        Me.TextMW_PER_ROW.Location = New System.Drawing.Point(118, 79)
        Me.TextMW_PER_ROW.Name = "TextMW_PER_ROW"
        Me.TextMW_PER_ROW.Size = New System.Drawing.Size(53, 20)
        Me.TextMW_PER_ROW.TabIndex = 103
        Me.TextMW_PER_ROW.Tag = "table=Pinakes column=Dimensions.MWPerRow"
        '
        'LabelMWPerRow
        '
        Me.LabelMWPerRow.ForeColor = System.Drawing.Color.Black
        Me.LabelMWPerRow.Location = New System.Drawing.Point(6, 79)
        Me.LabelMWPerRow.Name = "LabelMWPerRow"
        Me.LabelMWPerRow.Size = New System.Drawing.Size(109, 20)
        Me.LabelMWPerRow.TabIndex = 106
        Me.LabelMWPerRow.Text = "Στοιχεία/σειρά :"
        Me.LabelMWPerRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextROWS
        '
        Me.TextROWS.Location = New System.Drawing.Point(118, 52)
        Me.TextROWS.Name = "TextROWS"
        Me.TextROWS.Size = New System.Drawing.Size(53, 20)
        Me.TextROWS.TabIndex = 102
        Me.TextROWS.Tag = "table=Pinakes column=Dimensions.Rows"
        '
        'TextCOLUMNS
        '
        Me.TextCOLUMNS.InterceptArrowKeys = False
        Me.TextCOLUMNS.Location = New System.Drawing.Point(118, 25)
        Me.TextCOLUMNS.Name = "TextCOLUMNS"
        Me.TextCOLUMNS.Size = New System.Drawing.Size(53, 20)
        Me.TextCOLUMNS.TabIndex = 101
        Me.TextCOLUMNS.Tag = "table=Pinakes column=Dimensions.Columns"
        '
        'LabelRows
        '
        Me.LabelRows.ForeColor = System.Drawing.Color.Black
        Me.LabelRows.Location = New System.Drawing.Point(6, 54)
        Me.LabelRows.Name = "LabelRows"
        Me.LabelRows.Size = New System.Drawing.Size(111, 20)
        Me.LabelRows.TabIndex = 105
        Me.LabelRows.Text = "Αρ.σειρών "
        Me.LabelRows.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelColumns
        '
        Me.LabelColumns.ForeColor = System.Drawing.Color.Black
        Me.LabelColumns.Location = New System.Drawing.Point(6, 27)
        Me.LabelColumns.Name = "LabelColumns"
        Me.LabelColumns.Size = New System.Drawing.Size(111, 20)
        Me.LabelColumns.TabIndex = 104
        Me.LabelColumns.Text = "Αρ.Στηλών "
        Me.LabelColumns.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlLowVoltage
        '
        Me.pnlLowVoltage.Controls.Add(Me.CbCabinetType)
        Me.pnlLowVoltage.Controls.Add(Me.FlowLayoutPanel1)
        Me.pnlLowVoltage.Location = New System.Drawing.Point(6, 39)
        Me.pnlLowVoltage.Name = "pnlLowVoltage"
        Me.pnlLowVoltage.Size = New System.Drawing.Size(377, 681)
        Me.pnlLowVoltage.TabIndex = 123
        '
        'CbCabinetType
        '
        Me.CbCabinetType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbCabinetType.FormattingEnabled = True
        Me.CbCabinetType.Location = New System.Drawing.Point(10, 3)
        Me.CbCabinetType.Name = "CbCabinetType"
        Me.CbCabinetType.Size = New System.Drawing.Size(337, 21)
        Me.CbCabinetType.TabIndex = 114
        Me.CbCabinetType.Tag = "table=Pinakes column=Dimensions.Construction"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupWallMountCabinet)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupFloorMountCabinet)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(10, 30)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(364, 589)
        Me.FlowLayoutPanel1.TabIndex = 128
        '
        'GroupFloorMountCabinet
        '
        Me.GroupFloorMountCabinet.Controls.Add(Me.PictureBox1)
        Me.GroupFloorMountCabinet.Controls.Add(Me.labelUnit_mm3)
        Me.GroupFloorMountCabinet.Controls.Add(Me.NumericUpDown3)
        Me.GroupFloorMountCabinet.Controls.Add(Me.LabelDepth)
        Me.GroupFloorMountCabinet.Controls.Add(Me.labelUnit_mm2)
        Me.GroupFloorMountCabinet.Controls.Add(Me.NumericUpDown2)
        Me.GroupFloorMountCabinet.Controls.Add(Me.LabelWidth)
        Me.GroupFloorMountCabinet.Controls.Add(Me.labelUnit_mm1)
        Me.GroupFloorMountCabinet.Controls.Add(Me.NumericUpDown1)
        Me.GroupFloorMountCabinet.Controls.Add(Me.LabelHeight)
        Me.GroupFloorMountCabinet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupFloorMountCabinet.Location = New System.Drawing.Point(3, 468)
        Me.GroupFloorMountCabinet.Name = "GroupFloorMountCabinet"
        Me.GroupFloorMountCabinet.Size = New System.Drawing.Size(337, 568)
        Me.GroupFloorMountCabinet.TabIndex = 124
        Me.GroupFloorMountCabinet.TabStop = False
        Me.GroupFloorMountCabinet.Text = "Επιδαπέδια ερμάρια"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(13, 131)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(282, 423)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 114
        Me.PictureBox1.TabStop = False
        '
        'labelUnit_mm3
        '
        Me.labelUnit_mm3.ForeColor = System.Drawing.Color.Black
        Me.labelUnit_mm3.Location = New System.Drawing.Point(208, 89)
        Me.labelUnit_mm3.Name = "labelUnit_mm3"
        Me.labelUnit_mm3.Size = New System.Drawing.Size(58, 20)
        Me.labelUnit_mm3.TabIndex = 113
        Me.labelUnit_mm3.Text = "mm"
        Me.labelUnit_mm3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.InterceptArrowKeys = False
        Me.NumericUpDown3.Location = New System.Drawing.Point(122, 87)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown3.TabIndex = 111
        Me.NumericUpDown3.Tag = "table=Pinakes column=Dimensions.FloorMountedDepth"
        '
        'LabelDepth
        '
        Me.LabelDepth.ForeColor = System.Drawing.Color.Black
        Me.LabelDepth.Location = New System.Drawing.Point(10, 89)
        Me.LabelDepth.Name = "LabelDepth"
        Me.LabelDepth.Size = New System.Drawing.Size(111, 20)
        Me.LabelDepth.TabIndex = 112
        Me.LabelDepth.Text = "Βάθος"
        Me.LabelDepth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnit_mm2
        '
        Me.labelUnit_mm2.ForeColor = System.Drawing.Color.Black
        Me.labelUnit_mm2.Location = New System.Drawing.Point(208, 57)
        Me.labelUnit_mm2.Name = "labelUnit_mm2"
        Me.labelUnit_mm2.Size = New System.Drawing.Size(58, 20)
        Me.labelUnit_mm2.TabIndex = 110
        Me.labelUnit_mm2.Text = "mm"
        Me.labelUnit_mm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.InterceptArrowKeys = False
        Me.NumericUpDown2.Location = New System.Drawing.Point(122, 55)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown2.TabIndex = 108
        Me.NumericUpDown2.Tag = "table=Pinakes column=Dimensions.FloorMountedWidth"
        '
        'LabelWidth
        '
        Me.LabelWidth.ForeColor = System.Drawing.Color.Black
        Me.LabelWidth.Location = New System.Drawing.Point(10, 57)
        Me.LabelWidth.Name = "LabelWidth"
        Me.LabelWidth.Size = New System.Drawing.Size(111, 20)
        Me.LabelWidth.TabIndex = 109
        Me.LabelWidth.Text = "Πλάτος"
        Me.LabelWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelUnit_mm1
        '
        Me.labelUnit_mm1.ForeColor = System.Drawing.Color.Black
        Me.labelUnit_mm1.Location = New System.Drawing.Point(208, 26)
        Me.labelUnit_mm1.Name = "labelUnit_mm1"
        Me.labelUnit_mm1.Size = New System.Drawing.Size(58, 20)
        Me.labelUnit_mm1.TabIndex = 107
        Me.labelUnit_mm1.Text = "mm"
        Me.labelUnit_mm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.InterceptArrowKeys = False
        Me.NumericUpDown1.Location = New System.Drawing.Point(122, 24)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown1.TabIndex = 105
        Me.NumericUpDown1.Tag = "table=Pinakes column=Dimensions.FloorMountedHeight"
        '
        'LabelHeight
        '
        Me.LabelHeight.ForeColor = System.Drawing.Color.Black
        Me.LabelHeight.Location = New System.Drawing.Point(10, 26)
        Me.LabelHeight.Name = "LabelHeight"
        Me.LabelHeight.Size = New System.Drawing.Size(111, 20)
        Me.LabelHeight.TabIndex = 106
        Me.LabelHeight.Text = "Υψος"
        Me.LabelHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlMediumVoltage
        '
        Me.pnlMediumVoltage.Controls.Add(Me.LabelNoMVDimension)
        Me.pnlMediumVoltage.Location = New System.Drawing.Point(6, 39)
        Me.pnlMediumVoltage.Name = "pnlMediumVoltage"
        Me.pnlMediumVoltage.Size = New System.Drawing.Size(347, 683)
        Me.pnlMediumVoltage.TabIndex = 124
        '
        'LabelNoMVDimension
        '
        Me.LabelNoMVDimension.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNoMVDimension.ForeColor = System.Drawing.Color.Black
        Me.LabelNoMVDimension.Location = New System.Drawing.Point(3, 14)
        Me.LabelNoMVDimension.Name = "LabelNoMVDimension"
        Me.LabelNoMVDimension.Size = New System.Drawing.Size(331, 101)
        Me.LabelNoMVDimension.TabIndex = 110
        Me.LabelNoMVDimension.Tag = ""
        Me.LabelNoMVDimension.Text = "Δεν προβλέπεται διαστασιολόγηση στη μέση τάση"
        Me.LabelNoMVDimension.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPinakasDimensions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlLowVoltage)
        Me.Controls.Add(Me.pnlMediumVoltage)
        Me.Controls.Add(Me.CheckDimension)
        Me.Name = "pnlPinakasDimensions"
        Me.Size = New System.Drawing.Size(384, 724)
        Me.cmnuVDraw.ResumeLayout(False)
        Me.GroupWallMountCabinet.ResumeLayout(False)
        Me.GroupDimensions.ResumeLayout(False)
        CType(Me.Texth2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Texth1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Textw2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Textw1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBaseData.ResumeLayout(False)
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextMW_PER_ROW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextROWS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextCOLUMNS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLowVoltage.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.GroupFloorMountCabinet.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMediumVoltage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmnuVDraw As ContextMenuStrip
    Friend WithEvents cmnuZoomExtends As ToolStripMenuItem
    Friend WithEvents cmnuZoomWindow As ToolStripMenuItem
    Friend WithEvents cmnuZoomIn As ToolStripMenuItem
    Friend WithEvents cmnuZoomOut As ToolStripMenuItem
    Friend WithEvents cmnuZoomPrevious As ToolStripMenuItem
    Friend WithEvents cmnuPan As ToolStripMenuItem
    Friend WithEvents CheckDimension As CheckBox
    Friend WithEvents GroupWallMountCabinet As GroupBox
    Friend WithEvents CheckDRAW_LEGEND_FLAG As CheckBox
    Friend WithEvents CheckDRAW_MATERIAL_TERMINALS_FLAG As CheckBox
    Friend WithEvents GroupDimensions As GroupBox
    Friend WithEvents LabelCalcHeight As Label
    Friend WithEvents Texth2 As NumericUpDown
    Friend WithEvents labelsymbol_h2 As Label
    Friend WithEvents Texth1 As NumericUpDown
    Friend WithEvents labelsymbol_h1 As Label
    Friend WithEvents LabelCalcWidth As Label
    Friend WithEvents Textw2 As NumericUpDown
    Friend WithEvents labelsymbol_w2 As Label
    Friend WithEvents Textw1 As NumericUpDown
    Friend WithEvents labelsymbol_w1 As Label
    Friend WithEvents GroupBaseData As GroupBox
    Friend WithEvents Label_MW_TOTAL As Label
    Friend WithEvents PictureCableImage As PictureBox
    Friend WithEvents TextMW_PER_ROW As NumericUpDown
    Friend WithEvents LabelMWPerRow As Label
    Friend WithEvents TextROWS As NumericUpDown
    Friend WithEvents TextCOLUMNS As NumericUpDown
    Friend WithEvents LabelRows As Label
    Friend WithEvents LabelColumns As Label
    Friend WithEvents pnlLowVoltage As Panel
    Friend WithEvents pnlMediumVoltage As Panel
    Friend WithEvents LabelNoMVDimension As Label
    Friend WithEvents GroupFloorMountCabinet As GroupBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents labelUnit_mm3 As Label
    Friend WithEvents NumericUpDown3 As NumericUpDown
    Friend WithEvents LabelDepth As Label
    Friend WithEvents labelUnit_mm2 As Label
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents LabelWidth As Label
    Friend WithEvents labelUnit_mm1 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents LabelHeight As Label
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents CbMaterialsDirection As ComboBox
    Friend WithEvents LabelMaterialDirection As Label
    Friend WithEvents CbRowClearance As ComboBox
    Friend WithEvents LabelRowClearance As Label
    Friend WithEvents CbCabinetType As ComboBox
End Class
End Namespace
