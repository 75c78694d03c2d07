Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlElectricalMaterials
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
        Me.GroupLines = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.LabelMaterialSafety = New System.Windows.Forms.Label()
        Me.ComboMinCartridge = New System.Windows.Forms.ComboBox()
        Me.LabelMinCartridge = New System.Windows.Forms.Label()
        Me.GroupMCBSizing = New System.Windows.Forms.GroupBox()
        Me.cbMCBIcn = New System.Windows.Forms.ComboBox()
        Me.MCBMinBreakingCapacity = New System.Windows.Forms.Label()
        Me.LabelUnit_kA = New System.Windows.Forms.Label()
        Me.CheckSocketsMCB16A = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CheckMCB = New System.Windows.Forms.CheckBox()
        Me.GroupMCCBSizing = New System.Windows.Forms.GroupBox()
        Me.cbMCCBIcu = New System.Windows.Forms.ComboBox()
        Me.MCCBMinBreakingCapacity = New System.Windows.Forms.Label()
        Me.LabelUnit_kAMCCB = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupRCDSizing = New System.Windows.Forms.GroupBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.CheckPermitted_25A_RCDCheck = New System.Windows.Forms.CheckBox()
        Me.GroupProjectScope = New System.Windows.Forms.GroupBox()
        Me.PanelWarning2 = New System.Windows.Forms.Panel()
        Me.PictureChangeOverSwitchMissing = New System.Windows.Forms.PictureBox()
        Me.LabelWarning2 = New System.Windows.Forms.Label()
        Me.optElectricalImPrint = New System.Windows.Forms.RadioButton()
        Me.optElectricalDesign = New System.Windows.Forms.RadioButton()
        Me.GroupManufacturers = New System.Windows.Forms.GroupBox()
        Me.CheckSymbol11 = New System.Windows.Forms.CheckBox()
        Me.cbManufacturer = New System.Windows.Forms.ComboBox()
        Me.LabelManufacturer = New System.Windows.Forms.Label()
        Me.CheckSymbol4 = New System.Windows.Forms.CheckBox()
        Me.CheckSymbol8 = New System.Windows.Forms.CheckBox()
        Me.CheckSymbol7 = New System.Windows.Forms.CheckBox()
        Me.CheckSymbol3 = New System.Windows.Forms.CheckBox()
        Me.CheckSymbol10 = New System.Windows.Forms.CheckBox()
        Me.CheckSymbol6 = New System.Windows.Forms.CheckBox()
        Me.CheckSymbol2 = New System.Windows.Forms.CheckBox()
        Me.CheckSymbol9 = New System.Windows.Forms.CheckBox()
        Me.CheckSymbol5 = New System.Windows.Forms.CheckBox()
        Me.CheckSymbol1 = New System.Windows.Forms.CheckBox()
        Me.GroupDefaultMCBforNewFeeders = New System.Windows.Forms.GroupBox()
        Me.PictureMCBNeutralPole = New System.Windows.Forms.PictureBox()
        Me.optDefaultMCBProperties3 = New System.Windows.Forms.RadioButton()
        Me.optDefaultMCBProperties2 = New System.Windows.Forms.RadioButton()
        Me.optDefaultMCBProperties1 = New System.Windows.Forms.RadioButton()
        Me.optDefaultMCBProperties0 = New System.Windows.Forms.RadioButton()
        Me.GroupMCBSingleline = New System.Windows.Forms.GroupBox()
        Me.PictureMCBOptions = New System.Windows.Forms.PictureBox()
        Me.CheckMCB_ShowBreakingCapacity = New System.Windows.Forms.CheckBox()
        Me.CheckShowMCBTrippingCurveLetterCheck = New System.Windows.Forms.CheckBox()
        Me.GroupMCCBSingleline = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.PictureMCCBOptions = New System.Windows.Forms.PictureBox()
        Me.CheckMCCB_ShowBreakingCapacity = New System.Windows.Forms.CheckBox()
        Me.CheckShowMCCBSetingsCheck = New System.Windows.Forms.CheckBox()
        Me.GroupNoOfPoles = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.GroupLines.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupMCBSizing.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupMCCBSizing.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupRCDSizing.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupProjectScope.SuspendLayout()
        Me.PanelWarning2.SuspendLayout()
        CType(Me.PictureChangeOverSwitchMissing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupManufacturers.SuspendLayout()
        Me.GroupDefaultMCBforNewFeeders.SuspendLayout()
        CType(Me.PictureMCBNeutralPole, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupMCBSingleline.SuspendLayout()
        CType(Me.PictureMCBOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupMCCBSingleline.SuspendLayout()
        CType(Me.PictureMCCBOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupNoOfPoles.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupLines
        '
        Me.GroupLines.Controls.Add(Me.NumericUpDown1)
        Me.GroupLines.Controls.Add(Me.LabelMaterialSafety)
        Me.GroupLines.Controls.Add(Me.ComboMinCartridge)
        Me.GroupLines.Controls.Add(Me.LabelMinCartridge)
        Me.GroupLines.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupLines.Location = New System.Drawing.Point(1021, 989)
        Me.GroupLines.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupLines.Name = "GroupLines"
        Me.GroupLines.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupLines.Size = New System.Drawing.Size(566, 160)
        Me.GroupLines.TabIndex = 61
        Me.GroupLines.TabStop = False
        Me.GroupLines.Text = "Γραμμές άφιξης 400V"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(264, 94)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(172, 26)
        Me.NumericUpDown1.TabIndex = 65
        Me.NumericUpDown1.Visible = False
        '
        'LabelMaterialSafety
        '
        Me.LabelMaterialSafety.Location = New System.Drawing.Point(12, 94)
        Me.LabelMaterialSafety.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMaterialSafety.Name = "LabelMaterialSafety"
        Me.LabelMaterialSafety.Size = New System.Drawing.Size(243, 31)
        Me.LabelMaterialSafety.TabIndex = 64
        Me.LabelMaterialSafety.Text = "Συντ. ασφαλείας υλικών : "
        Me.LabelMaterialSafety.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelMaterialSafety.Visible = False
        '
        'ComboMinCartridge
        '
        Me.ComboMinCartridge.FormattingEnabled = True
        Me.ComboMinCartridge.Location = New System.Drawing.Point(262, 37)
        Me.ComboMinCartridge.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboMinCartridge.Name = "ComboMinCartridge"
        Me.ComboMinCartridge.Size = New System.Drawing.Size(168, 28)
        Me.ComboMinCartridge.TabIndex = 8
        '
        'LabelMinCartridge
        '
        Me.LabelMinCartridge.ForeColor = System.Drawing.Color.Black
        Me.LabelMinCartridge.Location = New System.Drawing.Point(9, 35)
        Me.LabelMinCartridge.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMinCartridge.Name = "LabelMinCartridge"
        Me.LabelMinCartridge.Size = New System.Drawing.Size(244, 31)
        Me.LabelMinCartridge.TabIndex = 0
        Me.LabelMinCartridge.Text = "Ελάχιστα φυσίγγια [Α] :"
        Me.LabelMinCartridge.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupMCBSizing
        '
        Me.GroupMCBSizing.Controls.Add(Me.cbMCBIcn)
        Me.GroupMCBSizing.Controls.Add(Me.MCBMinBreakingCapacity)
        Me.GroupMCBSizing.Controls.Add(Me.LabelUnit_kA)
        Me.GroupMCBSizing.Controls.Add(Me.CheckSocketsMCB16A)
        Me.GroupMCBSizing.Controls.Add(Me.PictureBox1)
        Me.GroupMCBSizing.Controls.Add(Me.CheckMCB)
        Me.GroupMCBSizing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupMCBSizing.Location = New System.Drawing.Point(6, 6)
        Me.GroupMCBSizing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMCBSizing.Name = "GroupMCBSizing"
        Me.GroupMCBSizing.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMCBSizing.Size = New System.Drawing.Size(519, 442)
        Me.GroupMCBSizing.TabIndex = 62
        Me.GroupMCBSizing.TabStop = False
        Me.GroupMCBSizing.Text = "Διαστασιολόγηση των MCB"
        '
        'cbMCBIcn
        '
        Me.cbMCBIcn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMCBIcn.FormattingEnabled = True
        Me.cbMCBIcn.Location = New System.Drawing.Point(322, 109)
        Me.cbMCBIcn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbMCBIcn.Name = "cbMCBIcn"
        Me.cbMCBIcn.Size = New System.Drawing.Size(104, 28)
        Me.cbMCBIcn.TabIndex = 83
        Me.cbMCBIcn.Tag = "table=Electrical column=MCB_Icn_Min"
        '
        'MCBMinBreakingCapacity
        '
        Me.MCBMinBreakingCapacity.ForeColor = System.Drawing.Color.Black
        Me.MCBMinBreakingCapacity.Location = New System.Drawing.Point(12, 108)
        Me.MCBMinBreakingCapacity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MCBMinBreakingCapacity.Name = "MCBMinBreakingCapacity"
        Me.MCBMinBreakingCapacity.Size = New System.Drawing.Size(302, 31)
        Me.MCBMinBreakingCapacity.TabIndex = 82
        Me.MCBMinBreakingCapacity.Text = "Ελάχιστη ικανότητα διακοπής MCB"
        Me.MCBMinBreakingCapacity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelUnit_kA
        '
        Me.LabelUnit_kA.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelUnit_kA.ForeColor = System.Drawing.Color.Black
        Me.LabelUnit_kA.Location = New System.Drawing.Point(438, 109)
        Me.LabelUnit_kA.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnit_kA.Name = "LabelUnit_kA"
        Me.LabelUnit_kA.Size = New System.Drawing.Size(81, 29)
        Me.LabelUnit_kA.TabIndex = 81
        Me.LabelUnit_kA.Text = "kA"
        Me.LabelUnit_kA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckSocketsMCB16A
        '
        Me.CheckSocketsMCB16A.ForeColor = System.Drawing.Color.Black
        Me.CheckSocketsMCB16A.Location = New System.Drawing.Point(9, 69)
        Me.CheckSocketsMCB16A.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSocketsMCB16A.Name = "CheckSocketsMCB16A"
        Me.CheckSocketsMCB16A.Size = New System.Drawing.Size(501, 31)
        Me.CheckSocketsMCB16A.TabIndex = 79
        Me.CheckSocketsMCB16A.Tag = "table=Electrical column=SocketsMCBMinInEquals16ACheck"
        Me.CheckSocketsMCB16A.Text = "Κυκλώματα ρευματοδοτών In,min=16A"
        Me.CheckSocketsMCB16A.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(9, 149)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(472, 280)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 78
        Me.PictureBox1.TabStop = False
        '
        'CheckMCB
        '
        Me.CheckMCB.ForeColor = System.Drawing.Color.Black
        Me.CheckMCB.Location = New System.Drawing.Point(9, 29)
        Me.CheckMCB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckMCB.Name = "CheckMCB"
        Me.CheckMCB.Size = New System.Drawing.Size(501, 31)
        Me.CheckMCB.TabIndex = 1
        Me.CheckMCB.Tag = "table=Electrical column=Permitted13AMCBCheck"
        Me.CheckMCB.Text = "In=13Α να μπορεί να επιλέγεται"
        Me.CheckMCB.UseVisualStyleBackColor = True
        '
        'GroupMCCBSizing
        '
        Me.GroupMCCBSizing.Controls.Add(Me.cbMCCBIcu)
        Me.GroupMCCBSizing.Controls.Add(Me.MCCBMinBreakingCapacity)
        Me.GroupMCCBSizing.Controls.Add(Me.LabelUnit_kAMCCB)
        Me.GroupMCCBSizing.Controls.Add(Me.PictureBox2)
        Me.GroupMCCBSizing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupMCCBSizing.Location = New System.Drawing.Point(6, 468)
        Me.GroupMCCBSizing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMCCBSizing.Name = "GroupMCCBSizing"
        Me.GroupMCCBSizing.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMCCBSizing.Size = New System.Drawing.Size(519, 432)
        Me.GroupMCCBSizing.TabIndex = 63
        Me.GroupMCCBSizing.TabStop = False
        Me.GroupMCCBSizing.Text = "Διαστασιολόγηση των MCCB"
        '
        'cbMCCBIcu
        '
        Me.cbMCCBIcu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMCCBIcu.FormattingEnabled = True
        Me.cbMCCBIcu.Location = New System.Drawing.Point(322, 31)
        Me.cbMCCBIcu.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbMCCBIcu.Name = "cbMCCBIcu"
        Me.cbMCCBIcu.Size = New System.Drawing.Size(104, 28)
        Me.cbMCCBIcu.TabIndex = 89
        Me.cbMCCBIcu.Tag = "table=Electrical column=MCCB_Icu_Min"
        '
        'MCCBMinBreakingCapacity
        '
        Me.MCCBMinBreakingCapacity.ForeColor = System.Drawing.Color.Black
        Me.MCCBMinBreakingCapacity.Location = New System.Drawing.Point(12, 29)
        Me.MCCBMinBreakingCapacity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MCCBMinBreakingCapacity.Name = "MCCBMinBreakingCapacity"
        Me.MCCBMinBreakingCapacity.Size = New System.Drawing.Size(302, 31)
        Me.MCCBMinBreakingCapacity.TabIndex = 88
        Me.MCCBMinBreakingCapacity.Text = "Ελάχιστη ικανότητα διακοπής MCCB"
        Me.MCCBMinBreakingCapacity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelUnit_kAMCCB
        '
        Me.LabelUnit_kAMCCB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelUnit_kAMCCB.ForeColor = System.Drawing.Color.Black
        Me.LabelUnit_kAMCCB.Location = New System.Drawing.Point(438, 31)
        Me.LabelUnit_kAMCCB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnit_kAMCCB.Name = "LabelUnit_kAMCCB"
        Me.LabelUnit_kAMCCB.Size = New System.Drawing.Size(72, 29)
        Me.LabelUnit_kAMCCB.TabIndex = 87
        Me.LabelUnit_kAMCCB.Text = "kA"
        Me.LabelUnit_kAMCCB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(8, 168)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(482, 251)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 77
        Me.PictureBox2.TabStop = False
        '
        'GroupRCDSizing
        '
        Me.GroupRCDSizing.Controls.Add(Me.PictureBox3)
        Me.GroupRCDSizing.Controls.Add(Me.CheckPermitted_25A_RCDCheck)
        Me.GroupRCDSizing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupRCDSizing.Location = New System.Drawing.Point(6, 920)
        Me.GroupRCDSizing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupRCDSizing.Name = "GroupRCDSizing"
        Me.GroupRCDSizing.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupRCDSizing.Size = New System.Drawing.Size(519, 269)
        Me.GroupRCDSizing.TabIndex = 64
        Me.GroupRCDSizing.TabStop = False
        Me.GroupRCDSizing.Text = "Διαστασιολόγηση των RCD"
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(9, 69)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(480, 191)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 76
        Me.PictureBox3.TabStop = False
        '
        'CheckPermitted_25A_RCDCheck
        '
        Me.CheckPermitted_25A_RCDCheck.ForeColor = System.Drawing.Color.Black
        Me.CheckPermitted_25A_RCDCheck.Location = New System.Drawing.Point(9, 29)
        Me.CheckPermitted_25A_RCDCheck.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckPermitted_25A_RCDCheck.Name = "CheckPermitted_25A_RCDCheck"
        Me.CheckPermitted_25A_RCDCheck.Size = New System.Drawing.Size(546, 31)
        Me.CheckPermitted_25A_RCDCheck.TabIndex = 1
        Me.CheckPermitted_25A_RCDCheck.Tag = "table=Electrical column=Permitted_25A_RCDCheck"
        Me.CheckPermitted_25A_RCDCheck.Text = "In=25A να μπορεί να επιλέγεται"
        Me.CheckPermitted_25A_RCDCheck.UseVisualStyleBackColor = True
        '
        'GroupProjectScope
        '
        Me.GroupProjectScope.Controls.Add(Me.PanelWarning2)
        Me.GroupProjectScope.Controls.Add(Me.optElectricalImPrint)
        Me.GroupProjectScope.Controls.Add(Me.optElectricalDesign)
        Me.GroupProjectScope.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupProjectScope.Location = New System.Drawing.Point(1021, 408)
        Me.GroupProjectScope.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupProjectScope.Name = "GroupProjectScope"
        Me.GroupProjectScope.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupProjectScope.Size = New System.Drawing.Size(672, 268)
        Me.GroupProjectScope.TabIndex = 68
        Me.GroupProjectScope.TabStop = False
        Me.GroupProjectScope.Text = "Πεδίο εφαρμογής του Ηλεκτρολογικού Εργου"
        '
        'PanelWarning2
        '
        Me.PanelWarning2.Controls.Add(Me.PictureChangeOverSwitchMissing)
        Me.PanelWarning2.Controls.Add(Me.LabelWarning2)
        Me.PanelWarning2.Location = New System.Drawing.Point(14, 103)
        Me.PanelWarning2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelWarning2.Name = "PanelWarning2"
        Me.PanelWarning2.Size = New System.Drawing.Size(650, 140)
        Me.PanelWarning2.TabIndex = 114
        '
        'PictureChangeOverSwitchMissing
        '
        Me.PictureChangeOverSwitchMissing.Location = New System.Drawing.Point(0, 18)
        Me.PictureChangeOverSwitchMissing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureChangeOverSwitchMissing.Name = "PictureChangeOverSwitchMissing"
        Me.PictureChangeOverSwitchMissing.Size = New System.Drawing.Size(96, 86)
        Me.PictureChangeOverSwitchMissing.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureChangeOverSwitchMissing.TabIndex = 115
        Me.PictureChangeOverSwitchMissing.TabStop = False
        '
        'LabelWarning2
        '
        Me.LabelWarning2.BackColor = System.Drawing.Color.Gold
        Me.LabelWarning2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelWarning2.ForeColor = System.Drawing.Color.Black
        Me.LabelWarning2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelWarning2.Location = New System.Drawing.Point(105, -9)
        Me.LabelWarning2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelWarning2.Name = "LabelWarning2"
        Me.LabelWarning2.Size = New System.Drawing.Size(518, 131)
        Me.LabelWarning2.TabIndex = 114
        Me.LabelWarning2.Tag = ""
        Me.LabelWarning2.Text = "LabelWarning2"
        Me.LabelWarning2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optElectricalImPrint
        '
        Me.optElectricalImPrint.ForeColor = System.Drawing.Color.Black
        Me.optElectricalImPrint.Location = New System.Drawing.Point(9, 66)
        Me.optElectricalImPrint.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optElectricalImPrint.Name = "optElectricalImPrint"
        Me.optElectricalImPrint.Size = New System.Drawing.Size(428, 31)
        Me.optElectricalImPrint.TabIndex = 3
        Me.optElectricalImPrint.TabStop = True
        Me.optElectricalImPrint.Tag = "table=Electrical column=ProjectScope value=1"
        Me.optElectricalImPrint.Text = "Αποτύπωση Μόνο"
        Me.optElectricalImPrint.UseVisualStyleBackColor = True
        '
        'optElectricalDesign
        '
        Me.optElectricalDesign.ForeColor = System.Drawing.Color.Black
        Me.optElectricalDesign.Location = New System.Drawing.Point(9, 25)
        Me.optElectricalDesign.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optElectricalDesign.Name = "optElectricalDesign"
        Me.optElectricalDesign.Size = New System.Drawing.Size(500, 31)
        Me.optElectricalDesign.TabIndex = 2
        Me.optElectricalDesign.TabStop = True
        Me.optElectricalDesign.Tag = "table=Electrical column=ProjectScope value=0"
        Me.optElectricalDesign.Text = "Μελέτη και Σχεδίαση"
        Me.optElectricalDesign.UseVisualStyleBackColor = True
        '
        'GroupManufacturers
        '
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol11)
        Me.GroupManufacturers.Controls.Add(Me.cbManufacturer)
        Me.GroupManufacturers.Controls.Add(Me.LabelManufacturer)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol4)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol8)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol7)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol3)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol10)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol6)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol2)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol9)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol5)
        Me.GroupManufacturers.Controls.Add(Me.CheckSymbol1)
        Me.GroupManufacturers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupManufacturers.Location = New System.Drawing.Point(1021, 702)
        Me.GroupManufacturers.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupManufacturers.Name = "GroupManufacturers"
        Me.GroupManufacturers.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupManufacturers.Size = New System.Drawing.Size(672, 209)
        Me.GroupManufacturers.TabIndex = 69
        Me.GroupManufacturers.TabStop = False
        Me.GroupManufacturers.Text = "Εμπορικά σήματα που συμμετέχουν στο έργο"
        '
        'CheckSymbol11
        '
        Me.CheckSymbol11.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol11.Location = New System.Drawing.Point(334, 118)
        Me.CheckSymbol11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol11.Name = "CheckSymbol11"
        Me.CheckSymbol11.Size = New System.Drawing.Size(190, 31)
        Me.CheckSymbol11.TabIndex = 14
        Me.CheckSymbol11.Tag = "table=Electrical column=Brand_Bravotix_participates_Check"
        Me.CheckSymbol11.Text = "Bravotix"
        Me.CheckSymbol11.UseVisualStyleBackColor = True
        '
        'cbManufacturer
        '
        Me.cbManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbManufacturer.FormattingEnabled = True
        Me.cbManufacturer.Location = New System.Drawing.Point(334, 168)
        Me.cbManufacturer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbManufacturer.Name = "cbManufacturer"
        Me.cbManufacturer.Size = New System.Drawing.Size(168, 28)
        Me.cbManufacturer.TabIndex = 13
        Me.cbManufacturer.Tag = "table=Electrical column=MaterialsManufacturer"
        '
        'LabelManufacturer
        '
        Me.LabelManufacturer.ForeColor = System.Drawing.Color.Black
        Me.LabelManufacturer.Location = New System.Drawing.Point(16, 168)
        Me.LabelManufacturer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelManufacturer.Name = "LabelManufacturer"
        Me.LabelManufacturer.Size = New System.Drawing.Size(309, 31)
        Me.LabelManufacturer.TabIndex = 12
        Me.LabelManufacturer.Text = "Προεπιλεγμένο εμπορικό σήμα"
        Me.LabelManufacturer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckSymbol4
        '
        Me.CheckSymbol4.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol4.Location = New System.Drawing.Point(468, 29)
        Me.CheckSymbol4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol4.Name = "CheckSymbol4"
        Me.CheckSymbol4.Size = New System.Drawing.Size(120, 31)
        Me.CheckSymbol4.TabIndex = 11
        Me.CheckSymbol4.Tag = "table=Electrical column=Brand_GEYER_participates_Check"
        Me.CheckSymbol4.Text = "GEYER"
        Me.CheckSymbol4.UseVisualStyleBackColor = True
        '
        'CheckSymbol8
        '
        Me.CheckSymbol8.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol8.Location = New System.Drawing.Point(468, 69)
        Me.CheckSymbol8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol8.Name = "CheckSymbol8"
        Me.CheckSymbol8.Size = New System.Drawing.Size(117, 31)
        Me.CheckSymbol8.TabIndex = 10
        Me.CheckSymbol8.Tag = "table=Electrical column=Brand_SCHNEIDER_participates_Check"
        Me.CheckSymbol8.Text = "Schneider"
        Me.CheckSymbol8.UseVisualStyleBackColor = True
        '
        'CheckSymbol7
        '
        Me.CheckSymbol7.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol7.Location = New System.Drawing.Point(334, 69)
        Me.CheckSymbol7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol7.Name = "CheckSymbol7"
        Me.CheckSymbol7.Size = New System.Drawing.Size(117, 31)
        Me.CheckSymbol7.TabIndex = 9
        Me.CheckSymbol7.Tag = "table=Electrical column=Brand_LEGRAND_participates_Check"
        Me.CheckSymbol7.Text = "Legrand"
        Me.CheckSymbol7.UseVisualStyleBackColor = True
        '
        'CheckSymbol3
        '
        Me.CheckSymbol3.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol3.Location = New System.Drawing.Point(334, 29)
        Me.CheckSymbol3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol3.Name = "CheckSymbol3"
        Me.CheckSymbol3.Size = New System.Drawing.Size(117, 31)
        Me.CheckSymbol3.TabIndex = 8
        Me.CheckSymbol3.Tag = "table=Electrical column=Brand_EATON_participates_Check"
        Me.CheckSymbol3.Text = "EATON"
        Me.CheckSymbol3.UseVisualStyleBackColor = True
        '
        'CheckSymbol10
        '
        Me.CheckSymbol10.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol10.Location = New System.Drawing.Point(182, 118)
        Me.CheckSymbol10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol10.Name = "CheckSymbol10"
        Me.CheckSymbol10.Size = New System.Drawing.Size(117, 31)
        Me.CheckSymbol10.TabIndex = 7
        Me.CheckSymbol10.Tag = "table=Electrical column=Brand_SIEMENS_participates_Check"
        Me.CheckSymbol10.Text = "SIEMENS"
        Me.CheckSymbol10.UseVisualStyleBackColor = True
        '
        'CheckSymbol6
        '
        Me.CheckSymbol6.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol6.Location = New System.Drawing.Point(182, 69)
        Me.CheckSymbol6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol6.Name = "CheckSymbol6"
        Me.CheckSymbol6.Size = New System.Drawing.Size(93, 31)
        Me.CheckSymbol6.TabIndex = 6
        Me.CheckSymbol6.Tag = "table=Electrical column=Brand_HAGER_participates_Check"
        Me.CheckSymbol6.Text = "Hager"
        Me.CheckSymbol6.UseVisualStyleBackColor = True
        '
        'CheckSymbol2
        '
        Me.CheckSymbol2.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol2.Location = New System.Drawing.Point(182, 29)
        Me.CheckSymbol2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol2.Name = "CheckSymbol2"
        Me.CheckSymbol2.Size = New System.Drawing.Size(117, 31)
        Me.CheckSymbol2.TabIndex = 5
        Me.CheckSymbol2.Tag = "table=Electrical column=Brand_CHINT_participates_Check"
        Me.CheckSymbol2.Text = "Chint"
        Me.CheckSymbol2.UseVisualStyleBackColor = True
        '
        'CheckSymbol9
        '
        Me.CheckSymbol9.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol9.Location = New System.Drawing.Point(12, 118)
        Me.CheckSymbol9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol9.Name = "CheckSymbol9"
        Me.CheckSymbol9.Size = New System.Drawing.Size(117, 31)
        Me.CheckSymbol9.TabIndex = 4
        Me.CheckSymbol9.Tag = "table=Electrical column=Brand_SCHRACK_participates_Check"
        Me.CheckSymbol9.Text = "SCHRACK"
        Me.CheckSymbol9.UseVisualStyleBackColor = True
        '
        'CheckSymbol5
        '
        Me.CheckSymbol5.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol5.Location = New System.Drawing.Point(12, 69)
        Me.CheckSymbol5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol5.Name = "CheckSymbol5"
        Me.CheckSymbol5.Size = New System.Drawing.Size(93, 31)
        Me.CheckSymbol5.TabIndex = 3
        Me.CheckSymbol5.Tag = "table=Electrical column=Brand_GEWISS_participates_Check"
        Me.CheckSymbol5.Text = "Gewiss"
        Me.CheckSymbol5.UseVisualStyleBackColor = True
        '
        'CheckSymbol1
        '
        Me.CheckSymbol1.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbol1.Location = New System.Drawing.Point(12, 29)
        Me.CheckSymbol1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckSymbol1.Name = "CheckSymbol1"
        Me.CheckSymbol1.Size = New System.Drawing.Size(136, 31)
        Me.CheckSymbol1.TabIndex = 2
        Me.CheckSymbol1.Tag = "table=Electrical column=Brand_ABB_participates_Check"
        Me.CheckSymbol1.Text = "ABB"
        Me.CheckSymbol1.UseVisualStyleBackColor = True
        '
        'GroupDefaultMCBforNewFeeders
        '
        Me.GroupDefaultMCBforNewFeeders.Controls.Add(Me.GroupNoOfPoles)
        Me.GroupDefaultMCBforNewFeeders.Controls.Add(Me.PictureMCBNeutralPole)
        Me.GroupDefaultMCBforNewFeeders.Controls.Add(Me.optDefaultMCBProperties3)
        Me.GroupDefaultMCBforNewFeeders.Controls.Add(Me.optDefaultMCBProperties2)
        Me.GroupDefaultMCBforNewFeeders.Controls.Add(Me.optDefaultMCBProperties1)
        Me.GroupDefaultMCBforNewFeeders.Controls.Add(Me.optDefaultMCBProperties0)
        Me.GroupDefaultMCBforNewFeeders.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupDefaultMCBforNewFeeders.Location = New System.Drawing.Point(1021, 6)
        Me.GroupDefaultMCBforNewFeeders.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupDefaultMCBforNewFeeders.Name = "GroupDefaultMCBforNewFeeders"
        Me.GroupDefaultMCBforNewFeeders.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupDefaultMCBforNewFeeders.Size = New System.Drawing.Size(664, 308)
        Me.GroupDefaultMCBforNewFeeders.TabIndex = 70
        Me.GroupDefaultMCBforNewFeeders.TabStop = False
        Me.GroupDefaultMCBforNewFeeders.Text = "Προεπιλεγμένος MCB για νέες αναχωρήσεις "
        '
        'PictureMCBNeutralPole
        '
        Me.PictureMCBNeutralPole.Location = New System.Drawing.Point(310, 29)
        Me.PictureMCBNeutralPole.Name = "PictureMCBNeutralPole"
        Me.PictureMCBNeutralPole.Size = New System.Drawing.Size(327, 254)
        Me.PictureMCBNeutralPole.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureMCBNeutralPole.TabIndex = 89
        Me.PictureMCBNeutralPole.TabStop = False
        '
        'optDefaultMCBProperties3
        '
        Me.optDefaultMCBProperties3.ForeColor = System.Drawing.Color.Black
        Me.optDefaultMCBProperties3.Location = New System.Drawing.Point(15, 152)
        Me.optDefaultMCBProperties3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDefaultMCBProperties3.Name = "optDefaultMCBProperties3"
        Me.optDefaultMCBProperties3.Size = New System.Drawing.Size(260, 31)
        Me.optDefaultMCBProperties3.TabIndex = 7
        Me.optDefaultMCBProperties3.TabStop = True
        Me.optDefaultMCBProperties3.Tag = "table=Electrical column=DefaultMCBProperties value=3"
        Me.optDefaultMCBProperties3.Text = "Καμπύλη C, Icn = 10 kA"
        Me.optDefaultMCBProperties3.UseVisualStyleBackColor = True
        '
        'optDefaultMCBProperties2
        '
        Me.optDefaultMCBProperties2.ForeColor = System.Drawing.Color.Black
        Me.optDefaultMCBProperties2.Location = New System.Drawing.Point(15, 111)
        Me.optDefaultMCBProperties2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDefaultMCBProperties2.Name = "optDefaultMCBProperties2"
        Me.optDefaultMCBProperties2.Size = New System.Drawing.Size(263, 31)
        Me.optDefaultMCBProperties2.TabIndex = 6
        Me.optDefaultMCBProperties2.TabStop = True
        Me.optDefaultMCBProperties2.Tag = "table=Electrical column=DefaultMCBProperties value=2"
        Me.optDefaultMCBProperties2.Text = "Καμπύλη Β, Icn = 10 kA"
        Me.optDefaultMCBProperties2.UseVisualStyleBackColor = True
        '
        'optDefaultMCBProperties1
        '
        Me.optDefaultMCBProperties1.ForeColor = System.Drawing.Color.Black
        Me.optDefaultMCBProperties1.Location = New System.Drawing.Point(15, 71)
        Me.optDefaultMCBProperties1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDefaultMCBProperties1.Name = "optDefaultMCBProperties1"
        Me.optDefaultMCBProperties1.Size = New System.Drawing.Size(260, 31)
        Me.optDefaultMCBProperties1.TabIndex = 5
        Me.optDefaultMCBProperties1.TabStop = True
        Me.optDefaultMCBProperties1.Tag = "table=Electrical column=DefaultMCBProperties value=1"
        Me.optDefaultMCBProperties1.Text = "Καμπύλη C, Icn = 6 kA"
        Me.optDefaultMCBProperties1.UseVisualStyleBackColor = True
        '
        'optDefaultMCBProperties0
        '
        Me.optDefaultMCBProperties0.ForeColor = System.Drawing.Color.Black
        Me.optDefaultMCBProperties0.Location = New System.Drawing.Point(15, 29)
        Me.optDefaultMCBProperties0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDefaultMCBProperties0.Name = "optDefaultMCBProperties0"
        Me.optDefaultMCBProperties0.Size = New System.Drawing.Size(238, 31)
        Me.optDefaultMCBProperties0.TabIndex = 4
        Me.optDefaultMCBProperties0.TabStop = True
        Me.optDefaultMCBProperties0.Tag = "table=Electrical column=DefaultMCBProperties value=0"
        Me.optDefaultMCBProperties0.Text = "Καμπύλη Β, Icn = 6 kA"
        Me.optDefaultMCBProperties0.UseVisualStyleBackColor = True
        '
        'GroupMCBSingleline
        '
        Me.GroupMCBSingleline.Controls.Add(Me.PictureMCBOptions)
        Me.GroupMCBSingleline.Controls.Add(Me.CheckMCB_ShowBreakingCapacity)
        Me.GroupMCBSingleline.Controls.Add(Me.CheckShowMCBTrippingCurveLetterCheck)
        Me.GroupMCBSingleline.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupMCBSingleline.Location = New System.Drawing.Point(549, 6)
        Me.GroupMCBSingleline.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMCBSingleline.Name = "GroupMCBSingleline"
        Me.GroupMCBSingleline.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMCBSingleline.Size = New System.Drawing.Size(451, 442)
        Me.GroupMCBSingleline.TabIndex = 71
        Me.GroupMCBSingleline.TabStop = False
        Me.GroupMCBSingleline.Text = "Μονογραμμικό σύμβολο MCB"
        '
        'PictureMCBOptions
        '
        Me.PictureMCBOptions.Location = New System.Drawing.Point(14, 131)
        Me.PictureMCBOptions.Name = "PictureMCBOptions"
        Me.PictureMCBOptions.Size = New System.Drawing.Size(422, 280)
        Me.PictureMCBOptions.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureMCBOptions.TabIndex = 88
        Me.PictureMCBOptions.TabStop = False
        '
        'CheckMCB_ShowBreakingCapacity
        '
        Me.CheckMCB_ShowBreakingCapacity.ForeColor = System.Drawing.Color.Black
        Me.CheckMCB_ShowBreakingCapacity.Location = New System.Drawing.Point(9, 69)
        Me.CheckMCB_ShowBreakingCapacity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckMCB_ShowBreakingCapacity.Name = "CheckMCB_ShowBreakingCapacity"
        Me.CheckMCB_ShowBreakingCapacity.Size = New System.Drawing.Size(434, 31)
        Me.CheckMCB_ShowBreakingCapacity.TabIndex = 87
        Me.CheckMCB_ShowBreakingCapacity.Tag = "table=Electrical column=ShowMCBBreakingCapacity"
        Me.CheckMCB_ShowBreakingCapacity.Text = "Εμφάνιση ικανότητας διακοπής (Icn) "
        Me.CheckMCB_ShowBreakingCapacity.UseVisualStyleBackColor = True
        '
        'CheckShowMCBTrippingCurveLetterCheck
        '
        Me.CheckShowMCBTrippingCurveLetterCheck.ForeColor = System.Drawing.Color.Black
        Me.CheckShowMCBTrippingCurveLetterCheck.Location = New System.Drawing.Point(9, 29)
        Me.CheckShowMCBTrippingCurveLetterCheck.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckShowMCBTrippingCurveLetterCheck.Name = "CheckShowMCBTrippingCurveLetterCheck"
        Me.CheckShowMCBTrippingCurveLetterCheck.Size = New System.Drawing.Size(434, 31)
        Me.CheckShowMCBTrippingCurveLetterCheck.TabIndex = 86
        Me.CheckShowMCBTrippingCurveLetterCheck.Tag = "table=Electrical column=ShowMCBTrippingCurveLetterCheck"
        Me.CheckShowMCBTrippingCurveLetterCheck.Text = "Εμφάνιση γράμματος καμπύλης πριν το In "
        Me.CheckShowMCBTrippingCurveLetterCheck.UseVisualStyleBackColor = True
        '
        'GroupMCCBSingleline
        '
        Me.GroupMCCBSingleline.Controls.Add(Me.CheckBox1)
        Me.GroupMCCBSingleline.Controls.Add(Me.PictureMCCBOptions)
        Me.GroupMCCBSingleline.Controls.Add(Me.CheckMCCB_ShowBreakingCapacity)
        Me.GroupMCCBSingleline.Controls.Add(Me.CheckShowMCCBSetingsCheck)
        Me.GroupMCCBSingleline.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupMCCBSingleline.Location = New System.Drawing.Point(549, 468)
        Me.GroupMCCBSingleline.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMCCBSingleline.Name = "GroupMCCBSingleline"
        Me.GroupMCCBSingleline.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMCCBSingleline.Size = New System.Drawing.Size(451, 443)
        Me.GroupMCCBSingleline.TabIndex = 72
        Me.GroupMCCBSingleline.TabStop = False
        Me.GroupMCCBSingleline.Text = "Μονογραμμικό σύμβολο MCCB"
        '
        'CheckBox1
        '
        Me.CheckBox1.ForeColor = System.Drawing.Color.Black
        Me.CheckBox1.Location = New System.Drawing.Point(14, 38)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(422, 31)
        Me.CheckBox1.TabIndex = 94
        Me.CheckBox1.Tag = "table=Electrical column=MCCBDesignationLetter_Q"
        Me.CheckBox1.Text = "Γράμμα σήμανσης των MCCB είναι Q αντί F"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'PictureMCCBOptions
        '
        Me.PictureMCCBOptions.Location = New System.Drawing.Point(14, 178)
        Me.PictureMCCBOptions.Name = "PictureMCCBOptions"
        Me.PictureMCCBOptions.Size = New System.Drawing.Size(422, 251)
        Me.PictureMCCBOptions.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureMCCBOptions.TabIndex = 93
        Me.PictureMCCBOptions.TabStop = False
        '
        'CheckMCCB_ShowBreakingCapacity
        '
        Me.CheckMCCB_ShowBreakingCapacity.ForeColor = System.Drawing.Color.Black
        Me.CheckMCCB_ShowBreakingCapacity.Location = New System.Drawing.Point(12, 118)
        Me.CheckMCCB_ShowBreakingCapacity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckMCCB_ShowBreakingCapacity.Name = "CheckMCCB_ShowBreakingCapacity"
        Me.CheckMCCB_ShowBreakingCapacity.Size = New System.Drawing.Size(431, 31)
        Me.CheckMCCB_ShowBreakingCapacity.TabIndex = 92
        Me.CheckMCCB_ShowBreakingCapacity.Tag = "table=Electrical column=ShowMCCBBreakingCapacity"
        Me.CheckMCCB_ShowBreakingCapacity.Text = "Εμφάνιση ικανότητας διακοπής (Icu) "
        Me.CheckMCCB_ShowBreakingCapacity.UseVisualStyleBackColor = True
        '
        'CheckShowMCCBSetingsCheck
        '
        Me.CheckShowMCCBSetingsCheck.ForeColor = System.Drawing.Color.Black
        Me.CheckShowMCCBSetingsCheck.Location = New System.Drawing.Point(14, 78)
        Me.CheckShowMCCBSetingsCheck.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckShowMCCBSetingsCheck.Name = "CheckShowMCCBSetingsCheck"
        Me.CheckShowMCCBSetingsCheck.Size = New System.Drawing.Size(422, 31)
        Me.CheckShowMCCBSetingsCheck.TabIndex = 91
        Me.CheckShowMCCBSetingsCheck.Tag = "table=Electrical column=ShowMCCBSetingsCheck"
        Me.CheckShowMCCBSetingsCheck.Text = "Εμφάνιση ρυθμίσεων "
        Me.CheckShowMCCBSetingsCheck.UseVisualStyleBackColor = True
        '
        'GroupNoOfPoles
        '
        Me.GroupNoOfPoles.Controls.Add(Me.RadioButton2)
        Me.GroupNoOfPoles.Controls.Add(Me.RadioButton1)
        Me.GroupNoOfPoles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupNoOfPoles.Location = New System.Drawing.Point(17, 191)
        Me.GroupNoOfPoles.Name = "GroupNoOfPoles"
        Me.GroupNoOfPoles.Size = New System.Drawing.Size(261, 100)
        Me.GroupNoOfPoles.TabIndex = 90
        Me.GroupNoOfPoles.TabStop = False
        Me.GroupNoOfPoles.Text = "Αριθμός πόλων"
        '
        'RadioButton1
        '
        Me.RadioButton1.ForeColor = System.Drawing.Color.Black
        Me.RadioButton1.Location = New System.Drawing.Point(7, 27)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(148, 31)
        Me.RadioButton1.TabIndex = 5
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Tag = "table=Electrical column=MCB_NoOfPoles_option value=0"
        Me.RadioButton1.Text = "1P"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.ForeColor = System.Drawing.Color.Black
        Me.RadioButton2.Location = New System.Drawing.Point(7, 61)
        Me.RadioButton2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(238, 31)
        Me.RadioButton2.TabIndex = 6
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Tag = "table=Electrical column=MCB_NoOfPoles_option value=1"
        Me.RadioButton2.Text = "1P+N ενός στοιχείου"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'pnlElectricalMaterials
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupMCCBSingleline)
        Me.Controls.Add(Me.GroupMCBSingleline)
        Me.Controls.Add(Me.GroupDefaultMCBforNewFeeders)
        Me.Controls.Add(Me.GroupManufacturers)
        Me.Controls.Add(Me.GroupProjectScope)
        Me.Controls.Add(Me.GroupRCDSizing)
        Me.Controls.Add(Me.GroupMCCBSizing)
        Me.Controls.Add(Me.GroupLines)
        Me.Controls.Add(Me.GroupMCBSizing)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlElectricalMaterials"
        Me.Size = New System.Drawing.Size(2184, 1218)
        Me.GroupLines.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupMCBSizing.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupMCCBSizing.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupRCDSizing.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupProjectScope.ResumeLayout(False)
        Me.PanelWarning2.ResumeLayout(False)
        CType(Me.PictureChangeOverSwitchMissing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupManufacturers.ResumeLayout(False)
        Me.GroupDefaultMCBforNewFeeders.ResumeLayout(False)
        CType(Me.PictureMCBNeutralPole, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupMCBSingleline.ResumeLayout(False)
        CType(Me.PictureMCBOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupMCCBSingleline.ResumeLayout(False)
        CType(Me.PictureMCCBOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupNoOfPoles.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupLines As System.Windows.Forms.GroupBox
    Friend WithEvents ComboMinCartridge As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMinCartridge As System.Windows.Forms.Label
    Friend WithEvents GroupMCBSizing As System.Windows.Forms.GroupBox
    Friend WithEvents CheckMCB As System.Windows.Forms.CheckBox
    Friend WithEvents GroupMCCBSizing As System.Windows.Forms.GroupBox
    Friend WithEvents GroupRCDSizing As System.Windows.Forms.GroupBox
    Friend WithEvents CheckPermitted_25A_RCDCheck As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMaterialSafety As System.Windows.Forms.Label
    Friend WithEvents CheckSocketsMCB16A As System.Windows.Forms.CheckBox
    Friend WithEvents MCBMinBreakingCapacity As System.Windows.Forms.Label
    Friend WithEvents LabelUnit_kA As System.Windows.Forms.Label
    Friend WithEvents cbMCBIcn As System.Windows.Forms.ComboBox
    Friend WithEvents cbMCCBIcu As System.Windows.Forms.ComboBox
    Friend WithEvents MCCBMinBreakingCapacity As System.Windows.Forms.Label
    Friend WithEvents LabelUnit_kAMCCB As System.Windows.Forms.Label
    Friend WithEvents GroupProjectScope As System.Windows.Forms.GroupBox
    Friend WithEvents optElectricalImPrint As System.Windows.Forms.RadioButton
    Friend WithEvents optElectricalDesign As System.Windows.Forms.RadioButton
    Friend WithEvents PanelWarning2 As Panel
    Friend WithEvents PictureChangeOverSwitchMissing As System.Windows.Forms.PictureBox
    Friend WithEvents LabelWarning2 As System.Windows.Forms.Label
    Friend WithEvents GroupManufacturers As System.Windows.Forms.GroupBox
    Friend WithEvents CheckSymbol1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbManufacturer As System.Windows.Forms.ComboBox
    Friend WithEvents LabelManufacturer As System.Windows.Forms.Label
    Friend WithEvents CheckSymbol4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbol8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbol7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbol3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbol10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbol6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbol2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbol9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbol5 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupDefaultMCBforNewFeeders As System.Windows.Forms.GroupBox
    Friend WithEvents optDefaultMCBProperties3 As System.Windows.Forms.RadioButton
    Friend WithEvents optDefaultMCBProperties2 As System.Windows.Forms.RadioButton
    Friend WithEvents optDefaultMCBProperties1 As System.Windows.Forms.RadioButton
    Friend WithEvents optDefaultMCBProperties0 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupMCBSingleline As System.Windows.Forms.GroupBox
    Friend WithEvents PictureMCBOptions As System.Windows.Forms.PictureBox
    Friend WithEvents CheckMCB_ShowBreakingCapacity As System.Windows.Forms.CheckBox
    Friend WithEvents CheckShowMCBTrippingCurveLetterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents GroupMCCBSingleline As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureMCCBOptions As System.Windows.Forms.PictureBox
    Friend WithEvents CheckMCCB_ShowBreakingCapacity As System.Windows.Forms.CheckBox
    Friend WithEvents CheckShowMCCBSetingsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbol11 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureMCBNeutralPole As PictureBox
    Friend WithEvents GroupNoOfPoles As GroupBox
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
End Class
End Namespace
