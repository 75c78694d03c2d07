Namespace UI
Partial Class frmIEC60364SelectCable
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIEC60364SelectCable))
        Me.GridCables = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupPoles = New System.Windows.Forms.GroupBox()
        Me.BtnSelectPE = New System.Windows.Forms.Button()
        Me.CheckSeparateNeutral = New System.Windows.Forms.CheckBox()
        Me.CheckSeparateEarthing = New System.Windows.Forms.CheckBox()
        Me.optUnit_5poles = New System.Windows.Forms.RadioButton()
        Me.optUnit_4poles = New System.Windows.Forms.RadioButton()
        Me.OptUnit_3poles = New System.Windows.Forms.RadioButton()
        Me.OptUnit_2poles = New System.Windows.Forms.RadioButton()
        Me.OptUnit_1poles = New System.Windows.Forms.RadioButton()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupReducedNeutral = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.GroupCableSizing = New System.Windows.Forms.GroupBox()
        Me.RadioAutomatically = New System.Windows.Forms.RadioButton()
        Me.RadioFixedByUser = New System.Windows.Forms.RadioButton()
        Me.LabelTableImax = New System.Windows.Forms.Label()
        Me.GroupCableNoOfParallel = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupCableType = New System.Windows.Forms.GroupBox()
        Me.ButtonLib = New System.Windows.Forms.Button()
        Me.PictureCableImage = New System.Windows.Forms.PictureBox()
        Me.CbCableTypes = New System.Windows.Forms.ComboBox()
        Me.LabelLibCable = New System.Windows.Forms.Label()
        Me.GroupInstallationMethod = New System.Windows.Forms.GroupBox()
        Me.Text1 = New System.Windows.Forms.NumericUpDown()
        Me.lblNumberOfCables1 = New System.Windows.Forms.Label()
        Me.lblVoidDimension = New System.Windows.Forms.Label()
        Me.cbVoidHeight = New System.Windows.Forms.ComboBox()
        Me.btnSelectInstallationMethod = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CbInstallationMethod = New System.Windows.Forms.ComboBox()
        Me.PictureInstallationMethod = New System.Windows.Forms.PictureBox()
        Me.GroupInstallationMethod_A_B = New System.Windows.Forms.GroupBox()
        Me.LabelTableFactorH1 = New System.Windows.Forms.Label()
        Me.LabelTableFactorThita1 = New System.Windows.Forms.Label()
        Me.CbAirTemperatureSolarCable1 = New System.Windows.Forms.ComboBox()
        Me.LabelCableSymbolLegend = New System.Windows.Forms.Label()
        Me.picCableLegend = New System.Windows.Forms.PictureBox()
        Me.PictureAirArrangment = New System.Windows.Forms.PictureBox()
        Me.cbAirArrangementCablesTouching = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAmbientTemperature1 = New System.Windows.Forms.Label()
        Me.cbAirTemperature1 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupInstallationMethod_E_F = New System.Windows.Forms.GroupBox()
        Me.LabelTableFactorH2 = New System.Windows.Forms.Label()
        Me.LabelTableFactorThita3 = New System.Windows.Forms.Label()
        Me.CbAirTemperatureSolarCable2 = New System.Windows.Forms.ComboBox()
        Me.cbSingleCoreCableFormation = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.lblAmbientTemperature2 = New System.Windows.Forms.Label()
        Me.cbAirTemperature2 = New System.Windows.Forms.ComboBox()
        Me.LabelFactorTheta = New System.Windows.Forms.Label()
        Me.lblNumberOfCableTrays = New System.Windows.Forms.Label()
        Me.cbAirClearance = New System.Windows.Forms.ComboBox()
        Me.cbCableTraysRunning = New System.Windows.Forms.ComboBox()
        Me.PictureCableTrays = New System.Windows.Forms.PictureBox()
        Me.LabelAirFactorH = New System.Windows.Forms.Label()
        Me.GroupInstallationMethod_D = New System.Windows.Forms.GroupBox()
        Me.pnlDuctToDuctClearance = New System.Windows.Forms.Panel()
        Me.lblDuctToDuctClearance = New System.Windows.Forms.Label()
        Me.cbDuctToDuctClearance = New System.Windows.Forms.ComboBox()
        Me.pnlCableToCableClearance = New System.Windows.Forms.Panel()
        Me.cbCableToCableClearance = New System.Windows.Forms.ComboBox()
        Me.lblCableToCableClearance = New System.Windows.Forms.Label()
        Me.LabelTableFactorG1 = New System.Windows.Forms.Label()
        Me.LabelTableFactorH3 = New System.Windows.Forms.Label()
        Me.LabelTableFactorThita4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSoilThermalResistance = New System.Windows.Forms.Label()
        Me.lblGroundTemperature = New System.Windows.Forms.Label()
        Me.cbSoilTemperature = New System.Windows.Forms.ComboBox()
        Me.LabelFactorThetaGround = New System.Windows.Forms.Label()
        Me.PictureGround = New System.Windows.Forms.PictureBox()
        Me.cbSoilThermalResistivity = New System.Windows.Forms.ComboBox()
        Me.LabelFactorH = New System.Windows.Forms.Label()
        Me.GroupInstallationMethod_G = New System.Windows.Forms.GroupBox()
        Me.LabelTableFactorThita2 = New System.Windows.Forms.Label()
        Me.cbMethod_G_spaced = New System.Windows.Forms.ComboBox()
        Me.lblAmbientTemperature3 = New System.Windows.Forms.Label()
        Me.cbAirTemperature3 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pictureInstallationMethod_G = New System.Windows.Forms.PictureBox()
        Me.cbAirTemperatureSolarCable3 = New System.Windows.Forms.ComboBox()
        Me.GroupHarmonicCurrentEffect = New System.Windows.Forms.GroupBox()
        Me.LabelThirdHarmonicPercent = New System.Windows.Forms.Label()
        Me.BtnHarmonicCurrent = New System.Windows.Forms.Button()
        Me.CheckEffectOfHarmonicCurrent = New System.Windows.Forms.CheckBox()
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPoles.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupReducedNeutral.SuspendLayout()
        Me.GroupCableSizing.SuspendLayout()
        Me.GroupCableNoOfParallel.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupCableType.SuspendLayout()
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod.SuspendLayout()
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureInstallationMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod_A_B.SuspendLayout()
        CType(Me.picCableLegend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureAirArrangment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod_E_F.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureCableTrays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod_D.SuspendLayout()
        Me.pnlDuctToDuctClearance.SuspendLayout()
        Me.pnlCableToCableClearance.SuspendLayout()
        CType(Me.PictureGround, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod_G.SuspendLayout()
        CType(Me.pictureInstallationMethod_G, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupHarmonicCurrentEffect.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridCables
        '
        Me.GridCables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance64.BackColor = System.Drawing.SystemColors.Window
        Appearance64.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCables.DisplayLayout.Appearance = Appearance64
        Me.GridCables.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance65.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance65.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance65.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance65.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.GroupByBox.Appearance = Appearance65
        Appearance66.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance66
        Me.GridCables.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCables.DisplayLayout.GroupByBox.Hidden = True
        Appearance67.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance67.BackColor2 = System.Drawing.SystemColors.Control
        Appearance67.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance67.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.PromptAppearance = Appearance67
        Me.GridCables.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCables.DisplayLayout.MaxRowScrollRegions = 1
        Appearance68.BackColor = System.Drawing.SystemColors.Window
        Appearance68.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCables.DisplayLayout.Override.ActiveCellAppearance = Appearance68
        Appearance69.BackColor = System.Drawing.SystemColors.Highlight
        Appearance69.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCables.DisplayLayout.Override.ActiveRowAppearance = Appearance69
        Me.GridCables.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCables.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance70.BackColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.CardAreaAppearance = Appearance70
        Appearance71.BorderColor = System.Drawing.Color.Silver
        Appearance71.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCables.DisplayLayout.Override.CellAppearance = Appearance71
        Me.GridCables.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCables.DisplayLayout.Override.CellPadding = 0
        Appearance72.BackColor = System.Drawing.SystemColors.Control
        Appearance72.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance72.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance72.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance72.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.GroupByRowAppearance = Appearance72
        Appearance73.TextHAlignAsString = "Left"
        Me.GridCables.DisplayLayout.Override.HeaderAppearance = Appearance73
        Me.GridCables.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCables.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance74.BackColor = System.Drawing.SystemColors.Window
        Appearance74.BorderColor = System.Drawing.Color.Silver
        Me.GridCables.DisplayLayout.Override.RowAppearance = Appearance74
        Me.GridCables.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance75.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCables.DisplayLayout.Override.TemplateAddRowAppearance = Appearance75
        Me.GridCables.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCables.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCables.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCables.Location = New System.Drawing.Point(12, 283)
        Me.GridCables.Name = "GridCables"
        Me.GridCables.Size = New System.Drawing.Size(304, 275)
        Me.GridCables.TabIndex = 3
        '
        'GroupPoles
        '
        Me.GroupPoles.Controls.Add(Me.BtnSelectPE)
        Me.GroupPoles.Controls.Add(Me.CheckSeparateNeutral)
        Me.GroupPoles.Controls.Add(Me.CheckSeparateEarthing)
        Me.GroupPoles.Controls.Add(Me.optUnit_5poles)
        Me.GroupPoles.Controls.Add(Me.optUnit_4poles)
        Me.GroupPoles.Controls.Add(Me.OptUnit_3poles)
        Me.GroupPoles.Controls.Add(Me.OptUnit_2poles)
        Me.GroupPoles.Controls.Add(Me.OptUnit_1poles)
        Me.GroupPoles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupPoles.Location = New System.Drawing.Point(322, 5)
        Me.GroupPoles.Name = "GroupPoles"
        Me.GroupPoles.Size = New System.Drawing.Size(291, 95)
        Me.GroupPoles.TabIndex = 1
        Me.GroupPoles.TabStop = False
        Me.GroupPoles.Text = "Αριθμός πόλων"
        '
        'BtnSelectPE
        '
        Me.BtnSelectPE.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnSelectPE.Location = New System.Drawing.Point(213, 46)
        Me.BtnSelectPE.Name = "BtnSelectPE"
        Me.BtnSelectPE.Size = New System.Drawing.Size(73, 24)
        Me.BtnSelectPE.TabIndex = 51
        Me.BtnSelectPE.Text = "Επέλεξε PE"
        Me.BtnSelectPE.UseVisualStyleBackColor = True
        '
        'CheckSeparateNeutral
        '
        Me.CheckSeparateNeutral.Location = New System.Drawing.Point(8, 69)
        Me.CheckSeparateNeutral.Name = "CheckSeparateNeutral"
        Me.CheckSeparateNeutral.Size = New System.Drawing.Size(195, 20)
        Me.CheckSeparateNeutral.TabIndex = 6
        Me.CheckSeparateNeutral.Tag = "Table=Cable Column=Grouping.NSeparateConductorCheck"
        Me.CheckSeparateNeutral.Text = "Ξεχωριστός αγωγός ουδετέρου"
        Me.CheckSeparateNeutral.UseVisualStyleBackColor = True
        '
        'CheckSeparateEarthing
        '
        Me.CheckSeparateEarthing.Location = New System.Drawing.Point(8, 46)
        Me.CheckSeparateEarthing.Name = "CheckSeparateEarthing"
        Me.CheckSeparateEarthing.Size = New System.Drawing.Size(199, 20)
        Me.CheckSeparateEarthing.TabIndex = 5
        Me.CheckSeparateEarthing.Tag = "Table=Cable Column=Grouping.PESeparateConductorCheck"
        Me.CheckSeparateEarthing.Text = "Ξεχωριστός αγωγός γείωσης"
        Me.CheckSeparateEarthing.UseVisualStyleBackColor = True
        '
        'optUnit_5poles
        '
        Me.optUnit_5poles.ForeColor = System.Drawing.Color.Black
        Me.optUnit_5poles.Location = New System.Drawing.Point(198, 20)
        Me.optUnit_5poles.Name = "optUnit_5poles"
        Me.optUnit_5poles.Size = New System.Drawing.Size(40, 20)
        Me.optUnit_5poles.TabIndex = 4
        Me.optUnit_5poles.Tag = "Table=Cable Column=Grouping.CablePoles value=5"
        Me.optUnit_5poles.Text = "5"
        Me.optUnit_5poles.UseVisualStyleBackColor = True
        '
        'optUnit_4poles
        '
        Me.optUnit_4poles.ForeColor = System.Drawing.Color.Black
        Me.optUnit_4poles.Location = New System.Drawing.Point(150, 20)
        Me.optUnit_4poles.Name = "optUnit_4poles"
        Me.optUnit_4poles.Size = New System.Drawing.Size(40, 20)
        Me.optUnit_4poles.TabIndex = 3
        Me.optUnit_4poles.Tag = "Table=Cable Column=Grouping.CablePoles value=4"
        Me.optUnit_4poles.Text = "4"
        Me.optUnit_4poles.UseVisualStyleBackColor = True
        '
        'OptUnit_3poles
        '
        Me.OptUnit_3poles.ForeColor = System.Drawing.Color.Black
        Me.OptUnit_3poles.Location = New System.Drawing.Point(102, 20)
        Me.OptUnit_3poles.Name = "OptUnit_3poles"
        Me.OptUnit_3poles.Size = New System.Drawing.Size(40, 20)
        Me.OptUnit_3poles.TabIndex = 2
        Me.OptUnit_3poles.Tag = "Table=Cable Column=Grouping.CablePoles value=3"
        Me.OptUnit_3poles.Text = "3"
        Me.OptUnit_3poles.UseVisualStyleBackColor = True
        '
        'OptUnit_2poles
        '
        Me.OptUnit_2poles.ForeColor = System.Drawing.Color.Black
        Me.OptUnit_2poles.Location = New System.Drawing.Point(54, 20)
        Me.OptUnit_2poles.Name = "OptUnit_2poles"
        Me.OptUnit_2poles.Size = New System.Drawing.Size(40, 20)
        Me.OptUnit_2poles.TabIndex = 1
        Me.OptUnit_2poles.Tag = "Table=Cable Column=Grouping.CablePoles value=2"
        Me.OptUnit_2poles.Text = "2"
        Me.OptUnit_2poles.UseVisualStyleBackColor = True
        '
        'OptUnit_1poles
        '
        Me.OptUnit_1poles.ForeColor = System.Drawing.Color.Black
        Me.OptUnit_1poles.Location = New System.Drawing.Point(6, 20)
        Me.OptUnit_1poles.Name = "OptUnit_1poles"
        Me.OptUnit_1poles.Size = New System.Drawing.Size(40, 20)
        Me.OptUnit_1poles.TabIndex = 0
        Me.OptUnit_1poles.Tag = "Table=Cable Column=Grouping.CablePoles value=1"
        Me.OptUnit_1poles.Text = "1"
        Me.OptUnit_1poles.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Location = New System.Drawing.Point(707, 635)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(98, 25)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(811, 635)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(99, 25)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Άκυρο"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.GroupReducedNeutral)
        Me.Panel1.Controls.Add(Me.GroupCableSizing)
        Me.Panel1.Controls.Add(Me.LabelTableImax)
        Me.Panel1.Controls.Add(Me.GroupCableNoOfParallel)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.GroupCableType)
        Me.Panel1.Controls.Add(Me.GridCables)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(319, 620)
        Me.Panel1.TabIndex = 7
        '
        'GroupReducedNeutral
        '
        Me.GroupReducedNeutral.Controls.Add(Me.RadioButton1)
        Me.GroupReducedNeutral.Controls.Add(Me.RadioButton2)
        Me.GroupReducedNeutral.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupReducedNeutral.Location = New System.Drawing.Point(7, 245)
        Me.GroupReducedNeutral.Name = "GroupReducedNeutral"
        Me.GroupReducedNeutral.Size = New System.Drawing.Size(306, 36)
        Me.GroupReducedNeutral.TabIndex = 80
        Me.GroupReducedNeutral.TabStop = False
        Me.GroupReducedNeutral.Text = "Επιτρεπτός μειωμένος αγωγός ουδετέρου (Ν)"
        '
        'RadioButton1
        '
        Me.RadioButton1.ForeColor = System.Drawing.Color.Black
        Me.RadioButton1.Location = New System.Drawing.Point(6, 12)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(116, 20)
        Me.RadioButton1.TabIndex = 74
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Tag = "table=Cable column=ReducedNeutralOptionIndex value=1"
        Me.RadioButton1.Text = "Ναί"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.ForeColor = System.Drawing.Color.Black
        Me.RadioButton2.Location = New System.Drawing.Point(131, 12)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(170, 20)
        Me.RadioButton2.TabIndex = 73
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Tag = "table=Cable column=ReducedNeutralOptionIndex value=0"
        Me.RadioButton2.Text = "Όχι"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'GroupCableSizing
        '
        Me.GroupCableSizing.Controls.Add(Me.RadioAutomatically)
        Me.GroupCableSizing.Controls.Add(Me.RadioFixedByUser)
        Me.GroupCableSizing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableSizing.Location = New System.Drawing.Point(7, 206)
        Me.GroupCableSizing.Name = "GroupCableSizing"
        Me.GroupCableSizing.Size = New System.Drawing.Size(306, 35)
        Me.GroupCableSizing.TabIndex = 75
        Me.GroupCableSizing.TabStop = False
        Me.GroupCableSizing.Text = "Διαστασιολόγηση καλωδίου"
        '
        'RadioAutomatically
        '
        Me.RadioAutomatically.ForeColor = System.Drawing.Color.Black
        Me.RadioAutomatically.Location = New System.Drawing.Point(9, 13)
        Me.RadioAutomatically.Name = "RadioAutomatically"
        Me.RadioAutomatically.Size = New System.Drawing.Size(116, 20)
        Me.RadioAutomatically.TabIndex = 74
        Me.RadioAutomatically.TabStop = True
        Me.RadioAutomatically.Tag = "table=Cable column=CableManuallyOptionIndex value=0"
        Me.RadioAutomatically.Text = "Αυτόματα"
        Me.RadioAutomatically.UseVisualStyleBackColor = True
        '
        'RadioFixedByUser
        '
        Me.RadioFixedByUser.ForeColor = System.Drawing.Color.Black
        Me.RadioFixedByUser.Location = New System.Drawing.Point(131, 13)
        Me.RadioFixedByUser.Name = "RadioFixedByUser"
        Me.RadioFixedByUser.Size = New System.Drawing.Size(164, 20)
        Me.RadioFixedByUser.TabIndex = 73
        Me.RadioFixedByUser.TabStop = True
        Me.RadioFixedByUser.Tag = "table=Cable column=CableManuallyOptionIndex value=1"
        Me.RadioFixedByUser.Text = "Σταθερό από χρήστη"
        Me.RadioFixedByUser.UseVisualStyleBackColor = True
        '
        'LabelTableImax
        '
        Me.LabelTableImax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTableImax.ForeColor = System.Drawing.Color.Black
        Me.LabelTableImax.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTableImax.Location = New System.Drawing.Point(12, 561)
        Me.LabelTableImax.Name = "LabelTableImax"
        Me.LabelTableImax.Size = New System.Drawing.Size(296, 20)
        Me.LabelTableImax.TabIndex = 79
        Me.LabelTableImax.Tag = "Table=Cable Column=Grouping.TableNameUsedToGetImax"
        Me.LabelTableImax.Text = "Table .."
        Me.LabelTableImax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupCableNoOfParallel
        '
        Me.GroupCableNoOfParallel.Controls.Add(Me.NumericUpDown1)
        Me.GroupCableNoOfParallel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableNoOfParallel.Location = New System.Drawing.Point(7, 206)
        Me.GroupCableNoOfParallel.Name = "GroupCableNoOfParallel"
        Me.GroupCableNoOfParallel.Size = New System.Drawing.Size(306, 35)
        Me.GroupCableNoOfParallel.TabIndex = 77
        Me.GroupCableNoOfParallel.TabStop = False
        Me.GroupCableNoOfParallel.Text = "Αριθμός παράλληλων καλωδίων"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(106, 15)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(94, 20)
        Me.NumericUpDown1.TabIndex = 48
        Me.NumericUpDown1.Tag = "Table=Cable Column=NoOfParallel"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(12, 581)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(296, 24)
        Me.Label7.TabIndex = 76
        Me.Label7.Tag = "Table=Cable Column=Iz_string Merge=Iz="
        Me.Label7.Text = "Iz="
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupCableType
        '
        Me.GroupCableType.Controls.Add(Me.ButtonLib)
        Me.GroupCableType.Controls.Add(Me.PictureCableImage)
        Me.GroupCableType.Controls.Add(Me.CbCableTypes)
        Me.GroupCableType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableType.Location = New System.Drawing.Point(7, 4)
        Me.GroupCableType.Name = "GroupCableType"
        Me.GroupCableType.Size = New System.Drawing.Size(301, 196)
        Me.GroupCableType.TabIndex = 47
        Me.GroupCableType.TabStop = False
        Me.GroupCableType.Text = "Cable type"
        '
        'ButtonLib
        '
        Me.ButtonLib.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonLib.Location = New System.Drawing.Point(269, 21)
        Me.ButtonLib.Name = "ButtonLib"
        Me.ButtonLib.Size = New System.Drawing.Size(26, 22)
        Me.ButtonLib.TabIndex = 14
        Me.ButtonLib.Text = " "
        Me.ButtonLib.UseVisualStyleBackColor = True
        '
        'PictureCableImage
        '
        Me.PictureCableImage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureCableImage.Location = New System.Drawing.Point(5, 50)
        Me.PictureCableImage.Name = "PictureCableImage"
        Me.PictureCableImage.Size = New System.Drawing.Size(290, 140)
        Me.PictureCableImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureCableImage.TabIndex = 12
        Me.PictureCableImage.TabStop = False
        '
        'CbCableTypes
        '
        Me.CbCableTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbCableTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbCableTypes.FormattingEnabled = True
        Me.CbCableTypes.Location = New System.Drawing.Point(6, 22)
        Me.CbCableTypes.Name = "CbCableTypes"
        Me.CbCableTypes.Size = New System.Drawing.Size(257, 20)
        Me.CbCableTypes.TabIndex = 11
        Me.CbCableTypes.Tag = "Table=Cable Column=Grouping.CableType"
        '
        'LabelLibCable
        '
        Me.LabelLibCable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLibCable.BackColor = System.Drawing.Color.Yellow
        Me.LabelLibCable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLibCable.ForeColor = System.Drawing.Color.Black
        Me.LabelLibCable.Location = New System.Drawing.Point(11, 635)
        Me.LabelLibCable.Name = "LabelLibCable"
        Me.LabelLibCable.Size = New System.Drawing.Size(690, 25)
        Me.LabelLibCable.TabIndex = 18
        Me.LabelLibCable.Tag = "Table=Cable column=form"
        Me.LabelLibCable.Text = "Yellow backcolor for manually selected cable"
        Me.LabelLibCable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupInstallationMethod
        '
        Me.GroupInstallationMethod.Controls.Add(Me.Text1)
        Me.GroupInstallationMethod.Controls.Add(Me.lblNumberOfCables1)
        Me.GroupInstallationMethod.Controls.Add(Me.lblVoidDimension)
        Me.GroupInstallationMethod.Controls.Add(Me.cbVoidHeight)
        Me.GroupInstallationMethod.Controls.Add(Me.btnSelectInstallationMethod)
        Me.GroupInstallationMethod.Controls.Add(Me.Label3)
        Me.GroupInstallationMethod.Controls.Add(Me.CbInstallationMethod)
        Me.GroupInstallationMethod.Controls.Add(Me.PictureInstallationMethod)
        Me.GroupInstallationMethod.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod.Location = New System.Drawing.Point(322, 106)
        Me.GroupInstallationMethod.Name = "GroupInstallationMethod"
        Me.GroupInstallationMethod.Size = New System.Drawing.Size(580, 212)
        Me.GroupInstallationMethod.TabIndex = 21
        Me.GroupInstallationMethod.TabStop = False
        Me.GroupInstallationMethod.Text = "Μέθοδος εγκατάστασης"
        '
        'Text1
        '
        Me.Text1.DecimalPlaces = 2
        Me.Text1.Location = New System.Drawing.Point(444, 182)
        Me.Text1.Margin = New System.Windows.Forms.Padding(4)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(73, 20)
        Me.Text1.TabIndex = 47
        Me.Text1.Tag = "Table=Cable Column=Grouping.NumberOfCircuits"
        '
        'lblNumberOfCables1
        '
        Me.lblNumberOfCables1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCables1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNumberOfCables1.Location = New System.Drawing.Point(79, 185)
        Me.lblNumberOfCables1.Name = "lblNumberOfCables1"
        Me.lblNumberOfCables1.Size = New System.Drawing.Size(359, 16)
        Me.lblNumberOfCables1.TabIndex = 46
        Me.lblNumberOfCables1.Text = "Αριθμός κυκλωμάτων ή πολυ-πολικών καλωδίων"
        Me.lblNumberOfCables1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVoidDimension
        '
        Me.lblVoidDimension.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVoidDimension.Location = New System.Drawing.Point(284, 155)
        Me.lblVoidDimension.Name = "lblVoidDimension"
        Me.lblVoidDimension.Size = New System.Drawing.Size(159, 16)
        Me.lblVoidDimension.TabIndex = 45
        Me.lblVoidDimension.Text = "Μικρότερη διάσταση οχετού/εσοχής "
        Me.lblVoidDimension.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbVoidHeight
        '
        Me.cbVoidHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVoidHeight.FormattingEnabled = True
        Me.cbVoidHeight.Location = New System.Drawing.Point(444, 153)
        Me.cbVoidHeight.Name = "cbVoidHeight"
        Me.cbVoidHeight.Size = New System.Drawing.Size(126, 20)
        Me.cbVoidHeight.TabIndex = 44
        Me.cbVoidHeight.Tag = "Table=Cable Column=Grouping.VoidHeight"
        '
        'btnSelectInstallationMethod
        '
        Me.btnSelectInstallationMethod.Location = New System.Drawing.Point(538, 19)
        Me.btnSelectInstallationMethod.Name = "btnSelectInstallationMethod"
        Me.btnSelectInstallationMethod.Size = New System.Drawing.Size(23, 21)
        Me.btnSelectInstallationMethod.TabIndex = 30
        Me.btnSelectInstallationMethod.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(285, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(286, 102)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Περιγραφή του Item No"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbInstallationMethod
        '
        Me.CbInstallationMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbInstallationMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbInstallationMethod.FormattingEnabled = True
        Me.CbInstallationMethod.Location = New System.Drawing.Point(10, 19)
        Me.CbInstallationMethod.Name = "CbInstallationMethod"
        Me.CbInstallationMethod.Size = New System.Drawing.Size(521, 20)
        Me.CbInstallationMethod.TabIndex = 11
        Me.CbInstallationMethod.Tag = "Table=Cable Column=Grouping.InstallationMethod"
        '
        'PictureInstallationMethod
        '
        Me.PictureInstallationMethod.Location = New System.Drawing.Point(9, 47)
        Me.PictureInstallationMethod.Name = "PictureInstallationMethod"
        Me.PictureInstallationMethod.Size = New System.Drawing.Size(270, 128)
        Me.PictureInstallationMethod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureInstallationMethod.TabIndex = 8
        Me.PictureInstallationMethod.TabStop = False
        '
        'GroupInstallationMethod_A_B
        '
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.LabelTableFactorH1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.LabelTableFactorThita1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.CbAirTemperatureSolarCable1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.LabelCableSymbolLegend)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.picCableLegend)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.PictureAirArrangment)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.cbAirArrangementCablesTouching)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.Label1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.lblAmbientTemperature1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.cbAirTemperature1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.Label4)
        Me.GroupInstallationMethod_A_B.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_A_B.Location = New System.Drawing.Point(322, 324)
        Me.GroupInstallationMethod_A_B.Name = "GroupInstallationMethod_A_B"
        Me.GroupInstallationMethod_A_B.Size = New System.Drawing.Size(580, 296)
        Me.GroupInstallationMethod_A_B.TabIndex = 22
        Me.GroupInstallationMethod_A_B.TabStop = False
        Me.GroupInstallationMethod_A_B.Text = "Συντελεστές διόρθωσης  για ομάδα καλωδίων στον αέρα"
        '
        'LabelTableFactorH1
        '
        Me.LabelTableFactorH1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTableFactorH1.ForeColor = System.Drawing.Color.Black
        Me.LabelTableFactorH1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTableFactorH1.Location = New System.Drawing.Point(360, 51)
        Me.LabelTableFactorH1.Name = "LabelTableFactorH1"
        Me.LabelTableFactorH1.Size = New System.Drawing.Size(140, 20)
        Me.LabelTableFactorH1.TabIndex = 66
        Me.LabelTableFactorH1.Tag = "Table=Cable Column=Grouping.TableFactorH"
        Me.LabelTableFactorH1.Text = "Table .."
        Me.LabelTableFactorH1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelTableFactorThita1
        '
        Me.LabelTableFactorThita1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTableFactorThita1.ForeColor = System.Drawing.Color.Black
        Me.LabelTableFactorThita1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTableFactorThita1.Location = New System.Drawing.Point(360, 23)
        Me.LabelTableFactorThita1.Name = "LabelTableFactorThita1"
        Me.LabelTableFactorThita1.Size = New System.Drawing.Size(140, 20)
        Me.LabelTableFactorThita1.TabIndex = 65
        Me.LabelTableFactorThita1.Tag = "Table=Cable Column=Grouping.TableFactorThita"
        Me.LabelTableFactorThita1.Text = "Table .."
        Me.LabelTableFactorThita1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CbAirTemperatureSolarCable1
        '
        Me.CbAirTemperatureSolarCable1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbAirTemperatureSolarCable1.FormattingEnabled = True
        Me.CbAirTemperatureSolarCable1.Location = New System.Drawing.Point(277, 25)
        Me.CbAirTemperatureSolarCable1.Name = "CbAirTemperatureSolarCable1"
        Me.CbAirTemperatureSolarCable1.Size = New System.Drawing.Size(77, 20)
        Me.CbAirTemperatureSolarCable1.TabIndex = 61
        Me.CbAirTemperatureSolarCable1.Tag = "Table=Cable Column=Grouping.AirTemperatureSolarCableIndex"
        '
        'LabelCableSymbolLegend
        '
        Me.LabelCableSymbolLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelCableSymbolLegend.AutoSize = True
        Me.LabelCableSymbolLegend.Location = New System.Drawing.Point(57, 269)
        Me.LabelCableSymbolLegend.Name = "LabelCableSymbolLegend"
        Me.LabelCableSymbolLegend.Size = New System.Drawing.Size(33, 12)
        Me.LabelCableSymbolLegend.TabIndex = 46
        Me.LabelCableSymbolLegend.Text = "Label1"
        '
        'picCableLegend
        '
        Me.picCableLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picCableLegend.Image = CType(resources.GetObject("picCableLegend.Image"), System.Drawing.Image)
        Me.picCableLegend.Location = New System.Drawing.Point(13, 263)
        Me.picCableLegend.Name = "picCableLegend"
        Me.picCableLegend.Size = New System.Drawing.Size(36, 26)
        Me.picCableLegend.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picCableLegend.TabIndex = 45
        Me.picCableLegend.TabStop = False
        '
        'PictureAirArrangment
        '
        Me.PictureAirArrangment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureAirArrangment.Location = New System.Drawing.Point(16, 79)
        Me.PictureAirArrangment.Name = "PictureAirArrangment"
        Me.PictureAirArrangment.Size = New System.Drawing.Size(556, 178)
        Me.PictureAirArrangment.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureAirArrangment.TabIndex = 44
        Me.PictureAirArrangment.TabStop = False
        '
        'cbAirArrangementCablesTouching
        '
        Me.cbAirArrangementCablesTouching.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAirArrangementCablesTouching.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirArrangementCablesTouching.FormattingEnabled = True
        Me.cbAirArrangementCablesTouching.Location = New System.Drawing.Point(21, 51)
        Me.cbAirArrangementCablesTouching.Name = "cbAirArrangementCablesTouching"
        Me.cbAirArrangementCablesTouching.Size = New System.Drawing.Size(333, 20)
        Me.cbAirArrangementCablesTouching.TabIndex = 43
        Me.cbAirArrangementCablesTouching.Tag = "Table=Cable Column=Grouping.AirArrangmentTouchingIndex"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(505, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 20)
        Me.Label1.TabIndex = 42
        Me.Label1.Tag = "Table=Cable Column=Grouping.fH  Merge=k2=@"
        Me.Label1.Text = "k2="
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAmbientTemperature1
        '
        Me.lblAmbientTemperature1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmbientTemperature1.Location = New System.Drawing.Point(21, 25)
        Me.lblAmbientTemperature1.Name = "lblAmbientTemperature1"
        Me.lblAmbientTemperature1.Size = New System.Drawing.Size(239, 16)
        Me.lblAmbientTemperature1.TabIndex = 37
        Me.lblAmbientTemperature1.Text = "Θερμοκρασία περιβάλλοντος"
        Me.lblAmbientTemperature1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbAirTemperature1
        '
        Me.cbAirTemperature1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirTemperature1.FormattingEnabled = True
        Me.cbAirTemperature1.Location = New System.Drawing.Point(279, 22)
        Me.cbAirTemperature1.Name = "cbAirTemperature1"
        Me.cbAirTemperature1.Size = New System.Drawing.Size(75, 20)
        Me.cbAirTemperature1.TabIndex = 36
        Me.cbAirTemperature1.Tag = "Table=Cable Column=Grouping.AirTemperatureIndex"
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(505, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 20)
        Me.Label4.TabIndex = 35
        Me.Label4.Tag = "Table=Cable Column=Grouping.ftheta Merge=k1=@"
        Me.Label4.Text = "k1="
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupInstallationMethod_E_F
        '
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.LabelTableFactorH2)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.LabelTableFactorThita3)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.CbAirTemperatureSolarCable2)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbSingleCoreCableFormation)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.NumericUpDown2)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.lblAmbientTemperature2)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbAirTemperature2)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.LabelFactorTheta)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.lblNumberOfCableTrays)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbAirClearance)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbCableTraysRunning)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.PictureCableTrays)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.LabelAirFactorH)
        Me.GroupInstallationMethod_E_F.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_E_F.Location = New System.Drawing.Point(322, 324)
        Me.GroupInstallationMethod_E_F.Name = "GroupInstallationMethod_E_F"
        Me.GroupInstallationMethod_E_F.Size = New System.Drawing.Size(580, 296)
        Me.GroupInstallationMethod_E_F.TabIndex = 23
        Me.GroupInstallationMethod_E_F.TabStop = False
        Me.GroupInstallationMethod_E_F.Text = "Συντελεστές διόρθωσης για καλώδια σε σχάρες "
        '
        'LabelTableFactorH2
        '
        Me.LabelTableFactorH2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTableFactorH2.ForeColor = System.Drawing.Color.Black
        Me.LabelTableFactorH2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTableFactorH2.Location = New System.Drawing.Point(338, 48)
        Me.LabelTableFactorH2.Name = "LabelTableFactorH2"
        Me.LabelTableFactorH2.Size = New System.Drawing.Size(145, 20)
        Me.LabelTableFactorH2.TabIndex = 62
        Me.LabelTableFactorH2.Tag = "Table=Cable Column=Grouping.TableFactorH"
        Me.LabelTableFactorH2.Text = "Table .."
        Me.LabelTableFactorH2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelTableFactorThita3
        '
        Me.LabelTableFactorThita3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTableFactorThita3.ForeColor = System.Drawing.Color.Black
        Me.LabelTableFactorThita3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTableFactorThita3.Location = New System.Drawing.Point(338, 18)
        Me.LabelTableFactorThita3.Name = "LabelTableFactorThita3"
        Me.LabelTableFactorThita3.Size = New System.Drawing.Size(145, 20)
        Me.LabelTableFactorThita3.TabIndex = 61
        Me.LabelTableFactorThita3.Tag = "Table=Cable Column=Grouping.TableFactorThita"
        Me.LabelTableFactorThita3.Text = "Table .."
        Me.LabelTableFactorThita3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CbAirTemperatureSolarCable2
        '
        Me.CbAirTemperatureSolarCable2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbAirTemperatureSolarCable2.FormattingEnabled = True
        Me.CbAirTemperatureSolarCable2.Location = New System.Drawing.Point(251, 18)
        Me.CbAirTemperatureSolarCable2.Name = "CbAirTemperatureSolarCable2"
        Me.CbAirTemperatureSolarCable2.Size = New System.Drawing.Size(81, 20)
        Me.CbAirTemperatureSolarCable2.TabIndex = 60
        Me.CbAirTemperatureSolarCable2.Tag = "Table=Cable Column=Grouping.AirTemperatureSolarCableIndex"
        '
        'cbSingleCoreCableFormation
        '
        Me.cbSingleCoreCableFormation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSingleCoreCableFormation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSingleCoreCableFormation.FormattingEnabled = True
        Me.cbSingleCoreCableFormation.Location = New System.Drawing.Point(238, 48)
        Me.cbSingleCoreCableFormation.Name = "cbSingleCoreCableFormation"
        Me.cbSingleCoreCableFormation.Size = New System.Drawing.Size(94, 20)
        Me.cbSingleCoreCableFormation.TabIndex = 44
        Me.cbSingleCoreCableFormation.Tag = "Table=Cable Column=Grouping.AirSingleCoreCableArrangment"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(162, 48)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(71, 20)
        Me.NumericUpDown2.TabIndex = 43
        Me.NumericUpDown2.Tag = "Table=Cable Column=Grouping.NumberOfCableTrays"
        '
        'lblAmbientTemperature2
        '
        Me.lblAmbientTemperature2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmbientTemperature2.Location = New System.Drawing.Point(27, 20)
        Me.lblAmbientTemperature2.Name = "lblAmbientTemperature2"
        Me.lblAmbientTemperature2.Size = New System.Drawing.Size(219, 16)
        Me.lblAmbientTemperature2.TabIndex = 32
        Me.lblAmbientTemperature2.Text = "Θερμοκρασία περιβάλλοντος"
        Me.lblAmbientTemperature2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbAirTemperature2
        '
        Me.cbAirTemperature2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirTemperature2.FormattingEnabled = True
        Me.cbAirTemperature2.Location = New System.Drawing.Point(255, 18)
        Me.cbAirTemperature2.Name = "cbAirTemperature2"
        Me.cbAirTemperature2.Size = New System.Drawing.Size(77, 20)
        Me.cbAirTemperature2.TabIndex = 31
        Me.cbAirTemperature2.Tag = "Table=Cable Column=Grouping.AirTemperatureIndex"
        '
        'LabelFactorTheta
        '
        Me.LabelFactorTheta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorTheta.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorTheta.Location = New System.Drawing.Point(486, 18)
        Me.LabelFactorTheta.Name = "LabelFactorTheta"
        Me.LabelFactorTheta.Size = New System.Drawing.Size(87, 20)
        Me.LabelFactorTheta.TabIndex = 30
        Me.LabelFactorTheta.Tag = "Table=Cable Column=Grouping.ftheta Merge=k1=@"
        Me.LabelFactorTheta.Text = "k1="
        Me.LabelFactorTheta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNumberOfCableTrays
        '
        Me.lblNumberOfCableTrays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCableTrays.Location = New System.Drawing.Point(45, 50)
        Me.lblNumberOfCableTrays.Name = "lblNumberOfCableTrays"
        Me.lblNumberOfCableTrays.Size = New System.Drawing.Size(109, 17)
        Me.lblNumberOfCableTrays.TabIndex = 29
        Me.lblNumberOfCableTrays.Text = "Αριθμός σχαρών"
        '
        'cbAirClearance
        '
        Me.cbAirClearance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAirClearance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirClearance.FormattingEnabled = True
        Me.cbAirClearance.Location = New System.Drawing.Point(339, 75)
        Me.cbAirClearance.Name = "cbAirClearance"
        Me.cbAirClearance.Size = New System.Drawing.Size(234, 20)
        Me.cbAirClearance.TabIndex = 27
        Me.cbAirClearance.Tag = "Table=Cable Column=Grouping.AirClearance"
        '
        'cbCableTraysRunning
        '
        Me.cbCableTraysRunning.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbCableTraysRunning.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCableTraysRunning.FormattingEnabled = True
        Me.cbCableTraysRunning.Location = New System.Drawing.Point(8, 75)
        Me.cbCableTraysRunning.Name = "cbCableTraysRunning"
        Me.cbCableTraysRunning.Size = New System.Drawing.Size(324, 20)
        Me.cbCableTraysRunning.TabIndex = 26
        Me.cbCableTraysRunning.Tag = "Table=Cable Column=Grouping.CableTraysRunning"
        '
        'PictureCableTrays
        '
        Me.PictureCableTrays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureCableTrays.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureCableTrays.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.PictureCableTrays.Location = New System.Drawing.Point(10, 103)
        Me.PictureCableTrays.Name = "PictureCableTrays"
        Me.PictureCableTrays.Size = New System.Drawing.Size(555, 183)
        Me.PictureCableTrays.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureCableTrays.TabIndex = 24
        Me.PictureCableTrays.TabStop = False
        '
        'LabelAirFactorH
        '
        Me.LabelAirFactorH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAirFactorH.ForeColor = System.Drawing.Color.Black
        Me.LabelAirFactorH.Location = New System.Drawing.Point(486, 48)
        Me.LabelAirFactorH.Name = "LabelAirFactorH"
        Me.LabelAirFactorH.Size = New System.Drawing.Size(87, 20)
        Me.LabelAirFactorH.TabIndex = 22
        Me.LabelAirFactorH.Tag = "Table=Cable Column=Grouping.fH  Merge=k2=@"
        Me.LabelAirFactorH.Text = "k2="
        Me.LabelAirFactorH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupInstallationMethod_D
        '
        Me.GroupInstallationMethod_D.Controls.Add(Me.pnlDuctToDuctClearance)
        Me.GroupInstallationMethod_D.Controls.Add(Me.pnlCableToCableClearance)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelTableFactorG1)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelTableFactorH3)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelTableFactorThita4)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label2)
        Me.GroupInstallationMethod_D.Controls.Add(Me.lblSoilThermalResistance)
        Me.GroupInstallationMethod_D.Controls.Add(Me.lblGroundTemperature)
        Me.GroupInstallationMethod_D.Controls.Add(Me.cbSoilTemperature)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelFactorThetaGround)
        Me.GroupInstallationMethod_D.Controls.Add(Me.PictureGround)
        Me.GroupInstallationMethod_D.Controls.Add(Me.cbSoilThermalResistivity)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelFactorH)
        Me.GroupInstallationMethod_D.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_D.Location = New System.Drawing.Point(322, 324)
        Me.GroupInstallationMethod_D.Name = "GroupInstallationMethod_D"
        Me.GroupInstallationMethod_D.Size = New System.Drawing.Size(580, 296)
        Me.GroupInstallationMethod_D.TabIndex = 24
        Me.GroupInstallationMethod_D.TabStop = False
        Me.GroupInstallationMethod_D.Text = "Συντελεστές διόρθωσης για καλώδια θαμένα στο έδαφος"
        '
        'pnlDuctToDuctClearance
        '
        Me.pnlDuctToDuctClearance.Controls.Add(Me.lblDuctToDuctClearance)
        Me.pnlDuctToDuctClearance.Controls.Add(Me.cbDuctToDuctClearance)
        Me.pnlDuctToDuctClearance.Location = New System.Drawing.Point(16, 49)
        Me.pnlDuctToDuctClearance.Name = "pnlDuctToDuctClearance"
        Me.pnlDuctToDuctClearance.Size = New System.Drawing.Size(346, 26)
        Me.pnlDuctToDuctClearance.TabIndex = 34
        '
        'lblDuctToDuctClearance
        '
        Me.lblDuctToDuctClearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDuctToDuctClearance.Location = New System.Drawing.Point(66, 5)
        Me.lblDuctToDuctClearance.Name = "lblDuctToDuctClearance"
        Me.lblDuctToDuctClearance.Size = New System.Drawing.Size(184, 16)
        Me.lblDuctToDuctClearance.TabIndex = 34
        Me.lblDuctToDuctClearance.Text = "Καθαρή απόσταση μεταξύ οχετών"
        Me.lblDuctToDuctClearance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbDuctToDuctClearance
        '
        Me.cbDuctToDuctClearance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDuctToDuctClearance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDuctToDuctClearance.FormattingEnabled = True
        Me.cbDuctToDuctClearance.Location = New System.Drawing.Point(262, 4)
        Me.cbDuctToDuctClearance.Name = "cbDuctToDuctClearance"
        Me.cbDuctToDuctClearance.Size = New System.Drawing.Size(78, 20)
        Me.cbDuctToDuctClearance.TabIndex = 33
        Me.cbDuctToDuctClearance.Tag = "Table=Cable Column=Grouping.SoilConduitCableClearance"
        '
        'pnlCableToCableClearance
        '
        Me.pnlCableToCableClearance.Controls.Add(Me.cbCableToCableClearance)
        Me.pnlCableToCableClearance.Controls.Add(Me.lblCableToCableClearance)
        Me.pnlCableToCableClearance.Location = New System.Drawing.Point(10, 47)
        Me.pnlCableToCableClearance.Name = "pnlCableToCableClearance"
        Me.pnlCableToCableClearance.Size = New System.Drawing.Size(353, 26)
        Me.pnlCableToCableClearance.TabIndex = 35
        '
        'cbCableToCableClearance
        '
        Me.cbCableToCableClearance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbCableToCableClearance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCableToCableClearance.FormattingEnabled = True
        Me.cbCableToCableClearance.Location = New System.Drawing.Point(273, 1)
        Me.cbCableToCableClearance.Name = "cbCableToCableClearance"
        Me.cbCableToCableClearance.Size = New System.Drawing.Size(49, 20)
        Me.cbCableToCableClearance.TabIndex = 32
        Me.cbCableToCableClearance.Tag = "Table=Cable Column=Grouping.SoilPlainCableClearance"
        '
        'lblCableToCableClearance
        '
        Me.lblCableToCableClearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCableToCableClearance.Location = New System.Drawing.Point(3, 3)
        Me.lblCableToCableClearance.Name = "lblCableToCableClearance"
        Me.lblCableToCableClearance.Size = New System.Drawing.Size(294, 16)
        Me.lblCableToCableClearance.TabIndex = 33
        Me.lblCableToCableClearance.Text = "Καθαρή απόσταση μεταξύ καλωδίων"
        Me.lblCableToCableClearance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTableFactorG1
        '
        Me.LabelTableFactorG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTableFactorG1.ForeColor = System.Drawing.Color.Black
        Me.LabelTableFactorG1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTableFactorG1.Location = New System.Drawing.Point(369, 78)
        Me.LabelTableFactorG1.Name = "LabelTableFactorG1"
        Me.LabelTableFactorG1.Size = New System.Drawing.Size(131, 20)
        Me.LabelTableFactorG1.TabIndex = 65
        Me.LabelTableFactorG1.Tag = "Table=Cable Column=Grouping.TableFactorG"
        Me.LabelTableFactorG1.Text = "Table .."
        Me.LabelTableFactorG1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelTableFactorH3
        '
        Me.LabelTableFactorH3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTableFactorH3.ForeColor = System.Drawing.Color.Black
        Me.LabelTableFactorH3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTableFactorH3.Location = New System.Drawing.Point(369, 51)
        Me.LabelTableFactorH3.Name = "LabelTableFactorH3"
        Me.LabelTableFactorH3.Size = New System.Drawing.Size(131, 20)
        Me.LabelTableFactorH3.TabIndex = 64
        Me.LabelTableFactorH3.Tag = "Table=Cable Column=Grouping.TableFactorH"
        Me.LabelTableFactorH3.Text = "Table .."
        Me.LabelTableFactorH3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelTableFactorThita4
        '
        Me.LabelTableFactorThita4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTableFactorThita4.ForeColor = System.Drawing.Color.Black
        Me.LabelTableFactorThita4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTableFactorThita4.Location = New System.Drawing.Point(369, 24)
        Me.LabelTableFactorThita4.Name = "LabelTableFactorThita4"
        Me.LabelTableFactorThita4.Size = New System.Drawing.Size(131, 20)
        Me.LabelTableFactorThita4.TabIndex = 63
        Me.LabelTableFactorThita4.Tag = "Table=Cable Column=Grouping.TableFactorThita"
        Me.LabelTableFactorThita4.Text = "Table .."
        Me.LabelTableFactorThita4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(506, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 20)
        Me.Label2.TabIndex = 33
        Me.Label2.Tag = "Table=Cable Column=Grouping.fg Merge=k3=@"
        Me.Label2.Text = "k3="
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoilThermalResistance
        '
        Me.lblSoilThermalResistance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSoilThermalResistance.Location = New System.Drawing.Point(14, 79)
        Me.lblSoilThermalResistance.Name = "lblSoilThermalResistance"
        Me.lblSoilThermalResistance.Size = New System.Drawing.Size(252, 16)
        Me.lblSoilThermalResistance.TabIndex = 28
        Me.lblSoilThermalResistance.Text = "Θερμική αντίσταση χώματος"
        Me.lblSoilThermalResistance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGroundTemperature
        '
        Me.lblGroundTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroundTemperature.Location = New System.Drawing.Point(10, 25)
        Me.lblGroundTemperature.Name = "lblGroundTemperature"
        Me.lblGroundTemperature.Size = New System.Drawing.Size(256, 16)
        Me.lblGroundTemperature.TabIndex = 27
        Me.lblGroundTemperature.Text = "Θερμοκρασία εδάφους"
        Me.lblGroundTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSoilTemperature
        '
        Me.cbSoilTemperature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSoilTemperature.FormattingEnabled = True
        Me.cbSoilTemperature.Location = New System.Drawing.Point(278, 23)
        Me.cbSoilTemperature.Name = "cbSoilTemperature"
        Me.cbSoilTemperature.Size = New System.Drawing.Size(78, 20)
        Me.cbSoilTemperature.TabIndex = 26
        Me.cbSoilTemperature.Tag = "Table=Cable Column=Grouping.SoilTemperatureIndex"
        '
        'LabelFactorThetaGround
        '
        Me.LabelFactorThetaGround.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorThetaGround.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorThetaGround.Location = New System.Drawing.Point(506, 23)
        Me.LabelFactorThetaGround.Name = "LabelFactorThetaGround"
        Me.LabelFactorThetaGround.Size = New System.Drawing.Size(69, 20)
        Me.LabelFactorThetaGround.TabIndex = 25
        Me.LabelFactorThetaGround.Tag = "Table=Cable Column=Grouping.ftheta  Merge=k1=@"
        Me.LabelFactorThetaGround.Text = "k1="
        Me.LabelFactorThetaGround.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureGround
        '
        Me.PictureGround.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureGround.Location = New System.Drawing.Point(12, 104)
        Me.PictureGround.Name = "PictureGround"
        Me.PictureGround.Size = New System.Drawing.Size(558, 182)
        Me.PictureGround.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureGround.TabIndex = 24
        Me.PictureGround.TabStop = False
        '
        'cbSoilThermalResistivity
        '
        Me.cbSoilThermalResistivity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSoilThermalResistivity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSoilThermalResistivity.FormattingEnabled = True
        Me.cbSoilThermalResistivity.Location = New System.Drawing.Point(278, 75)
        Me.cbSoilThermalResistivity.Name = "cbSoilThermalResistivity"
        Me.cbSoilThermalResistivity.Size = New System.Drawing.Size(78, 20)
        Me.cbSoilThermalResistivity.TabIndex = 23
        Me.cbSoilThermalResistivity.Tag = "Table=Cable Column=Grouping.SoilthermalResistivityIndex"
        '
        'LabelFactorH
        '
        Me.LabelFactorH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorH.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorH.Location = New System.Drawing.Point(506, 50)
        Me.LabelFactorH.Name = "LabelFactorH"
        Me.LabelFactorH.Size = New System.Drawing.Size(69, 20)
        Me.LabelFactorH.TabIndex = 22
        Me.LabelFactorH.Tag = "Table=Cable Column=Grouping.fH Merge=k2=@"
        Me.LabelFactorH.Text = "k2="
        Me.LabelFactorH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupInstallationMethod_G
        '
        Me.GroupInstallationMethod_G.Controls.Add(Me.LabelTableFactorThita2)
        Me.GroupInstallationMethod_G.Controls.Add(Me.cbMethod_G_spaced)
        Me.GroupInstallationMethod_G.Controls.Add(Me.lblAmbientTemperature3)
        Me.GroupInstallationMethod_G.Controls.Add(Me.cbAirTemperature3)
        Me.GroupInstallationMethod_G.Controls.Add(Me.Label6)
        Me.GroupInstallationMethod_G.Controls.Add(Me.pictureInstallationMethod_G)
        Me.GroupInstallationMethod_G.Controls.Add(Me.cbAirTemperatureSolarCable3)
        Me.GroupInstallationMethod_G.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_G.Location = New System.Drawing.Point(322, 324)
        Me.GroupInstallationMethod_G.Name = "GroupInstallationMethod_G"
        Me.GroupInstallationMethod_G.Size = New System.Drawing.Size(580, 296)
        Me.GroupInstallationMethod_G.TabIndex = 44
        Me.GroupInstallationMethod_G.TabStop = False
        Me.GroupInstallationMethod_G.Text = "Συντελεστές διόρθωσης για καλώδια σε σχάρες "
        '
        'LabelTableFactorThita2
        '
        Me.LabelTableFactorThita2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTableFactorThita2.ForeColor = System.Drawing.Color.Black
        Me.LabelTableFactorThita2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTableFactorThita2.Location = New System.Drawing.Point(344, 18)
        Me.LabelTableFactorThita2.Name = "LabelTableFactorThita2"
        Me.LabelTableFactorThita2.Size = New System.Drawing.Size(140, 20)
        Me.LabelTableFactorThita2.TabIndex = 65
        Me.LabelTableFactorThita2.Tag = "Table=Cable Column=Grouping.TableFactorThita"
        Me.LabelTableFactorThita2.Text = "Table .."
        Me.LabelTableFactorThita2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbMethod_G_spaced
        '
        Me.cbMethod_G_spaced.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbMethod_G_spaced.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMethod_G_spaced.FormattingEnabled = True
        Me.cbMethod_G_spaced.Location = New System.Drawing.Point(13, 47)
        Me.cbMethod_G_spaced.Name = "cbMethod_G_spaced"
        Me.cbMethod_G_spaced.Size = New System.Drawing.Size(542, 20)
        Me.cbMethod_G_spaced.TabIndex = 44
        Me.cbMethod_G_spaced.Tag = "Table=Cable Column=Grouping.SingleCoreFlatMethod_G"
        '
        'lblAmbientTemperature3
        '
        Me.lblAmbientTemperature3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmbientTemperature3.Location = New System.Drawing.Point(10, 20)
        Me.lblAmbientTemperature3.Name = "lblAmbientTemperature3"
        Me.lblAmbientTemperature3.Size = New System.Drawing.Size(250, 16)
        Me.lblAmbientTemperature3.TabIndex = 32
        Me.lblAmbientTemperature3.Text = "Θερμοκρασία περιβάλλοντος"
        Me.lblAmbientTemperature3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbAirTemperature3
        '
        Me.cbAirTemperature3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirTemperature3.FormattingEnabled = True
        Me.cbAirTemperature3.Location = New System.Drawing.Point(267, 19)
        Me.cbAirTemperature3.Name = "cbAirTemperature3"
        Me.cbAirTemperature3.Size = New System.Drawing.Size(69, 20)
        Me.cbAirTemperature3.TabIndex = 31
        Me.cbAirTemperature3.Tag = "Table=Cable Column=Grouping.AirTemperatureIndex"
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(487, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 20)
        Me.Label6.TabIndex = 30
        Me.Label6.Tag = "Table=Cable Column=Grouping.ftheta Merge=k1=@"
        Me.Label6.Text = "k1="
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pictureInstallationMethod_G
        '
        Me.pictureInstallationMethod_G.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pictureInstallationMethod_G.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pictureInstallationMethod_G.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.pictureInstallationMethod_G.Location = New System.Drawing.Point(13, 78)
        Me.pictureInstallationMethod_G.Name = "pictureInstallationMethod_G"
        Me.pictureInstallationMethod_G.Size = New System.Drawing.Size(552, 212)
        Me.pictureInstallationMethod_G.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureInstallationMethod_G.TabIndex = 24
        Me.pictureInstallationMethod_G.TabStop = False
        '
        'cbAirTemperatureSolarCable3
        '
        Me.cbAirTemperatureSolarCable3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirTemperatureSolarCable3.FormattingEnabled = True
        Me.cbAirTemperatureSolarCable3.Location = New System.Drawing.Point(272, 18)
        Me.cbAirTemperatureSolarCable3.Name = "cbAirTemperatureSolarCable3"
        Me.cbAirTemperatureSolarCable3.Size = New System.Drawing.Size(66, 20)
        Me.cbAirTemperatureSolarCable3.TabIndex = 62
        Me.cbAirTemperatureSolarCable3.Tag = "Table=Cable Column=Grouping.AirTemperatureSolarCableIndex"
        '
        'GroupHarmonicCurrentEffect
        '
        Me.GroupHarmonicCurrentEffect.Controls.Add(Me.LabelThirdHarmonicPercent)
        Me.GroupHarmonicCurrentEffect.Controls.Add(Me.BtnHarmonicCurrent)
        Me.GroupHarmonicCurrentEffect.Controls.Add(Me.CheckEffectOfHarmonicCurrent)
        Me.GroupHarmonicCurrentEffect.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupHarmonicCurrentEffect.Location = New System.Drawing.Point(619, 5)
        Me.GroupHarmonicCurrentEffect.Name = "GroupHarmonicCurrentEffect"
        Me.GroupHarmonicCurrentEffect.Size = New System.Drawing.Size(283, 81)
        Me.GroupHarmonicCurrentEffect.TabIndex = 48
        Me.GroupHarmonicCurrentEffect.TabStop = False
        Me.GroupHarmonicCurrentEffect.Text = "Επίδραση ρεύματος αρμονικών"
        '
        'LabelThirdHarmonicPercent
        '
        Me.LabelThirdHarmonicPercent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelThirdHarmonicPercent.ForeColor = System.Drawing.Color.Black
        Me.LabelThirdHarmonicPercent.Location = New System.Drawing.Point(51, 55)
        Me.LabelThirdHarmonicPercent.Name = "LabelThirdHarmonicPercent"
        Me.LabelThirdHarmonicPercent.Size = New System.Drawing.Size(225, 20)
        Me.LabelThirdHarmonicPercent.TabIndex = 49
        Me.LabelThirdHarmonicPercent.Tag = "Table=Cable Column=Grouping.ThirdHarmonicPercent Merge=kIII = @%"
        Me.LabelThirdHarmonicPercent.Text = "kIII = ...%"
        Me.LabelThirdHarmonicPercent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnHarmonicCurrent
        '
        Me.BtnHarmonicCurrent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHarmonicCurrent.Location = New System.Drawing.Point(49, 28)
        Me.BtnHarmonicCurrent.Name = "BtnHarmonicCurrent"
        Me.BtnHarmonicCurrent.Size = New System.Drawing.Size(228, 24)
        Me.BtnHarmonicCurrent.TabIndex = 48
        Me.BtnHarmonicCurrent.Text = "Ρεύματα Αρμονικών"
        Me.BtnHarmonicCurrent.UseVisualStyleBackColor = True
        '
        'CheckEffectOfHarmonicCurrent
        '
        Me.CheckEffectOfHarmonicCurrent.Location = New System.Drawing.Point(9, 29)
        Me.CheckEffectOfHarmonicCurrent.Name = "CheckEffectOfHarmonicCurrent"
        Me.CheckEffectOfHarmonicCurrent.Size = New System.Drawing.Size(48, 20)
        Me.CheckEffectOfHarmonicCurrent.TabIndex = 47
        Me.CheckEffectOfHarmonicCurrent.Tag = "Table=Cable Column=Grouping.ThirdHarmonicCheckFlag"
        Me.CheckEffectOfHarmonicCurrent.Text = "Ναί"
        Me.CheckEffectOfHarmonicCurrent.UseVisualStyleBackColor = True
        '
        'frmIEC60364SelectCable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(915, 664)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupInstallationMethod_E_F)
        Me.Controls.Add(Me.GroupInstallationMethod_D)
        Me.Controls.Add(Me.GroupInstallationMethod)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupHarmonicCurrentEffect)
        Me.Controls.Add(Me.LabelLibCable)
        Me.Controls.Add(Me.GroupPoles)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupInstallationMethod_A_B)
        Me.Controls.Add(Me.GroupInstallationMethod_G)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmIEC60364SelectCable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmIEC60364SelectCable"
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPoles.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupReducedNeutral.ResumeLayout(False)
        Me.GroupCableSizing.ResumeLayout(False)
        Me.GroupCableNoOfParallel.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupCableType.ResumeLayout(False)
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod.ResumeLayout(False)
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureInstallationMethod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod_A_B.ResumeLayout(False)
        Me.GroupInstallationMethod_A_B.PerformLayout()
        CType(Me.picCableLegend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureAirArrangment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod_E_F.ResumeLayout(False)
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureCableTrays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod_D.ResumeLayout(False)
        Me.pnlDuctToDuctClearance.ResumeLayout(False)
        Me.pnlCableToCableClearance.ResumeLayout(False)
        CType(Me.PictureGround, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod_G.ResumeLayout(False)
        CType(Me.pictureInstallationMethod_G, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupHarmonicCurrentEffect.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
