Imports Infragistics.Win.UltraWinGrid

Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBS7671SelectCable
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBS7671SelectCable))
        Me.GridCables = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupPoles = New System.Windows.Forms.GroupBox()
        Me.CheckSeparateNeutral = New System.Windows.Forms.CheckBox()
        Me.BtnSelectPE = New System.Windows.Forms.Button()
        Me.CheckSeparateEarthing = New System.Windows.Forms.CheckBox()
        Me.optUnit_5poles = New System.Windows.Forms.RadioButton()
        Me.optUnit_4poles = New System.Windows.Forms.RadioButton()
        Me.OptUnit_3poles = New System.Windows.Forms.RadioButton()
        Me.OptUnit_2poles = New System.Windows.Forms.RadioButton()
        Me.OptUnit_1poles = New System.Windows.Forms.RadioButton()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupCableSizing = New System.Windows.Forms.GroupBox()
        Me.RadioAutomatically = New System.Windows.Forms.RadioButton()
        Me.RadioFixedByUser = New System.Windows.Forms.RadioButton()
        Me.GroupCableType = New System.Windows.Forms.GroupBox()
        Me.ButtonLib = New System.Windows.Forms.Button()
        Me.PictureCableImage = New System.Windows.Forms.PictureBox()
        Me.CbCableTypes = New System.Windows.Forms.ComboBox()
        Me.LabelLibCable = New System.Windows.Forms.Label()
        Me.GroupInstallationMethod = New System.Windows.Forms.GroupBox()
        Me.Text1 = New System.Windows.Forms.NumericUpDown()
        Me.lblNumberOfCables1 = New System.Windows.Forms.Label()
        Me.btnSelectInstallationMethod = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CbInstallationMethod = New System.Windows.Forms.ComboBox()
        Me.PictureInstallationMethod = New System.Windows.Forms.PictureBox()
        Me.GroupInstallationMethod_A_B = New System.Windows.Forms.GroupBox()
        Me.CbAirTemperatureSolarCable1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbAirArrangementCablesTouching = New System.Windows.Forms.ComboBox()
        Me.lblAmbientTemperature1 = New System.Windows.Forms.Label()
        Me.cbAirTemperature1 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelCableSymbolLegend = New System.Windows.Forms.Label()
        Me.picCableLegend = New System.Windows.Forms.PictureBox()
        Me.PictureAirArrangment = New System.Windows.Forms.PictureBox()
        Me.GroupInstallationMethod_E_F = New System.Windows.Forms.GroupBox()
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
        Me.lblDepthOfLaying = New System.Windows.Forms.Label()
        Me.cbDepthOfLaying = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSoilThermalResistance = New System.Windows.Forms.Label()
        Me.lblGroundTemperature = New System.Windows.Forms.Label()
        Me.cbSoilTemperature = New System.Windows.Forms.ComboBox()
        Me.LabelFactorThetaGround = New System.Windows.Forms.Label()
        Me.PictureGround = New System.Windows.Forms.PictureBox()
        Me.cbSoilThermalResistivity = New System.Windows.Forms.ComboBox()
        Me.LabelFactorH = New System.Windows.Forms.Label()
        Me.pnlDuctToDuctClearance = New System.Windows.Forms.Panel()
        Me.lblDuctToDuctClearance = New System.Windows.Forms.Label()
        Me.cbDuctToDuctClearance = New System.Windows.Forms.ComboBox()
        Me.pnlCableToCableClearance = New System.Windows.Forms.Panel()
        Me.lblCableToCableClearance = New System.Windows.Forms.Label()
        Me.cbCableToCableClearance = New System.Windows.Forms.ComboBox()
        Me.GroupInstallationMethod_G = New System.Windows.Forms.GroupBox()
        Me.cbAirTemperatureSolarCable3 = New System.Windows.Forms.ComboBox()
        Me.cbMethod_G_spaced = New System.Windows.Forms.ComboBox()
        Me.lblAmbientTemperature3 = New System.Windows.Forms.Label()
        Me.cbAirTemperature3 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pictureInstallationMethod_G = New System.Windows.Forms.PictureBox()
        Me.GroupHarmonicCurrentEffect = New System.Windows.Forms.GroupBox()
        Me.LabelThirdHarmonicPercent = New System.Windows.Forms.Label()
        Me.BtnHarmonicCurrent = New System.Windows.Forms.Button()
        Me.CheckEffectOfHarmonicCurrent = New System.Windows.Forms.CheckBox()
        Me.GroupCableNoOfParallel = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPoles.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupCableSizing.SuspendLayout()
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
        CType(Me.PictureGround, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDuctToDuctClearance.SuspendLayout()
        Me.pnlCableToCableClearance.SuspendLayout()
        Me.GroupInstallationMethod_G.SuspendLayout()
        CType(Me.pictureInstallationMethod_G, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupHarmonicCurrentEffect.SuspendLayout()
        Me.GroupCableNoOfParallel.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridCables
        '
        Me.GridCables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCables.DisplayLayout.Appearance = Appearance1
        Me.GridCables.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
        Me.GridCables.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCables.DisplayLayout.GroupByBox.Hidden = True
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.GridCables.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCables.DisplayLayout.MaxRowScrollRegions = 1
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCables.DisplayLayout.Override.ActiveCellAppearance = Appearance6
        Appearance7.BackColor = System.Drawing.SystemColors.Highlight
        Appearance7.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCables.DisplayLayout.Override.ActiveRowAppearance = Appearance7
        Me.GridCables.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCables.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.CardAreaAppearance = Appearance8
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Appearance9.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCables.DisplayLayout.Override.CellAppearance = Appearance9
        Me.GridCables.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCables.DisplayLayout.Override.CellPadding = 0
        Appearance2.BackColor = System.Drawing.SystemColors.Control
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.GroupByRowAppearance = Appearance2
        Appearance14.TextHAlignAsString = "Left"
        Me.GridCables.DisplayLayout.Override.HeaderAppearance = Appearance14
        Me.GridCables.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCables.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.BorderColor = System.Drawing.Color.Silver
        Me.GridCables.DisplayLayout.Override.RowAppearance = Appearance15
        Me.GridCables.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCables.DisplayLayout.Override.TemplateAddRowAppearance = Appearance10
        Me.GridCables.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCables.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCables.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCables.Location = New System.Drawing.Point(6, 265)
        Me.GridCables.Name = "GridCables"
        Me.GridCables.Size = New System.Drawing.Size(303, 270)
        Me.GridCables.TabIndex = 3
        '
        'GroupPoles
        '
        Me.GroupPoles.Controls.Add(Me.CheckSeparateNeutral)
        Me.GroupPoles.Controls.Add(Me.BtnSelectPE)
        Me.GroupPoles.Controls.Add(Me.CheckSeparateEarthing)
        Me.GroupPoles.Controls.Add(Me.optUnit_5poles)
        Me.GroupPoles.Controls.Add(Me.optUnit_4poles)
        Me.GroupPoles.Controls.Add(Me.OptUnit_3poles)
        Me.GroupPoles.Controls.Add(Me.OptUnit_2poles)
        Me.GroupPoles.Controls.Add(Me.OptUnit_1poles)
        Me.GroupPoles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupPoles.Location = New System.Drawing.Point(322, 5)
        Me.GroupPoles.Name = "GroupPoles"
        Me.GroupPoles.Size = New System.Drawing.Size(297, 107)
        Me.GroupPoles.TabIndex = 1
        Me.GroupPoles.TabStop = False
        Me.GroupPoles.Text = "Αριθμός πόλων"
        '
        'CheckSeparateNeutral
        '
        Me.CheckSeparateNeutral.ForeColor = System.Drawing.Color.Black
        Me.CheckSeparateNeutral.Location = New System.Drawing.Point(10, 74)
        Me.CheckSeparateNeutral.Name = "CheckSeparateNeutral"
        Me.CheckSeparateNeutral.Size = New System.Drawing.Size(231, 20)
        Me.CheckSeparateNeutral.TabIndex = 50
        Me.CheckSeparateNeutral.Tag = "Table=Cable Column=Grouping.NSeparateConductorCheck"
        Me.CheckSeparateNeutral.Text = "Ξεχωριστός αγωγός ουδετέρου"
        Me.CheckSeparateNeutral.UseVisualStyleBackColor = True
        '
        'BtnSelectPE
        '
        Me.BtnSelectPE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSelectPE.Location = New System.Drawing.Point(219, 46)
        Me.BtnSelectPE.Name = "BtnSelectPE"
        Me.BtnSelectPE.Size = New System.Drawing.Size(73, 24)
        Me.BtnSelectPE.TabIndex = 49
        Me.BtnSelectPE.Text = "Επέλεξε PE"
        Me.BtnSelectPE.UseVisualStyleBackColor = True
        '
        'CheckSeparateEarthing
        '
        Me.CheckSeparateEarthing.Location = New System.Drawing.Point(10, 48)
        Me.CheckSeparateEarthing.Name = "CheckSeparateEarthing"
        Me.CheckSeparateEarthing.Size = New System.Drawing.Size(203, 21)
        Me.CheckSeparateEarthing.TabIndex = 5
        Me.CheckSeparateEarthing.Tag = "Table=Cable Column=Grouping.PESeparateConductorCheck"
        Me.CheckSeparateEarthing.Text = "Ξεχωριστός αγωγός προστασίας (PE)"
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
        Me.BtnOK.Location = New System.Drawing.Point(1006, 578)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(98, 25)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(1110, 578)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(99, 25)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Άκυρο"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.GroupCableNoOfParallel)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.GroupCableType)
        Me.Panel1.Controls.Add(Me.GridCables)
        Me.Panel1.Controls.Add(Me.GroupCableSizing)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(317, 567)
        Me.Panel1.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(6, 541)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(300, 20)
        Me.Label7.TabIndex = 75
        Me.Label7.Tag = "Table=Cable Column=Iz_string Merge=Iz="
        Me.Label7.Text = "Iz="
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupCableSizing
        '
        Me.GroupCableSizing.Controls.Add(Me.RadioAutomatically)
        Me.GroupCableSizing.Controls.Add(Me.RadioFixedByUser)
        Me.GroupCableSizing.Location = New System.Drawing.Point(3, 211)
        Me.GroupCableSizing.Name = "GroupCableSizing"
        Me.GroupCableSizing.Size = New System.Drawing.Size(306, 51)
        Me.GroupCableSizing.TabIndex = 74
        Me.GroupCableSizing.TabStop = False
        Me.GroupCableSizing.Text = "Διαστασιολόγηση καλωδίου"
        '
        'RadioAutomatically
        '
        Me.RadioAutomatically.ForeColor = System.Drawing.Color.Black
        Me.RadioAutomatically.Location = New System.Drawing.Point(9, 19)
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
        Me.RadioFixedByUser.Location = New System.Drawing.Point(131, 19)
        Me.RadioFixedByUser.Name = "RadioFixedByUser"
        Me.RadioFixedByUser.Size = New System.Drawing.Size(172, 20)
        Me.RadioFixedByUser.TabIndex = 73
        Me.RadioFixedByUser.TabStop = True
        Me.RadioFixedByUser.Tag = "table=Cable column=CableManuallyOptionIndex value=1"
        Me.RadioFixedByUser.Text = "Σταθερό από χρήστη"
        Me.RadioFixedByUser.UseVisualStyleBackColor = True
        '
        'GroupCableType
        '
        Me.GroupCableType.Controls.Add(Me.ButtonLib)
        Me.GroupCableType.Controls.Add(Me.PictureCableImage)
        Me.GroupCableType.Controls.Add(Me.CbCableTypes)
        Me.GroupCableType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableType.Location = New System.Drawing.Point(3, 5)
        Me.GroupCableType.Name = "GroupCableType"
        Me.GroupCableType.Size = New System.Drawing.Size(306, 200)
        Me.GroupCableType.TabIndex = 46
        Me.GroupCableType.TabStop = False
        Me.GroupCableType.Text = "Τύπος καλωδίου"
        '
        'ButtonLib
        '
        Me.ButtonLib.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonLib.Location = New System.Drawing.Point(277, 17)
        Me.ButtonLib.Name = "ButtonLib"
        Me.ButtonLib.Size = New System.Drawing.Size(26, 22)
        Me.ButtonLib.TabIndex = 14
        Me.ButtonLib.Text = " "
        Me.ButtonLib.UseVisualStyleBackColor = True
        '
        'PictureCableImage
        '
        Me.PictureCableImage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureCableImage.Location = New System.Drawing.Point(3, 48)
        Me.PictureCableImage.Name = "PictureCableImage"
        Me.PictureCableImage.Size = New System.Drawing.Size(300, 144)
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
        Me.CbCableTypes.Location = New System.Drawing.Point(6, 18)
        Me.CbCableTypes.Name = "CbCableTypes"
        Me.CbCableTypes.Size = New System.Drawing.Size(265, 20)
        Me.CbCableTypes.TabIndex = 11
        Me.CbCableTypes.Tag = "Table=Cable Column=Grouping.CableType"
        '
        'LabelLibCable
        '
        Me.LabelLibCable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelLibCable.BackColor = System.Drawing.SystemColors.Control
        Me.LabelLibCable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLibCable.ForeColor = System.Drawing.Color.Black
        Me.LabelLibCable.Location = New System.Drawing.Point(6, 578)
        Me.LabelLibCable.Name = "LabelLibCable"
        Me.LabelLibCable.Size = New System.Drawing.Size(686, 25)
        Me.LabelLibCable.TabIndex = 18
        Me.LabelLibCable.Tag = "Table=Cable column=form"
        Me.LabelLibCable.Text = "cable.Form"
        Me.LabelLibCable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupInstallationMethod
        '
        Me.GroupInstallationMethod.Controls.Add(Me.Text1)
        Me.GroupInstallationMethod.Controls.Add(Me.lblNumberOfCables1)
        Me.GroupInstallationMethod.Controls.Add(Me.btnSelectInstallationMethod)
        Me.GroupInstallationMethod.Controls.Add(Me.Label3)
        Me.GroupInstallationMethod.Controls.Add(Me.CbInstallationMethod)
        Me.GroupInstallationMethod.Controls.Add(Me.PictureInstallationMethod)
        Me.GroupInstallationMethod.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod.Location = New System.Drawing.Point(322, 118)
        Me.GroupInstallationMethod.Name = "GroupInstallationMethod"
        Me.GroupInstallationMethod.Size = New System.Drawing.Size(580, 210)
        Me.GroupInstallationMethod.TabIndex = 21
        Me.GroupInstallationMethod.TabStop = False
        Me.GroupInstallationMethod.Text = "Μέθοδος εγκατάστασης"
        '
        'Text1
        '
        Me.Text1.DecimalPlaces = 2
        Me.Text1.Location = New System.Drawing.Point(458, 180)
        Me.Text1.Margin = New System.Windows.Forms.Padding(4)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(96, 20)
        Me.Text1.TabIndex = 43
        Me.Text1.Tag = "Table=Cable Column=Grouping.NumberOfCircuits"
        '
        'lblNumberOfCables1
        '
        Me.lblNumberOfCables1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCables1.Location = New System.Drawing.Point(13, 182)
        Me.lblNumberOfCables1.Name = "lblNumberOfCables1"
        Me.lblNumberOfCables1.Size = New System.Drawing.Size(435, 16)
        Me.lblNumberOfCables1.TabIndex = 42
        Me.lblNumberOfCables1.Text = "Αριθμός παραλλήλων καλωδίων/κυκλωμάτων"
        Me.lblNumberOfCables1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.Label3.Size = New System.Drawing.Size(286, 113)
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
        Me.PictureInstallationMethod.Size = New System.Drawing.Size(270, 125)
        Me.PictureInstallationMethod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureInstallationMethod.TabIndex = 8
        Me.PictureInstallationMethod.TabStop = False
        '
        'GroupInstallationMethod_A_B
        '
        Me.GroupInstallationMethod_A_B.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.CbAirTemperatureSolarCable1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.Label1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.cbAirArrangementCablesTouching)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.lblAmbientTemperature1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.cbAirTemperature1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.Label4)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.LabelCableSymbolLegend)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.picCableLegend)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.PictureAirArrangment)
        Me.GroupInstallationMethod_A_B.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_A_B.Location = New System.Drawing.Point(322, 334)
        Me.GroupInstallationMethod_A_B.Name = "GroupInstallationMethod_A_B"
        Me.GroupInstallationMethod_A_B.Size = New System.Drawing.Size(580, 233)
        Me.GroupInstallationMethod_A_B.TabIndex = 22
        Me.GroupInstallationMethod_A_B.TabStop = False
        Me.GroupInstallationMethod_A_B.Text = "Συντελεστές διόρθωσης  για καλώδια στον αέρα"
        '
        'CbAirTemperatureSolarCable1
        '
        Me.CbAirTemperatureSolarCable1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbAirTemperatureSolarCable1.FormattingEnabled = True
        Me.CbAirTemperatureSolarCable1.Location = New System.Drawing.Point(331, 22)
        Me.CbAirTemperatureSolarCable1.Name = "CbAirTemperatureSolarCable1"
        Me.CbAirTemperatureSolarCable1.Size = New System.Drawing.Size(117, 20)
        Me.CbAirTemperatureSolarCable1.TabIndex = 61
        Me.CbAirTemperatureSolarCable1.Tag = "Table=Cable Column=Grouping.AirTemperatureSolarCableIndex"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(459, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 20)
        Me.Label1.TabIndex = 42
        Me.Label1.Tag = "Table=Cable Column=Grouping.fH  Merge=Cg=@"
        Me.Label1.Text = "Cg="
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbAirArrangementCablesTouching
        '
        Me.cbAirArrangementCablesTouching.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAirArrangementCablesTouching.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirArrangementCablesTouching.FormattingEnabled = True
        Me.cbAirArrangementCablesTouching.Location = New System.Drawing.Point(6, 47)
        Me.cbAirArrangementCablesTouching.Name = "cbAirArrangementCablesTouching"
        Me.cbAirArrangementCablesTouching.Size = New System.Drawing.Size(442, 20)
        Me.cbAirArrangementCablesTouching.TabIndex = 40
        Me.cbAirArrangementCablesTouching.Tag = "Table=Cable Column=Grouping.AirArrangmentTouchingIndex"
        '
        'lblAmbientTemperature1
        '
        Me.lblAmbientTemperature1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmbientTemperature1.Location = New System.Drawing.Point(10, 25)
        Me.lblAmbientTemperature1.Name = "lblAmbientTemperature1"
        Me.lblAmbientTemperature1.Size = New System.Drawing.Size(315, 16)
        Me.lblAmbientTemperature1.TabIndex = 37
        Me.lblAmbientTemperature1.Text = "Θερμοκρασία περιβάλλοντος"
        Me.lblAmbientTemperature1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbAirTemperature1
        '
        Me.cbAirTemperature1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirTemperature1.FormattingEnabled = True
        Me.cbAirTemperature1.Location = New System.Drawing.Point(331, 22)
        Me.cbAirTemperature1.Name = "cbAirTemperature1"
        Me.cbAirTemperature1.Size = New System.Drawing.Size(117, 20)
        Me.cbAirTemperature1.TabIndex = 36
        Me.cbAirTemperature1.Tag = "Table=Cable Column=Grouping.AirTemperatureIndex"
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(459, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.TabIndex = 35
        Me.Label4.Tag = "Table=Cable Column=Grouping.ftheta Merge=Ca=@"
        Me.Label4.Text = "Ca="
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCableSymbolLegend
        '
        Me.LabelCableSymbolLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelCableSymbolLegend.AutoSize = True
        Me.LabelCableSymbolLegend.Location = New System.Drawing.Point(50, 210)
        Me.LabelCableSymbolLegend.Name = "LabelCableSymbolLegend"
        Me.LabelCableSymbolLegend.Size = New System.Drawing.Size(33, 12)
        Me.LabelCableSymbolLegend.TabIndex = 20
        Me.LabelCableSymbolLegend.Text = "Label1"
        '
        'picCableLegend
        '
        Me.picCableLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picCableLegend.Image = CType(resources.GetObject("picCableLegend.Image"), System.Drawing.Image)
        Me.picCableLegend.Location = New System.Drawing.Point(6, 204)
        Me.picCableLegend.Name = "picCableLegend"
        Me.picCableLegend.Size = New System.Drawing.Size(36, 26)
        Me.picCableLegend.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picCableLegend.TabIndex = 19
        Me.picCableLegend.TabStop = False
        '
        'PictureAirArrangment
        '
        Me.PictureAirArrangment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureAirArrangment.Location = New System.Drawing.Point(7, 77)
        Me.PictureAirArrangment.Name = "PictureAirArrangment"
        Me.PictureAirArrangment.Size = New System.Drawing.Size(556, 116)
        Me.PictureAirArrangment.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureAirArrangment.TabIndex = 4
        Me.PictureAirArrangment.TabStop = False
        '
        'GroupInstallationMethod_E_F
        '
        Me.GroupInstallationMethod_E_F.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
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
        Me.GroupInstallationMethod_E_F.Location = New System.Drawing.Point(322, 334)
        Me.GroupInstallationMethod_E_F.Name = "GroupInstallationMethod_E_F"
        Me.GroupInstallationMethod_E_F.Size = New System.Drawing.Size(580, 233)
        Me.GroupInstallationMethod_E_F.TabIndex = 23
        Me.GroupInstallationMethod_E_F.TabStop = False
        Me.GroupInstallationMethod_E_F.Text = "Συντελεστές διόρθωσης για καλώδια σε σχάρες "
        '
        'CbAirTemperatureSolarCable2
        '
        Me.CbAirTemperatureSolarCable2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbAirTemperatureSolarCable2.FormattingEnabled = True
        Me.CbAirTemperatureSolarCable2.Location = New System.Drawing.Point(240, 18)
        Me.CbAirTemperatureSolarCable2.Name = "CbAirTemperatureSolarCable2"
        Me.CbAirTemperatureSolarCable2.Size = New System.Drawing.Size(212, 20)
        Me.CbAirTemperatureSolarCable2.TabIndex = 60
        Me.CbAirTemperatureSolarCable2.Tag = "Table=Cable Column=Grouping.AirTemperatureSolarCableIndex"
        '
        'cbSingleCoreCableFormation
        '
        Me.cbSingleCoreCableFormation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSingleCoreCableFormation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSingleCoreCableFormation.FormattingEnabled = True
        Me.cbSingleCoreCableFormation.Location = New System.Drawing.Point(318, 46)
        Me.cbSingleCoreCableFormation.Name = "cbSingleCoreCableFormation"
        Me.cbSingleCoreCableFormation.Size = New System.Drawing.Size(134, 20)
        Me.cbSingleCoreCableFormation.TabIndex = 44
        Me.cbSingleCoreCableFormation.Tag = "Table=Cable Column=Grouping.AirSingleCoreCableArrangment"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(240, 44)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(71, 20)
        Me.NumericUpDown2.TabIndex = 43
        Me.NumericUpDown2.Tag = "Table=Cable Column=Grouping.NumberOfCableTrays"
        '
        'lblAmbientTemperature2
        '
        Me.lblAmbientTemperature2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmbientTemperature2.Location = New System.Drawing.Point(10, 21)
        Me.lblAmbientTemperature2.Name = "lblAmbientTemperature2"
        Me.lblAmbientTemperature2.Size = New System.Drawing.Size(224, 16)
        Me.lblAmbientTemperature2.TabIndex = 32
        Me.lblAmbientTemperature2.Text = "Θερμοκρασία περιβάλλοντος"
        Me.lblAmbientTemperature2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbAirTemperature2
        '
        Me.cbAirTemperature2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirTemperature2.FormattingEnabled = True
        Me.cbAirTemperature2.Location = New System.Drawing.Point(240, 18)
        Me.cbAirTemperature2.Name = "cbAirTemperature2"
        Me.cbAirTemperature2.Size = New System.Drawing.Size(212, 20)
        Me.cbAirTemperature2.TabIndex = 31
        Me.cbAirTemperature2.Tag = "Table=Cable Column=Grouping.AirTemperatureIndex"
        '
        'LabelFactorTheta
        '
        Me.LabelFactorTheta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorTheta.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorTheta.Location = New System.Drawing.Point(458, 18)
        Me.LabelFactorTheta.Name = "LabelFactorTheta"
        Me.LabelFactorTheta.Size = New System.Drawing.Size(103, 20)
        Me.LabelFactorTheta.TabIndex = 30
        Me.LabelFactorTheta.Tag = "Table=Cable Column=Grouping.ftheta Merge=Ca=@"
        Me.LabelFactorTheta.Text = "Ca="
        Me.LabelFactorTheta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNumberOfCableTrays
        '
        Me.lblNumberOfCableTrays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCableTrays.Location = New System.Drawing.Point(6, 46)
        Me.lblNumberOfCableTrays.Name = "lblNumberOfCableTrays"
        Me.lblNumberOfCableTrays.Size = New System.Drawing.Size(232, 17)
        Me.lblNumberOfCableTrays.TabIndex = 29
        Me.lblNumberOfCableTrays.Text = "Αριθμός σχαρών/καναλιών"
        Me.lblNumberOfCableTrays.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbAirClearance
        '
        Me.cbAirClearance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAirClearance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirClearance.FormattingEnabled = True
        Me.cbAirClearance.Location = New System.Drawing.Point(318, 73)
        Me.cbAirClearance.Name = "cbAirClearance"
        Me.cbAirClearance.Size = New System.Drawing.Size(244, 20)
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
        Me.cbCableTraysRunning.Size = New System.Drawing.Size(304, 20)
        Me.cbCableTraysRunning.TabIndex = 26
        Me.cbCableTraysRunning.Tag = "Table=Cable Column=Grouping.CableTraysRunning"
        '
        'PictureCableTrays
        '
        Me.PictureCableTrays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureCableTrays.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureCableTrays.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.PictureCableTrays.Location = New System.Drawing.Point(5, 103)
        Me.PictureCableTrays.Name = "PictureCableTrays"
        Me.PictureCableTrays.Size = New System.Drawing.Size(560, 124)
        Me.PictureCableTrays.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureCableTrays.TabIndex = 24
        Me.PictureCableTrays.TabStop = False
        '
        'LabelAirFactorH
        '
        Me.LabelAirFactorH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAirFactorH.ForeColor = System.Drawing.Color.Black
        Me.LabelAirFactorH.Location = New System.Drawing.Point(458, 50)
        Me.LabelAirFactorH.Name = "LabelAirFactorH"
        Me.LabelAirFactorH.Size = New System.Drawing.Size(104, 20)
        Me.LabelAirFactorH.TabIndex = 22
        Me.LabelAirFactorH.Tag = "Table=Cable Column=Grouping.fH  Merge=Cg=@"
        Me.LabelAirFactorH.Text = "Cg="
        Me.LabelAirFactorH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupInstallationMethod_D
        '
        Me.GroupInstallationMethod_D.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupInstallationMethod_D.Controls.Add(Me.lblDepthOfLaying)
        Me.GroupInstallationMethod_D.Controls.Add(Me.cbDepthOfLaying)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label5)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label2)
        Me.GroupInstallationMethod_D.Controls.Add(Me.lblSoilThermalResistance)
        Me.GroupInstallationMethod_D.Controls.Add(Me.lblGroundTemperature)
        Me.GroupInstallationMethod_D.Controls.Add(Me.cbSoilTemperature)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelFactorThetaGround)
        Me.GroupInstallationMethod_D.Controls.Add(Me.PictureGround)
        Me.GroupInstallationMethod_D.Controls.Add(Me.cbSoilThermalResistivity)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelFactorH)
        Me.GroupInstallationMethod_D.Controls.Add(Me.pnlDuctToDuctClearance)
        Me.GroupInstallationMethod_D.Controls.Add(Me.pnlCableToCableClearance)
        Me.GroupInstallationMethod_D.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_D.Location = New System.Drawing.Point(322, 334)
        Me.GroupInstallationMethod_D.Name = "GroupInstallationMethod_D"
        Me.GroupInstallationMethod_D.Size = New System.Drawing.Size(580, 233)
        Me.GroupInstallationMethod_D.TabIndex = 24
        Me.GroupInstallationMethod_D.TabStop = False
        Me.GroupInstallationMethod_D.Text = "Συντελεστές διόρθωσης για καλώδια στο έδαφος"
        '
        'lblDepthOfLaying
        '
        Me.lblDepthOfLaying.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDepthOfLaying.Location = New System.Drawing.Point(10, 107)
        Me.lblDepthOfLaying.Name = "lblDepthOfLaying"
        Me.lblDepthOfLaying.Size = New System.Drawing.Size(252, 16)
        Me.lblDepthOfLaying.TabIndex = 38
        Me.lblDepthOfLaying.Text = "Βάθος τοποθέτησης"
        Me.lblDepthOfLaying.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbDepthOfLaying
        '
        Me.cbDepthOfLaying.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDepthOfLaying.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDepthOfLaying.FormattingEnabled = True
        Me.cbDepthOfLaying.Location = New System.Drawing.Point(268, 103)
        Me.cbDepthOfLaying.Name = "cbDepthOfLaying"
        Me.cbDepthOfLaying.Size = New System.Drawing.Size(184, 20)
        Me.cbDepthOfLaying.TabIndex = 37
        Me.cbDepthOfLaying.Tag = "Table=Cable Column=Grouping.DepthOfLayingIndex"
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(458, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 20)
        Me.Label5.TabIndex = 36
        Me.Label5.Tag = "Table=Cable Column=Grouping.fd Merge=Cd=@"
        Me.Label5.Text = "Cd="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(458, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 20)
        Me.Label2.TabIndex = 33
        Me.Label2.Tag = "Table=Cable Column=Grouping.fg Merge=Cs=@"
        Me.Label2.Text = "Cs="
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoilThermalResistance
        '
        Me.lblSoilThermalResistance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSoilThermalResistance.Location = New System.Drawing.Point(10, 52)
        Me.lblSoilThermalResistance.Name = "lblSoilThermalResistance"
        Me.lblSoilThermalResistance.Size = New System.Drawing.Size(252, 16)
        Me.lblSoilThermalResistance.TabIndex = 28
        Me.lblSoilThermalResistance.Text = "Θερμική αντίσταση εδάφους"
        Me.lblSoilThermalResistance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGroundTemperature
        '
        Me.lblGroundTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroundTemperature.Location = New System.Drawing.Point(12, 25)
        Me.lblGroundTemperature.Name = "lblGroundTemperature"
        Me.lblGroundTemperature.Size = New System.Drawing.Size(249, 16)
        Me.lblGroundTemperature.TabIndex = 27
        Me.lblGroundTemperature.Text = "Θερμοκρασία εδάφους"
        Me.lblGroundTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSoilTemperature
        '
        Me.cbSoilTemperature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSoilTemperature.FormattingEnabled = True
        Me.cbSoilTemperature.Location = New System.Drawing.Point(267, 22)
        Me.cbSoilTemperature.Name = "cbSoilTemperature"
        Me.cbSoilTemperature.Size = New System.Drawing.Size(185, 20)
        Me.cbSoilTemperature.TabIndex = 26
        Me.cbSoilTemperature.Tag = "Table=Cable Column=Grouping.SoilTemperatureIndex"
        '
        'LabelFactorThetaGround
        '
        Me.LabelFactorThetaGround.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorThetaGround.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorThetaGround.Location = New System.Drawing.Point(458, 23)
        Me.LabelFactorThetaGround.Name = "LabelFactorThetaGround"
        Me.LabelFactorThetaGround.Size = New System.Drawing.Size(110, 20)
        Me.LabelFactorThetaGround.TabIndex = 25
        Me.LabelFactorThetaGround.Tag = "Table=Cable Column=Grouping.ftheta  Merge=Ca=@"
        Me.LabelFactorThetaGround.Text = "Ca="
        Me.LabelFactorThetaGround.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureGround
        '
        Me.PictureGround.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureGround.Location = New System.Drawing.Point(12, 135)
        Me.PictureGround.Name = "PictureGround"
        Me.PictureGround.Size = New System.Drawing.Size(543, 88)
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
        Me.cbSoilThermalResistivity.Location = New System.Drawing.Point(268, 50)
        Me.cbSoilThermalResistivity.Name = "cbSoilThermalResistivity"
        Me.cbSoilThermalResistivity.Size = New System.Drawing.Size(184, 20)
        Me.cbSoilThermalResistivity.TabIndex = 23
        Me.cbSoilThermalResistivity.Tag = "Table=Cable Column=Grouping.SoilthermalResistivityIndex"
        '
        'LabelFactorH
        '
        Me.LabelFactorH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorH.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorH.Location = New System.Drawing.Point(458, 79)
        Me.LabelFactorH.Name = "LabelFactorH"
        Me.LabelFactorH.Size = New System.Drawing.Size(113, 20)
        Me.LabelFactorH.TabIndex = 22
        Me.LabelFactorH.Tag = "Table=Cable Column=Grouping.fH Merge=Cg=@"
        Me.LabelFactorH.Text = "Cg="
        Me.LabelFactorH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlDuctToDuctClearance
        '
        Me.pnlDuctToDuctClearance.Controls.Add(Me.lblDuctToDuctClearance)
        Me.pnlDuctToDuctClearance.Controls.Add(Me.cbDuctToDuctClearance)
        Me.pnlDuctToDuctClearance.Location = New System.Drawing.Point(12, 73)
        Me.pnlDuctToDuctClearance.Name = "pnlDuctToDuctClearance"
        Me.pnlDuctToDuctClearance.Size = New System.Drawing.Size(440, 26)
        Me.pnlDuctToDuctClearance.TabIndex = 34
        '
        'lblDuctToDuctClearance
        '
        Me.lblDuctToDuctClearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDuctToDuctClearance.Location = New System.Drawing.Point(4, 5)
        Me.lblDuctToDuctClearance.Name = "lblDuctToDuctClearance"
        Me.lblDuctToDuctClearance.Size = New System.Drawing.Size(245, 16)
        Me.lblDuctToDuctClearance.TabIndex = 34
        Me.lblDuctToDuctClearance.Text = "Απόσταση οχετών"
        Me.lblDuctToDuctClearance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbDuctToDuctClearance
        '
        Me.cbDuctToDuctClearance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDuctToDuctClearance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDuctToDuctClearance.FormattingEnabled = True
        Me.cbDuctToDuctClearance.Location = New System.Drawing.Point(255, 2)
        Me.cbDuctToDuctClearance.Name = "cbDuctToDuctClearance"
        Me.cbDuctToDuctClearance.Size = New System.Drawing.Size(185, 20)
        Me.cbDuctToDuctClearance.TabIndex = 33
        Me.cbDuctToDuctClearance.Tag = "Table=Cable Column=Grouping.SoilConduitCableClearance"
        '
        'pnlCableToCableClearance
        '
        Me.pnlCableToCableClearance.Controls.Add(Me.lblCableToCableClearance)
        Me.pnlCableToCableClearance.Controls.Add(Me.cbCableToCableClearance)
        Me.pnlCableToCableClearance.Location = New System.Drawing.Point(12, 73)
        Me.pnlCableToCableClearance.Name = "pnlCableToCableClearance"
        Me.pnlCableToCableClearance.Size = New System.Drawing.Size(440, 26)
        Me.pnlCableToCableClearance.TabIndex = 35
        '
        'lblCableToCableClearance
        '
        Me.lblCableToCableClearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCableToCableClearance.Location = New System.Drawing.Point(4, 7)
        Me.lblCableToCableClearance.Name = "lblCableToCableClearance"
        Me.lblCableToCableClearance.Size = New System.Drawing.Size(245, 16)
        Me.lblCableToCableClearance.TabIndex = 33
        Me.lblCableToCableClearance.Text = "Απόσταση καλωδίων"
        '
        'cbCableToCableClearance
        '
        Me.cbCableToCableClearance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbCableToCableClearance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCableToCableClearance.FormattingEnabled = True
        Me.cbCableToCableClearance.Location = New System.Drawing.Point(255, 2)
        Me.cbCableToCableClearance.Name = "cbCableToCableClearance"
        Me.cbCableToCableClearance.Size = New System.Drawing.Size(181, 20)
        Me.cbCableToCableClearance.TabIndex = 32
        Me.cbCableToCableClearance.Tag = "Table=Cable Column=Grouping.SoilPlainCableClearance"
        '
        'GroupInstallationMethod_G
        '
        Me.GroupInstallationMethod_G.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupInstallationMethod_G.Controls.Add(Me.cbAirTemperatureSolarCable3)
        Me.GroupInstallationMethod_G.Controls.Add(Me.cbMethod_G_spaced)
        Me.GroupInstallationMethod_G.Controls.Add(Me.lblAmbientTemperature3)
        Me.GroupInstallationMethod_G.Controls.Add(Me.cbAirTemperature3)
        Me.GroupInstallationMethod_G.Controls.Add(Me.Label6)
        Me.GroupInstallationMethod_G.Controls.Add(Me.pictureInstallationMethod_G)
        Me.GroupInstallationMethod_G.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_G.Location = New System.Drawing.Point(322, 334)
        Me.GroupInstallationMethod_G.Name = "GroupInstallationMethod_G"
        Me.GroupInstallationMethod_G.Size = New System.Drawing.Size(580, 233)
        Me.GroupInstallationMethod_G.TabIndex = 44
        Me.GroupInstallationMethod_G.TabStop = False
        Me.GroupInstallationMethod_G.Text = "Συντελεστές διόρθωσης για καλώδια σε σχάρες "
        '
        'cbAirTemperatureSolarCable3
        '
        Me.cbAirTemperatureSolarCable3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirTemperatureSolarCable3.FormattingEnabled = True
        Me.cbAirTemperatureSolarCable3.Location = New System.Drawing.Point(240, 18)
        Me.cbAirTemperatureSolarCable3.Name = "cbAirTemperatureSolarCable3"
        Me.cbAirTemperatureSolarCable3.Size = New System.Drawing.Size(212, 20)
        Me.cbAirTemperatureSolarCable3.TabIndex = 63
        Me.cbAirTemperatureSolarCable3.Tag = "Table=Cable Column=Grouping.AirTemperatureSolarCableIndex"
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
        Me.lblAmbientTemperature3.Location = New System.Drawing.Point(10, 21)
        Me.lblAmbientTemperature3.Name = "lblAmbientTemperature3"
        Me.lblAmbientTemperature3.Size = New System.Drawing.Size(224, 16)
        Me.lblAmbientTemperature3.TabIndex = 32
        Me.lblAmbientTemperature3.Text = "Θερμοκρασία περιβάλλοντος"
        Me.lblAmbientTemperature3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbAirTemperature3
        '
        Me.cbAirTemperature3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirTemperature3.FormattingEnabled = True
        Me.cbAirTemperature3.Location = New System.Drawing.Point(240, 18)
        Me.cbAirTemperature3.Name = "cbAirTemperature3"
        Me.cbAirTemperature3.Size = New System.Drawing.Size(212, 20)
        Me.cbAirTemperature3.TabIndex = 31
        Me.cbAirTemperature3.Tag = "Table=Cable Column=Grouping.AirTemperatureIndex"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(458, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(97, 20)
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
        Me.pictureInstallationMethod_G.Location = New System.Drawing.Point(3, 90)
        Me.pictureInstallationMethod_G.Name = "pictureInstallationMethod_G"
        Me.pictureInstallationMethod_G.Size = New System.Drawing.Size(560, 135)
        Me.pictureInstallationMethod_G.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureInstallationMethod_G.TabIndex = 24
        Me.pictureInstallationMethod_G.TabStop = False
        '
        'GroupHarmonicCurrentEffect
        '
        Me.GroupHarmonicCurrentEffect.Controls.Add(Me.LabelThirdHarmonicPercent)
        Me.GroupHarmonicCurrentEffect.Controls.Add(Me.BtnHarmonicCurrent)
        Me.GroupHarmonicCurrentEffect.Controls.Add(Me.CheckEffectOfHarmonicCurrent)
        Me.GroupHarmonicCurrentEffect.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupHarmonicCurrentEffect.Location = New System.Drawing.Point(631, 5)
        Me.GroupHarmonicCurrentEffect.Name = "GroupHarmonicCurrentEffect"
        Me.GroupHarmonicCurrentEffect.Size = New System.Drawing.Size(270, 107)
        Me.GroupHarmonicCurrentEffect.TabIndex = 47
        Me.GroupHarmonicCurrentEffect.TabStop = False
        Me.GroupHarmonicCurrentEffect.Text = "Επίδραση ρεύματος αρμονικών"
        '
        'LabelThirdHarmonicPercent
        '
        Me.LabelThirdHarmonicPercent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelThirdHarmonicPercent.ForeColor = System.Drawing.Color.Black
        Me.LabelThirdHarmonicPercent.Location = New System.Drawing.Point(73, 29)
        Me.LabelThirdHarmonicPercent.Name = "LabelThirdHarmonicPercent"
        Me.LabelThirdHarmonicPercent.Size = New System.Drawing.Size(186, 20)
        Me.LabelThirdHarmonicPercent.TabIndex = 50
        Me.LabelThirdHarmonicPercent.Tag = "Table=Cable Column=Grouping.ThirdHarmonicPercent Merge=h = @%"
        Me.LabelThirdHarmonicPercent.Text = "kIII = ...%"
        Me.LabelThirdHarmonicPercent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnHarmonicCurrent
        '
        Me.BtnHarmonicCurrent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHarmonicCurrent.Location = New System.Drawing.Point(9, 74)
        Me.BtnHarmonicCurrent.Name = "BtnHarmonicCurrent"
        Me.BtnHarmonicCurrent.Size = New System.Drawing.Size(250, 24)
        Me.BtnHarmonicCurrent.TabIndex = 48
        Me.BtnHarmonicCurrent.Text = "Ρεύματα Αρμονικών"
        Me.BtnHarmonicCurrent.UseVisualStyleBackColor = True
        '
        'CheckEffectOfHarmonicCurrent
        '
        Me.CheckEffectOfHarmonicCurrent.Location = New System.Drawing.Point(9, 29)
        Me.CheckEffectOfHarmonicCurrent.Name = "CheckEffectOfHarmonicCurrent"
        Me.CheckEffectOfHarmonicCurrent.Size = New System.Drawing.Size(58, 20)
        Me.CheckEffectOfHarmonicCurrent.TabIndex = 47
        Me.CheckEffectOfHarmonicCurrent.Tag = "Table=Cable Column=Grouping.ThirdHarmonicCheckFlag"
        Me.CheckEffectOfHarmonicCurrent.Text = "Ναί"
        Me.CheckEffectOfHarmonicCurrent.UseVisualStyleBackColor = True
        '
        'GroupCableNoOfParallel
        '
        Me.GroupCableNoOfParallel.Controls.Add(Me.NumericUpDown1)
        Me.GroupCableNoOfParallel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableNoOfParallel.Location = New System.Drawing.Point(3, 211)
        Me.GroupCableNoOfParallel.Name = "GroupCableNoOfParallel"
        Me.GroupCableNoOfParallel.Size = New System.Drawing.Size(306, 51)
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
        'frmBS7671SelectCable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1216, 608)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupInstallationMethod_A_B)
        Me.Controls.Add(Me.GroupInstallationMethod_E_F)
        Me.Controls.Add(Me.GroupInstallationMethod_D)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupHarmonicCurrentEffect)
        Me.Controls.Add(Me.GroupInstallationMethod)
        Me.Controls.Add(Me.GroupPoles)
        Me.Controls.Add(Me.LabelLibCable)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.GroupInstallationMethod_G)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmBS7671SelectCable"
        Me.Text = "frmBS7671SelectCable"
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPoles.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupCableSizing.ResumeLayout(False)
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
        CType(Me.PictureGround, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDuctToDuctClearance.ResumeLayout(False)
        Me.pnlCableToCableClearance.ResumeLayout(False)
        Me.GroupInstallationMethod_G.ResumeLayout(False)
        CType(Me.pictureInstallationMethod_G, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupHarmonicCurrentEffect.ResumeLayout(False)
        Me.GroupCableNoOfParallel.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents GroupPoles As GroupBox
    Friend WithEvents optUnit_5poles As RadioButton
    Friend WithEvents optUnit_4poles As RadioButton
    Friend WithEvents OptUnit_3poles As RadioButton
    Friend WithEvents OptUnit_2poles As RadioButton
    Friend WithEvents OptUnit_1poles As RadioButton
    Protected WithEvents GridCables As UltraGrid
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LabelLibCable As Label
    Friend WithEvents GroupInstallationMethod As GroupBox
    Friend WithEvents CbInstallationMethod As ComboBox
    Friend WithEvents PictureInstallationMethod As PictureBox
    Friend WithEvents GroupInstallationMethod_A_B As GroupBox
    Friend WithEvents LabelCableSymbolLegend As Label
    Friend WithEvents picCableLegend As PictureBox
    Friend WithEvents PictureAirArrangment As PictureBox
    Friend WithEvents cbAirArrangementCablesTouching As ComboBox
    Friend WithEvents lblAmbientTemperature1 As Label
    Friend WithEvents cbAirTemperature1 As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupInstallationMethod_E_F As GroupBox
    Friend WithEvents cbSingleCoreCableFormation As ComboBox
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents lblAmbientTemperature2 As Label
    Friend WithEvents cbAirTemperature2 As ComboBox
    Friend WithEvents LabelFactorTheta As Label
    Friend WithEvents lblNumberOfCableTrays As Label
    Friend WithEvents cbAirClearance As ComboBox
    Friend WithEvents cbCableTraysRunning As ComboBox
    Friend WithEvents PictureCableTrays As PictureBox
    Friend WithEvents LabelAirFactorH As Label
    Friend WithEvents GroupInstallationMethod_D As GroupBox
    Friend WithEvents pnlDuctToDuctClearance As Panel
    Friend WithEvents lblDuctToDuctClearance As Label
    Friend WithEvents cbDuctToDuctClearance As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblSoilThermalResistance As Label
    Friend WithEvents lblGroundTemperature As Label
    Friend WithEvents cbSoilTemperature As ComboBox
    Friend WithEvents LabelFactorThetaGround As Label
    Friend WithEvents PictureGround As PictureBox
    Friend WithEvents cbSoilThermalResistivity As ComboBox
    Friend WithEvents LabelFactorH As Label
    Friend WithEvents pnlCableToCableClearance As Panel
    Friend WithEvents lblCableToCableClearance As Label
    Friend WithEvents cbCableToCableClearance As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents btnSelectInstallationMethod As Button
    Friend WithEvents Text1 As NumericUpDown
    Friend WithEvents lblNumberOfCables1 As Label
    Friend WithEvents GroupInstallationMethod_G As GroupBox
    Friend WithEvents cbMethod_G_spaced As ComboBox
    Friend WithEvents lblAmbientTemperature3 As Label
    Friend WithEvents cbAirTemperature3 As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents pictureInstallationMethod_G As PictureBox
    Friend WithEvents cbDepthOfLaying As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents lblDepthOfLaying As Label
    Friend WithEvents CheckSeparateEarthing As CheckBox
    Friend WithEvents GroupHarmonicCurrentEffect As GroupBox
    Friend WithEvents BtnHarmonicCurrent As Button
    Friend WithEvents CheckEffectOfHarmonicCurrent As CheckBox
    Friend WithEvents BtnSelectPE As Button
    Friend WithEvents GroupCableType As GroupBox
    Friend WithEvents PictureCableImage As PictureBox
    Friend WithEvents CbCableTypes As ComboBox
    Friend WithEvents GroupCableSizing As GroupBox
    Friend WithEvents RadioAutomatically As RadioButton
    Friend WithEvents RadioFixedByUser As RadioButton
    Friend WithEvents Label7 As Label
    Friend WithEvents LabelThirdHarmonicPercent As Label
    Friend WithEvents ButtonLib As Button
    Friend WithEvents CbAirTemperatureSolarCable2 As ComboBox
    Friend WithEvents CbAirTemperatureSolarCable1 As ComboBox
    Friend WithEvents cbAirTemperatureSolarCable3 As ComboBox
    Friend WithEvents CheckSeparateNeutral As CheckBox
    Friend WithEvents GroupCableNoOfParallel As GroupBox
    Friend WithEvents NumericUpDown1 As NumericUpDown
End Class
End Namespace
