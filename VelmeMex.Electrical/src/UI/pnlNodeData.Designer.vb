Imports Infragistics.Win

Namespace UI
    Partial Class pnlNodeData
        Inherits UserControl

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
            GroupNode = New GroupBox()
            GroupPVStringPVModule = New GroupBox()
            btnSelectPVModuleModel = New Button()
            RadioButton1 = New RadioButton()
            RadioButton2 = New RadioButton()
            Label67 = New Label()
            Label68 = New Label()
            Label60 = New Label()
            cbParentPanel = New ComboBox()
            TextBox1 = New TextBox()
            CbInstLEVELID = New ComboBox()
            LabelLevel = New Label()
            CbNodeDescription = New ComboBox()
            LabelName = New Label()
            LabelParentNode = New Label()
            LabelCode = New Label()
            GroupTransformer = New GroupBox()
            LabelTransformerModel = New Label()
            LabelTransformerFamily = New Label()
            LabelSymbol61 = New Label()
            NumericUpDown4 = New NumericUpDown()
            btnSelectTransformerModel = New Button()
            PanelInverter = New Panel()
            LabelFrequency = New Label()
            LabelSymbolHz = New Label()
            NumericFrequency_User = New NumericUpDown()
            Label10 = New Label()
            CheckInverter = New CheckBox()
            LabelTrafoIn = New Label()
            Label5 = New Label()
            LabelShortCircuitVoltage = New Label()
            Label4 = New Label()
            LabelTrafoWeight = New Label()
            Label3 = New Label()
            LabelTrafoDimensions = New Label()
            Label2 = New Label()
            LabelSecondaryVoltage = New Label()
            Label1 = New Label()
            LabelPrimaryVoltage = New Label()
            GroupGenerator = New GroupBox()
            btnSelectGeneratorModel = New Button()
            Label14 = New Label()
            LabelGeneratorModel = New Label()
            Label16 = New Label()
            LabelGeneratorFamily = New Label()
            ButtonGeneratorGoTo = New Button()
            cbSourcePinakas = New ComboBox()
            LabelGeneratorPinakas = New Label()
            GroupUPS = New GroupBox()
            btnSelectUPSModel = New Button()
            LabelUPSModel = New Label()
            LabelUPSSymbolWeight = New Label()
            LabelUPSFamily = New Label()
            LabelUPSWeight = New Label()
            LabelUPSSymbolDimentions = New Label()
            LabelUPSDimensions = New Label()
            GroupLowVoltPinakas = New GroupBox()
            lblDrawing_No = New Label()
            TextBox2 = New TextBox()
            GroupPhases = New GroupBox()
            OptDC = New RadioButton()
            Opt3phase = New RadioButton()
            PicturePhasesWarning = New PictureBox()
            LabelPhasesWarning = New Label()
            Opt1phase = New RadioButton()
            CbInstType = New ComboBox()
            LabelSymbolZe = New Label()
            LabelELI = New Label()
            LabelSymbolOhms = New Label()
            NumericUpDown1 = New NumericUpDown()
            TextIP = New TextBox()
            LabelProtection = New Label()
            Label9 = New Label()
            groupComments = New GroupBox()
            textComments = New TextBox()
            PictureBox1 = New PictureBox()
            checkPrintCommentsFlag = New CheckBox()
            GridPanels = New Infragistics.Win.UltraWinGrid.UltraGrid()
            GroupSecondaryConnection = New GroupBox()
            LabelGeneratorConnectionMethod = New Label()
            cbConnectionMethodMode = New ComboBox()
            FlowLayoutPanel1 = New FlowLayoutPanel()
            panelWarningMaterialMissing = New Panel()
            PictureChangeOverSwitchMissing = New PictureBox()
            LabelChangeOverSwitchMissing = New Label()
            PanelSecondSourceMissing = New Panel()
            PictureSecondSourceMissing = New PictureBox()
            LabelSecondSourceMissing = New Label()
            GroupMVGenerator = New GroupBox()
            btnSelectMVGeneratorModel = New Button()
            Label6 = New Label()
            LabelMVGeneratorModel = New Label()
            Label7 = New Label()
            LabelMVGeneratorTable = New Label()
            Label8 = New Label()
            Label11 = New Label()
            GroupPVString = New GroupBox()
            Label66 = New Label()
            Label64 = New Label()
            Label20 = New Label()
            Label25b = New Label()
            GroupPVArray2 = New GroupBox()
            LabelRow23 = New Label()
            Label22 = New Label()
            LabelRow22 = New Label()
            Label63 = New Label()
            LabelRow21 = New Label()
            Label65 = New Label()
            Label18 = New Label()
            GroupPVArray1 = New GroupBox()
            LabelRow13 = New Label()
            Label61 = New Label()
            LabelRow12 = New Label()
            Label21 = New Label()
            LabelRow11 = New Label()
            Label19 = New Label()
            Label17 = New Label()
            ButtonPVModuleDataSheet = New Button()
            Label13 = New Label()
            Label30 = New Label()
            Label29 = New Label()
            Label25a = New Label()
            NumericUpDown2 = New NumericUpDown()
            GroupSolarPanel1 = New GroupBox()
            LabelNOC0 = New Label()
            LabelSymbolNOC5 = New Label()
            LabelSymbolNOC4 = New Label()
            LabelSymbolNOC3 = New Label()
            LabelSymbolNOC2 = New Label()
            LabelSymbolNOC1 = New Label()
            Label23 = New Label()
            Label24 = New Label()
            Label26 = New Label()
            Label27 = New Label()
            Label28 = New Label()
            LabelSTC0 = New Label()
            LabelSTC6 = New Label()
            LabelSTC5 = New Label()
            LabelSTC4 = New Label()
            LabelSTC3 = New Label()
            LabelSTC2 = New Label()
            LabelSTC1 = New Label()
            LabelSymbolSTC5 = New Label()
            LabelSymbolSTC4 = New Label()
            LabelSymbolSTC6 = New Label()
            LabelSymbolSTC3 = New Label()
            LabelSymbolSTC2 = New Label()
            LabelSymbolSTC1 = New Label()
            LabelSTC5Bound = New Label()
            LabelSTC4Bound = New Label()
            LabelSTC6Bound = New Label()
            LabelSTC3Bound = New Label()
            LabelSTC2Bound = New Label()
            LabelSTC1Bound = New Label()
            Label15 = New Label()
            Label12 = New Label()
            PanelInverterIsNotHybrid = New Panel()
            PictureInverterIsNotHybrid = New PictureBox()
            Label42 = New Label()
            GroupInverter = New GroupBox()
            LabelIsHybrid = New Label()
            btnSelectInverterModel = New Button()
            ButtonInverterDataSheet = New Button()
            LabelInverterModel = New Label()
            GroupBox1 = New GroupBox()
            Label57c = New Label()
            Label57a = New Label()
            Label57d = New Label()
            Label57b = New Label()
            LabelResult = New Label()
            LabelConditionTobeSatisfied = New Label()
            LabelPropertyPVArray = New Label()
            LabelTrucker = New Label()
            Label56c = New Label()
            Label55c = New Label()
            Label56a = New Label()
            Label55a = New Label()
            Label54c = New Label()
            Label54a = New Label()
            Label56d = New Label()
            Label55d = New Label()
            Label54d = New Label()
            Label56b = New Label()
            Label55b = New Label()
            Label54b = New Label()
            LabelInverterFamily = New Label()
            Label52 = New Label()
            Label40 = New Label()
            GroupACOutput = New GroupBox()
            Label36 = New Label()
            Label33 = New Label()
            Label32 = New Label()
            Label31 = New Label()
            GroupDCInput = New GroupBox()
            Label55e = New Label()
            Label34 = New Label()
            Label56e = New Label()
            Label25 = New Label()
            Label62 = New Label()
            Label51 = New Label()
            Label57e = New Label()
            Label54e = New Label()
            Label47 = New Label()
            Label46 = New Label()
            GroupPVArrayBox = New GroupBox()
            Label69 = New Label()
            GroupBoxMPPT2 = New GroupBox()
            Label35 = New Label()
            Label37 = New Label()
            Label38 = New Label()
            Label41c = New Label()
            Label41d = New Label()
            Label41b = New Label()
            Label40c = New Label()
            Label40d = New Label()
            Label40b = New Label()
            Label39c = New Label()
            Label39d = New Label()
            Label39b = New Label()
            Label38c = New Label()
            Label38d = New Label()
            Label38b = New Label()
            GroupBoxMPPT1 = New GroupBox()
            LabelSymbolMTTP06 = New Label()
            LabelSymbolMTTP05 = New Label()
            LabelSymbolMTTP03 = New Label()
            LabelSymbolMTTP02 = New Label()
            LabelSymbolMTTP07 = New Label()
            LabelSymbolMTTP01 = New Label()
            LabelMTTP03 = New Label()
            LabelMTTP03Bound = New Label()
            LabelMTTP06 = New Label()
            Label39e = New Label()
            LabelMTTP07 = New Label()
            LabelMTTP01 = New Label()
            LabelMTTP05 = New Label()
            Label40e = New Label()
            Label41e = New Label()
            Label38e = New Label()
            LabelMTTP08Bound = New Label()
            LabelMTTP08 = New Label()
            LabelMTTP02 = New Label()
            LabelMTTP04 = New Label()
            LabelMTTP02Bound = New Label()
            LabelMTTP04Bound = New Label()
            Label53 = New Label()
            GroupBattery = New GroupBox()
            Label49 = New Label()
            lblNumberOfModules = New Label()
            Label45 = New Label()
            lblVoltageRange = New Label()
            Label41 = New Label()
            lblRatedVoltage = New Label()
            Label43 = New Label()
            lblRatedCapacity = New Label()
            btnSelectBatteryModel = New Button()
            ButtonBatteryDataSheet = New Button()
            Label39 = New Label()
            Label76 = New Label()
            Label78 = New Label()
            GridPVStrings = New Infragistics.Win.UltraWinGrid.UltraGrid()
            GroupNode.SuspendLayout()
            GroupPVStringPVModule.SuspendLayout()
            GroupTransformer.SuspendLayout()
            CType(NumericUpDown4, ComponentModel.ISupportInitialize).BeginInit()
            PanelInverter.SuspendLayout()
            CType(NumericFrequency_User, ComponentModel.ISupportInitialize).BeginInit()
            GroupGenerator.SuspendLayout()
            GroupUPS.SuspendLayout()
            GroupLowVoltPinakas.SuspendLayout()
            GroupPhases.SuspendLayout()
            CType(PicturePhasesWarning, ComponentModel.ISupportInitialize).BeginInit()
            CType(NumericUpDown1, ComponentModel.ISupportInitialize).BeginInit()
            groupComments.SuspendLayout()
            CType(PictureBox1, ComponentModel.ISupportInitialize).BeginInit()
            CType(GridPanels, ComponentModel.ISupportInitialize).BeginInit()
            GroupSecondaryConnection.SuspendLayout()
            FlowLayoutPanel1.SuspendLayout()
            panelWarningMaterialMissing.SuspendLayout()
            CType(PictureChangeOverSwitchMissing, ComponentModel.ISupportInitialize).BeginInit()
            PanelSecondSourceMissing.SuspendLayout()
            CType(PictureSecondSourceMissing, ComponentModel.ISupportInitialize).BeginInit()
            GroupMVGenerator.SuspendLayout()
            GroupPVString.SuspendLayout()
            GroupPVArray2.SuspendLayout()
            GroupPVArray1.SuspendLayout()
            CType(NumericUpDown2, ComponentModel.ISupportInitialize).BeginInit()
            GroupSolarPanel1.SuspendLayout()
            PanelInverterIsNotHybrid.SuspendLayout()
            CType(PictureInverterIsNotHybrid, ComponentModel.ISupportInitialize).BeginInit()
            GroupInverter.SuspendLayout()
            GroupBox1.SuspendLayout()
            GroupACOutput.SuspendLayout()
            GroupDCInput.SuspendLayout()
            GroupPVArrayBox.SuspendLayout()
            GroupBoxMPPT2.SuspendLayout()
            GroupBoxMPPT1.SuspendLayout()
            GroupBattery.SuspendLayout()
            CType(GridPVStrings, ComponentModel.ISupportInitialize).BeginInit()
            SuspendLayout()
            ' 
            ' GroupNode
            ' 
            GroupNode.Controls.Add(GroupPVStringPVModule)
            GroupNode.Controls.Add(Label67)
            GroupNode.Controls.Add(Label68)
            GroupNode.Controls.Add(Label60)
            GroupNode.Controls.Add(cbParentPanel)
            GroupNode.Controls.Add(TextBox1)
            GroupNode.Controls.Add(CbInstLEVELID)
            GroupNode.Controls.Add(LabelLevel)
            GroupNode.Controls.Add(CbNodeDescription)
            GroupNode.Controls.Add(LabelName)
            GroupNode.Controls.Add(LabelParentNode)
            GroupNode.Controls.Add(LabelCode)
            GroupNode.ForeColor = Color.Black
            GroupNode.Location = New Point(3, 5)
            GroupNode.Margin = New Padding(3, 5, 3, 5)
            GroupNode.Name = "GroupNode"
            GroupNode.Padding = New Padding(3, 5, 3, 5)
            GroupNode.Size = New Size(1161, 208)
            GroupNode.TabIndex = 30
            GroupNode.TabStop = False
            GroupNode.Text = "Ιδιότητες κόμβου ηλεκτρικής διανομής"
            ' 
            ' GroupPVStringPVModule
            ' 
            GroupPVStringPVModule.Controls.Add(btnSelectPVModuleModel)
            GroupPVStringPVModule.Controls.Add(RadioButton1)
            GroupPVStringPVModule.Controls.Add(RadioButton2)
            GroupPVStringPVModule.Location = New Point(846, 26)
            GroupPVStringPVModule.Margin = New Padding(4, 5, 4, 5)
            GroupPVStringPVModule.Name = "GroupPVStringPVModule"
            GroupPVStringPVModule.Padding = New Padding(4, 5, 4, 5)
            GroupPVStringPVModule.Size = New Size(280, 163)
            GroupPVStringPVModule.TabIndex = 120
            GroupPVStringPVModule.TabStop = False
            GroupPVStringPVModule.Text = "Φ/Β στοιχεία της Φ/Β σιεράς"
            ' 
            ' btnSelectPVModuleModel
            ' 
            btnSelectPVModuleModel.ForeColor = SystemColors.ControlText
            btnSelectPVModuleModel.Location = New Point(9, 118)
            btnSelectPVModuleModel.Margin = New Padding(4, 5, 4, 5)
            btnSelectPVModuleModel.Name = "btnSelectPVModuleModel"
            btnSelectPVModuleModel.Size = New Size(262, 35)
            btnSelectPVModuleModel.TabIndex = 221
            btnSelectPVModuleModel.Text = "Επιλέξτε Φ/Β στοιχείο"
            btnSelectPVModuleModel.UseVisualStyleBackColor = True
            ' 
            ' RadioButton1
            ' 
            RadioButton1.ForeColor = Color.Black
            RadioButton1.Location = New Point(9, 62)
            RadioButton1.Margin = New Padding(4, 5, 4, 5)
            RadioButton1.Name = "RadioButton1"
            RadioButton1.Size = New Size(262, 28)
            RadioButton1.TabIndex = 3
            RadioButton1.TabStop = True
            RadioButton1.Tag = "table=PVModules  column=IsDifferentModelIndex value=1"
            RadioButton1.Text = "Διαφορετικό"
            RadioButton1.UseVisualStyleBackColor = True
            ' 
            ' RadioButton2
            ' 
            RadioButton2.ForeColor = Color.Black
            RadioButton2.Location = New Point(9, 29)
            RadioButton2.Margin = New Padding(4, 5, 4, 5)
            RadioButton2.Name = "RadioButton2"
            RadioButton2.Size = New Size(189, 28)
            RadioButton2.TabIndex = 2
            RadioButton2.TabStop = True
            RadioButton2.Tag = "table=PVModules  column=IsDifferentModelIndex value=0"
            RadioButton2.Text = "Από το Έργο"
            RadioButton2.UseVisualStyleBackColor = True
            ' 
            ' Label67
            ' 
            Label67.BorderStyle = BorderStyle.Fixed3D
            Label67.ForeColor = Color.Black
            Label67.Location = New Point(156, 29)
            Label67.Margin = New Padding(4, 0, 4, 0)
            Label67.Name = "Label67"
            Label67.Size = New Size(658, 31)
            Label67.TabIndex = 119
            Label67.Tag = "table=Base column=ObjectTypeName"
            Label67.Text = "object name"
            Label67.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label68
            ' 
            Label68.ForeColor = Color.Black
            Label68.Location = New Point(10, 29)
            Label68.Margin = New Padding(4, 0, 4, 0)
            Label68.Name = "Label68"
            Label68.Size = New Size(165, 31)
            Label68.TabIndex = 118
            Label68.Text = "Είδος αντικειμένου"
            Label68.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' Label60
            ' 
            Label60.BorderStyle = BorderStyle.Fixed3D
            Label60.ForeColor = Color.Black
            Label60.Location = New Point(374, 158)
            Label60.Margin = New Padding(4, 0, 4, 0)
            Label60.Name = "Label60"
            Label60.Size = New Size(444, 31)
            Label60.TabIndex = 104
            Label60.Text = "Επίπεδο"
            Label60.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' cbParentPanel
            ' 
            cbParentPanel.DropDownStyle = ComboBoxStyle.DropDownList
            cbParentPanel.FormattingEnabled = True
            cbParentPanel.Location = New Point(594, 74)
            cbParentPanel.Margin = New Padding(3, 5, 3, 5)
            cbParentPanel.Name = "cbParentPanel"
            cbParentPanel.Size = New Size(220, 28)
            cbParentPanel.TabIndex = 103
            cbParentPanel.Tag = ""
            ' 
            ' TextBox1
            ' 
            TextBox1.ForeColor = Color.Black
            TextBox1.Location = New Point(156, 75)
            TextBox1.Margin = New Padding(3, 5, 3, 5)
            TextBox1.Name = "TextBox1"
            TextBox1.Size = New Size(270, 26)
            TextBox1.TabIndex = 103
            TextBox1.Tag = "table=Base column=ShortName"
            TextBox1.Text = "ShortName"
            ' 
            ' CbInstLEVELID
            ' 
            CbInstLEVELID.DropDownStyle = ComboBoxStyle.DropDownList
            CbInstLEVELID.FormattingEnabled = True
            CbInstLEVELID.Location = New Point(153, 158)
            CbInstLEVELID.Margin = New Padding(3, 5, 3, 5)
            CbInstLEVELID.Name = "CbInstLEVELID"
            CbInstLEVELID.Size = New Size(210, 28)
            CbInstLEVELID.TabIndex = 102
            CbInstLEVELID.Tag = "table=Base column=Floor"
            ' 
            ' LabelLevel
            ' 
            LabelLevel.ForeColor = Color.Black
            LabelLevel.Location = New Point(8, 158)
            LabelLevel.Margin = New Padding(4, 0, 4, 0)
            LabelLevel.Name = "LabelLevel"
            LabelLevel.Size = New Size(138, 31)
            LabelLevel.TabIndex = 101
            LabelLevel.Text = "Επίπεδο"
            LabelLevel.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' CbNodeDescription
            ' 
            CbNodeDescription.ForeColor = Color.Black
            CbNodeDescription.FormattingEnabled = True
            CbNodeDescription.Location = New Point(153, 117)
            CbNodeDescription.Margin = New Padding(3, 5, 3, 5)
            CbNodeDescription.Name = "CbNodeDescription"
            CbNodeDescription.Size = New Size(661, 28)
            CbNodeDescription.TabIndex = 83
            CbNodeDescription.Tag = "table=Base column=Name"
            ' 
            ' LabelName
            ' 
            LabelName.ForeColor = Color.Black
            LabelName.ImageAlign = ContentAlignment.MiddleRight
            LabelName.Location = New Point(8, 115)
            LabelName.Name = "LabelName"
            LabelName.Size = New Size(134, 31)
            LabelName.TabIndex = 82
            LabelName.Text = "Περιγραφή"
            LabelName.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' LabelParentNode
            ' 
            LabelParentNode.ForeColor = Color.Black
            LabelParentNode.Location = New Point(435, 74)
            LabelParentNode.Margin = New Padding(4, 0, 4, 0)
            LabelParentNode.Name = "LabelParentNode"
            LabelParentNode.Size = New Size(152, 31)
            LabelParentNode.TabIndex = 76
            LabelParentNode.Text = "Πατέρας κόμβος"
            LabelParentNode.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelCode
            ' 
            LabelCode.ForeColor = Color.Black
            LabelCode.Location = New Point(10, 71)
            LabelCode.Margin = New Padding(4, 0, 4, 0)
            LabelCode.Name = "LabelCode"
            LabelCode.Size = New Size(134, 31)
            LabelCode.TabIndex = 75
            LabelCode.Text = "Κωδικός"
            LabelCode.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' GroupTransformer
            ' 
            GroupTransformer.Controls.Add(LabelTransformerModel)
            GroupTransformer.Controls.Add(LabelTransformerFamily)
            GroupTransformer.Controls.Add(LabelSymbol61)
            GroupTransformer.Controls.Add(NumericUpDown4)
            GroupTransformer.Controls.Add(btnSelectTransformerModel)
            GroupTransformer.Controls.Add(PanelInverter)
            GroupTransformer.Controls.Add(Label10)
            GroupTransformer.Controls.Add(CheckInverter)
            GroupTransformer.Controls.Add(LabelTrafoIn)
            GroupTransformer.Controls.Add(Label5)
            GroupTransformer.Controls.Add(LabelShortCircuitVoltage)
            GroupTransformer.Controls.Add(Label4)
            GroupTransformer.Controls.Add(LabelTrafoWeight)
            GroupTransformer.Controls.Add(Label3)
            GroupTransformer.Controls.Add(LabelTrafoDimensions)
            GroupTransformer.Controls.Add(Label2)
            GroupTransformer.Controls.Add(LabelSecondaryVoltage)
            GroupTransformer.Controls.Add(Label1)
            GroupTransformer.Controls.Add(LabelPrimaryVoltage)
            GroupTransformer.ForeColor = Color.Black
            GroupTransformer.Location = New Point(3, 896)
            GroupTransformer.Margin = New Padding(3, 5, 3, 5)
            GroupTransformer.Name = "GroupTransformer"
            GroupTransformer.Padding = New Padding(3, 5, 3, 5)
            GroupTransformer.Size = New Size(822, 420)
            GroupTransformer.TabIndex = 29
            GroupTransformer.TabStop = False
            GroupTransformer.Text = "Στοιχεία Μετασχηματιστή ισχύος"
            ' 
            ' LabelTransformerModel
            ' 
            LabelTransformerModel.BorderStyle = BorderStyle.Fixed3D
            LabelTransformerModel.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelTransformerModel.Location = New Point(9, 71)
            LabelTransformerModel.Margin = New Padding(4, 0, 4, 0)
            LabelTransformerModel.Name = "LabelTransformerModel"
            LabelTransformerModel.Size = New Size(516, 35)
            LabelTransformerModel.TabIndex = 222
            LabelTransformerModel.Tag = "table=Trafo column=Model.Name"
            LabelTransformerModel.Text = "Transformer Model"
            LabelTransformerModel.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelTransformerFamily
            ' 
            LabelTransformerFamily.BorderStyle = BorderStyle.Fixed3D
            LabelTransformerFamily.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelTransformerFamily.ImageAlign = ContentAlignment.MiddleLeft
            LabelTransformerFamily.Location = New Point(9, 32)
            LabelTransformerFamily.Margin = New Padding(4, 0, 4, 0)
            LabelTransformerFamily.Name = "LabelTransformerFamily"
            LabelTransformerFamily.Size = New Size(516, 31)
            LabelTransformerFamily.TabIndex = 221
            LabelTransformerFamily.Tag = "table=Trafo column=Model.Table.Name"
            LabelTransformerFamily.Text = "Transformer Family"
            LabelTransformerFamily.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbol61
            ' 
            LabelSymbol61.ForeColor = Color.Black
            LabelSymbol61.ImageAlign = ContentAlignment.MiddleLeft
            LabelSymbol61.Location = New Point(591, 74)
            LabelSymbol61.Margin = New Padding(4, 0, 4, 0)
            LabelSymbol61.Name = "LabelSymbol61"
            LabelSymbol61.Size = New Size(123, 31)
            LabelSymbol61.TabIndex = 116
            LabelSymbol61.Text = "συνφ"
            LabelSymbol61.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' NumericUpDown4
            ' 
            NumericUpDown4.Location = New Point(730, 74)
            NumericUpDown4.Margin = New Padding(4, 5, 4, 5)
            NumericUpDown4.Name = "NumericUpDown4"
            NumericUpDown4.Size = New Size(81, 26)
            NumericUpDown4.TabIndex = 115
            NumericUpDown4.Tag = "table=Trafo  column=cosf"
            ' 
            ' btnSelectTransformerModel
            ' 
            btnSelectTransformerModel.ForeColor = SystemColors.ControlText
            btnSelectTransformerModel.Location = New Point(534, 31)
            btnSelectTransformerModel.Margin = New Padding(4, 5, 4, 5)
            btnSelectTransformerModel.Name = "btnSelectTransformerModel"
            btnSelectTransformerModel.Size = New Size(279, 35)
            btnSelectTransformerModel.TabIndex = 220
            btnSelectTransformerModel.Text = "Επιλέξτε μετασχηματιστή"
            btnSelectTransformerModel.UseVisualStyleBackColor = True
            ' 
            ' PanelInverter
            ' 
            PanelInverter.Controls.Add(LabelFrequency)
            PanelInverter.Controls.Add(LabelSymbolHz)
            PanelInverter.Controls.Add(NumericFrequency_User)
            PanelInverter.Location = New Point(488, 375)
            PanelInverter.Margin = New Padding(4, 5, 4, 5)
            PanelInverter.Name = "PanelInverter"
            PanelInverter.Size = New Size(327, 37)
            PanelInverter.TabIndex = 114
            ' 
            ' LabelFrequency
            ' 
            LabelFrequency.ForeColor = Color.Black
            LabelFrequency.ImageAlign = ContentAlignment.MiddleLeft
            LabelFrequency.Location = New Point(12, 3)
            LabelFrequency.Margin = New Padding(4, 0, 4, 0)
            LabelFrequency.Name = "LabelFrequency"
            LabelFrequency.Size = New Size(162, 31)
            LabelFrequency.TabIndex = 109
            LabelFrequency.Text = "Συχνότητα"
            LabelFrequency.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' LabelSymbolHz
            ' 
            LabelSymbolHz.ForeColor = Color.Black
            LabelSymbolHz.ImageAlign = ContentAlignment.MiddleLeft
            LabelSymbolHz.Location = New Point(273, 3)
            LabelSymbolHz.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolHz.Name = "LabelSymbolHz"
            LabelSymbolHz.Size = New Size(34, 31)
            LabelSymbolHz.TabIndex = 113
            LabelSymbolHz.Text = "Hz"
            LabelSymbolHz.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' NumericFrequency_User
            ' 
            NumericFrequency_User.Location = New Point(183, 3)
            NumericFrequency_User.Margin = New Padding(4, 5, 4, 5)
            NumericFrequency_User.Name = "NumericFrequency_User"
            NumericFrequency_User.Size = New Size(81, 26)
            NumericFrequency_User.TabIndex = 111
            NumericFrequency_User.Tag = "table=Trafo  column=InverterOutputFrequency"
            ' 
            ' Label10
            ' 
            Label10.BorderStyle = BorderStyle.Fixed3D
            Label10.ForeColor = Color.Black
            Label10.Location = New Point(214, 240)
            Label10.Margin = New Padding(4, 0, 4, 0)
            Label10.Name = "Label10"
            Label10.Size = New Size(600, 31)
            Label10.TabIndex = 89
            Label10.Tag = "table=Trafo  column=Model.In merge=In =@A"
            Label10.Text = "In = .... A"
            Label10.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' CheckInverter
            ' 
            CheckInverter.ForeColor = Color.Black
            CheckInverter.Location = New Point(15, 378)
            CheckInverter.Margin = New Padding(4, 5, 4, 5)
            CheckInverter.Name = "CheckInverter"
            CheckInverter.Size = New Size(464, 34)
            CheckInverter.TabIndex = 95
            CheckInverter.Tag = "table=Trafo  column=HasInverter"
            CheckInverter.Text = "Inverter"
            CheckInverter.UseVisualStyleBackColor = True
            ' 
            ' LabelTrafoIn
            ' 
            LabelTrafoIn.ForeColor = Color.Black
            LabelTrafoIn.Location = New Point(10, 240)
            LabelTrafoIn.Margin = New Padding(4, 0, 4, 0)
            LabelTrafoIn.Name = "LabelTrafoIn"
            LabelTrafoIn.Size = New Size(204, 31)
            LabelTrafoIn.TabIndex = 88
            LabelTrafoIn.Text = "Τηκτό"
            LabelTrafoIn.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' Label5
            ' 
            Label5.BorderStyle = BorderStyle.Fixed3D
            Label5.ForeColor = Color.Black
            Label5.Location = New Point(214, 197)
            Label5.Margin = New Padding(4, 0, 4, 0)
            Label5.Name = "Label5"
            Label5.Size = New Size(600, 31)
            Label5.TabIndex = 87
            Label5.Tag = "table=Trafo  column=Model.Uz merge=Ur =@%"
            Label5.Text = "Uz = .... %"
            Label5.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelShortCircuitVoltage
            ' 
            LabelShortCircuitVoltage.ForeColor = Color.Black
            LabelShortCircuitVoltage.Location = New Point(12, 197)
            LabelShortCircuitVoltage.Margin = New Padding(4, 0, 4, 0)
            LabelShortCircuitVoltage.Name = "LabelShortCircuitVoltage"
            LabelShortCircuitVoltage.Size = New Size(204, 31)
            LabelShortCircuitVoltage.TabIndex = 86
            LabelShortCircuitVoltage.Text = "Τάση βραχυκύκλωσης"
            LabelShortCircuitVoltage.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' Label4
            ' 
            Label4.BorderStyle = BorderStyle.Fixed3D
            Label4.ForeColor = Color.Black
            Label4.Location = New Point(214, 329)
            Label4.Margin = New Padding(4, 0, 4, 0)
            Label4.Name = "Label4"
            Label4.Size = New Size(600, 31)
            Label4.TabIndex = 85
            Label4.Tag = "table=Trafo  column=Model.Weight merge=G =@ %unit%"
            Label4.Text = "W = ... kg"
            Label4.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelTrafoWeight
            ' 
            LabelTrafoWeight.ForeColor = Color.Black
            LabelTrafoWeight.Location = New Point(12, 329)
            LabelTrafoWeight.Margin = New Padding(4, 0, 4, 0)
            LabelTrafoWeight.Name = "LabelTrafoWeight"
            LabelTrafoWeight.Size = New Size(204, 31)
            LabelTrafoWeight.TabIndex = 84
            LabelTrafoWeight.Text = "Ενδεικτικό Βάρος"
            LabelTrafoWeight.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' Label3
            ' 
            Label3.BorderStyle = BorderStyle.Fixed3D
            Label3.ForeColor = Color.Black
            Label3.Location = New Point(214, 283)
            Label3.Margin = New Padding(4, 0, 4, 0)
            Label3.Name = "Label3"
            Label3.Size = New Size(602, 31)
            Label3.TabIndex = 83
            Label3.Tag = "table=Trafo  column=Model.Dimensions"
            Label3.Text = ".... X ... "
            Label3.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelTrafoDimensions
            ' 
            LabelTrafoDimensions.ForeColor = Color.Black
            LabelTrafoDimensions.Location = New Point(12, 283)
            LabelTrafoDimensions.Margin = New Padding(4, 0, 4, 0)
            LabelTrafoDimensions.Name = "LabelTrafoDimensions"
            LabelTrafoDimensions.Size = New Size(204, 31)
            LabelTrafoDimensions.TabIndex = 82
            LabelTrafoDimensions.Text = "Ενδεικτικές διαστάσεις"
            LabelTrafoDimensions.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' Label2
            ' 
            Label2.BorderStyle = BorderStyle.Fixed3D
            Label2.ForeColor = Color.Black
            Label2.Location = New Point(214, 157)
            Label2.Margin = New Padding(4, 0, 4, 0)
            Label2.Name = "Label2"
            Label2.Size = New Size(600, 31)
            Label2.TabIndex = 81
            Label2.Tag = "table=Trafo  column=Model.TransformerTable.V2 merge=U2 =@kV"
            Label2.Text = "V2 = ... kV"
            Label2.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSecondaryVoltage
            ' 
            LabelSecondaryVoltage.ForeColor = Color.Black
            LabelSecondaryVoltage.Location = New Point(12, 157)
            LabelSecondaryVoltage.Margin = New Padding(4, 0, 4, 0)
            LabelSecondaryVoltage.Name = "LabelSecondaryVoltage"
            LabelSecondaryVoltage.Size = New Size(204, 31)
            LabelSecondaryVoltage.TabIndex = 80
            LabelSecondaryVoltage.Text = "Τάση δευτερεύοντος"
            LabelSecondaryVoltage.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' Label1
            ' 
            Label1.BorderStyle = BorderStyle.Fixed3D
            Label1.ForeColor = Color.Black
            Label1.Location = New Point(214, 115)
            Label1.Margin = New Padding(4, 0, 4, 0)
            Label1.Name = "Label1"
            Label1.Size = New Size(600, 31)
            Label1.TabIndex = 79
            Label1.Tag = "table=Trafo  column=Model.TransformerTable.V1 merge=U1 =@kV"
            Label1.Text = "V1 = .... kV"
            Label1.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelPrimaryVoltage
            ' 
            LabelPrimaryVoltage.ForeColor = Color.Black
            LabelPrimaryVoltage.Location = New Point(12, 115)
            LabelPrimaryVoltage.Margin = New Padding(4, 0, 4, 0)
            LabelPrimaryVoltage.Name = "LabelPrimaryVoltage"
            LabelPrimaryVoltage.Size = New Size(204, 31)
            LabelPrimaryVoltage.TabIndex = 76
            LabelPrimaryVoltage.Text = "Τάση πρωτεύοντος"
            LabelPrimaryVoltage.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' GroupGenerator
            ' 
            GroupGenerator.Controls.Add(btnSelectGeneratorModel)
            GroupGenerator.Controls.Add(Label14)
            GroupGenerator.Controls.Add(LabelGeneratorModel)
            GroupGenerator.Controls.Add(Label16)
            GroupGenerator.Controls.Add(LabelGeneratorFamily)
            GroupGenerator.Location = New Point(4, 1794)
            GroupGenerator.Margin = New Padding(4, 5, 4, 5)
            GroupGenerator.Name = "GroupGenerator"
            GroupGenerator.Padding = New Padding(4, 5, 4, 5)
            GroupGenerator.Size = New Size(825, 206)
            GroupGenerator.TabIndex = 31
            GroupGenerator.TabStop = False
            GroupGenerator.Text = "Στοιχεία ηλεκτροπαραγωγού ζεύγους"
            ' 
            ' btnSelectGeneratorModel
            ' 
            btnSelectGeneratorModel.ForeColor = SystemColors.ControlText
            btnSelectGeneratorModel.Location = New Point(536, 23)
            btnSelectGeneratorModel.Margin = New Padding(4, 5, 4, 5)
            btnSelectGeneratorModel.Name = "btnSelectGeneratorModel"
            btnSelectGeneratorModel.Size = New Size(279, 35)
            btnSelectGeneratorModel.TabIndex = 229
            btnSelectGeneratorModel.Text = "Επιλέξτε Γεννήτρια Χαμηλής Τάσης"
            btnSelectGeneratorModel.UseVisualStyleBackColor = True
            ' 
            ' Label14
            ' 
            Label14.BorderStyle = BorderStyle.Fixed3D
            Label14.ForeColor = Color.Black
            Label14.Location = New Point(14, 158)
            Label14.Margin = New Padding(4, 0, 4, 0)
            Label14.Name = "Label14"
            Label14.Size = New Size(798, 31)
            Label14.TabIndex = 113
            Label14.Tag = "table=Generators column=Model.Weight merge=G =@ %unit%"
            Label14.Text = "W = ... kg"
            Label14.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelGeneratorModel
            ' 
            LabelGeneratorModel.BorderStyle = BorderStyle.Fixed3D
            LabelGeneratorModel.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelGeneratorModel.Location = New Point(14, 65)
            LabelGeneratorModel.Margin = New Padding(4, 0, 4, 0)
            LabelGeneratorModel.Name = "LabelGeneratorModel"
            LabelGeneratorModel.Size = New Size(516, 35)
            LabelGeneratorModel.TabIndex = 231
            LabelGeneratorModel.Tag = "table=Generators column=Model.Name"
            LabelGeneratorModel.Text = "Generator Model"
            LabelGeneratorModel.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label16
            ' 
            Label16.BorderStyle = BorderStyle.Fixed3D
            Label16.ForeColor = Color.Black
            Label16.Location = New Point(14, 108)
            Label16.Margin = New Padding(4, 0, 4, 0)
            Label16.Name = "Label16"
            Label16.Size = New Size(796, 31)
            Label16.TabIndex = 111
            Label16.Tag = "table=Generators column=Model.dimensions"
            Label16.Text = ".... X ... "
            Label16.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelGeneratorFamily
            ' 
            LabelGeneratorFamily.BorderStyle = BorderStyle.Fixed3D
            LabelGeneratorFamily.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelGeneratorFamily.ImageAlign = ContentAlignment.MiddleLeft
            LabelGeneratorFamily.Location = New Point(14, 25)
            LabelGeneratorFamily.Margin = New Padding(4, 0, 4, 0)
            LabelGeneratorFamily.Name = "LabelGeneratorFamily"
            LabelGeneratorFamily.Size = New Size(516, 31)
            LabelGeneratorFamily.TabIndex = 230
            LabelGeneratorFamily.Tag = "table=Generators column=Model.Table.Name"
            LabelGeneratorFamily.Text = "Generator Family"
            LabelGeneratorFamily.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' ButtonGeneratorGoTo
            ' 
            ButtonGeneratorGoTo.Location = New Point(522, 29)
            ButtonGeneratorGoTo.Margin = New Padding(4, 5, 4, 5)
            ButtonGeneratorGoTo.Name = "ButtonGeneratorGoTo"
            ButtonGeneratorGoTo.Size = New Size(34, 35)
            ButtonGeneratorGoTo.TabIndex = 105
            ButtonGeneratorGoTo.UseVisualStyleBackColor = True
            ' 
            ' cbSourcePinakas
            ' 
            cbSourcePinakas.DropDownStyle = ComboBoxStyle.DropDownList
            cbSourcePinakas.FormattingEnabled = True
            cbSourcePinakas.Location = New Point(170, 31)
            cbSourcePinakas.Margin = New Padding(3, 5, 3, 5)
            cbSourcePinakas.Name = "cbSourcePinakas"
            cbSourcePinakas.Size = New Size(343, 28)
            cbSourcePinakas.TabIndex = 104
            cbSourcePinakas.Tag = "table=Source column=Pinakas"
            ' 
            ' LabelGeneratorPinakas
            ' 
            LabelGeneratorPinakas.Location = New Point(10, 28)
            LabelGeneratorPinakas.Margin = New Padding(4, 0, 4, 0)
            LabelGeneratorPinakas.Name = "LabelGeneratorPinakas"
            LabelGeneratorPinakas.Size = New Size(152, 35)
            LabelGeneratorPinakas.TabIndex = 0
            LabelGeneratorPinakas.Text = "Πίνακας"
            LabelGeneratorPinakas.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' GroupUPS
            ' 
            GroupUPS.Controls.Add(btnSelectUPSModel)
            GroupUPS.Controls.Add(LabelUPSModel)
            GroupUPS.Controls.Add(LabelUPSSymbolWeight)
            GroupUPS.Controls.Add(LabelUPSFamily)
            GroupUPS.Controls.Add(LabelUPSWeight)
            GroupUPS.Controls.Add(LabelUPSSymbolDimentions)
            GroupUPS.Controls.Add(LabelUPSDimensions)
            GroupUPS.Location = New Point(4, 1326)
            GroupUPS.Margin = New Padding(4, 5, 4, 5)
            GroupUPS.Name = "GroupUPS"
            GroupUPS.Padding = New Padding(4, 5, 4, 5)
            GroupUPS.Size = New Size(822, 242)
            GroupUPS.TabIndex = 32
            GroupUPS.TabStop = False
            GroupUPS.Text = "Στοιχεία UPS"
            ' 
            ' btnSelectUPSModel
            ' 
            btnSelectUPSModel.ForeColor = SystemColors.ControlText
            btnSelectUPSModel.Location = New Point(534, 23)
            btnSelectUPSModel.Margin = New Padding(4, 5, 4, 5)
            btnSelectUPSModel.Name = "btnSelectUPSModel"
            btnSelectUPSModel.Size = New Size(279, 35)
            btnSelectUPSModel.TabIndex = 223
            btnSelectUPSModel.Text = "Επιλέξτε UPS"
            btnSelectUPSModel.UseVisualStyleBackColor = True
            ' 
            ' LabelUPSModel
            ' 
            LabelUPSModel.BorderStyle = BorderStyle.Fixed3D
            LabelUPSModel.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelUPSModel.Location = New Point(8, 65)
            LabelUPSModel.Margin = New Padding(4, 0, 4, 0)
            LabelUPSModel.Name = "LabelUPSModel"
            LabelUPSModel.Size = New Size(516, 35)
            LabelUPSModel.TabIndex = 225
            LabelUPSModel.Tag = "table=UPSs column=Model.Name"
            LabelUPSModel.Text = "UPS Model"
            LabelUPSModel.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelUPSSymbolWeight
            ' 
            LabelUPSSymbolWeight.BorderStyle = BorderStyle.Fixed3D
            LabelUPSSymbolWeight.ForeColor = Color.Black
            LabelUPSSymbolWeight.Location = New Point(212, 168)
            LabelUPSSymbolWeight.Margin = New Padding(4, 0, 4, 0)
            LabelUPSSymbolWeight.Name = "LabelUPSSymbolWeight"
            LabelUPSSymbolWeight.Size = New Size(600, 31)
            LabelUPSSymbolWeight.TabIndex = 119
            LabelUPSSymbolWeight.Tag = "table=UPSs column=Model.Weight merge=G= @ %unit%"
            LabelUPSSymbolWeight.Text = "W = ... kg"
            LabelUPSSymbolWeight.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelUPSFamily
            ' 
            LabelUPSFamily.BorderStyle = BorderStyle.Fixed3D
            LabelUPSFamily.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelUPSFamily.ImageAlign = ContentAlignment.MiddleLeft
            LabelUPSFamily.Location = New Point(8, 25)
            LabelUPSFamily.Margin = New Padding(4, 0, 4, 0)
            LabelUPSFamily.Name = "LabelUPSFamily"
            LabelUPSFamily.Size = New Size(516, 31)
            LabelUPSFamily.TabIndex = 224
            LabelUPSFamily.Tag = "table=UPSs column=Model.Table.Name"
            LabelUPSFamily.Text = "UPS Family"
            LabelUPSFamily.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelUPSWeight
            ' 
            LabelUPSWeight.ForeColor = Color.Black
            LabelUPSWeight.Location = New Point(9, 168)
            LabelUPSWeight.Margin = New Padding(4, 0, 4, 0)
            LabelUPSWeight.Name = "LabelUPSWeight"
            LabelUPSWeight.Size = New Size(204, 31)
            LabelUPSWeight.TabIndex = 118
            LabelUPSWeight.Text = "Ενδεικτικό Βάρος"
            LabelUPSWeight.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' LabelUPSSymbolDimentions
            ' 
            LabelUPSSymbolDimentions.BorderStyle = BorderStyle.Fixed3D
            LabelUPSSymbolDimentions.ForeColor = Color.Black
            LabelUPSSymbolDimentions.Location = New Point(212, 117)
            LabelUPSSymbolDimentions.Margin = New Padding(4, 0, 4, 0)
            LabelUPSSymbolDimentions.Name = "LabelUPSSymbolDimentions"
            LabelUPSSymbolDimentions.Size = New Size(598, 31)
            LabelUPSSymbolDimentions.TabIndex = 117
            LabelUPSSymbolDimentions.Tag = "table=UPSs column=Model.dimensions"
            LabelUPSSymbolDimentions.Text = ".... X ... "
            LabelUPSSymbolDimentions.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelUPSDimensions
            ' 
            LabelUPSDimensions.ForeColor = Color.Black
            LabelUPSDimensions.Location = New Point(12, 117)
            LabelUPSDimensions.Margin = New Padding(4, 0, 4, 0)
            LabelUPSDimensions.Name = "LabelUPSDimensions"
            LabelUPSDimensions.Size = New Size(201, 31)
            LabelUPSDimensions.TabIndex = 116
            LabelUPSDimensions.Text = "Ενδεικτικές διαστάσεις"
            LabelUPSDimensions.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' GroupLowVoltPinakas
            ' 
            GroupLowVoltPinakas.Controls.Add(lblDrawing_No)
            GroupLowVoltPinakas.Controls.Add(TextBox2)
            GroupLowVoltPinakas.Controls.Add(GroupPhases)
            GroupLowVoltPinakas.Controls.Add(CbInstType)
            GroupLowVoltPinakas.Controls.Add(LabelSymbolZe)
            GroupLowVoltPinakas.Controls.Add(LabelELI)
            GroupLowVoltPinakas.Controls.Add(LabelSymbolOhms)
            GroupLowVoltPinakas.Controls.Add(NumericUpDown1)
            GroupLowVoltPinakas.Controls.Add(TextIP)
            GroupLowVoltPinakas.Controls.Add(LabelProtection)
            GroupLowVoltPinakas.Controls.Add(Label9)
            GroupLowVoltPinakas.Location = New Point(4, 381)
            GroupLowVoltPinakas.Margin = New Padding(4, 5, 4, 5)
            GroupLowVoltPinakas.Name = "GroupLowVoltPinakas"
            GroupLowVoltPinakas.Padding = New Padding(4, 5, 4, 5)
            GroupLowVoltPinakas.Size = New Size(825, 326)
            GroupLowVoltPinakas.TabIndex = 32
            GroupLowVoltPinakas.TabStop = False
            GroupLowVoltPinakas.Text = "Στοιχεία πίνακα διανομής Χαμηλής Τάσης"
            ' 
            ' lblDrawing_No
            ' 
            lblDrawing_No.ForeColor = Color.Black
            lblDrawing_No.ImageAlign = ContentAlignment.MiddleLeft
            lblDrawing_No.Location = New Point(8, 148)
            lblDrawing_No.Margin = New Padding(4, 0, 4, 0)
            lblDrawing_No.Name = "lblDrawing_No"
            lblDrawing_No.Size = New Size(277, 31)
            lblDrawing_No.TabIndex = 119
            lblDrawing_No.Text = "Αριθμός 1-γραμμικού σχεδίου"
            lblDrawing_No.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' TextBox2
            ' 
            TextBox2.ForeColor = Color.Black
            TextBox2.Location = New Point(292, 150)
            TextBox2.Margin = New Padding(3, 5, 3, 5)
            TextBox2.Name = "TextBox2"
            TextBox2.Size = New Size(518, 26)
            TextBox2.TabIndex = 118
            TextBox2.Tag = "table=Pinakes column=Drawing_No"
            ' 
            ' GroupPhases
            ' 
            GroupPhases.Controls.Add(OptDC)
            GroupPhases.Controls.Add(Opt3phase)
            GroupPhases.Controls.Add(PicturePhasesWarning)
            GroupPhases.Controls.Add(LabelPhasesWarning)
            GroupPhases.Controls.Add(Opt1phase)
            GroupPhases.ForeColor = Color.Black
            GroupPhases.Location = New Point(10, 185)
            GroupPhases.Margin = New Padding(4, 5, 4, 5)
            GroupPhases.Name = "GroupPhases"
            GroupPhases.Padding = New Padding(4, 5, 4, 5)
            GroupPhases.Size = New Size(800, 131)
            GroupPhases.TabIndex = 92
            GroupPhases.TabStop = False
            GroupPhases.Text = "Αριθμός φάσεων"
            ' 
            ' OptDC
            ' 
            OptDC.ForeColor = Color.Black
            OptDC.Location = New Point(9, 95)
            OptDC.Margin = New Padding(4, 5, 4, 5)
            OptDC.Name = "OptDC"
            OptDC.Size = New Size(189, 28)
            OptDC.TabIndex = 95
            OptDC.TabStop = True
            OptDC.Tag = "table=pinakes column=Phases value=0"
            OptDC.Text = "DC"
            OptDC.UseVisualStyleBackColor = True
            OptDC.Visible = False
            ' 
            ' Opt3phase
            ' 
            Opt3phase.ForeColor = Color.Black
            Opt3phase.Location = New Point(9, 57)
            Opt3phase.Margin = New Padding(4, 5, 4, 5)
            Opt3phase.Name = "Opt3phase"
            Opt3phase.Size = New Size(189, 28)
            Opt3phase.TabIndex = 1
            Opt3phase.TabStop = True
            Opt3phase.Tag = "table=pinakes column=Phases value=3"
            Opt3phase.Text = "3-φασικός"
            Opt3phase.UseVisualStyleBackColor = True
            ' 
            ' PicturePhasesWarning
            ' 
            PicturePhasesWarning.Location = New Point(207, 19)
            PicturePhasesWarning.Margin = New Padding(4, 5, 4, 5)
            PicturePhasesWarning.Name = "PicturePhasesWarning"
            PicturePhasesWarning.Size = New Size(62, 63)
            PicturePhasesWarning.SizeMode = PictureBoxSizeMode.CenterImage
            PicturePhasesWarning.TabIndex = 94
            PicturePhasesWarning.TabStop = False
            ' 
            ' LabelPhasesWarning
            ' 
            LabelPhasesWarning.BackColor = Color.Transparent
            LabelPhasesWarning.BorderStyle = BorderStyle.Fixed3D
            LabelPhasesWarning.ForeColor = Color.Black
            LabelPhasesWarning.ImageAlign = ContentAlignment.MiddleLeft
            LabelPhasesWarning.Location = New Point(278, 19)
            LabelPhasesWarning.Margin = New Padding(4, 0, 4, 0)
            LabelPhasesWarning.Name = "LabelPhasesWarning"
            LabelPhasesWarning.Size = New Size(513, 63)
            LabelPhasesWarning.TabIndex = 93
            LabelPhasesWarning.Tag = ""
            LabelPhasesWarning.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' Opt1phase
            ' 
            Opt1phase.ForeColor = Color.Black
            Opt1phase.Location = New Point(9, 25)
            Opt1phase.Margin = New Padding(4, 5, 4, 5)
            Opt1phase.Name = "Opt1phase"
            Opt1phase.Size = New Size(189, 28)
            Opt1phase.TabIndex = 0
            Opt1phase.TabStop = True
            Opt1phase.Tag = "table=pinakes column=Phases value=1"
            Opt1phase.Text = "1-φασικός"
            Opt1phase.UseVisualStyleBackColor = True
            ' 
            ' CbInstType
            ' 
            CbInstType.ForeColor = Color.Black
            CbInstType.FormattingEnabled = True
            CbInstType.Location = New Point(290, 109)
            CbInstType.Margin = New Padding(3, 5, 3, 5)
            CbInstType.Name = "CbInstType"
            CbInstType.Size = New Size(523, 28)
            CbInstType.TabIndex = 106
            CbInstType.Tag = "table=Pinakes column=Type"
            ' 
            ' LabelSymbolZe
            ' 
            LabelSymbolZe.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolZe.FlatStyle = FlatStyle.Flat
            LabelSymbolZe.ForeColor = Color.Black
            LabelSymbolZe.ImageAlign = ContentAlignment.MiddleLeft
            LabelSymbolZe.Location = New Point(536, 66)
            LabelSymbolZe.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolZe.Name = "LabelSymbolZe"
            LabelSymbolZe.Size = New Size(87, 31)
            LabelSymbolZe.TabIndex = 117
            LabelSymbolZe.Text = "Ze"
            LabelSymbolZe.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelELI
            ' 
            LabelELI.ForeColor = Color.Black
            LabelELI.ImageAlign = ContentAlignment.MiddleLeft
            LabelELI.Location = New Point(20, 66)
            LabelELI.Margin = New Padding(4, 0, 4, 0)
            LabelELI.Name = "LabelELI"
            LabelELI.Size = New Size(507, 31)
            LabelELI.TabIndex = 116
            LabelELI.Text = "Εξωτερική αντίσταση βρόχου σφάλματος γής"
            LabelELI.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelSymbolOhms
            ' 
            LabelSymbolOhms.ForeColor = Color.Black
            LabelSymbolOhms.ImageAlign = ContentAlignment.MiddleLeft
            LabelSymbolOhms.Location = New Point(722, 66)
            LabelSymbolOhms.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolOhms.Name = "LabelSymbolOhms"
            LabelSymbolOhms.Size = New Size(56, 31)
            LabelSymbolOhms.TabIndex = 115
            LabelSymbolOhms.Text = "Ohms"
            LabelSymbolOhms.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' NumericUpDown1
            ' 
            NumericUpDown1.Location = New Point(632, 66)
            NumericUpDown1.Margin = New Padding(4, 5, 4, 5)
            NumericUpDown1.Name = "NumericUpDown1"
            NumericUpDown1.Size = New Size(81, 26)
            NumericUpDown1.TabIndex = 114
            NumericUpDown1.Tag = "table=Pinakes  column=Ze"
            ' 
            ' TextIP
            ' 
            TextIP.ForeColor = Color.Black
            TextIP.Location = New Point(290, 27)
            TextIP.Margin = New Padding(3, 5, 3, 5)
            TextIP.Name = "TextIP"
            TextIP.Size = New Size(504, 26)
            TextIP.TabIndex = 108
            TextIP.Tag = "table=Pinakes column=IP"
            TextIP.Text = "IP"
            ' 
            ' LabelProtection
            ' 
            LabelProtection.ForeColor = Color.Black
            LabelProtection.ImageAlign = ContentAlignment.MiddleLeft
            LabelProtection.Location = New Point(12, 25)
            LabelProtection.Margin = New Padding(4, 0, 4, 0)
            LabelProtection.Name = "LabelProtection"
            LabelProtection.Size = New Size(248, 31)
            LabelProtection.TabIndex = 107
            LabelProtection.Text = "Βαθμός προστασίας"
            LabelProtection.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label9
            ' 
            Label9.ForeColor = Color.Black
            Label9.ImageAlign = ContentAlignment.MiddleLeft
            Label9.Location = New Point(15, 108)
            Label9.Margin = New Padding(4, 0, 4, 0)
            Label9.Name = "Label9"
            Label9.Size = New Size(268, 31)
            Label9.TabIndex = 105
            Label9.Text = "Τύπος"
            Label9.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' groupComments
            ' 
            groupComments.Controls.Add(textComments)
            groupComments.Controls.Add(PictureBox1)
            groupComments.Controls.Add(checkPrintCommentsFlag)
            groupComments.ForeColor = Color.Black
            groupComments.Location = New Point(4, 223)
            groupComments.Margin = New Padding(4, 5, 4, 5)
            groupComments.Name = "groupComments"
            groupComments.Padding = New Padding(4, 5, 4, 5)
            groupComments.Size = New Size(825, 148)
            groupComments.TabIndex = 93
            groupComments.TabStop = False
            groupComments.Text = "Σχόλια"
            ' 
            ' textComments
            ' 
            textComments.AcceptsReturn = True
            textComments.AcceptsTab = True
            textComments.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            textComments.Location = New Point(170, 17)
            textComments.Margin = New Padding(4, 5, 4, 5)
            textComments.Multiline = True
            textComments.Name = "textComments"
            textComments.ScrollBars = ScrollBars.Vertical
            textComments.Size = New Size(644, 73)
            textComments.TabIndex = 0
            textComments.Tag = "table=Base column=Comments"
            textComments.Text = "textComments"
            ' 
            ' PictureBox1
            ' 
            PictureBox1.Location = New Point(9, 37)
            PictureBox1.Margin = New Padding(4, 5, 4, 5)
            PictureBox1.Name = "PictureBox1"
            PictureBox1.Size = New Size(74, 68)
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            PictureBox1.TabIndex = 102
            PictureBox1.TabStop = False
            ' 
            ' checkPrintCommentsFlag
            ' 
            checkPrintCommentsFlag.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            checkPrintCommentsFlag.ForeColor = Color.Black
            checkPrintCommentsFlag.Location = New Point(9, 102)
            checkPrintCommentsFlag.Margin = New Padding(4, 5, 4, 5)
            checkPrintCommentsFlag.Name = "checkPrintCommentsFlag"
            checkPrintCommentsFlag.Size = New Size(582, 34)
            checkPrintCommentsFlag.TabIndex = 1
            checkPrintCommentsFlag.Tag = "table=Base column=PrintComments"
            checkPrintCommentsFlag.Text = "Τα σχόλια νε περιλαμβάνοντσι στην αντίστοιχη εκτύπωση"
            checkPrintCommentsFlag.UseVisualStyleBackColor = True
            ' 
            ' GridPanels
            ' 
            Appearance1.BackColor = SystemColors.Window
            Appearance1.BorderColor = SystemColors.InactiveCaption
            GridPanels.DisplayLayout.Appearance = Appearance1
            GridPanels.DisplayLayout.BorderStyle = UIElementBorderStyle.Solid
            Appearance2.BackColor = SystemColors.ActiveBorder
            Appearance2.BackColor2 = SystemColors.ControlDark
            Appearance2.BackGradientStyle = GradientStyle.Vertical
            Appearance2.BorderColor = SystemColors.Window
            GridPanels.DisplayLayout.GroupByBox.Appearance = Appearance2
            Appearance3.ForeColor = SystemColors.GrayText
            GridPanels.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
            GridPanels.DisplayLayout.GroupByBox.BorderStyle = UIElementBorderStyle.Solid
            GridPanels.DisplayLayout.GroupByBox.Hidden = True
            Appearance4.BackColor = SystemColors.ControlLightLight
            Appearance4.BackColor2 = SystemColors.Control
            Appearance4.BackGradientStyle = GradientStyle.Horizontal
            Appearance4.ForeColor = SystemColors.GrayText
            GridPanels.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
            GridPanels.DisplayLayout.MaxColScrollRegions = 1
            GridPanels.DisplayLayout.MaxRowScrollRegions = 1
            Appearance5.BackColor = SystemColors.Window
            Appearance5.ForeColor = SystemColors.ControlText
            GridPanels.DisplayLayout.Override.ActiveCellAppearance = Appearance5
            Appearance6.BackColor = SystemColors.Highlight
            Appearance6.ForeColor = SystemColors.HighlightText
            GridPanels.DisplayLayout.Override.ActiveRowAppearance = Appearance6
            GridPanels.DisplayLayout.Override.BorderStyleCell = UIElementBorderStyle.Dotted
            GridPanels.DisplayLayout.Override.BorderStyleRow = UIElementBorderStyle.Dotted
            Appearance7.BackColor = SystemColors.Window
            GridPanels.DisplayLayout.Override.CardAreaAppearance = Appearance7
            Appearance8.BorderColor = Color.Silver
            Appearance8.TextTrimming = TextTrimming.EllipsisCharacter
            GridPanels.DisplayLayout.Override.CellAppearance = Appearance8
            GridPanels.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
            GridPanels.DisplayLayout.Override.CellPadding = 0
            Appearance9.BackColor = SystemColors.Control
            Appearance9.BackColor2 = SystemColors.ControlDark
            Appearance9.BackGradientAlignment = GradientAlignment.Element
            Appearance9.BackGradientStyle = GradientStyle.Horizontal
            Appearance9.BorderColor = SystemColors.Window
            GridPanels.DisplayLayout.Override.GroupByRowAppearance = Appearance9
            Appearance10.TextHAlignAsString = "Left"
            GridPanels.DisplayLayout.Override.HeaderAppearance = Appearance10
            GridPanels.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            GridPanels.DisplayLayout.Override.HeaderStyle = HeaderStyle.WindowsXPCommand
            Appearance11.BackColor = SystemColors.Window
            Appearance11.BorderColor = Color.Silver
            GridPanels.DisplayLayout.Override.RowAppearance = Appearance11
            GridPanels.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False
            Appearance12.BackColor = SystemColors.ControlLight
            GridPanels.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
            GridPanels.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
            GridPanels.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
            GridPanels.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
            GridPanels.Dock = DockStyle.Fill
            GridPanels.Location = New Point(0, 0)
            GridPanels.Margin = New Padding(3, 5, 3, 5)
            GridPanels.Name = "GridPanels"
            GridPanels.Size = New Size(1490, 1122)
            GridPanels.TabIndex = 94
            GridPanels.Text = "GridPanels"
            GridPanels.Visible = False
            ' 
            ' GroupSecondaryConnection
            ' 
            GroupSecondaryConnection.Controls.Add(LabelGeneratorConnectionMethod)
            GroupSecondaryConnection.Controls.Add(cbConnectionMethodMode)
            GroupSecondaryConnection.Controls.Add(ButtonGeneratorGoTo)
            GroupSecondaryConnection.Controls.Add(cbSourcePinakas)
            GroupSecondaryConnection.Controls.Add(LabelGeneratorPinakas)
            GroupSecondaryConnection.Location = New Point(4, 2010)
            GroupSecondaryConnection.Margin = New Padding(4, 5, 4, 5)
            GroupSecondaryConnection.Name = "GroupSecondaryConnection"
            GroupSecondaryConnection.Padding = New Padding(4, 5, 4, 5)
            GroupSecondaryConnection.Size = New Size(825, 154)
            GroupSecondaryConnection.TabIndex = 110
            GroupSecondaryConnection.TabStop = False
            GroupSecondaryConnection.Text = "Πίνακας διανομής όπου συνδέεται"
            ' 
            ' LabelGeneratorConnectionMethod
            ' 
            LabelGeneratorConnectionMethod.Location = New Point(10, 69)
            LabelGeneratorConnectionMethod.Margin = New Padding(4, 0, 4, 0)
            LabelGeneratorConnectionMethod.Name = "LabelGeneratorConnectionMethod"
            LabelGeneratorConnectionMethod.Size = New Size(152, 35)
            LabelGeneratorConnectionMethod.TabIndex = 107
            LabelGeneratorConnectionMethod.Text = "Είδος άφιξης"
            LabelGeneratorConnectionMethod.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' cbConnectionMethodMode
            ' 
            cbConnectionMethodMode.DropDownStyle = ComboBoxStyle.DropDownList
            cbConnectionMethodMode.FormattingEnabled = True
            cbConnectionMethodMode.Location = New Point(170, 72)
            cbConnectionMethodMode.Margin = New Padding(3, 5, 3, 5)
            cbConnectionMethodMode.Name = "cbConnectionMethodMode"
            cbConnectionMethodMode.Size = New Size(648, 28)
            cbConnectionMethodMode.TabIndex = 106
            cbConnectionMethodMode.Tag = "table=Source column=ConnectionMode"
            ' 
            ' FlowLayoutPanel1
            ' 
            FlowLayoutPanel1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
            FlowLayoutPanel1.AutoScroll = True
            FlowLayoutPanel1.Controls.Add(GroupNode)
            FlowLayoutPanel1.Controls.Add(groupComments)
            FlowLayoutPanel1.Controls.Add(GroupLowVoltPinakas)
            FlowLayoutPanel1.Controls.Add(panelWarningMaterialMissing)
            FlowLayoutPanel1.Controls.Add(PanelSecondSourceMissing)
            FlowLayoutPanel1.Controls.Add(GroupTransformer)
            FlowLayoutPanel1.Controls.Add(GroupUPS)
            FlowLayoutPanel1.Controls.Add(GroupMVGenerator)
            FlowLayoutPanel1.Controls.Add(GroupGenerator)
            FlowLayoutPanel1.Controls.Add(GroupSecondaryConnection)
            FlowLayoutPanel1.Controls.Add(GroupPVString)
            FlowLayoutPanel1.Controls.Add(PanelInverterIsNotHybrid)
            FlowLayoutPanel1.Controls.Add(GroupInverter)
            FlowLayoutPanel1.Controls.Add(GroupPVArrayBox)
            FlowLayoutPanel1.Controls.Add(GroupBattery)
            FlowLayoutPanel1.Location = New Point(0, 0)
            FlowLayoutPanel1.Margin = New Padding(4, 5, 4, 5)
            FlowLayoutPanel1.Name = "FlowLayoutPanel1"
            FlowLayoutPanel1.Size = New Size(1200, 1117)
            FlowLayoutPanel1.TabIndex = 111
            ' 
            ' panelWarningMaterialMissing
            ' 
            panelWarningMaterialMissing.Controls.Add(PictureChangeOverSwitchMissing)
            panelWarningMaterialMissing.Controls.Add(LabelChangeOverSwitchMissing)
            panelWarningMaterialMissing.Location = New Point(4, 717)
            panelWarningMaterialMissing.Margin = New Padding(4, 5, 4, 5)
            panelWarningMaterialMissing.Name = "panelWarningMaterialMissing"
            panelWarningMaterialMissing.Size = New Size(825, 93)
            panelWarningMaterialMissing.TabIndex = 113
            ' 
            ' PictureChangeOverSwitchMissing
            ' 
            PictureChangeOverSwitchMissing.Location = New Point(0, 0)
            PictureChangeOverSwitchMissing.Margin = New Padding(4, 5, 4, 5)
            PictureChangeOverSwitchMissing.Name = "PictureChangeOverSwitchMissing"
            PictureChangeOverSwitchMissing.Size = New Size(62, 63)
            PictureChangeOverSwitchMissing.SizeMode = PictureBoxSizeMode.CenterImage
            PictureChangeOverSwitchMissing.TabIndex = 112
            PictureChangeOverSwitchMissing.TabStop = False
            ' 
            ' LabelChangeOverSwitchMissing
            ' 
            LabelChangeOverSwitchMissing.BackColor = Color.Yellow
            LabelChangeOverSwitchMissing.BorderStyle = BorderStyle.Fixed3D
            LabelChangeOverSwitchMissing.ForeColor = Color.Red
            LabelChangeOverSwitchMissing.Location = New Point(70, 0)
            LabelChangeOverSwitchMissing.Margin = New Padding(4, 0, 4, 0)
            LabelChangeOverSwitchMissing.Name = "LabelChangeOverSwitchMissing"
            LabelChangeOverSwitchMissing.Size = New Size(752, 93)
            LabelChangeOverSwitchMissing.TabIndex = 111
            LabelChangeOverSwitchMissing.Tag = ""
            LabelChangeOverSwitchMissing.Text = "LabelChangeOverSwitchMissing"
            LabelChangeOverSwitchMissing.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' PanelSecondSourceMissing
            ' 
            PanelSecondSourceMissing.Controls.Add(PictureSecondSourceMissing)
            PanelSecondSourceMissing.Controls.Add(LabelSecondSourceMissing)
            PanelSecondSourceMissing.Location = New Point(4, 820)
            PanelSecondSourceMissing.Margin = New Padding(4, 5, 4, 5)
            PanelSecondSourceMissing.Name = "PanelSecondSourceMissing"
            PanelSecondSourceMissing.Size = New Size(825, 66)
            PanelSecondSourceMissing.TabIndex = 114
            ' 
            ' PictureSecondSourceMissing
            ' 
            PictureSecondSourceMissing.Location = New Point(0, 0)
            PictureSecondSourceMissing.Margin = New Padding(4, 5, 4, 5)
            PictureSecondSourceMissing.Name = "PictureSecondSourceMissing"
            PictureSecondSourceMissing.Size = New Size(62, 63)
            PictureSecondSourceMissing.SizeMode = PictureBoxSizeMode.CenterImage
            PictureSecondSourceMissing.TabIndex = 113
            PictureSecondSourceMissing.TabStop = False
            ' 
            ' LabelSecondSourceMissing
            ' 
            LabelSecondSourceMissing.BackColor = Color.Yellow
            LabelSecondSourceMissing.BorderStyle = BorderStyle.Fixed3D
            LabelSecondSourceMissing.ForeColor = Color.Red
            LabelSecondSourceMissing.ImageAlign = ContentAlignment.MiddleLeft
            LabelSecondSourceMissing.Location = New Point(70, 0)
            LabelSecondSourceMissing.Margin = New Padding(4, 0, 4, 0)
            LabelSecondSourceMissing.Name = "LabelSecondSourceMissing"
            LabelSecondSourceMissing.Size = New Size(752, 63)
            LabelSecondSourceMissing.TabIndex = 112
            LabelSecondSourceMissing.Tag = ""
            LabelSecondSourceMissing.Text = "LabelSecondSourceMissing"
            LabelSecondSourceMissing.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' GroupMVGenerator
            ' 
            GroupMVGenerator.Controls.Add(btnSelectMVGeneratorModel)
            GroupMVGenerator.Controls.Add(Label6)
            GroupMVGenerator.Controls.Add(LabelMVGeneratorModel)
            GroupMVGenerator.Controls.Add(Label7)
            GroupMVGenerator.Controls.Add(LabelMVGeneratorTable)
            GroupMVGenerator.Controls.Add(Label8)
            GroupMVGenerator.Controls.Add(Label11)
            GroupMVGenerator.Location = New Point(4, 1578)
            GroupMVGenerator.Margin = New Padding(4, 5, 4, 5)
            GroupMVGenerator.Name = "GroupMVGenerator"
            GroupMVGenerator.Padding = New Padding(4, 5, 4, 5)
            GroupMVGenerator.Size = New Size(825, 206)
            GroupMVGenerator.TabIndex = 115
            GroupMVGenerator.TabStop = False
            GroupMVGenerator.Text = "Στοιχεία ανεμογεννήτριας"
            ' 
            ' btnSelectMVGeneratorModel
            ' 
            btnSelectMVGeneratorModel.ForeColor = SystemColors.ControlText
            btnSelectMVGeneratorModel.Location = New Point(536, 23)
            btnSelectMVGeneratorModel.Margin = New Padding(4, 5, 4, 5)
            btnSelectMVGeneratorModel.Name = "btnSelectMVGeneratorModel"
            btnSelectMVGeneratorModel.Size = New Size(279, 35)
            btnSelectMVGeneratorModel.TabIndex = 226
            btnSelectMVGeneratorModel.Text = "Επιλέξτε Γεννήτρια Μέσης Τάσης"
            btnSelectMVGeneratorModel.UseVisualStyleBackColor = True
            ' 
            ' Label6
            ' 
            Label6.BorderStyle = BorderStyle.Fixed3D
            Label6.ForeColor = Color.Black
            Label6.Location = New Point(212, 158)
            Label6.Margin = New Padding(4, 0, 4, 0)
            Label6.Name = "Label6"
            Label6.Size = New Size(600, 31)
            Label6.TabIndex = 113
            Label6.Tag = "table=MVGenerators column=Model.Weight merge=G =@ %unit%"
            Label6.Text = "W = ... kg"
            Label6.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelMVGeneratorModel
            ' 
            LabelMVGeneratorModel.BorderStyle = BorderStyle.Fixed3D
            LabelMVGeneratorModel.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelMVGeneratorModel.Location = New Point(8, 65)
            LabelMVGeneratorModel.Margin = New Padding(4, 0, 4, 0)
            LabelMVGeneratorModel.Name = "LabelMVGeneratorModel"
            LabelMVGeneratorModel.Size = New Size(516, 35)
            LabelMVGeneratorModel.TabIndex = 228
            LabelMVGeneratorModel.Tag = "table=MVGenerators column=Model.Name"
            LabelMVGeneratorModel.Text = "MVGenerator Model"
            LabelMVGeneratorModel.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label7
            ' 
            Label7.ForeColor = Color.Black
            Label7.Location = New Point(9, 158)
            Label7.Margin = New Padding(4, 0, 4, 0)
            Label7.Name = "Label7"
            Label7.Size = New Size(204, 31)
            Label7.TabIndex = 112
            Label7.Text = "Ενδεικτικό Βάρος"
            Label7.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' LabelMVGeneratorTable
            ' 
            LabelMVGeneratorTable.BorderStyle = BorderStyle.Fixed3D
            LabelMVGeneratorTable.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelMVGeneratorTable.ImageAlign = ContentAlignment.MiddleLeft
            LabelMVGeneratorTable.Location = New Point(8, 25)
            LabelMVGeneratorTable.Margin = New Padding(4, 0, 4, 0)
            LabelMVGeneratorTable.Name = "LabelMVGeneratorTable"
            LabelMVGeneratorTable.Size = New Size(516, 31)
            LabelMVGeneratorTable.TabIndex = 227
            LabelMVGeneratorTable.Tag = "table=MVGenerators column=Model.Table.Name"
            LabelMVGeneratorTable.Text = "MVGenerator Family"
            LabelMVGeneratorTable.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label8
            ' 
            Label8.BorderStyle = BorderStyle.Fixed3D
            Label8.ForeColor = Color.Black
            Label8.Location = New Point(212, 108)
            Label8.Margin = New Padding(4, 0, 4, 0)
            Label8.Name = "Label8"
            Label8.Size = New Size(598, 31)
            Label8.TabIndex = 111
            Label8.Tag = "table=MVGenerators column=Model.dimensions"
            Label8.Text = ".... X ... "
            Label8.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label11
            ' 
            Label11.ForeColor = Color.Black
            Label11.Location = New Point(12, 108)
            Label11.Margin = New Padding(4, 0, 4, 0)
            Label11.Name = "Label11"
            Label11.Size = New Size(201, 31)
            Label11.TabIndex = 110
            Label11.Text = "Ενδεικτικές διαστάσεις"
            Label11.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' GroupPVString
            ' 
            GroupPVString.Controls.Add(Label66)
            GroupPVString.Controls.Add(Label64)
            GroupPVString.Controls.Add(Label20)
            GroupPVString.Controls.Add(Label25b)
            GroupPVString.Controls.Add(GroupPVArray2)
            GroupPVString.Controls.Add(GroupPVArray1)
            GroupPVString.Controls.Add(ButtonPVModuleDataSheet)
            GroupPVString.Controls.Add(Label13)
            GroupPVString.Controls.Add(Label30)
            GroupPVString.Controls.Add(Label29)
            GroupPVString.Controls.Add(Label25a)
            GroupPVString.Controls.Add(NumericUpDown2)
            GroupPVString.Controls.Add(GroupSolarPanel1)
            GroupPVString.Controls.Add(Label15)
            GroupPVString.Controls.Add(Label12)
            GroupPVString.Location = New Point(4, 2174)
            GroupPVString.Margin = New Padding(4, 5, 4, 5)
            GroupPVString.Name = "GroupPVString"
            GroupPVString.Padding = New Padding(4, 5, 4, 5)
            GroupPVString.Size = New Size(1142, 708)
            GroupPVString.TabIndex = 116
            GroupPVString.TabStop = False
            GroupPVString.Text = "Δεδομένα Φωτοβολταϊκής σειράς ηλιακών πάνελ"
            ' 
            ' Label66
            ' 
            Label66.BorderStyle = BorderStyle.Fixed3D
            Label66.ForeColor = Color.Black
            Label66.Location = New Point(10, 102)
            Label66.Margin = New Padding(4, 0, 4, 0)
            Label66.Name = "Label66"
            Label66.Size = New Size(807, 31)
            Label66.TabIndex = 139
            Label66.Tag = " table=PVModules column=ModelFamily"
            Label66.Text = "ModelFamily"
            Label66.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label64
            ' 
            Label64.BorderStyle = BorderStyle.Fixed3D
            Label64.ForeColor = Color.Black
            Label64.Location = New Point(10, 143)
            Label64.Margin = New Padding(4, 0, 4, 0)
            Label64.Name = "Label64"
            Label64.Size = New Size(546, 31)
            Label64.TabIndex = 138
            Label64.Tag = " table=PVModules column=ModelName"
            Label64.Text = "ModelName"
            Label64.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label20
            ' 
            Label20.BorderStyle = BorderStyle.Fixed3D
            Label20.ForeColor = Color.Black
            Label20.Location = New Point(700, 25)
            Label20.Margin = New Padding(4, 0, 4, 0)
            Label20.Name = "Label20"
            Label20.Size = New Size(104, 31)
            Label20.TabIndex = 137
            Label20.Tag = " table=PVModules column=NoOfModulesFromPVArrays"
            Label20.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label25b
            ' 
            Label25b.ForeColor = Color.Black
            Label25b.ImageAlign = ContentAlignment.MiddleLeft
            Label25b.Location = New Point(438, 25)
            Label25b.Margin = New Padding(4, 0, 4, 0)
            Label25b.Name = "Label25b"
            Label25b.Size = New Size(260, 31)
            Label25b.TabIndex = 136
            Label25b.Text = "Τελικός αριθμός Φ/Β στοιχείων"
            Label25b.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' GroupPVArray2
            ' 
            GroupPVArray2.Controls.Add(LabelRow23)
            GroupPVArray2.Controls.Add(Label22)
            GroupPVArray2.Controls.Add(LabelRow22)
            GroupPVArray2.Controls.Add(Label63)
            GroupPVArray2.Controls.Add(LabelRow21)
            GroupPVArray2.Controls.Add(Label65)
            GroupPVArray2.Controls.Add(Label18)
            GroupPVArray2.Location = New Point(832, 278)
            GroupPVArray2.Margin = New Padding(4, 5, 4, 5)
            GroupPVArray2.Name = "GroupPVArray2"
            GroupPVArray2.Padding = New Padding(4, 5, 4, 5)
            GroupPVArray2.Size = New Size(294, 222)
            GroupPVArray2.TabIndex = 135
            GroupPVArray2.TabStop = False
            GroupPVArray2.Text = "Φ/Β συστοιχία 2"
            ' 
            ' LabelRow23
            ' 
            LabelRow23.ForeColor = Color.Black
            LabelRow23.Location = New Point(9, 65)
            LabelRow23.Margin = New Padding(4, 0, 4, 0)
            LabelRow23.Name = "LabelRow23"
            LabelRow23.Size = New Size(99, 31)
            LabelRow23.TabIndex = 143
            LabelRow23.Tag = ""
            LabelRow23.Text = "Σειρά 3"
            LabelRow23.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label22
            ' 
            Label22.BorderStyle = BorderStyle.Fixed3D
            Label22.ForeColor = Color.Black
            Label22.Location = New Point(117, 65)
            Label22.Margin = New Padding(4, 0, 4, 0)
            Label22.Name = "Label22"
            Label22.Size = New Size(168, 31)
            Label22.TabIndex = 142
            Label22.Tag = " table=PVModules column=PVArray2Row3ModuleNos"
            Label22.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelRow22
            ' 
            LabelRow22.ForeColor = Color.Black
            LabelRow22.Location = New Point(9, 108)
            LabelRow22.Margin = New Padding(4, 0, 4, 0)
            LabelRow22.Name = "LabelRow22"
            LabelRow22.Size = New Size(99, 31)
            LabelRow22.TabIndex = 141
            LabelRow22.Tag = ""
            LabelRow22.Text = "Σειρά 2"
            LabelRow22.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label63
            ' 
            Label63.BorderStyle = BorderStyle.Fixed3D
            Label63.ForeColor = Color.Black
            Label63.Location = New Point(117, 108)
            Label63.Margin = New Padding(4, 0, 4, 0)
            Label63.Name = "Label63"
            Label63.Size = New Size(168, 31)
            Label63.TabIndex = 140
            Label63.Tag = " table=PVModules column=PVArray2Row2ModuleNos"
            Label63.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelRow21
            ' 
            LabelRow21.ForeColor = Color.Black
            LabelRow21.Location = New Point(9, 151)
            LabelRow21.Margin = New Padding(4, 0, 4, 0)
            LabelRow21.Name = "LabelRow21"
            LabelRow21.Size = New Size(99, 31)
            LabelRow21.TabIndex = 139
            LabelRow21.Tag = ""
            LabelRow21.Text = "Σειρά 1"
            LabelRow21.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label65
            ' 
            Label65.BorderStyle = BorderStyle.Fixed3D
            Label65.ForeColor = Color.Black
            Label65.Location = New Point(117, 151)
            Label65.Margin = New Padding(4, 0, 4, 0)
            Label65.Name = "Label65"
            Label65.Size = New Size(168, 31)
            Label65.TabIndex = 138
            Label65.Tag = " table=PVModules column=PVArray2Row1ModuleNos"
            Label65.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label18
            ' 
            Label18.BorderStyle = BorderStyle.Fixed3D
            Label18.ForeColor = Color.Black
            Label18.Location = New Point(9, 25)
            Label18.Margin = New Padding(4, 0, 4, 0)
            Label18.Name = "Label18"
            Label18.Size = New Size(276, 31)
            Label18.TabIndex = 121
            Label18.Tag = " table=PVModules column=PVArray2Name"
            Label18.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' GroupPVArray1
            ' 
            GroupPVArray1.Controls.Add(LabelRow13)
            GroupPVArray1.Controls.Add(Label61)
            GroupPVArray1.Controls.Add(LabelRow12)
            GroupPVArray1.Controls.Add(Label21)
            GroupPVArray1.Controls.Add(LabelRow11)
            GroupPVArray1.Controls.Add(Label19)
            GroupPVArray1.Controls.Add(Label17)
            GroupPVArray1.Location = New Point(832, 26)
            GroupPVArray1.Margin = New Padding(4, 5, 4, 5)
            GroupPVArray1.Name = "GroupPVArray1"
            GroupPVArray1.Padding = New Padding(4, 5, 4, 5)
            GroupPVArray1.Size = New Size(294, 222)
            GroupPVArray1.TabIndex = 134
            GroupPVArray1.TabStop = False
            GroupPVArray1.Text = "Φ/Β συστοιχία 1"
            ' 
            ' LabelRow13
            ' 
            LabelRow13.ForeColor = Color.Black
            LabelRow13.Location = New Point(9, 65)
            LabelRow13.Margin = New Padding(4, 0, 4, 0)
            LabelRow13.Name = "LabelRow13"
            LabelRow13.Size = New Size(99, 31)
            LabelRow13.TabIndex = 137
            LabelRow13.Tag = ""
            LabelRow13.Text = "Σειρά 3"
            LabelRow13.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label61
            ' 
            Label61.BorderStyle = BorderStyle.Fixed3D
            Label61.ForeColor = Color.Black
            Label61.Location = New Point(117, 65)
            Label61.Margin = New Padding(4, 0, 4, 0)
            Label61.Name = "Label61"
            Label61.Size = New Size(168, 31)
            Label61.TabIndex = 136
            Label61.Tag = " table=PVModules column=PVArray1Row3ModuleNos"
            Label61.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelRow12
            ' 
            LabelRow12.ForeColor = Color.Black
            LabelRow12.Location = New Point(9, 108)
            LabelRow12.Margin = New Padding(4, 0, 4, 0)
            LabelRow12.Name = "LabelRow12"
            LabelRow12.Size = New Size(99, 31)
            LabelRow12.TabIndex = 135
            LabelRow12.Tag = ""
            LabelRow12.Text = "Σειρά 2"
            LabelRow12.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label21
            ' 
            Label21.BorderStyle = BorderStyle.Fixed3D
            Label21.ForeColor = Color.Black
            Label21.Location = New Point(117, 108)
            Label21.Margin = New Padding(4, 0, 4, 0)
            Label21.Name = "Label21"
            Label21.Size = New Size(168, 31)
            Label21.TabIndex = 134
            Label21.Tag = " table=PVModules column=PVArray1Row2ModuleNos"
            Label21.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelRow11
            ' 
            LabelRow11.ForeColor = Color.Black
            LabelRow11.Location = New Point(9, 151)
            LabelRow11.Margin = New Padding(4, 0, 4, 0)
            LabelRow11.Name = "LabelRow11"
            LabelRow11.Size = New Size(99, 31)
            LabelRow11.TabIndex = 133
            LabelRow11.Tag = ""
            LabelRow11.Text = "Σειρά 1"
            LabelRow11.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label19
            ' 
            Label19.BorderStyle = BorderStyle.Fixed3D
            Label19.ForeColor = Color.Black
            Label19.Location = New Point(117, 151)
            Label19.Margin = New Padding(4, 0, 4, 0)
            Label19.Name = "Label19"
            Label19.Size = New Size(168, 31)
            Label19.TabIndex = 122
            Label19.Tag = " table=PVModules column=PVArray1Row1ModuleNos"
            Label19.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label17
            ' 
            Label17.BorderStyle = BorderStyle.Fixed3D
            Label17.ForeColor = Color.Black
            Label17.Location = New Point(9, 25)
            Label17.Margin = New Padding(4, 0, 4, 0)
            Label17.Name = "Label17"
            Label17.Size = New Size(276, 31)
            Label17.TabIndex = 121
            Label17.Tag = " table=PVModules column=PVArray1Name"
            Label17.Text = " "
            Label17.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' ButtonPVModuleDataSheet
            ' 
            ButtonPVModuleDataSheet.ImageAlign = ContentAlignment.MiddleLeft
            ButtonPVModuleDataSheet.Location = New Point(561, 140)
            ButtonPVModuleDataSheet.Margin = New Padding(4, 5, 4, 5)
            ButtonPVModuleDataSheet.Name = "ButtonPVModuleDataSheet"
            ButtonPVModuleDataSheet.Size = New Size(256, 35)
            ButtonPVModuleDataSheet.TabIndex = 133
            ButtonPVModuleDataSheet.UseVisualStyleBackColor = True
            ' 
            ' Label13
            ' 
            Label13.BorderStyle = BorderStyle.Fixed3D
            Label13.ForeColor = Color.Black
            Label13.Location = New Point(312, 66)
            Label13.Margin = New Padding(4, 0, 4, 0)
            Label13.Name = "Label13"
            Label13.Size = New Size(158, 31)
            Label13.TabIndex = 128
            Label13.Tag = " table=PVModules column=Area merge=A =@ m2"
            Label13.Text = "A = ... m2"
            Label13.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label30
            ' 
            Label30.BorderStyle = BorderStyle.Fixed3D
            Label30.ForeColor = Color.Black
            Label30.Location = New Point(645, 66)
            Label30.Margin = New Padding(4, 0, 4, 0)
            Label30.Name = "Label30"
            Label30.Size = New Size(165, 31)
            Label30.TabIndex = 125
            Label30.Tag = " table=PVModules column=Imp merge=Imp =@ A"
            Label30.Text = "Imp = .. A"
            Label30.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label29
            ' 
            Label29.BorderStyle = BorderStyle.Fixed3D
            Label29.ForeColor = Color.Black
            Label29.Location = New Point(478, 66)
            Label29.Margin = New Padding(4, 0, 4, 0)
            Label29.Name = "Label29"
            Label29.Size = New Size(158, 31)
            Label29.TabIndex = 124
            Label29.Tag = " table=PVModules column=Ump merge=Ump =@ V"
            Label29.Text = "Ump = .. V"
            Label29.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label25a
            ' 
            Label25a.ForeColor = Color.Black
            Label25a.ImageAlign = ContentAlignment.MiddleLeft
            Label25a.Location = New Point(20, 25)
            Label25a.Margin = New Padding(4, 0, 4, 0)
            Label25a.Name = "Label25a"
            Label25a.Size = New Size(254, 31)
            Label25a.TabIndex = 122
            Label25a.Text = "Αρχικός αριθμός Φ/Β στοιχείων"
            Label25a.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' NumericUpDown2
            ' 
            NumericUpDown2.Location = New Point(282, 25)
            NumericUpDown2.Margin = New Padding(4, 5, 4, 5)
            NumericUpDown2.Name = "NumericUpDown2"
            NumericUpDown2.Size = New Size(81, 26)
            NumericUpDown2.TabIndex = 123
            NumericUpDown2.Tag = "table=PVModules  column=NoOfModulesInitial"
            ' 
            ' GroupSolarPanel1
            ' 
            GroupSolarPanel1.Controls.Add(LabelNOC0)
            GroupSolarPanel1.Controls.Add(LabelSymbolNOC5)
            GroupSolarPanel1.Controls.Add(LabelSymbolNOC4)
            GroupSolarPanel1.Controls.Add(LabelSymbolNOC3)
            GroupSolarPanel1.Controls.Add(LabelSymbolNOC2)
            GroupSolarPanel1.Controls.Add(LabelSymbolNOC1)
            GroupSolarPanel1.Controls.Add(Label23)
            GroupSolarPanel1.Controls.Add(Label24)
            GroupSolarPanel1.Controls.Add(Label26)
            GroupSolarPanel1.Controls.Add(Label27)
            GroupSolarPanel1.Controls.Add(Label28)
            GroupSolarPanel1.Controls.Add(LabelSTC0)
            GroupSolarPanel1.Controls.Add(LabelSTC6)
            GroupSolarPanel1.Controls.Add(LabelSTC5)
            GroupSolarPanel1.Controls.Add(LabelSTC4)
            GroupSolarPanel1.Controls.Add(LabelSTC3)
            GroupSolarPanel1.Controls.Add(LabelSTC2)
            GroupSolarPanel1.Controls.Add(LabelSTC1)
            GroupSolarPanel1.Controls.Add(LabelSymbolSTC5)
            GroupSolarPanel1.Controls.Add(LabelSymbolSTC4)
            GroupSolarPanel1.Controls.Add(LabelSymbolSTC6)
            GroupSolarPanel1.Controls.Add(LabelSymbolSTC3)
            GroupSolarPanel1.Controls.Add(LabelSymbolSTC2)
            GroupSolarPanel1.Controls.Add(LabelSymbolSTC1)
            GroupSolarPanel1.Controls.Add(LabelSTC5Bound)
            GroupSolarPanel1.Controls.Add(LabelSTC4Bound)
            GroupSolarPanel1.Controls.Add(LabelSTC6Bound)
            GroupSolarPanel1.Controls.Add(LabelSTC3Bound)
            GroupSolarPanel1.Controls.Add(LabelSTC2Bound)
            GroupSolarPanel1.Controls.Add(LabelSTC1Bound)
            GroupSolarPanel1.Location = New Point(9, 280)
            GroupSolarPanel1.Margin = New Padding(4, 5, 4, 5)
            GroupSolarPanel1.Name = "GroupSolarPanel1"
            GroupSolarPanel1.Padding = New Padding(4, 5, 4, 5)
            GroupSolarPanel1.Size = New Size(806, 412)
            GroupSolarPanel1.TabIndex = 120
            GroupSolarPanel1.TabStop = False
            GroupSolarPanel1.Text = "Δεδομένα μοντέλου Φ/Β στοιχείου"
            ' 
            ' LabelNOC0
            ' 
            LabelNOC0.BorderStyle = BorderStyle.Fixed3D
            LabelNOC0.ForeColor = Color.RoyalBlue
            LabelNOC0.Location = New Point(536, 31)
            LabelNOC0.Margin = New Padding(4, 0, 4, 0)
            LabelNOC0.Name = "LabelNOC0"
            LabelNOC0.Size = New Size(273, 106)
            LabelNOC0.TabIndex = 152
            LabelNOC0.Tag = ""
            LabelNOC0.Text = "NOCT = Ακτινοβολία 800 W/m² ; Θερ.κυψέλης=20C ; Air Mass =1.5"
            LabelNOC0.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolNOC5
            ' 
            LabelSymbolNOC5.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolNOC5.ForeColor = Color.RoyalBlue
            LabelSymbolNOC5.Location = New Point(536, 315)
            LabelSymbolNOC5.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolNOC5.Name = "LabelSymbolNOC5"
            LabelSymbolNOC5.Size = New Size(138, 31)
            LabelSymbolNOC5.TabIndex = 151
            LabelSymbolNOC5.Tag = ""
            LabelSymbolNOC5.Text = "Isc,NOCT"
            LabelSymbolNOC5.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolNOC4
            ' 
            LabelSymbolNOC4.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolNOC4.ForeColor = Color.RoyalBlue
            LabelSymbolNOC4.Location = New Point(536, 274)
            LabelSymbolNOC4.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolNOC4.Name = "LabelSymbolNOC4"
            LabelSymbolNOC4.Size = New Size(138, 31)
            LabelSymbolNOC4.TabIndex = 150
            LabelSymbolNOC4.Tag = ""
            LabelSymbolNOC4.Text = "Uoc,NOCT"
            LabelSymbolNOC4.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolNOC3
            ' 
            LabelSymbolNOC3.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolNOC3.ForeColor = Color.RoyalBlue
            LabelSymbolNOC3.Location = New Point(536, 232)
            LabelSymbolNOC3.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolNOC3.Name = "LabelSymbolNOC3"
            LabelSymbolNOC3.Size = New Size(138, 31)
            LabelSymbolNOC3.TabIndex = 149
            LabelSymbolNOC3.Tag = ""
            LabelSymbolNOC3.Text = "Imp,NOCT"
            LabelSymbolNOC3.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolNOC2
            ' 
            LabelSymbolNOC2.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolNOC2.ForeColor = Color.RoyalBlue
            LabelSymbolNOC2.Location = New Point(536, 191)
            LabelSymbolNOC2.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolNOC2.Name = "LabelSymbolNOC2"
            LabelSymbolNOC2.Size = New Size(138, 31)
            LabelSymbolNOC2.TabIndex = 148
            LabelSymbolNOC2.Tag = ""
            LabelSymbolNOC2.Text = "Ump,NOCT"
            LabelSymbolNOC2.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolNOC1
            ' 
            LabelSymbolNOC1.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolNOC1.ForeColor = Color.RoyalBlue
            LabelSymbolNOC1.Location = New Point(536, 149)
            LabelSymbolNOC1.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolNOC1.Name = "LabelSymbolNOC1"
            LabelSymbolNOC1.Size = New Size(138, 31)
            LabelSymbolNOC1.TabIndex = 147
            LabelSymbolNOC1.Tag = ""
            LabelSymbolNOC1.Text = "Pmax,NOCT"
            LabelSymbolNOC1.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label23
            ' 
            Label23.BorderStyle = BorderStyle.Fixed3D
            Label23.ForeColor = Color.RoyalBlue
            Label23.Location = New Point(682, 315)
            Label23.Margin = New Padding(4, 0, 4, 0)
            Label23.Name = "Label23"
            Label23.Size = New Size(109, 31)
            Label23.TabIndex = 146
            Label23.Tag = " table=PVModules column=I_sc_NOCT merge=@ A"
            Label23.Text = ".. A"
            Label23.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label24
            ' 
            Label24.BorderStyle = BorderStyle.Fixed3D
            Label24.ForeColor = Color.RoyalBlue
            Label24.Location = New Point(682, 274)
            Label24.Margin = New Padding(4, 0, 4, 0)
            Label24.Name = "Label24"
            Label24.Size = New Size(109, 31)
            Label24.TabIndex = 145
            Label24.Tag = " table=PVModules column=U_oc_NOCT merge=@ V"
            Label24.Text = ".. V"
            Label24.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label26
            ' 
            Label26.BorderStyle = BorderStyle.Fixed3D
            Label26.ForeColor = Color.RoyalBlue
            Label26.Location = New Point(682, 232)
            Label26.Margin = New Padding(4, 0, 4, 0)
            Label26.Name = "Label26"
            Label26.Size = New Size(109, 31)
            Label26.TabIndex = 144
            Label26.Tag = " table=PVModules column=I_MPP_NOCT merge=@ A"
            Label26.Text = " .. A"
            Label26.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label27
            ' 
            Label27.BorderStyle = BorderStyle.Fixed3D
            Label27.ForeColor = Color.RoyalBlue
            Label27.Location = New Point(682, 191)
            Label27.Margin = New Padding(4, 0, 4, 0)
            Label27.Name = "Label27"
            Label27.Size = New Size(109, 31)
            Label27.TabIndex = 143
            Label27.Tag = " table=PVModules column=U_MPP_NOCT merge=@ V"
            Label27.Text = ".. V"
            Label27.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label28
            ' 
            Label28.BorderStyle = BorderStyle.Fixed3D
            Label28.ForeColor = Color.RoyalBlue
            Label28.Location = New Point(682, 149)
            Label28.Margin = New Padding(4, 0, 4, 0)
            Label28.Name = "Label28"
            Label28.Size = New Size(109, 31)
            Label28.TabIndex = 142
            Label28.Tag = " table=PVModules column=P_MPP_NOCT merge=@ W"
            Label28.Text = " ...W"
            Label28.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSTC0
            ' 
            LabelSTC0.BorderStyle = BorderStyle.Fixed3D
            LabelSTC0.ForeColor = Color.Brown
            LabelSTC0.Location = New Point(259, 31)
            LabelSTC0.Margin = New Padding(4, 0, 4, 0)
            LabelSTC0.Name = "LabelSTC0"
            LabelSTC0.Size = New Size(259, 106)
            LabelSTC0.TabIndex = 138
            LabelSTC0.Tag = ""
            LabelSTC0.Text = "STC =  Ακτινοβολία 1000 W/m² ; Θερ.κυψέλης=25°C ; Air Mass =1.5"
            LabelSTC0.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSTC6
            ' 
            LabelSTC6.ForeColor = Color.Black
            LabelSTC6.Location = New Point(13, 357)
            LabelSTC6.Margin = New Padding(4, 0, 4, 0)
            LabelSTC6.Name = "LabelSTC6"
            LabelSTC6.Size = New Size(238, 31)
            LabelSTC6.TabIndex = 137
            LabelSTC6.Tag = ""
            LabelSTC6.Text = "Module efficiency"
            LabelSTC6.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelSTC5
            ' 
            LabelSTC5.ForeColor = Color.Black
            LabelSTC5.Location = New Point(13, 315)
            LabelSTC5.Margin = New Padding(4, 0, 4, 0)
            LabelSTC5.Name = "LabelSTC5"
            LabelSTC5.Size = New Size(238, 31)
            LabelSTC5.TabIndex = 136
            LabelSTC5.Tag = ""
            LabelSTC5.Text = "Short circuit current"
            LabelSTC5.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelSTC4
            ' 
            LabelSTC4.ForeColor = Color.Black
            LabelSTC4.Location = New Point(13, 274)
            LabelSTC4.Margin = New Padding(4, 0, 4, 0)
            LabelSTC4.Name = "LabelSTC4"
            LabelSTC4.Size = New Size(238, 31)
            LabelSTC4.TabIndex = 135
            LabelSTC4.Tag = ""
            LabelSTC4.Text = "Open circuit voltage"
            LabelSTC4.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelSTC3
            ' 
            LabelSTC3.ForeColor = Color.Black
            LabelSTC3.Location = New Point(13, 232)
            LabelSTC3.Margin = New Padding(4, 0, 4, 0)
            LabelSTC3.Name = "LabelSTC3"
            LabelSTC3.Size = New Size(238, 31)
            LabelSTC3.TabIndex = 134
            LabelSTC3.Tag = ""
            LabelSTC3.Text = "Maximum Power Current"
            LabelSTC3.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelSTC2
            ' 
            LabelSTC2.ForeColor = Color.Black
            LabelSTC2.Location = New Point(13, 191)
            LabelSTC2.Margin = New Padding(4, 0, 4, 0)
            LabelSTC2.Name = "LabelSTC2"
            LabelSTC2.Size = New Size(238, 31)
            LabelSTC2.TabIndex = 133
            LabelSTC2.Tag = ""
            LabelSTC2.Text = "Maximum Power Voltage"
            LabelSTC2.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelSTC1
            ' 
            LabelSTC1.ForeColor = Color.Black
            LabelSTC1.Location = New Point(13, 149)
            LabelSTC1.Margin = New Padding(4, 0, 4, 0)
            LabelSTC1.Name = "LabelSTC1"
            LabelSTC1.Size = New Size(238, 31)
            LabelSTC1.TabIndex = 132
            LabelSTC1.Tag = ""
            LabelSTC1.Text = "Maximum Power"
            LabelSTC1.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelSymbolSTC5
            ' 
            LabelSymbolSTC5.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolSTC5.ForeColor = Color.Brown
            LabelSymbolSTC5.Location = New Point(259, 315)
            LabelSymbolSTC5.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolSTC5.Name = "LabelSymbolSTC5"
            LabelSymbolSTC5.Size = New Size(138, 31)
            LabelSymbolSTC5.TabIndex = 131
            LabelSymbolSTC5.Tag = ""
            LabelSymbolSTC5.Text = "Isc,STC"
            LabelSymbolSTC5.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolSTC4
            ' 
            LabelSymbolSTC4.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolSTC4.ForeColor = Color.Brown
            LabelSymbolSTC4.Location = New Point(259, 274)
            LabelSymbolSTC4.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolSTC4.Name = "LabelSymbolSTC4"
            LabelSymbolSTC4.Size = New Size(138, 31)
            LabelSymbolSTC4.TabIndex = 130
            LabelSymbolSTC4.Tag = ""
            LabelSymbolSTC4.Text = "Uoc,STC"
            LabelSymbolSTC4.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolSTC6
            ' 
            LabelSymbolSTC6.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolSTC6.ForeColor = Color.Brown
            LabelSymbolSTC6.Location = New Point(259, 357)
            LabelSymbolSTC6.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolSTC6.Name = "LabelSymbolSTC6"
            LabelSymbolSTC6.Size = New Size(138, 31)
            LabelSymbolSTC6.TabIndex = 129
            LabelSymbolSTC6.Tag = ""
            LabelSymbolSTC6.Text = "η"
            LabelSymbolSTC6.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolSTC3
            ' 
            LabelSymbolSTC3.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolSTC3.ForeColor = Color.Brown
            LabelSymbolSTC3.Location = New Point(259, 232)
            LabelSymbolSTC3.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolSTC3.Name = "LabelSymbolSTC3"
            LabelSymbolSTC3.Size = New Size(138, 31)
            LabelSymbolSTC3.TabIndex = 128
            LabelSymbolSTC3.Tag = ""
            LabelSymbolSTC3.Text = "Imp,STC"
            LabelSymbolSTC3.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolSTC2
            ' 
            LabelSymbolSTC2.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolSTC2.ForeColor = Color.Brown
            LabelSymbolSTC2.Location = New Point(259, 191)
            LabelSymbolSTC2.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolSTC2.Name = "LabelSymbolSTC2"
            LabelSymbolSTC2.Size = New Size(138, 31)
            LabelSymbolSTC2.TabIndex = 127
            LabelSymbolSTC2.Tag = ""
            LabelSymbolSTC2.Text = "Ump,STC"
            LabelSymbolSTC2.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolSTC1
            ' 
            LabelSymbolSTC1.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolSTC1.ForeColor = Color.Brown
            LabelSymbolSTC1.Location = New Point(259, 149)
            LabelSymbolSTC1.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolSTC1.Name = "LabelSymbolSTC1"
            LabelSymbolSTC1.Size = New Size(138, 31)
            LabelSymbolSTC1.TabIndex = 126
            LabelSymbolSTC1.Tag = ""
            LabelSymbolSTC1.Text = "Pmax,STC"
            LabelSymbolSTC1.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSTC5Bound
            ' 
            LabelSTC5Bound.BorderStyle = BorderStyle.Fixed3D
            LabelSTC5Bound.ForeColor = Color.Brown
            LabelSTC5Bound.Location = New Point(405, 315)
            LabelSTC5Bound.Margin = New Padding(4, 0, 4, 0)
            LabelSTC5Bound.Name = "LabelSTC5Bound"
            LabelSTC5Bound.Size = New Size(109, 31)
            LabelSTC5Bound.TabIndex = 125
            LabelSTC5Bound.Tag = " table=PVModules column=I_sc_STC merge=@ A"
            LabelSTC5Bound.Text = ".. A"
            LabelSTC5Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSTC4Bound
            ' 
            LabelSTC4Bound.BorderStyle = BorderStyle.Fixed3D
            LabelSTC4Bound.ForeColor = Color.Brown
            LabelSTC4Bound.Location = New Point(405, 274)
            LabelSTC4Bound.Margin = New Padding(4, 0, 4, 0)
            LabelSTC4Bound.Name = "LabelSTC4Bound"
            LabelSTC4Bound.Size = New Size(109, 31)
            LabelSTC4Bound.TabIndex = 124
            LabelSTC4Bound.Tag = " table=PVModules column=U_oc_STC merge=@ V"
            LabelSTC4Bound.Text = ".. V"
            LabelSTC4Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSTC6Bound
            ' 
            LabelSTC6Bound.BorderStyle = BorderStyle.Fixed3D
            LabelSTC6Bound.ForeColor = Color.Brown
            LabelSTC6Bound.Location = New Point(405, 357)
            LabelSTC6Bound.Margin = New Padding(4, 0, 4, 0)
            LabelSTC6Bound.Name = "LabelSTC6Bound"
            LabelSTC6Bound.Size = New Size(109, 31)
            LabelSTC6Bound.TabIndex = 123
            LabelSTC6Bound.Tag = " table=PVModules column=Efficiency_STC merge=@ %"
            LabelSTC6Bound.Text = ".. %"
            LabelSTC6Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSTC3Bound
            ' 
            LabelSTC3Bound.BorderStyle = BorderStyle.Fixed3D
            LabelSTC3Bound.ForeColor = Color.Brown
            LabelSTC3Bound.Location = New Point(405, 232)
            LabelSTC3Bound.Margin = New Padding(4, 0, 4, 0)
            LabelSTC3Bound.Name = "LabelSTC3Bound"
            LabelSTC3Bound.Size = New Size(109, 31)
            LabelSTC3Bound.TabIndex = 122
            LabelSTC3Bound.Tag = " table=PVModules column=I_MPP_STC merge =@ A"
            LabelSTC3Bound.Text = ".. A"
            LabelSTC3Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSTC2Bound
            ' 
            LabelSTC2Bound.BorderStyle = BorderStyle.Fixed3D
            LabelSTC2Bound.ForeColor = Color.Brown
            LabelSTC2Bound.Location = New Point(405, 191)
            LabelSTC2Bound.Margin = New Padding(4, 0, 4, 0)
            LabelSTC2Bound.Name = "LabelSTC2Bound"
            LabelSTC2Bound.Size = New Size(109, 31)
            LabelSTC2Bound.TabIndex = 121
            LabelSTC2Bound.Tag = " table=PVModules column=U_MPP_STC merge=@ V"
            LabelSTC2Bound.Text = " .. V"
            LabelSTC2Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSTC1Bound
            ' 
            LabelSTC1Bound.BorderStyle = BorderStyle.Fixed3D
            LabelSTC1Bound.ForeColor = Color.Brown
            LabelSTC1Bound.Location = New Point(405, 149)
            LabelSTC1Bound.Margin = New Padding(4, 0, 4, 0)
            LabelSTC1Bound.Name = "LabelSTC1Bound"
            LabelSTC1Bound.Size = New Size(109, 31)
            LabelSTC1Bound.TabIndex = 120
            LabelSTC1Bound.Tag = " table=PVModules column=P_MPP_STC merge=@ W"
            LabelSTC1Bound.Text = " ...W"
            LabelSTC1Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label15
            ' 
            Label15.BorderStyle = BorderStyle.Fixed3D
            Label15.ForeColor = Color.Black
            Label15.Location = New Point(8, 235)
            Label15.Margin = New Padding(4, 0, 4, 0)
            Label15.Name = "Label15"
            Label15.Size = New Size(802, 31)
            Label15.TabIndex = 113
            Label15.Tag = " table=PVModules column=CellMaterial"
            Label15.Text = "Cell Material"
            Label15.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label12
            ' 
            Label12.BorderStyle = BorderStyle.Fixed3D
            Label12.ForeColor = Color.Black
            Label12.Location = New Point(9, 186)
            Label12.Margin = New Padding(4, 0, 4, 0)
            Label12.Name = "Label12"
            Label12.Size = New Size(807, 43)
            Label12.TabIndex = 112
            Label12.Tag = " table=PVModules column=Dimensions"
            Label12.Text = ".... X ... "
            Label12.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' PanelInverterIsNotHybrid
            ' 
            PanelInverterIsNotHybrid.Controls.Add(PictureInverterIsNotHybrid)
            PanelInverterIsNotHybrid.Controls.Add(Label42)
            PanelInverterIsNotHybrid.Location = New Point(4, 2892)
            PanelInverterIsNotHybrid.Margin = New Padding(4, 5, 4, 5)
            PanelInverterIsNotHybrid.Name = "PanelInverterIsNotHybrid"
            PanelInverterIsNotHybrid.Size = New Size(825, 66)
            PanelInverterIsNotHybrid.TabIndex = 121
            ' 
            ' PictureInverterIsNotHybrid
            ' 
            PictureInverterIsNotHybrid.Location = New Point(0, 0)
            PictureInverterIsNotHybrid.Margin = New Padding(4, 5, 4, 5)
            PictureInverterIsNotHybrid.Name = "PictureInverterIsNotHybrid"
            PictureInverterIsNotHybrid.Size = New Size(62, 63)
            PictureInverterIsNotHybrid.SizeMode = PictureBoxSizeMode.CenterImage
            PictureInverterIsNotHybrid.TabIndex = 112
            PictureInverterIsNotHybrid.TabStop = False
            ' 
            ' Label42
            ' 
            Label42.BackColor = Color.Gold
            Label42.BorderStyle = BorderStyle.Fixed3D
            Label42.ForeColor = Color.Black
            Label42.ImageAlign = ContentAlignment.MiddleLeft
            Label42.Location = New Point(70, 0)
            Label42.Margin = New Padding(4, 0, 4, 0)
            Label42.Name = "Label42"
            Label42.Size = New Size(752, 63)
            Label42.TabIndex = 111
            Label42.Tag = ""
            Label42.Text = "Label42"
            Label42.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' GroupInverter
            ' 
            GroupInverter.Controls.Add(LabelIsHybrid)
            GroupInverter.Controls.Add(btnSelectInverterModel)
            GroupInverter.Controls.Add(ButtonInverterDataSheet)
            GroupInverter.Controls.Add(LabelInverterModel)
            GroupInverter.Controls.Add(GroupBox1)
            GroupInverter.Controls.Add(LabelInverterFamily)
            GroupInverter.Controls.Add(Label52)
            GroupInverter.Controls.Add(Label40)
            GroupInverter.Controls.Add(GroupACOutput)
            GroupInverter.Controls.Add(GroupDCInput)
            GroupInverter.Location = New Point(4, 2968)
            GroupInverter.Margin = New Padding(4, 5, 4, 5)
            GroupInverter.Name = "GroupInverter"
            GroupInverter.Padding = New Padding(4, 5, 4, 5)
            GroupInverter.Size = New Size(825, 639)
            GroupInverter.TabIndex = 117
            GroupInverter.TabStop = False
            GroupInverter.Text = "Δεδομένα αντιστροφέα φωτοβολταϊκών"
            ' 
            ' LabelIsHybrid
            ' 
            LabelIsHybrid.BorderStyle = BorderStyle.Fixed3D
            LabelIsHybrid.ForeColor = Color.Black
            LabelIsHybrid.Location = New Point(539, 65)
            LabelIsHybrid.Margin = New Padding(4, 0, 4, 0)
            LabelIsHybrid.Name = "LabelIsHybrid"
            LabelIsHybrid.Size = New Size(272, 31)
            LabelIsHybrid.TabIndex = 235
            LabelIsHybrid.Tag = ""
            LabelIsHybrid.Text = "Υβριδικός "
            LabelIsHybrid.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' btnSelectInverterModel
            ' 
            btnSelectInverterModel.ForeColor = SystemColors.ControlText
            btnSelectInverterModel.Location = New Point(536, 23)
            btnSelectInverterModel.Margin = New Padding(4, 5, 4, 5)
            btnSelectInverterModel.Name = "btnSelectInverterModel"
            btnSelectInverterModel.Size = New Size(279, 35)
            btnSelectInverterModel.TabIndex = 232
            btnSelectInverterModel.Text = "Επιλέξτε αντιστροφέα"
            btnSelectInverterModel.UseVisualStyleBackColor = True
            ' 
            ' ButtonInverterDataSheet
            ' 
            ButtonInverterDataSheet.ImageAlign = ContentAlignment.MiddleLeft
            ButtonInverterDataSheet.Location = New Point(576, 102)
            ButtonInverterDataSheet.Margin = New Padding(4, 5, 4, 5)
            ButtonInverterDataSheet.Name = "ButtonInverterDataSheet"
            ButtonInverterDataSheet.Size = New Size(236, 35)
            ButtonInverterDataSheet.TabIndex = 132
            ButtonInverterDataSheet.Text = "Data sheet"
            ButtonInverterDataSheet.UseVisualStyleBackColor = True
            ' 
            ' LabelInverterModel
            ' 
            LabelInverterModel.BorderStyle = BorderStyle.Fixed3D
            LabelInverterModel.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelInverterModel.Location = New Point(15, 65)
            LabelInverterModel.Margin = New Padding(4, 0, 4, 0)
            LabelInverterModel.Name = "LabelInverterModel"
            LabelInverterModel.Size = New Size(516, 31)
            LabelInverterModel.TabIndex = 234
            LabelInverterModel.Tag = " table=Inverters column=Model.Name"
            LabelInverterModel.Text = "Inverter Model"
            LabelInverterModel.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' GroupBox1
            ' 
            GroupBox1.Controls.Add(Label57c)
            GroupBox1.Controls.Add(Label57a)
            GroupBox1.Controls.Add(Label57d)
            GroupBox1.Controls.Add(Label57b)
            GroupBox1.Controls.Add(LabelResult)
            GroupBox1.Controls.Add(LabelConditionTobeSatisfied)
            GroupBox1.Controls.Add(LabelPropertyPVArray)
            GroupBox1.Controls.Add(LabelTrucker)
            GroupBox1.Controls.Add(Label56c)
            GroupBox1.Controls.Add(Label55c)
            GroupBox1.Controls.Add(Label56a)
            GroupBox1.Controls.Add(Label55a)
            GroupBox1.Controls.Add(Label54c)
            GroupBox1.Controls.Add(Label54a)
            GroupBox1.Controls.Add(Label56d)
            GroupBox1.Controls.Add(Label55d)
            GroupBox1.Controls.Add(Label54d)
            GroupBox1.Controls.Add(Label56b)
            GroupBox1.Controls.Add(Label55b)
            GroupBox1.Controls.Add(Label54b)
            GroupBox1.Location = New Point(16, 398)
            GroupBox1.Margin = New Padding(4, 5, 4, 5)
            GroupBox1.Name = "GroupBox1"
            GroupBox1.Padding = New Padding(4, 5, 4, 5)
            GroupBox1.Size = New Size(802, 238)
            GroupBox1.TabIndex = 131
            GroupBox1.TabStop = False
            GroupBox1.Text = "Ελεγχος των MPPT εισόδων σε Maximum DC Τάση/Ρεύμα/Ισχύ"
            ' 
            ' Label57c
            ' 
            Label57c.BorderStyle = BorderStyle.Fixed3D
            Label57c.ForeColor = Color.Black
            Label57c.Location = New Point(355, 120)
            Label57c.Margin = New Padding(4, 0, 4, 0)
            Label57c.Name = "Label57c"
            Label57c.Size = New Size(265, 31)
            Label57c.TabIndex = 147
            Label57c.Tag = " table=Inverters column=I_PVA_MAX_CONDITION1"
            Label57c.Text = "... < ...."
            Label57c.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label57a
            ' 
            Label57a.BorderStyle = BorderStyle.Fixed3D
            Label57a.ForeColor = Color.Black
            Label57a.Location = New Point(5, 120)
            Label57a.Margin = New Padding(4, 0, 4, 0)
            Label57a.Name = "Label57a"
            Label57a.Size = New Size(141, 31)
            Label57a.TabIndex = 146
            Label57a.Tag = " table=Inverters column=I_PVA_MAX_MPPT_NAME"
            Label57a.Text = "... < ...."
            Label57a.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label57d
            ' 
            Label57d.BorderStyle = BorderStyle.Fixed3D
            Label57d.ForeColor = Color.Black
            Label57d.Location = New Point(629, 120)
            Label57d.Margin = New Padding(4, 0, 4, 0)
            Label57d.Name = "Label57d"
            Label57d.Size = New Size(161, 31)
            Label57d.TabIndex = 145
            Label57d.Tag = " table=Inverters column=I_PVA_MAX_RESULT"
            Label57d.Text = "... < ...."
            Label57d.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label57b
            ' 
            Label57b.BorderStyle = BorderStyle.Fixed3D
            Label57b.ForeColor = Color.Black
            Label57b.Location = New Point(154, 120)
            Label57b.Margin = New Padding(4, 0, 4, 0)
            Label57b.Name = "Label57b"
            Label57b.Size = New Size(193, 31)
            Label57b.TabIndex = 144
            Label57b.Tag = " table=Inverters column=I_PVA_MAX merge=Ipva,max =@ A"
            Label57b.Text = "Ipva,max =@ A"
            Label57b.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelResult
            ' 
            LabelResult.BorderStyle = BorderStyle.FixedSingle
            LabelResult.ForeColor = Color.RoyalBlue
            LabelResult.ImageAlign = ContentAlignment.MiddleLeft
            LabelResult.Location = New Point(636, 24)
            LabelResult.Margin = New Padding(4, 0, 4, 0)
            LabelResult.Name = "LabelResult"
            LabelResult.Size = New Size(154, 56)
            LabelResult.TabIndex = 143
            LabelResult.Text = "Αποτέλεσμα"
            LabelResult.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelConditionTobeSatisfied
            ' 
            LabelConditionTobeSatisfied.BorderStyle = BorderStyle.FixedSingle
            LabelConditionTobeSatisfied.ForeColor = Color.RoyalBlue
            LabelConditionTobeSatisfied.ImageAlign = ContentAlignment.MiddleLeft
            LabelConditionTobeSatisfied.Location = New Point(355, 24)
            LabelConditionTobeSatisfied.Margin = New Padding(4, 0, 4, 0)
            LabelConditionTobeSatisfied.Name = "LabelConditionTobeSatisfied"
            LabelConditionTobeSatisfied.Size = New Size(273, 56)
            LabelConditionTobeSatisfied.TabIndex = 142
            LabelConditionTobeSatisfied.Text = "Συνθήκη που πρέπει να ικανοποιείται"
            LabelConditionTobeSatisfied.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelPropertyPVArray
            ' 
            LabelPropertyPVArray.BorderStyle = BorderStyle.FixedSingle
            LabelPropertyPVArray.ForeColor = Color.RoyalBlue
            LabelPropertyPVArray.ImageAlign = ContentAlignment.MiddleLeft
            LabelPropertyPVArray.Location = New Point(156, 24)
            LabelPropertyPVArray.Margin = New Padding(4, 0, 4, 0)
            LabelPropertyPVArray.Name = "LabelPropertyPVArray"
            LabelPropertyPVArray.Size = New Size(191, 56)
            LabelPropertyPVArray.TabIndex = 141
            LabelPropertyPVArray.Text = "Ιδιότητα Φ/Β συστοιχίας"
            LabelPropertyPVArray.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelTrucker
            ' 
            LabelTrucker.BorderStyle = BorderStyle.FixedSingle
            LabelTrucker.ForeColor = Color.RoyalBlue
            LabelTrucker.ImageAlign = ContentAlignment.MiddleLeft
            LabelTrucker.Location = New Point(8, 24)
            LabelTrucker.Margin = New Padding(4, 0, 4, 0)
            LabelTrucker.Name = "LabelTrucker"
            LabelTrucker.Size = New Size(140, 56)
            LabelTrucker.TabIndex = 140
            LabelTrucker.Text = "Ιχνηλάτης"
            LabelTrucker.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label56c
            ' 
            Label56c.BorderStyle = BorderStyle.Fixed3D
            Label56c.ForeColor = Color.Black
            Label56c.Location = New Point(355, 200)
            Label56c.Margin = New Padding(4, 0, 4, 0)
            Label56c.Name = "Label56c"
            Label56c.Size = New Size(265, 31)
            Label56c.TabIndex = 139
            Label56c.Tag = " table=Inverters column=P_PVA_MAX_CONDITION1"
            Label56c.Text = "... < ...."
            Label56c.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label55c
            ' 
            Label55c.BorderStyle = BorderStyle.Fixed3D
            Label55c.ForeColor = Color.Black
            Label55c.Location = New Point(355, 160)
            Label55c.Margin = New Padding(4, 0, 4, 0)
            Label55c.Name = "Label55c"
            Label55c.Size = New Size(265, 31)
            Label55c.TabIndex = 138
            Label55c.Tag = " table=Inverters column=I_PVA_SC_MAX_CONDITION1"
            Label55c.Text = "... < ...."
            Label55c.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label56a
            ' 
            Label56a.BorderStyle = BorderStyle.Fixed3D
            Label56a.ForeColor = Color.Black
            Label56a.Location = New Point(7, 200)
            Label56a.Margin = New Padding(4, 0, 4, 0)
            Label56a.Name = "Label56a"
            Label56a.Size = New Size(141, 31)
            Label56a.TabIndex = 137
            Label56a.Tag = " table=Inverters column=P_PVA_MAX_MPPT_NAME"
            Label56a.Text = "... < ...."
            Label56a.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label55a
            ' 
            Label55a.BorderStyle = BorderStyle.Fixed3D
            Label55a.ForeColor = Color.Black
            Label55a.Location = New Point(6, 160)
            Label55a.Margin = New Padding(4, 0, 4, 0)
            Label55a.Name = "Label55a"
            Label55a.Size = New Size(141, 31)
            Label55a.TabIndex = 136
            Label55a.Tag = " table=Inverters column=I_PVA_SC_MAX_MPPT_NAME"
            Label55a.Text = "... < ...."
            Label55a.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label54c
            ' 
            Label54c.BorderStyle = BorderStyle.Fixed3D
            Label54c.ForeColor = Color.Black
            Label54c.Location = New Point(355, 80)
            Label54c.Margin = New Padding(4, 0, 4, 0)
            Label54c.Name = "Label54c"
            Label54c.Size = New Size(265, 31)
            Label54c.TabIndex = 135
            Label54c.Tag = " table=Inverters column=V_PVA_OC_MAX_CONDITION1"
            Label54c.Text = "... < ...."
            Label54c.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label54a
            ' 
            Label54a.BorderStyle = BorderStyle.Fixed3D
            Label54a.ForeColor = Color.Black
            Label54a.Location = New Point(5, 80)
            Label54a.Margin = New Padding(4, 0, 4, 0)
            Label54a.Name = "Label54a"
            Label54a.Size = New Size(141, 31)
            Label54a.TabIndex = 134
            Label54a.Tag = " table=Inverters column=V_PVA_OC_MAX_MPPT_NAME"
            Label54a.Text = "... < ...."
            Label54a.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label56d
            ' 
            Label56d.BorderStyle = BorderStyle.Fixed3D
            Label56d.ForeColor = Color.Black
            Label56d.Location = New Point(629, 200)
            Label56d.Margin = New Padding(4, 0, 4, 0)
            Label56d.Name = "Label56d"
            Label56d.Size = New Size(161, 31)
            Label56d.TabIndex = 133
            Label56d.Tag = " table=Inverters column=P_PVA_MAX_RESULT"
            Label56d.Text = "... < ...."
            Label56d.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label55d
            ' 
            Label55d.BorderStyle = BorderStyle.Fixed3D
            Label55d.ForeColor = Color.Black
            Label55d.Location = New Point(629, 160)
            Label55d.Margin = New Padding(4, 0, 4, 0)
            Label55d.Name = "Label55d"
            Label55d.Size = New Size(161, 31)
            Label55d.TabIndex = 132
            Label55d.Tag = " table=Inverters column=I_PVA_SC_MAX_RESULT"
            Label55d.Text = "... < ...."
            Label55d.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label54d
            ' 
            Label54d.BorderStyle = BorderStyle.Fixed3D
            Label54d.ForeColor = Color.Black
            Label54d.Location = New Point(629, 80)
            Label54d.Margin = New Padding(4, 0, 4, 0)
            Label54d.Name = "Label54d"
            Label54d.Size = New Size(161, 31)
            Label54d.TabIndex = 131
            Label54d.Tag = " table=Inverters column=V_PVA_OC_MAX_RESULT"
            Label54d.Text = "... < ...."
            Label54d.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label56b
            ' 
            Label56b.BorderStyle = BorderStyle.Fixed3D
            Label56b.ForeColor = Color.Black
            Label56b.Location = New Point(154, 200)
            Label56b.Margin = New Padding(4, 0, 4, 0)
            Label56b.Name = "Label56b"
            Label56b.Size = New Size(193, 31)
            Label56b.TabIndex = 124
            Label56b.Tag = " table=Inverters column=P_PVA_MAX merge=Ppva,max =@ kW"
            Label56b.Text = "P,PVA,max = ... kW"
            Label56b.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label55b
            ' 
            Label55b.BorderStyle = BorderStyle.Fixed3D
            Label55b.ForeColor = Color.Black
            Label55b.Location = New Point(154, 160)
            Label55b.Margin = New Padding(4, 0, 4, 0)
            Label55b.Name = "Label55b"
            Label55b.Size = New Size(193, 31)
            Label55b.TabIndex = 123
            Label55b.Tag = " table=Inverters column=I_PVA_SC_MAX merge=I.pva.sc.max =@ A"
            Label55b.Text = "I,PVA,sc.max = ... A"
            Label55b.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label54b
            ' 
            Label54b.BorderStyle = BorderStyle.Fixed3D
            Label54b.ForeColor = Color.Black
            Label54b.Location = New Point(154, 80)
            Label54b.Margin = New Padding(4, 0, 4, 0)
            Label54b.Name = "Label54b"
            Label54b.Size = New Size(193, 31)
            Label54b.TabIndex = 122
            Label54b.Tag = " table=Inverters column=V_PVA_OC_MAX merge=Vpva,oc,max =@ V"
            Label54b.Text = "V,PVA,oc,max = ... V"
            Label54b.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelInverterFamily
            ' 
            LabelInverterFamily.BorderStyle = BorderStyle.Fixed3D
            LabelInverterFamily.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            LabelInverterFamily.ImageAlign = ContentAlignment.MiddleLeft
            LabelInverterFamily.Location = New Point(15, 25)
            LabelInverterFamily.Margin = New Padding(4, 0, 4, 0)
            LabelInverterFamily.Name = "LabelInverterFamily"
            LabelInverterFamily.Size = New Size(516, 31)
            LabelInverterFamily.TabIndex = 233
            LabelInverterFamily.Tag = " table=Inverters column=Model.Table.Name"
            LabelInverterFamily.Text = "Inverter Family"
            LabelInverterFamily.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label52
            ' 
            Label52.BorderStyle = BorderStyle.Fixed3D
            Label52.ForeColor = Color.Black
            Label52.Location = New Point(372, 102)
            Label52.Margin = New Padding(4, 0, 4, 0)
            Label52.Name = "Label52"
            Label52.Size = New Size(195, 31)
            Label52.TabIndex = 130
            Label52.Tag = " table=Inverters column=Topology"
            Label52.Text = "Topology"
            Label52.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label40
            ' 
            Label40.BorderStyle = BorderStyle.Fixed3D
            Label40.ForeColor = Color.Black
            Label40.Location = New Point(15, 102)
            Label40.Margin = New Padding(4, 0, 4, 0)
            Label40.Name = "Label40"
            Label40.Size = New Size(348, 31)
            Label40.TabIndex = 124
            Label40.Tag = " table=Inverters column=Dimensions"
            Label40.Text = "Dimensions"
            Label40.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' GroupACOutput
            ' 
            GroupACOutput.Controls.Add(Label36)
            GroupACOutput.Controls.Add(Label33)
            GroupACOutput.Controls.Add(Label32)
            GroupACOutput.Controls.Add(Label31)
            GroupACOutput.Location = New Point(15, 321)
            GroupACOutput.Margin = New Padding(4, 5, 4, 5)
            GroupACOutput.Name = "GroupACOutput"
            GroupACOutput.Padding = New Padding(4, 5, 4, 5)
            GroupACOutput.Size = New Size(810, 65)
            GroupACOutput.TabIndex = 113
            GroupACOutput.TabStop = False
            GroupACOutput.Text = "Εξοδος AC"
            ' 
            ' Label36
            ' 
            Label36.BorderStyle = BorderStyle.Fixed3D
            Label36.ForeColor = Color.Black
            Label36.Location = New Point(12, 25)
            Label36.Margin = New Padding(4, 0, 4, 0)
            Label36.Name = "Label36"
            Label36.Size = New Size(183, 31)
            Label36.TabIndex = 124
            Label36.Tag = " table=Inverters column=ACRatedFrequencyAndVoltage"
            Label36.Text = "50 Hz /......V"
            Label36.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label33
            ' 
            Label33.BorderStyle = BorderStyle.Fixed3D
            Label33.ForeColor = Color.Black
            Label33.Location = New Point(625, 25)
            Label33.Margin = New Padding(4, 0, 4, 0)
            Label33.Name = "Label33"
            Label33.Size = New Size(178, 31)
            Label33.TabIndex = 123
            Label33.Tag = " table=Inverters column=Efficiency merge=η=@ %"
            Label33.Text = "η= ... %"
            Label33.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label32
            ' 
            Label32.BorderStyle = BorderStyle.Fixed3D
            Label32.ForeColor = Color.Black
            Label32.Location = New Point(439, 25)
            Label32.Margin = New Padding(4, 0, 4, 0)
            Label32.Name = "Label32"
            Label32.Size = New Size(178, 31)
            Label32.TabIndex = 122
            Label32.Tag = " table=Inverters column=I_AC_max merge=Iac,max =@ A"
            Label32.Text = "Iac,max = ...A"
            Label32.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label31
            ' 
            Label31.BorderStyle = BorderStyle.Fixed3D
            Label31.ForeColor = Color.Black
            Label31.Location = New Point(204, 25)
            Label31.Margin = New Padding(4, 0, 4, 0)
            Label31.Name = "Label31"
            Label31.Size = New Size(183, 31)
            Label31.TabIndex = 121
            Label31.Tag = " table=Inverters column=KVA merge=Sn =@ kVA"
            Label31.Text = "Sn = ... kVA"
            Label31.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' GroupDCInput
            ' 
            GroupDCInput.Controls.Add(Label55e)
            GroupDCInput.Controls.Add(Label34)
            GroupDCInput.Controls.Add(Label56e)
            GroupDCInput.Controls.Add(Label25)
            GroupDCInput.Controls.Add(Label62)
            GroupDCInput.Controls.Add(Label51)
            GroupDCInput.Controls.Add(Label57e)
            GroupDCInput.Controls.Add(Label54e)
            GroupDCInput.Controls.Add(Label47)
            GroupDCInput.Controls.Add(Label46)
            GroupDCInput.Location = New Point(12, 140)
            GroupDCInput.Margin = New Padding(4, 5, 4, 5)
            GroupDCInput.Name = "GroupDCInput"
            GroupDCInput.Padding = New Padding(4, 5, 4, 5)
            GroupDCInput.Size = New Size(806, 180)
            GroupDCInput.TabIndex = 112
            GroupDCInput.TabStop = False
            GroupDCInput.Text = "Είσοδος DC"
            ' 
            ' Label55e
            ' 
            Label55e.BorderStyle = BorderStyle.Fixed3D
            Label55e.ForeColor = Color.Black
            Label55e.Location = New Point(12, 109)
            Label55e.Margin = New Padding(4, 0, 4, 0)
            Label55e.Name = "Label55e"
            Label55e.Size = New Size(250, 31)
            Label55e.TabIndex = 137
            Label55e.Tag = " table=Inverters column=I_MPPT_scmax merge=Imppt,scmax = @ A DC"
            Label55e.Text = "Imppt,scmax = @ A DC"
            Label55e.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label34
            ' 
            Label34.ForeColor = Color.Black
            Label34.ImageAlign = ContentAlignment.MiddleLeft
            Label34.Location = New Point(274, 25)
            Label34.Margin = New Padding(4, 0, 4, 0)
            Label34.Name = "Label34"
            Label34.Size = New Size(326, 31)
            Label34.TabIndex = 136
            Label34.Text = "Ονομαστική ισχύς εισόδου"
            Label34.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label56e
            ' 
            Label56e.BorderStyle = BorderStyle.Fixed3D
            Label56e.ForeColor = Color.Black
            Label56e.Location = New Point(12, 144)
            Label56e.Margin = New Padding(4, 0, 4, 0)
            Label56e.Name = "Label56e"
            Label56e.Size = New Size(250, 31)
            Label56e.TabIndex = 135
            Label56e.Tag = " table=Inverters column=P_MPPT_max merge=Pmppt,max = @ kW DC"
            Label56e.Text = "Pmppt,max = @ kW DC"
            Label56e.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label25
            ' 
            Label25.BorderStyle = BorderStyle.Fixed3D
            Label25.ForeColor = Color.Black
            Label25.Location = New Point(609, 109)
            Label25.Margin = New Padding(4, 0, 4, 0)
            Label25.Name = "Label25"
            Label25.Size = New Size(184, 31)
            Label25.TabIndex = 134
            Label25.Tag = " table=Inverters column=InputsPerMPPT"
            Label25.Text = ".."
            Label25.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label62
            ' 
            Label62.ForeColor = Color.Black
            Label62.ImageAlign = ContentAlignment.MiddleLeft
            Label62.Location = New Point(274, 109)
            Label62.Margin = New Padding(4, 0, 4, 0)
            Label62.Name = "Label62"
            Label62.Size = New Size(326, 31)
            Label62.TabIndex = 133
            Label62.Text = "Αριθμός DC ζευγών ανά MPPT"
            Label62.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label51
            ' 
            Label51.BorderStyle = BorderStyle.Fixed3D
            Label51.ForeColor = Color.Black
            Label51.Location = New Point(609, 25)
            Label51.Margin = New Padding(4, 0, 4, 0)
            Label51.Name = "Label51"
            Label51.Size = New Size(184, 31)
            Label51.TabIndex = 132
            Label51.Tag = "table=Inverters column=P_dcr merge=Pdcr = @ kW"
            Label51.Text = "Pdcr = @ kW"
            Label51.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label57e
            ' 
            Label57e.BorderStyle = BorderStyle.Fixed3D
            Label57e.ForeColor = Color.Black
            Label57e.Location = New Point(14, 65)
            Label57e.Margin = New Padding(4, 0, 4, 0)
            Label57e.Name = "Label57e"
            Label57e.Size = New Size(250, 31)
            Label57e.TabIndex = 131
            Label57e.Tag = " table=Inverters column=I_MPPT_max merge=Imppt,max = @ A DC"
            Label57e.Text = "Imppt,max = @ A DC"
            Label57e.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label54e
            ' 
            Label54e.BorderStyle = BorderStyle.Fixed3D
            Label54e.ForeColor = Color.Black
            Label54e.Location = New Point(12, 25)
            Label54e.Margin = New Padding(4, 0, 4, 0)
            Label54e.Name = "Label54e"
            Label54e.Size = New Size(250, 31)
            Label54e.TabIndex = 130
            Label54e.Tag = " table=Inverters column=MaxDCVoltage merge=Vdc,max = @ V DC"
            Label54e.Text = "Vdc,max = .... V DC"
            Label54e.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label47
            ' 
            Label47.BorderStyle = BorderStyle.Fixed3D
            Label47.ForeColor = Color.Black
            Label47.Location = New Point(610, 66)
            Label47.Margin = New Padding(4, 0, 4, 0)
            Label47.Name = "Label47"
            Label47.Size = New Size(184, 31)
            Label47.TabIndex = 129
            Label47.Tag = " table=Inverters column=NumberOfMPPTs"
            Label47.Text = ".."
            Label47.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label46
            ' 
            Label46.ForeColor = Color.Black
            Label46.ImageAlign = ContentAlignment.MiddleLeft
            Label46.Location = New Point(276, 66)
            Label46.Margin = New Padding(4, 0, 4, 0)
            Label46.Name = "Label46"
            Label46.Size = New Size(326, 31)
            Label46.TabIndex = 128
            Label46.Text = "Αριθμός εισόδων MPPT"
            Label46.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' GroupPVArrayBox
            ' 
            GroupPVArrayBox.Controls.Add(Label69)
            GroupPVArrayBox.Controls.Add(GroupBoxMPPT2)
            GroupPVArrayBox.Controls.Add(GroupBoxMPPT1)
            GroupPVArrayBox.Controls.Add(Label53)
            GroupPVArrayBox.Location = New Point(4, 3617)
            GroupPVArrayBox.Margin = New Padding(4, 5, 4, 5)
            GroupPVArrayBox.Name = "GroupPVArrayBox"
            GroupPVArrayBox.Padding = New Padding(4, 5, 4, 5)
            GroupPVArrayBox.Size = New Size(825, 677)
            GroupPVArrayBox.TabIndex = 119
            GroupPVArrayBox.TabStop = False
            GroupPVArrayBox.Text = "Πίνακας DC"
            ' 
            ' Label69
            ' 
            Label69.BorderStyle = BorderStyle.Fixed3D
            Label69.ForeColor = Color.Black
            Label69.Location = New Point(261, 20)
            Label69.Margin = New Padding(4, 0, 4, 0)
            Label69.Name = "Label69"
            Label69.Size = New Size(141, 31)
            Label69.TabIndex = 131
            Label69.Tag = "table=Pinakas  column=DCVoltage merge=@ VDC"
            Label69.Text = " .... V DC"
            Label69.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' GroupBoxMPPT2
            ' 
            GroupBoxMPPT2.Controls.Add(Label35)
            GroupBoxMPPT2.Controls.Add(Label37)
            GroupBoxMPPT2.Controls.Add(Label38)
            GroupBoxMPPT2.Controls.Add(Label41c)
            GroupBoxMPPT2.Controls.Add(Label41d)
            GroupBoxMPPT2.Controls.Add(Label41b)
            GroupBoxMPPT2.Controls.Add(Label40c)
            GroupBoxMPPT2.Controls.Add(Label40d)
            GroupBoxMPPT2.Controls.Add(Label40b)
            GroupBoxMPPT2.Controls.Add(Label39c)
            GroupBoxMPPT2.Controls.Add(Label39d)
            GroupBoxMPPT2.Controls.Add(Label39b)
            GroupBoxMPPT2.Controls.Add(Label38c)
            GroupBoxMPPT2.Controls.Add(Label38d)
            GroupBoxMPPT2.Controls.Add(Label38b)
            GroupBoxMPPT2.Location = New Point(16, 434)
            GroupBoxMPPT2.Margin = New Padding(4, 5, 4, 5)
            GroupBoxMPPT2.Name = "GroupBoxMPPT2"
            GroupBoxMPPT2.Padding = New Padding(4, 5, 4, 5)
            GroupBoxMPPT2.Size = New Size(806, 233)
            GroupBoxMPPT2.TabIndex = 127
            GroupBoxMPPT2.TabStop = False
            GroupBoxMPPT2.Text = "Ελεγχος εισόδου ιχνηλάτη σε DC Τάση/Ρεύμα/Ισχύ της Φ/Β συστοιχίας"
            ' 
            ' Label35
            ' 
            Label35.BorderStyle = BorderStyle.FixedSingle
            Label35.ForeColor = Color.RoyalBlue
            Label35.ImageAlign = ContentAlignment.MiddleLeft
            Label35.Location = New Point(638, 24)
            Label35.Margin = New Padding(4, 0, 4, 0)
            Label35.Name = "Label35"
            Label35.Size = New Size(154, 52)
            Label35.TabIndex = 161
            Label35.Text = "Αποτέλεσμα"
            Label35.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label37
            ' 
            Label37.BorderStyle = BorderStyle.FixedSingle
            Label37.ForeColor = Color.RoyalBlue
            Label37.ImageAlign = ContentAlignment.MiddleLeft
            Label37.Location = New Point(357, 24)
            Label37.Margin = New Padding(4, 0, 4, 0)
            Label37.Name = "Label37"
            Label37.Size = New Size(273, 52)
            Label37.TabIndex = 160
            Label37.Text = "Συνθήκη που πρέπει να ικανοποιείται"
            Label37.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label38
            ' 
            Label38.BorderStyle = BorderStyle.FixedSingle
            Label38.ForeColor = Color.RoyalBlue
            Label38.ImageAlign = ContentAlignment.MiddleLeft
            Label38.Location = New Point(158, 24)
            Label38.Margin = New Padding(4, 0, 4, 0)
            Label38.Name = "Label38"
            Label38.Size = New Size(191, 52)
            Label38.TabIndex = 159
            Label38.Text = "Ιδιότητα Φ/Β συστοιχίας"
            Label38.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label41c
            ' 
            Label41c.BorderStyle = BorderStyle.Fixed3D
            Label41c.ForeColor = Color.Black
            Label41c.Location = New Point(359, 116)
            Label41c.Margin = New Padding(4, 0, 4, 0)
            Label41c.Name = "Label41c"
            Label41c.Size = New Size(265, 31)
            Label41c.TabIndex = 158
            Label41c.Tag = " table=MPPT column=I_PVA_MAX_CONDITION1"
            Label41c.Text = "... < ...."
            Label41c.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label41d
            ' 
            Label41d.BorderStyle = BorderStyle.Fixed3D
            Label41d.ForeColor = Color.Black
            Label41d.Location = New Point(633, 116)
            Label41d.Margin = New Padding(4, 0, 4, 0)
            Label41d.Name = "Label41d"
            Label41d.Size = New Size(161, 31)
            Label41d.TabIndex = 157
            Label41d.Tag = " table=MPPT column=I_PVA_MAX_RESULT"
            Label41d.Text = "... < ...."
            Label41d.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label41b
            ' 
            Label41b.BorderStyle = BorderStyle.Fixed3D
            Label41b.ForeColor = Color.Black
            Label41b.Location = New Point(158, 116)
            Label41b.Margin = New Padding(4, 0, 4, 0)
            Label41b.Name = "Label41b"
            Label41b.Size = New Size(193, 31)
            Label41b.TabIndex = 156
            Label41b.Tag = " table=MPPT column=I_PVA_MAX merge=Ipva,max =@ A"
            Label41b.Text = "Ipva,max =@ A"
            Label41b.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label40c
            ' 
            Label40c.BorderStyle = BorderStyle.Fixed3D
            Label40c.ForeColor = Color.Black
            Label40c.Location = New Point(359, 196)
            Label40c.Margin = New Padding(4, 0, 4, 0)
            Label40c.Name = "Label40c"
            Label40c.Size = New Size(265, 31)
            Label40c.TabIndex = 155
            Label40c.Tag = " table=MPPT column=P_PVA_MAX_CONDITION1"
            Label40c.Text = "... < ...."
            Label40c.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label40d
            ' 
            Label40d.BorderStyle = BorderStyle.Fixed3D
            Label40d.ForeColor = Color.Black
            Label40d.Location = New Point(633, 196)
            Label40d.Margin = New Padding(4, 0, 4, 0)
            Label40d.Name = "Label40d"
            Label40d.Size = New Size(161, 31)
            Label40d.TabIndex = 154
            Label40d.Tag = " table=MPPT column=P_PVA_MAX_RESULT"
            Label40d.Text = "... < ...."
            Label40d.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label40b
            ' 
            Label40b.BorderStyle = BorderStyle.Fixed3D
            Label40b.ForeColor = Color.Black
            Label40b.Location = New Point(158, 196)
            Label40b.Margin = New Padding(4, 0, 4, 0)
            Label40b.Name = "Label40b"
            Label40b.Size = New Size(193, 31)
            Label40b.TabIndex = 153
            Label40b.Tag = " table=MPPT column=P_PVA_MAX merge=Ppva,max =@ kW"
            Label40b.Text = "Ppva,max =@ kW"
            Label40b.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label39c
            ' 
            Label39c.BorderStyle = BorderStyle.Fixed3D
            Label39c.ForeColor = Color.Black
            Label39c.Location = New Point(359, 156)
            Label39c.Margin = New Padding(4, 0, 4, 0)
            Label39c.Name = "Label39c"
            Label39c.Size = New Size(265, 31)
            Label39c.TabIndex = 152
            Label39c.Tag = " table=MPPT column=I_PVA_SC_MAX_CONDITION1"
            Label39c.Text = "... < ...."
            Label39c.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label39d
            ' 
            Label39d.BorderStyle = BorderStyle.Fixed3D
            Label39d.ForeColor = Color.Black
            Label39d.Location = New Point(633, 156)
            Label39d.Margin = New Padding(4, 0, 4, 0)
            Label39d.Name = "Label39d"
            Label39d.Size = New Size(161, 31)
            Label39d.TabIndex = 151
            Label39d.Tag = " table=MPPT column=I_PVA_SC_MAX_RESULT"
            Label39d.Text = "... < ...."
            Label39d.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label39b
            ' 
            Label39b.BorderStyle = BorderStyle.Fixed3D
            Label39b.ForeColor = Color.Black
            Label39b.Location = New Point(8, 156)
            Label39b.Margin = New Padding(4, 0, 4, 0)
            Label39b.Name = "Label39b"
            Label39b.Size = New Size(343, 31)
            Label39b.TabIndex = 150
            Label39b.Tag = " table=MPPT column=I_PVA_SC_MAX_STRING"
            Label39b.Text = "Ipva,scmax =@ A"
            Label39b.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label38c
            ' 
            Label38c.BorderStyle = BorderStyle.Fixed3D
            Label38c.ForeColor = Color.Black
            Label38c.Location = New Point(359, 76)
            Label38c.Margin = New Padding(4, 0, 4, 0)
            Label38c.Name = "Label38c"
            Label38c.Size = New Size(265, 31)
            Label38c.TabIndex = 149
            Label38c.Tag = " table=MPPT column=V_PVA_OC_MAX_CONDITION1"
            Label38c.Text = "... < ...."
            Label38c.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label38d
            ' 
            Label38d.BorderStyle = BorderStyle.Fixed3D
            Label38d.ForeColor = Color.Black
            Label38d.Location = New Point(633, 76)
            Label38d.Margin = New Padding(4, 0, 4, 0)
            Label38d.Name = "Label38d"
            Label38d.Size = New Size(161, 31)
            Label38d.TabIndex = 148
            Label38d.Tag = " table=MPPT column=V_PVA_OC_MAX_RESULT"
            Label38d.Text = "... < ...."
            Label38d.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label38b
            ' 
            Label38b.BorderStyle = BorderStyle.Fixed3D
            Label38b.ForeColor = Color.Black
            Label38b.Location = New Point(7, 76)
            Label38b.Margin = New Padding(4, 0, 4, 0)
            Label38b.Name = "Label38b"
            Label38b.Size = New Size(344, 31)
            Label38b.TabIndex = 147
            Label38b.Tag = " table=MPPT column=V_PVA_OC_MAX_string"
            Label38b.Text = "Vpva,ocmax =@ V"
            Label38b.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' GroupBoxMPPT1
            ' 
            GroupBoxMPPT1.Controls.Add(LabelSymbolMTTP06)
            GroupBoxMPPT1.Controls.Add(LabelSymbolMTTP05)
            GroupBoxMPPT1.Controls.Add(LabelSymbolMTTP03)
            GroupBoxMPPT1.Controls.Add(LabelSymbolMTTP02)
            GroupBoxMPPT1.Controls.Add(LabelSymbolMTTP07)
            GroupBoxMPPT1.Controls.Add(LabelSymbolMTTP01)
            GroupBoxMPPT1.Controls.Add(LabelMTTP03)
            GroupBoxMPPT1.Controls.Add(LabelMTTP03Bound)
            GroupBoxMPPT1.Controls.Add(LabelMTTP06)
            GroupBoxMPPT1.Controls.Add(Label39e)
            GroupBoxMPPT1.Controls.Add(LabelMTTP07)
            GroupBoxMPPT1.Controls.Add(LabelMTTP01)
            GroupBoxMPPT1.Controls.Add(LabelMTTP05)
            GroupBoxMPPT1.Controls.Add(Label40e)
            GroupBoxMPPT1.Controls.Add(Label41e)
            GroupBoxMPPT1.Controls.Add(Label38e)
            GroupBoxMPPT1.Controls.Add(LabelMTTP08Bound)
            GroupBoxMPPT1.Controls.Add(LabelMTTP08)
            GroupBoxMPPT1.Controls.Add(LabelMTTP02)
            GroupBoxMPPT1.Controls.Add(LabelMTTP04)
            GroupBoxMPPT1.Controls.Add(LabelMTTP02Bound)
            GroupBoxMPPT1.Controls.Add(LabelMTTP04Bound)
            GroupBoxMPPT1.Location = New Point(15, 60)
            GroupBoxMPPT1.Margin = New Padding(4, 5, 4, 5)
            GroupBoxMPPT1.Name = "GroupBoxMPPT1"
            GroupBoxMPPT1.Padding = New Padding(4, 5, 4, 5)
            GroupBoxMPPT1.Size = New Size(806, 363)
            GroupBoxMPPT1.TabIndex = 126
            GroupBoxMPPT1.TabStop = False
            GroupBoxMPPT1.Text = "Δεδομένα εισόδου ιχνηλάτη (MPPT=Maximum Power Point Tracker) "
            ' 
            ' LabelSymbolMTTP06
            ' 
            LabelSymbolMTTP06.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolMTTP06.ForeColor = Color.Black
            LabelSymbolMTTP06.Location = New Point(506, 232)
            LabelSymbolMTTP06.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolMTTP06.Name = "LabelSymbolMTTP06"
            LabelSymbolMTTP06.Size = New Size(141, 31)
            LabelSymbolMTTP06.TabIndex = 145
            LabelSymbolMTTP06.Tag = ""
            LabelSymbolMTTP06.Text = "Imppt,scmax"
            LabelSymbolMTTP06.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolMTTP05
            ' 
            LabelSymbolMTTP05.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolMTTP05.ForeColor = Color.Black
            LabelSymbolMTTP05.Location = New Point(506, 191)
            LabelSymbolMTTP05.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolMTTP05.Name = "LabelSymbolMTTP05"
            LabelSymbolMTTP05.Size = New Size(141, 31)
            LabelSymbolMTTP05.TabIndex = 144
            LabelSymbolMTTP05.Tag = " "
            LabelSymbolMTTP05.Text = "Imppt,max"
            LabelSymbolMTTP05.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolMTTP03
            ' 
            LabelSymbolMTTP03.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolMTTP03.ForeColor = Color.Black
            LabelSymbolMTTP03.Location = New Point(506, 108)
            LabelSymbolMTTP03.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolMTTP03.Name = "LabelSymbolMTTP03"
            LabelSymbolMTTP03.Size = New Size(141, 31)
            LabelSymbolMTTP03.TabIndex = 143
            LabelSymbolMTTP03.Tag = " "
            LabelSymbolMTTP03.Text = "Vdcr"
            LabelSymbolMTTP03.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolMTTP02
            ' 
            LabelSymbolMTTP02.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolMTTP02.ForeColor = Color.Black
            LabelSymbolMTTP02.Location = New Point(506, 66)
            LabelSymbolMTTP02.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolMTTP02.Name = "LabelSymbolMTTP02"
            LabelSymbolMTTP02.Size = New Size(141, 31)
            LabelSymbolMTTP02.TabIndex = 142
            LabelSymbolMTTP02.Tag = ""
            LabelSymbolMTTP02.Text = "Vstart"
            LabelSymbolMTTP02.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolMTTP07
            ' 
            LabelSymbolMTTP07.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolMTTP07.ForeColor = Color.Black
            LabelSymbolMTTP07.Location = New Point(506, 274)
            LabelSymbolMTTP07.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolMTTP07.Name = "LabelSymbolMTTP07"
            LabelSymbolMTTP07.Size = New Size(140, 31)
            LabelSymbolMTTP07.TabIndex = 141
            LabelSymbolMTTP07.Tag = ""
            LabelSymbolMTTP07.Text = "Pmppt,max"
            LabelSymbolMTTP07.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelSymbolMTTP01
            ' 
            LabelSymbolMTTP01.BorderStyle = BorderStyle.Fixed3D
            LabelSymbolMTTP01.ForeColor = Color.Black
            LabelSymbolMTTP01.Location = New Point(506, 25)
            LabelSymbolMTTP01.Margin = New Padding(4, 0, 4, 0)
            LabelSymbolMTTP01.Name = "LabelSymbolMTTP01"
            LabelSymbolMTTP01.Size = New Size(141, 31)
            LabelSymbolMTTP01.TabIndex = 140
            LabelSymbolMTTP01.Tag = " "
            LabelSymbolMTTP01.Text = "Vdc,max"
            LabelSymbolMTTP01.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelMTTP03
            ' 
            LabelMTTP03.ForeColor = Color.Black
            LabelMTTP03.ImageAlign = ContentAlignment.MiddleLeft
            LabelMTTP03.Location = New Point(100, 108)
            LabelMTTP03.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP03.Name = "LabelMTTP03"
            LabelMTTP03.Size = New Size(398, 31)
            LabelMTTP03.TabIndex = 139
            LabelMTTP03.Text = "Ονομαστική DC τάση εισόδου"
            LabelMTTP03.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelMTTP03Bound
            ' 
            LabelMTTP03Bound.BorderStyle = BorderStyle.Fixed3D
            LabelMTTP03Bound.ForeColor = Color.Black
            LabelMTTP03Bound.Location = New Point(654, 108)
            LabelMTTP03Bound.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP03Bound.Name = "LabelMTTP03Bound"
            LabelMTTP03Bound.Size = New Size(141, 31)
            LabelMTTP03Bound.TabIndex = 138
            LabelMTTP03Bound.Tag = " table=MPPT column=V_dcr merge= @ V"
            LabelMTTP03Bound.Text = "...  V"
            LabelMTTP03Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelMTTP06
            ' 
            LabelMTTP06.ForeColor = Color.Black
            LabelMTTP06.ImageAlign = ContentAlignment.MiddleLeft
            LabelMTTP06.Location = New Point(15, 232)
            LabelMTTP06.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP06.Name = "LabelMTTP06"
            LabelMTTP06.Size = New Size(483, 31)
            LabelMTTP06.TabIndex = 137
            LabelMTTP06.Text = "Μέγιστο DC ρεύμα βραχυκυκλώματος ανά ιχνηλάτη"
            LabelMTTP06.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label39e
            ' 
            Label39e.BorderStyle = BorderStyle.Fixed3D
            Label39e.ForeColor = Color.Black
            Label39e.Location = New Point(654, 232)
            Label39e.Margin = New Padding(4, 0, 4, 0)
            Label39e.Name = "Label39e"
            Label39e.Size = New Size(141, 31)
            Label39e.TabIndex = 136
            Label39e.Tag = " table=MPPT column=I_MPPT_scmax merge= @ A"
            Label39e.Text = "... A"
            Label39e.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelMTTP07
            ' 
            LabelMTTP07.ForeColor = Color.Black
            LabelMTTP07.ImageAlign = ContentAlignment.MiddleLeft
            LabelMTTP07.Location = New Point(23, 274)
            LabelMTTP07.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP07.Name = "LabelMTTP07"
            LabelMTTP07.Size = New Size(475, 31)
            LabelMTTP07.TabIndex = 135
            LabelMTTP07.Text = "Μέγιστη DC ισχύς εισόδου ανά ιχνηλάτη"
            LabelMTTP07.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelMTTP01
            ' 
            LabelMTTP01.ForeColor = Color.Black
            LabelMTTP01.ImageAlign = ContentAlignment.MiddleLeft
            LabelMTTP01.Location = New Point(100, 25)
            LabelMTTP01.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP01.Name = "LabelMTTP01"
            LabelMTTP01.Size = New Size(398, 31)
            LabelMTTP01.TabIndex = 134
            LabelMTTP01.Text = "Μέγιστη DC τάση εισόδου"
            LabelMTTP01.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelMTTP05
            ' 
            LabelMTTP05.ForeColor = Color.Black
            LabelMTTP05.ImageAlign = ContentAlignment.MiddleLeft
            LabelMTTP05.Location = New Point(19, 191)
            LabelMTTP05.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP05.Name = "LabelMTTP05"
            LabelMTTP05.Size = New Size(479, 31)
            LabelMTTP05.TabIndex = 133
            LabelMTTP05.Text = "Μέγιστο DC ρεύμα εισόδου ανά ιχνηλάτη"
            LabelMTTP05.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label40e
            ' 
            Label40e.BorderStyle = BorderStyle.Fixed3D
            Label40e.ForeColor = Color.Black
            Label40e.Location = New Point(654, 274)
            Label40e.Margin = New Padding(4, 0, 4, 0)
            Label40e.Name = "Label40e"
            Label40e.Size = New Size(141, 31)
            Label40e.TabIndex = 132
            Label40e.Tag = "table=MPPT column=P_MPPT_MAX_final merge= @ kW"
            Label40e.Text = "... W"
            Label40e.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label41e
            ' 
            Label41e.BorderStyle = BorderStyle.Fixed3D
            Label41e.ForeColor = Color.Black
            Label41e.Location = New Point(654, 191)
            Label41e.Margin = New Padding(4, 0, 4, 0)
            Label41e.Name = "Label41e"
            Label41e.Size = New Size(141, 31)
            Label41e.TabIndex = 131
            Label41e.Tag = " table=MPPT column=I_MPPT_max merge= @ A"
            Label41e.Text = "... A"
            Label41e.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label38e
            ' 
            Label38e.BorderStyle = BorderStyle.Fixed3D
            Label38e.ForeColor = Color.Black
            Label38e.Location = New Point(654, 25)
            Label38e.Margin = New Padding(4, 0, 4, 0)
            Label38e.Name = "Label38e"
            Label38e.Size = New Size(141, 31)
            Label38e.TabIndex = 130
            Label38e.Tag = " table=MPPT column=MaxDCVoltage merge= @ V"
            Label38e.Text = " .... V"
            Label38e.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelMTTP08Bound
            ' 
            LabelMTTP08Bound.BorderStyle = BorderStyle.Fixed3D
            LabelMTTP08Bound.ForeColor = Color.Black
            LabelMTTP08Bound.Location = New Point(506, 315)
            LabelMTTP08Bound.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP08Bound.Name = "LabelMTTP08Bound"
            LabelMTTP08Bound.Size = New Size(290, 31)
            LabelMTTP08Bound.TabIndex = 129
            LabelMTTP08Bound.Tag = " table=MPPT column=InputsPerMPPT"
            LabelMTTP08Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelMTTP08
            ' 
            LabelMTTP08.ForeColor = Color.Black
            LabelMTTP08.ImageAlign = ContentAlignment.MiddleLeft
            LabelMTTP08.Location = New Point(19, 315)
            LabelMTTP08.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP08.Name = "LabelMTTP08"
            LabelMTTP08.Size = New Size(479, 31)
            LabelMTTP08.TabIndex = 128
            LabelMTTP08.Text = "Αριθμός DC ζευγών εισόδου ανά ιχνηλάτη"
            LabelMTTP08.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelMTTP02
            ' 
            LabelMTTP02.ForeColor = Color.Black
            LabelMTTP02.ImageAlign = ContentAlignment.MiddleLeft
            LabelMTTP02.Location = New Point(100, 66)
            LabelMTTP02.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP02.Name = "LabelMTTP02"
            LabelMTTP02.Size = New Size(398, 31)
            LabelMTTP02.TabIndex = 127
            LabelMTTP02.Text = "DC Τάση εισόδου εκκίνησης  "
            LabelMTTP02.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelMTTP04
            ' 
            LabelMTTP04.ForeColor = Color.Black
            LabelMTTP04.ImageAlign = ContentAlignment.MiddleLeft
            LabelMTTP04.Location = New Point(96, 149)
            LabelMTTP04.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP04.Name = "LabelMTTP04"
            LabelMTTP04.Size = New Size(402, 31)
            LabelMTTP04.TabIndex = 126
            LabelMTTP04.Text = "Περιοχή λειτουργίας DC τάσεων ειδόδου"
            LabelMTTP04.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' LabelMTTP02Bound
            ' 
            LabelMTTP02Bound.BorderStyle = BorderStyle.Fixed3D
            LabelMTTP02Bound.ForeColor = Color.Black
            LabelMTTP02Bound.Location = New Point(654, 66)
            LabelMTTP02Bound.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP02Bound.Name = "LabelMTTP02Bound"
            LabelMTTP02Bound.Size = New Size(141, 31)
            LabelMTTP02Bound.TabIndex = 124
            LabelMTTP02Bound.Tag = " table=MPPT column=V_start merge= @ V"
            LabelMTTP02Bound.Text = ".... V"
            LabelMTTP02Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' LabelMTTP04Bound
            ' 
            LabelMTTP04Bound.BorderStyle = BorderStyle.Fixed3D
            LabelMTTP04Bound.ForeColor = Color.Black
            LabelMTTP04Bound.Location = New Point(506, 149)
            LabelMTTP04Bound.Margin = New Padding(4, 0, 4, 0)
            LabelMTTP04Bound.Name = "LabelMTTP04Bound"
            LabelMTTP04Bound.Size = New Size(290, 31)
            LabelMTTP04Bound.TabIndex = 123
            LabelMTTP04Bound.Tag = " table=MPPT column=DCVoltageRange"
            LabelMTTP04Bound.Text = ".... V"
            LabelMTTP04Bound.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label53
            ' 
            Label53.ForeColor = Color.Black
            Label53.ImageAlign = ContentAlignment.MiddleLeft
            Label53.Location = New Point(26, 20)
            Label53.Margin = New Padding(4, 0, 4, 0)
            Label53.Name = "Label53"
            Label53.Size = New Size(238, 31)
            Label53.TabIndex = 124
            Label53.Text = "Ονομαστική Tάση"
            Label53.TextAlign = ContentAlignment.MiddleLeft
            ' 
            ' GroupBattery
            ' 
            GroupBattery.Controls.Add(Label49)
            GroupBattery.Controls.Add(lblNumberOfModules)
            GroupBattery.Controls.Add(Label45)
            GroupBattery.Controls.Add(lblVoltageRange)
            GroupBattery.Controls.Add(Label41)
            GroupBattery.Controls.Add(lblRatedVoltage)
            GroupBattery.Controls.Add(Label43)
            GroupBattery.Controls.Add(lblRatedCapacity)
            GroupBattery.Controls.Add(btnSelectBatteryModel)
            GroupBattery.Controls.Add(ButtonBatteryDataSheet)
            GroupBattery.Controls.Add(Label39)
            GroupBattery.Controls.Add(Label76)
            GroupBattery.Controls.Add(Label78)
            GroupBattery.Location = New Point(4, 4304)
            GroupBattery.Margin = New Padding(4, 5, 4, 5)
            GroupBattery.Name = "GroupBattery"
            GroupBattery.Padding = New Padding(4, 5, 4, 5)
            GroupBattery.Size = New Size(825, 342)
            GroupBattery.TabIndex = 120
            GroupBattery.TabStop = False
            GroupBattery.Text = "Δεδομένα μπαταρίας"
            ' 
            ' Label49
            ' 
            Label49.BorderStyle = BorderStyle.Fixed3D
            Label49.ForeColor = Color.Black
            Label49.Location = New Point(620, 156)
            Label49.Margin = New Padding(4, 0, 4, 0)
            Label49.Name = "Label49"
            Label49.Size = New Size(191, 31)
            Label49.TabIndex = 243
            Label49.Tag = " table=Batteries column=NumberOfModules"
            Label49.Text = " .... "
            Label49.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' lblNumberOfModules
            ' 
            lblNumberOfModules.ForeColor = Color.Black
            lblNumberOfModules.ImageAlign = ContentAlignment.MiddleLeft
            lblNumberOfModules.Location = New Point(119, 156)
            lblNumberOfModules.Margin = New Padding(4, 0, 4, 0)
            lblNumberOfModules.Name = "lblNumberOfModules"
            lblNumberOfModules.Size = New Size(493, 31)
            lblNumberOfModules.TabIndex = 242
            lblNumberOfModules.Text = "Αριθμός ενοτήτων"
            lblNumberOfModules.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label45
            ' 
            Label45.BorderStyle = BorderStyle.Fixed3D
            Label45.ForeColor = Color.Black
            Label45.Location = New Point(619, 285)
            Label45.Margin = New Padding(4, 0, 4, 0)
            Label45.Name = "Label45"
            Label45.Size = New Size(191, 31)
            Label45.TabIndex = 241
            Label45.Tag = " table=Batteries column=VoltageRange"
            Label45.Text = " .... VDC"
            Label45.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' lblVoltageRange
            ' 
            lblVoltageRange.ForeColor = Color.Black
            lblVoltageRange.ImageAlign = ContentAlignment.MiddleLeft
            lblVoltageRange.Location = New Point(118, 285)
            lblVoltageRange.Margin = New Padding(4, 0, 4, 0)
            lblVoltageRange.Name = "lblVoltageRange"
            lblVoltageRange.Size = New Size(493, 31)
            lblVoltageRange.TabIndex = 240
            lblVoltageRange.Text = "Ευρος τάσης"
            lblVoltageRange.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label41
            ' 
            Label41.BorderStyle = BorderStyle.Fixed3D
            Label41.ForeColor = Color.Black
            Label41.Location = New Point(619, 239)
            Label41.Margin = New Padding(4, 0, 4, 0)
            Label41.Name = "Label41"
            Label41.Size = New Size(191, 31)
            Label41.TabIndex = 239
            Label41.Tag = " table=Batteries column=RatedVoltage merge= @ VDC"
            Label41.Text = " .... VDC"
            Label41.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' lblRatedVoltage
            ' 
            lblRatedVoltage.ForeColor = Color.Black
            lblRatedVoltage.ImageAlign = ContentAlignment.MiddleLeft
            lblRatedVoltage.Location = New Point(118, 239)
            lblRatedVoltage.Margin = New Padding(4, 0, 4, 0)
            lblRatedVoltage.Name = "lblRatedVoltage"
            lblRatedVoltage.Size = New Size(493, 31)
            lblRatedVoltage.TabIndex = 238
            lblRatedVoltage.Text = "Ονομαστική τάση"
            lblRatedVoltage.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' Label43
            ' 
            Label43.BorderStyle = BorderStyle.Fixed3D
            Label43.ForeColor = Color.Black
            Label43.Location = New Point(617, 199)
            Label43.Margin = New Padding(4, 0, 4, 0)
            Label43.Name = "Label43"
            Label43.Size = New Size(191, 31)
            Label43.TabIndex = 237
            Label43.Tag = " table=Batteries column=Capacity merge= @ kWh"
            Label43.Text = " .... kWh"
            Label43.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' lblRatedCapacity
            ' 
            lblRatedCapacity.ForeColor = Color.Black
            lblRatedCapacity.ImageAlign = ContentAlignment.MiddleLeft
            lblRatedCapacity.Location = New Point(116, 199)
            lblRatedCapacity.Margin = New Padding(4, 0, 4, 0)
            lblRatedCapacity.Name = "lblRatedCapacity"
            lblRatedCapacity.Size = New Size(493, 31)
            lblRatedCapacity.TabIndex = 235
            lblRatedCapacity.Text = "Ονομαστική χωρητικότητα"
            lblRatedCapacity.TextAlign = ContentAlignment.MiddleRight
            ' 
            ' btnSelectBatteryModel
            ' 
            btnSelectBatteryModel.ForeColor = SystemColors.ControlText
            btnSelectBatteryModel.Location = New Point(536, 23)
            btnSelectBatteryModel.Margin = New Padding(4, 5, 4, 5)
            btnSelectBatteryModel.Name = "btnSelectBatteryModel"
            btnSelectBatteryModel.Size = New Size(279, 35)
            btnSelectBatteryModel.TabIndex = 232
            btnSelectBatteryModel.Text = "Επιλέξτε μπαταρία"
            btnSelectBatteryModel.UseVisualStyleBackColor = True
            ' 
            ' ButtonBatteryDataSheet
            ' 
            ButtonBatteryDataSheet.ImageAlign = ContentAlignment.MiddleLeft
            ButtonBatteryDataSheet.Location = New Point(576, 102)
            ButtonBatteryDataSheet.Margin = New Padding(4, 5, 4, 5)
            ButtonBatteryDataSheet.Name = "ButtonBatteryDataSheet"
            ButtonBatteryDataSheet.Size = New Size(236, 35)
            ButtonBatteryDataSheet.TabIndex = 132
            ButtonBatteryDataSheet.UseVisualStyleBackColor = True
            ' 
            ' Label39
            ' 
            Label39.BorderStyle = BorderStyle.Fixed3D
            Label39.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            Label39.Location = New Point(15, 65)
            Label39.Margin = New Padding(4, 0, 4, 0)
            Label39.Name = "Label39"
            Label39.Size = New Size(516, 31)
            Label39.TabIndex = 234
            Label39.Tag = " table=Batteries column=Model.Name"
            Label39.Text = "Inverter Model"
            Label39.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label76
            ' 
            Label76.BorderStyle = BorderStyle.Fixed3D
            Label76.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
            Label76.ImageAlign = ContentAlignment.MiddleLeft
            Label76.Location = New Point(15, 25)
            Label76.Margin = New Padding(4, 0, 4, 0)
            Label76.Name = "Label76"
            Label76.Size = New Size(516, 31)
            Label76.TabIndex = 233
            Label76.Tag = " table=batteries column=Model.Table.Name"
            Label76.Text = "Inverter Family"
            Label76.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' Label78
            ' 
            Label78.BorderStyle = BorderStyle.Fixed3D
            Label78.ForeColor = Color.Black
            Label78.Location = New Point(15, 102)
            Label78.Margin = New Padding(4, 0, 4, 0)
            Label78.Name = "Label78"
            Label78.Size = New Size(348, 31)
            Label78.TabIndex = 124
            Label78.Tag = " table=Batteries column=Dimensions"
            Label78.Text = "Dimensions"
            Label78.TextAlign = ContentAlignment.MiddleCenter
            ' 
            ' GridPVStrings
            ' 
            Appearance13.BackColor = SystemColors.Window
            Appearance13.BorderColor = SystemColors.InactiveCaption
            GridPVStrings.DisplayLayout.Appearance = Appearance13
            GridPVStrings.DisplayLayout.BorderStyle = UIElementBorderStyle.Solid
            Appearance14.BackColor = SystemColors.ActiveBorder
            Appearance14.BackColor2 = SystemColors.ControlDark
            Appearance14.BackGradientStyle = GradientStyle.Vertical
            Appearance14.BorderColor = SystemColors.Window
            GridPVStrings.DisplayLayout.GroupByBox.Appearance = Appearance14
            Appearance15.ForeColor = SystemColors.GrayText
            GridPVStrings.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
            GridPVStrings.DisplayLayout.GroupByBox.BorderStyle = UIElementBorderStyle.Solid
            GridPVStrings.DisplayLayout.GroupByBox.Hidden = True
            Appearance16.BackColor = SystemColors.ControlLightLight
            Appearance16.BackColor2 = SystemColors.Control
            Appearance16.BackGradientStyle = GradientStyle.Horizontal
            Appearance16.ForeColor = SystemColors.GrayText
            GridPVStrings.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
            GridPVStrings.DisplayLayout.MaxColScrollRegions = 1
            GridPVStrings.DisplayLayout.MaxRowScrollRegions = 1
            Appearance17.BackColor = SystemColors.Window
            Appearance17.ForeColor = SystemColors.ControlText
            GridPVStrings.DisplayLayout.Override.ActiveCellAppearance = Appearance17
            Appearance18.BackColor = SystemColors.Highlight
            Appearance18.ForeColor = SystemColors.HighlightText
            GridPVStrings.DisplayLayout.Override.ActiveRowAppearance = Appearance18
            GridPVStrings.DisplayLayout.Override.BorderStyleCell = UIElementBorderStyle.Dotted
            GridPVStrings.DisplayLayout.Override.BorderStyleRow = UIElementBorderStyle.Dotted
            Appearance19.BackColor = SystemColors.Window
            GridPVStrings.DisplayLayout.Override.CardAreaAppearance = Appearance19
            Appearance20.BorderColor = Color.Silver
            Appearance20.TextTrimming = TextTrimming.EllipsisCharacter
            GridPVStrings.DisplayLayout.Override.CellAppearance = Appearance20
            GridPVStrings.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
            GridPVStrings.DisplayLayout.Override.CellPadding = 0
            Appearance21.BackColor = SystemColors.Control
            Appearance21.BackColor2 = SystemColors.ControlDark
            Appearance21.BackGradientAlignment = GradientAlignment.Element
            Appearance21.BackGradientStyle = GradientStyle.Horizontal
            Appearance21.BorderColor = SystemColors.Window
            GridPVStrings.DisplayLayout.Override.GroupByRowAppearance = Appearance21
            Appearance22.TextHAlignAsString = "Left"
            GridPVStrings.DisplayLayout.Override.HeaderAppearance = Appearance22
            GridPVStrings.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            GridPVStrings.DisplayLayout.Override.HeaderStyle = HeaderStyle.WindowsXPCommand
            Appearance23.BackColor = SystemColors.Window
            Appearance23.BorderColor = Color.Silver
            GridPVStrings.DisplayLayout.Override.RowAppearance = Appearance23
            GridPVStrings.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False
            Appearance24.BackColor = SystemColors.ControlLight
            GridPVStrings.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
            GridPVStrings.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
            GridPVStrings.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
            GridPVStrings.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
            GridPVStrings.Dock = DockStyle.Fill
            GridPVStrings.Location = New Point(0, 0)
            GridPVStrings.Margin = New Padding(3, 5, 3, 5)
            GridPVStrings.Name = "GridPVStrings"
            GridPVStrings.Size = New Size(1490, 1122)
            GridPVStrings.TabIndex = 112
            GridPVStrings.Text = "GridPVStrings"
            GridPVStrings.Visible = False
            ' 
            ' pnlNodeData
            ' 
            AutoScaleDimensions = New SizeF(9F, 20F)
            AutoScaleMode = AutoScaleMode.Font
            Controls.Add(FlowLayoutPanel1)
            Controls.Add(GridPanels)
            Controls.Add(GridPVStrings)
            Margin = New Padding(4, 5, 4, 5)
            Name = "pnlNodeData"
            Size = New Size(1490, 1122)
            GroupNode.ResumeLayout(False)
            GroupNode.PerformLayout()
            GroupPVStringPVModule.ResumeLayout(False)
            GroupTransformer.ResumeLayout(False)
            CType(NumericUpDown4, ComponentModel.ISupportInitialize).EndInit()
            PanelInverter.ResumeLayout(False)
            CType(NumericFrequency_User, ComponentModel.ISupportInitialize).EndInit()
            GroupGenerator.ResumeLayout(False)
            GroupUPS.ResumeLayout(False)
            GroupLowVoltPinakas.ResumeLayout(False)
            GroupLowVoltPinakas.PerformLayout()
            GroupPhases.ResumeLayout(False)
            CType(PicturePhasesWarning, ComponentModel.ISupportInitialize).EndInit()
            CType(NumericUpDown1, ComponentModel.ISupportInitialize).EndInit()
            groupComments.ResumeLayout(False)
            groupComments.PerformLayout()
            CType(PictureBox1, ComponentModel.ISupportInitialize).EndInit()
            CType(GridPanels, ComponentModel.ISupportInitialize).EndInit()
            GroupSecondaryConnection.ResumeLayout(False)
            FlowLayoutPanel1.ResumeLayout(False)
            panelWarningMaterialMissing.ResumeLayout(False)
            CType(PictureChangeOverSwitchMissing, ComponentModel.ISupportInitialize).EndInit()
            PanelSecondSourceMissing.ResumeLayout(False)
            CType(PictureSecondSourceMissing, ComponentModel.ISupportInitialize).EndInit()
            GroupMVGenerator.ResumeLayout(False)
            GroupPVString.ResumeLayout(False)
            GroupPVArray2.ResumeLayout(False)
            GroupPVArray1.ResumeLayout(False)
            CType(NumericUpDown2, ComponentModel.ISupportInitialize).EndInit()
            GroupSolarPanel1.ResumeLayout(False)
            PanelInverterIsNotHybrid.ResumeLayout(False)
            CType(PictureInverterIsNotHybrid, ComponentModel.ISupportInitialize).EndInit()
            GroupInverter.ResumeLayout(False)
            GroupBox1.ResumeLayout(False)
            GroupACOutput.ResumeLayout(False)
            GroupDCInput.ResumeLayout(False)
            GroupPVArrayBox.ResumeLayout(False)
            GroupBoxMPPT2.ResumeLayout(False)
            GroupBoxMPPT1.ResumeLayout(False)
            GroupBattery.ResumeLayout(False)
            CType(GridPVStrings, ComponentModel.ISupportInitialize).EndInit()
            ResumeLayout(False)
        End Sub

    End Class

End Namespace
