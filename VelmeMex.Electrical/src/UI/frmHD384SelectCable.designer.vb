Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHD384SelectCable
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHD384SelectCable))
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
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupCableType = New System.Windows.Forms.GroupBox()
        Me.ButtonLib = New System.Windows.Forms.Button()
        Me.PictureCableImage = New System.Windows.Forms.PictureBox()
        Me.CbCableTypes = New System.Windows.Forms.ComboBox()
        Me.GroupCableNoOfParallel = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.GroupCableSizing = New System.Windows.Forms.GroupBox()
        Me.RadioAutomatically = New System.Windows.Forms.RadioButton()
        Me.RadioFixedByUser = New System.Windows.Forms.RadioButton()
        Me.LabelLibCable = New System.Windows.Forms.Label()
        Me.GroupInstallationMethod = New System.Windows.Forms.GroupBox()
        Me.Text1 = New System.Windows.Forms.NumericUpDown()
        Me.lblNumberOfCables1 = New System.Windows.Forms.Label()
        Me.cbInstallationMethod = New System.Windows.Forms.ComboBox()
        Me.PictureInstallationMethod = New System.Windows.Forms.PictureBox()
        Me.GroupInstallationMethod_A_B = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CbAirTemperatureSolarCable2 = New System.Windows.Forms.ComboBox()
        Me.lblAmbientTemperature2 = New System.Windows.Forms.Label()
        Me.LabelFactorH3 = New System.Windows.Forms.Label()
        Me.CbAirTemperature2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbAirArrangement = New System.Windows.Forms.ComboBox()
        Me.LabelCableSymbolLegend = New System.Windows.Forms.Label()
        Me.picCableLegend = New System.Windows.Forms.PictureBox()
        Me.PictureAirArrangment = New System.Windows.Forms.PictureBox()
        Me.GroupInstallationMethod_D = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlDuctToDuctClearance = New System.Windows.Forms.Panel()
        Me.lblDuctToDuctClearance = New System.Windows.Forms.Label()
        Me.cbDuctToDuctClearance = New System.Windows.Forms.ComboBox()
        Me.pnlCableToCableClearance = New System.Windows.Forms.Panel()
        Me.lblCableToCableClearance = New System.Windows.Forms.Label()
        Me.cbCableToCableClearance = New System.Windows.Forms.ComboBox()
        Me.LabelFactorH1 = New System.Windows.Forms.Label()
        Me.LabelFactorK = New System.Windows.Forms.Label()
        Me.CbSoilthermalResistivityIndex = New System.Windows.Forms.ComboBox()
        Me.LabelSoilThermalResistivity = New System.Windows.Forms.Label()
        Me.LabelFactorThetaGround = New System.Windows.Forms.Label()
        Me.CbSoilTemperature = New System.Windows.Forms.ComboBox()
        Me.LabelSoilTemperature = New System.Windows.Forms.Label()
        Me.PictureGround = New System.Windows.Forms.PictureBox()
        Me.GroupInstallationMethod_E_F = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CbAirTemperatureSolarCable1 = New System.Windows.Forms.ComboBox()
        Me.lblAmbientTemperature1 = New System.Windows.Forms.Label()
        Me.LabelFactorH2 = New System.Windows.Forms.Label()
        Me.CbAirTemperature1 = New System.Windows.Forms.ComboBox()
        Me.LabelFactorTheta = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.lblNumberOfCableTrays = New System.Windows.Forms.Label()
        Me.cbSingleCoreCableFormation = New System.Windows.Forms.ComboBox()
        Me.cbAirClearance = New System.Windows.Forms.ComboBox()
        Me.cbAirRackLayering = New System.Windows.Forms.ComboBox()
        Me.PictureCableTrays = New System.Windows.Forms.PictureBox()
        Me.GroupHarmonicCurrentEffect = New System.Windows.Forms.GroupBox()
        Me.LabelThirdHarmonicPercent = New System.Windows.Forms.Label()
        Me.BtnHarmonicCurrent = New System.Windows.Forms.Button()
        Me.CheckEffectOfHarmonicCurrent = New System.Windows.Forms.CheckBox()
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPoles.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupCableType.SuspendLayout()
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupCableNoOfParallel.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupCableSizing.SuspendLayout()
        Me.GroupInstallationMethod.SuspendLayout()
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureInstallationMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod_A_B.SuspendLayout()
        CType(Me.picCableLegend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureAirArrangment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod_D.SuspendLayout()
        Me.pnlDuctToDuctClearance.SuspendLayout()
        Me.pnlCableToCableClearance.SuspendLayout()
        CType(Me.PictureGround, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod_E_F.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureCableTrays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupHarmonicCurrentEffect.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridCables
        '
        Me.GridCables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCables.DisplayLayout.Appearance = Appearance10
        Me.GridCables.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance9.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.GroupByBox.Appearance = Appearance9
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance1
        Me.GridCables.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCables.DisplayLayout.GroupByBox.Hidden = True
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.PromptAppearance = Appearance2
        Me.GridCables.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCables.DisplayLayout.MaxRowScrollRegions = 1
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Appearance4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCables.DisplayLayout.Override.ActiveCellAppearance = Appearance4
        Appearance3.BackColor = System.Drawing.SystemColors.Highlight
        Appearance3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCables.DisplayLayout.Override.ActiveRowAppearance = Appearance3
        Me.GridCables.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCables.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCables.DisplayLayout.Override.CellAppearance = Appearance6
        Me.GridCables.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCables.DisplayLayout.Override.CellPadding = 0
        Appearance11.BackColor = System.Drawing.SystemColors.Control
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.GroupByRowAppearance = Appearance11
        Appearance5.TextHAlignAsString = "Left"
        Me.GridCables.DisplayLayout.Override.HeaderAppearance = Appearance5
        Me.GridCables.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCables.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Me.GridCables.DisplayLayout.Override.RowAppearance = Appearance8
        Me.GridCables.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCables.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridCables.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCables.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCables.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCables.Location = New System.Drawing.Point(5, 266)
        Me.GridCables.Name = "GridCables"
        Me.GridCables.Size = New System.Drawing.Size(306, 271)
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
        Me.GroupPoles.Size = New System.Drawing.Size(303, 107)
        Me.GroupPoles.TabIndex = 1
        Me.GroupPoles.TabStop = False
        Me.GroupPoles.Text = "Αριθμός πόλων"
        '
        'BtnSelectPE
        '
        Me.BtnSelectPE.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnSelectPE.Location = New System.Drawing.Point(224, 43)
        Me.BtnSelectPE.Name = "BtnSelectPE"
        Me.BtnSelectPE.Size = New System.Drawing.Size(73, 24)
        Me.BtnSelectPE.TabIndex = 50
        Me.BtnSelectPE.Text = "Επέλεξε PE"
        Me.BtnSelectPE.UseVisualStyleBackColor = True
        '
        'CheckSeparateNeutral
        '
        Me.CheckSeparateNeutral.ForeColor = System.Drawing.Color.Black
        Me.CheckSeparateNeutral.Location = New System.Drawing.Point(7, 72)
        Me.CheckSeparateNeutral.Name = "CheckSeparateNeutral"
        Me.CheckSeparateNeutral.Size = New System.Drawing.Size(231, 20)
        Me.CheckSeparateNeutral.TabIndex = 7
        Me.CheckSeparateNeutral.Tag = "Table=Cable Column=Grouping.NSeparateConductorCheck"
        Me.CheckSeparateNeutral.Text = "Ξεχωριστός αγωγός ουδετέρου"
        Me.CheckSeparateNeutral.UseVisualStyleBackColor = True
        '
        'CheckSeparateEarthing
        '
        Me.CheckSeparateEarthing.ForeColor = System.Drawing.Color.Black
        Me.CheckSeparateEarthing.Location = New System.Drawing.Point(7, 46)
        Me.CheckSeparateEarthing.Name = "CheckSeparateEarthing"
        Me.CheckSeparateEarthing.Size = New System.Drawing.Size(243, 20)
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
        Me.BtnOK.Location = New System.Drawing.Point(736, 575)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(98, 25)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(840, 575)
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
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.GroupCableType)
        Me.Panel1.Controls.Add(Me.GridCables)
        Me.Panel1.Controls.Add(Me.GroupCableNoOfParallel)
        Me.Panel1.Controls.Add(Me.GroupCableSizing)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(316, 573)
        Me.Panel1.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(3, 540)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(306, 25)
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
        Me.GroupCableType.Location = New System.Drawing.Point(5, 5)
        Me.GroupCableType.Name = "GroupCableType"
        Me.GroupCableType.Size = New System.Drawing.Size(306, 197)
        Me.GroupCableType.TabIndex = 47
        Me.GroupCableType.TabStop = False
        Me.GroupCableType.Text = "Τύπος καλωδιου"
        '
        'ButtonLib
        '
        Me.ButtonLib.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonLib.Location = New System.Drawing.Point(274, 19)
        Me.ButtonLib.Name = "ButtonLib"
        Me.ButtonLib.Size = New System.Drawing.Size(26, 22)
        Me.ButtonLib.TabIndex = 13
        Me.ButtonLib.Text = " "
        Me.ButtonLib.UseVisualStyleBackColor = True
        '
        'PictureCableImage
        '
        Me.PictureCableImage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureCableImage.Location = New System.Drawing.Point(6, 49)
        Me.PictureCableImage.Name = "PictureCableImage"
        Me.PictureCableImage.Size = New System.Drawing.Size(294, 142)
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
        Me.CbCableTypes.Location = New System.Drawing.Point(6, 20)
        Me.CbCableTypes.Name = "CbCableTypes"
        Me.CbCableTypes.Size = New System.Drawing.Size(262, 20)
        Me.CbCableTypes.TabIndex = 11
        Me.CbCableTypes.Tag = "Table=Cable Column=Grouping.CableType"
        '
        'GroupCableNoOfParallel
        '
        Me.GroupCableNoOfParallel.Controls.Add(Me.NumericUpDown1)
        Me.GroupCableNoOfParallel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableNoOfParallel.Location = New System.Drawing.Point(5, 209)
        Me.GroupCableNoOfParallel.Name = "GroupCableNoOfParallel"
        Me.GroupCableNoOfParallel.Size = New System.Drawing.Size(306, 51)
        Me.GroupCableNoOfParallel.TabIndex = 76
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
        'GroupCableSizing
        '
        Me.GroupCableSizing.Controls.Add(Me.RadioAutomatically)
        Me.GroupCableSizing.Controls.Add(Me.RadioFixedByUser)
        Me.GroupCableSizing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableSizing.Location = New System.Drawing.Point(5, 209)
        Me.GroupCableSizing.Name = "GroupCableSizing"
        Me.GroupCableSizing.Size = New System.Drawing.Size(306, 51)
        Me.GroupCableSizing.TabIndex = 75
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
        'LabelLibCable
        '
        Me.LabelLibCable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLibCable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLibCable.ForeColor = System.Drawing.Color.Black
        Me.LabelLibCable.Location = New System.Drawing.Point(3, 576)
        Me.LabelLibCable.Name = "LabelLibCable"
        Me.LabelLibCable.Size = New System.Drawing.Size(727, 25)
        Me.LabelLibCable.TabIndex = 18
        Me.LabelLibCable.Tag = "Table=Cable column=form"
        Me.LabelLibCable.Text = "Χειροκίνητα επιλεγμένο καλώδιο"
        Me.LabelLibCable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupInstallationMethod
        '
        Me.GroupInstallationMethod.Controls.Add(Me.Text1)
        Me.GroupInstallationMethod.Controls.Add(Me.lblNumberOfCables1)
        Me.GroupInstallationMethod.Controls.Add(Me.cbInstallationMethod)
        Me.GroupInstallationMethod.Controls.Add(Me.PictureInstallationMethod)
        Me.GroupInstallationMethod.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod.Location = New System.Drawing.Point(322, 124)
        Me.GroupInstallationMethod.Name = "GroupInstallationMethod"
        Me.GroupInstallationMethod.Size = New System.Drawing.Size(611, 180)
        Me.GroupInstallationMethod.TabIndex = 19
        Me.GroupInstallationMethod.TabStop = False
        Me.GroupInstallationMethod.Text = "Μέθοδος Εγκατάστασης"
        '
        'Text1
        '
        Me.Text1.DecimalPlaces = 2
        Me.Text1.Location = New System.Drawing.Point(509, 153)
        Me.Text1.Margin = New System.Windows.Forms.Padding(4)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(94, 20)
        Me.Text1.TabIndex = 47
        Me.Text1.Tag = "Table=Cable Column=Grouping.NumberOfCircuits"
        '
        'lblNumberOfCables1
        '
        Me.lblNumberOfCables1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCables1.Location = New System.Drawing.Point(183, 153)
        Me.lblNumberOfCables1.Name = "lblNumberOfCables1"
        Me.lblNumberOfCables1.Size = New System.Drawing.Size(320, 18)
        Me.lblNumberOfCables1.TabIndex = 46
        Me.lblNumberOfCables1.Text = "Αριθμός παραλλήλων καλωδίων/κυκλωμάτων"
        Me.lblNumberOfCables1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbInstallationMethod
        '
        Me.cbInstallationMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbInstallationMethod.FormattingEnabled = True
        Me.cbInstallationMethod.Location = New System.Drawing.Point(7, 20)
        Me.cbInstallationMethod.Name = "cbInstallationMethod"
        Me.cbInstallationMethod.Size = New System.Drawing.Size(596, 20)
        Me.cbInstallationMethod.TabIndex = 19
        Me.cbInstallationMethod.Tag = "Table=Cable Column=Grouping.InstallationMethod"
        '
        'PictureInstallationMethod
        '
        Me.PictureInstallationMethod.Location = New System.Drawing.Point(8, 48)
        Me.PictureInstallationMethod.Name = "PictureInstallationMethod"
        Me.PictureInstallationMethod.Size = New System.Drawing.Size(595, 98)
        Me.PictureInstallationMethod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureInstallationMethod.TabIndex = 8
        Me.PictureInstallationMethod.TabStop = False
        '
        'GroupInstallationMethod_A_B
        '
        Me.GroupInstallationMethod_A_B.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.Label2)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.Label8)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.CbAirTemperatureSolarCable2)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.lblAmbientTemperature2)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.LabelFactorH3)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.CbAirTemperature2)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.Label1)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.cbAirArrangement)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.LabelCableSymbolLegend)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.picCableLegend)
        Me.GroupInstallationMethod_A_B.Controls.Add(Me.PictureAirArrangment)
        Me.GroupInstallationMethod_A_B.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_A_B.Location = New System.Drawing.Point(324, 311)
        Me.GroupInstallationMethod_A_B.Name = "GroupInstallationMethod_A_B"
        Me.GroupInstallationMethod_A_B.Size = New System.Drawing.Size(602, 257)
        Me.GroupInstallationMethod_A_B.TabIndex = 21
        Me.GroupInstallationMethod_A_B.TabStop = False
        Me.GroupInstallationMethod_A_B.Text = "Συντελεστές διόρθωσης  για ομάδα καλωδίων στον αέρα"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(423, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 20)
        Me.Label2.TabIndex = 61
        Me.Label2.Tag = "Table=Cable Column=Grouping.TableFactorH"
        Me.Label2.Text = "Table .."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(423, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(87, 20)
        Me.Label8.TabIndex = 60
        Me.Label8.Tag = "Table=Cable Column=Grouping.TableFactorThita"
        Me.Label8.Text = "Table .."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CbAirTemperatureSolarCable2
        '
        Me.CbAirTemperatureSolarCable2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbAirTemperatureSolarCable2.FormattingEnabled = True
        Me.CbAirTemperatureSolarCable2.Location = New System.Drawing.Point(350, 17)
        Me.CbAirTemperatureSolarCable2.Name = "CbAirTemperatureSolarCable2"
        Me.CbAirTemperatureSolarCable2.Size = New System.Drawing.Size(67, 20)
        Me.CbAirTemperatureSolarCable2.TabIndex = 59
        Me.CbAirTemperatureSolarCable2.Tag = "Table=Cable Column=Grouping.AirTemperatureSolarCableIndex"
        '
        'lblAmbientTemperature2
        '
        Me.lblAmbientTemperature2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmbientTemperature2.Location = New System.Drawing.Point(17, 21)
        Me.lblAmbientTemperature2.Name = "lblAmbientTemperature2"
        Me.lblAmbientTemperature2.Size = New System.Drawing.Size(327, 16)
        Me.lblAmbientTemperature2.TabIndex = 58
        Me.lblAmbientTemperature2.Text = "Θερμοκρασία αέρα περιβάλλοντος"
        Me.lblAmbientTemperature2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelFactorH3
        '
        Me.LabelFactorH3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorH3.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorH3.Location = New System.Drawing.Point(516, 49)
        Me.LabelFactorH3.Name = "LabelFactorH3"
        Me.LabelFactorH3.Size = New System.Drawing.Size(87, 20)
        Me.LabelFactorH3.TabIndex = 56
        Me.LabelFactorH3.Tag = "Table=Cable Column=Grouping.fH Merge=fH=@"
        Me.LabelFactorH3.Text = "fH="
        Me.LabelFactorH3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CbAirTemperature2
        '
        Me.CbAirTemperature2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbAirTemperature2.FormattingEnabled = True
        Me.CbAirTemperature2.Location = New System.Drawing.Point(350, 18)
        Me.CbAirTemperature2.Name = "CbAirTemperature2"
        Me.CbAirTemperature2.Size = New System.Drawing.Size(67, 20)
        Me.CbAirTemperature2.TabIndex = 49
        Me.CbAirTemperature2.Tag = "Table=Cable Column=Grouping.AirTemperatureIndex"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(516, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 20)
        Me.Label1.TabIndex = 48
        Me.Label1.Tag = "Table=Cable Column=Grouping.ftheta Merge=fΘ=@"
        Me.Label1.Text = "fΘ="
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbAirArrangement
        '
        Me.cbAirArrangement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirArrangement.FormattingEnabled = True
        Me.cbAirArrangement.Location = New System.Drawing.Point(11, 48)
        Me.cbAirArrangement.Name = "cbAirArrangement"
        Me.cbAirArrangement.Size = New System.Drawing.Size(406, 20)
        Me.cbAirArrangement.TabIndex = 21
        Me.cbAirArrangement.Tag = "Table=Cable Column=Grouping.AirArrangement"
        '
        'LabelCableSymbolLegend
        '
        Me.LabelCableSymbolLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelCableSymbolLegend.AutoSize = True
        Me.LabelCableSymbolLegend.Location = New System.Drawing.Point(54, 232)
        Me.LabelCableSymbolLegend.Name = "LabelCableSymbolLegend"
        Me.LabelCableSymbolLegend.Size = New System.Drawing.Size(33, 12)
        Me.LabelCableSymbolLegend.TabIndex = 20
        Me.LabelCableSymbolLegend.Text = "Label1"
        '
        'picCableLegend
        '
        Me.picCableLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picCableLegend.Image = CType(resources.GetObject("picCableLegend.Image"), System.Drawing.Image)
        Me.picCableLegend.Location = New System.Drawing.Point(8, 226)
        Me.picCableLegend.Name = "picCableLegend"
        Me.picCableLegend.Size = New System.Drawing.Size(36, 25)
        Me.picCableLegend.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picCableLegend.TabIndex = 19
        Me.picCableLegend.TabStop = False
        '
        'PictureAirArrangment
        '
        Me.PictureAirArrangment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureAirArrangment.Location = New System.Drawing.Point(11, 80)
        Me.PictureAirArrangment.Name = "PictureAirArrangment"
        Me.PictureAirArrangment.Size = New System.Drawing.Size(590, 132)
        Me.PictureAirArrangment.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureAirArrangment.TabIndex = 4
        Me.PictureAirArrangment.TabStop = False
        '
        'GroupInstallationMethod_D
        '
        Me.GroupInstallationMethod_D.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label9)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label5)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label6)
        Me.GroupInstallationMethod_D.Controls.Add(Me.pnlDuctToDuctClearance)
        Me.GroupInstallationMethod_D.Controls.Add(Me.pnlCableToCableClearance)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelFactorH1)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelFactorK)
        Me.GroupInstallationMethod_D.Controls.Add(Me.CbSoilthermalResistivityIndex)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelSoilThermalResistivity)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelFactorThetaGround)
        Me.GroupInstallationMethod_D.Controls.Add(Me.CbSoilTemperature)
        Me.GroupInstallationMethod_D.Controls.Add(Me.LabelSoilTemperature)
        Me.GroupInstallationMethod_D.Controls.Add(Me.PictureGround)
        Me.GroupInstallationMethod_D.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_D.Location = New System.Drawing.Point(324, 311)
        Me.GroupInstallationMethod_D.Name = "GroupInstallationMethod_D"
        Me.GroupInstallationMethod_D.Size = New System.Drawing.Size(608, 257)
        Me.GroupInstallationMethod_D.TabIndex = 24
        Me.GroupInstallationMethod_D.TabStop = False
        Me.GroupInstallationMethod_D.Text = "Συντελεστές διόρθωσης για καλώδια θαμένα στο έδαφος"
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(423, 79)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 20)
        Me.Label9.TabIndex = 65
        Me.Label9.Tag = "Table=Cable Column=Grouping.TableFactorH"
        Me.Label9.Text = "Table .."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(423, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 20)
        Me.Label5.TabIndex = 64
        Me.Label5.Tag = "Table=Cable Column=Grouping.TableFactorG"
        Me.Label5.Text = "Table .."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(423, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 20)
        Me.Label6.TabIndex = 63
        Me.Label6.Tag = "Table=Cable Column=Grouping.TableFactorThita"
        Me.Label6.Text = "Table .."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlDuctToDuctClearance
        '
        Me.pnlDuctToDuctClearance.Controls.Add(Me.lblDuctToDuctClearance)
        Me.pnlDuctToDuctClearance.Controls.Add(Me.cbDuctToDuctClearance)
        Me.pnlDuctToDuctClearance.Location = New System.Drawing.Point(7, 77)
        Me.pnlDuctToDuctClearance.Name = "pnlDuctToDuctClearance"
        Me.pnlDuctToDuctClearance.Size = New System.Drawing.Size(409, 26)
        Me.pnlDuctToDuctClearance.TabIndex = 57
        '
        'lblDuctToDuctClearance
        '
        Me.lblDuctToDuctClearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDuctToDuctClearance.Location = New System.Drawing.Point(51, 5)
        Me.lblDuctToDuctClearance.Name = "lblDuctToDuctClearance"
        Me.lblDuctToDuctClearance.Size = New System.Drawing.Size(258, 16)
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
        Me.cbDuctToDuctClearance.Location = New System.Drawing.Point(319, 2)
        Me.cbDuctToDuctClearance.Name = "cbDuctToDuctClearance"
        Me.cbDuctToDuctClearance.Size = New System.Drawing.Size(90, 20)
        Me.cbDuctToDuctClearance.TabIndex = 33
        Me.cbDuctToDuctClearance.Tag = "Table=Cable Column=Grouping.SoilConduitCableClearance"
        '
        'pnlCableToCableClearance
        '
        Me.pnlCableToCableClearance.Controls.Add(Me.lblCableToCableClearance)
        Me.pnlCableToCableClearance.Controls.Add(Me.cbCableToCableClearance)
        Me.pnlCableToCableClearance.Location = New System.Drawing.Point(10, 77)
        Me.pnlCableToCableClearance.Name = "pnlCableToCableClearance"
        Me.pnlCableToCableClearance.Size = New System.Drawing.Size(406, 26)
        Me.pnlCableToCableClearance.TabIndex = 56
        '
        'lblCableToCableClearance
        '
        Me.lblCableToCableClearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCableToCableClearance.Location = New System.Drawing.Point(20, 7)
        Me.lblCableToCableClearance.Name = "lblCableToCableClearance"
        Me.lblCableToCableClearance.Size = New System.Drawing.Size(292, 16)
        Me.lblCableToCableClearance.TabIndex = 33
        Me.lblCableToCableClearance.Text = "Καθαρή απόσταση μεταξύ καλωδίων"
        Me.lblCableToCableClearance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbCableToCableClearance
        '
        Me.cbCableToCableClearance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbCableToCableClearance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCableToCableClearance.FormattingEnabled = True
        Me.cbCableToCableClearance.Location = New System.Drawing.Point(323, 2)
        Me.cbCableToCableClearance.Name = "cbCableToCableClearance"
        Me.cbCableToCableClearance.Size = New System.Drawing.Size(80, 20)
        Me.cbCableToCableClearance.TabIndex = 32
        Me.cbCableToCableClearance.Tag = "Table=Cable Column=Grouping.SoilPlainCableClearance"
        '
        'LabelFactorH1
        '
        Me.LabelFactorH1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorH1.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorH1.Location = New System.Drawing.Point(516, 79)
        Me.LabelFactorH1.Name = "LabelFactorH1"
        Me.LabelFactorH1.Size = New System.Drawing.Size(87, 20)
        Me.LabelFactorH1.TabIndex = 55
        Me.LabelFactorH1.Tag = "Table=Cable Column=Grouping.fH Merge=fH=@"
        Me.LabelFactorH1.Text = "fH="
        Me.LabelFactorH1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelFactorK
        '
        Me.LabelFactorK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorK.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorK.Location = New System.Drawing.Point(516, 48)
        Me.LabelFactorK.Name = "LabelFactorK"
        Me.LabelFactorK.Size = New System.Drawing.Size(87, 20)
        Me.LabelFactorK.TabIndex = 20
        Me.LabelFactorK.Tag = "Table=Cable Column=Grouping.fg  Merge=fΚ=@"
        Me.LabelFactorK.Text = "fg="
        Me.LabelFactorK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CbSoilthermalResistivityIndex
        '
        Me.CbSoilthermalResistivityIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSoilthermalResistivityIndex.FormattingEnabled = True
        Me.CbSoilthermalResistivityIndex.Location = New System.Drawing.Point(342, 48)
        Me.CbSoilthermalResistivityIndex.Name = "CbSoilthermalResistivityIndex"
        Me.CbSoilthermalResistivityIndex.Size = New System.Drawing.Size(75, 20)
        Me.CbSoilthermalResistivityIndex.TabIndex = 48
        Me.CbSoilthermalResistivityIndex.Tag = "Table=Cable Column=Grouping.SoilthermalResistivityIndex"
        '
        'LabelSoilThermalResistivity
        '
        Me.LabelSoilThermalResistivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelSoilThermalResistivity.Location = New System.Drawing.Point(6, 49)
        Me.LabelSoilThermalResistivity.Name = "LabelSoilThermalResistivity"
        Me.LabelSoilThermalResistivity.Size = New System.Drawing.Size(330, 18)
        Me.LabelSoilThermalResistivity.TabIndex = 47
        Me.LabelSoilThermalResistivity.Text = "Θερμική αντίσταση εδάφους"
        Me.LabelSoilThermalResistivity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelFactorThetaGround
        '
        Me.LabelFactorThetaGround.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorThetaGround.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorThetaGround.Location = New System.Drawing.Point(516, 18)
        Me.LabelFactorThetaGround.Name = "LabelFactorThetaGround"
        Me.LabelFactorThetaGround.Size = New System.Drawing.Size(87, 20)
        Me.LabelFactorThetaGround.TabIndex = 19
        Me.LabelFactorThetaGround.Tag = "Table=Cable Column=Grouping.ftheta  Merge=fΘ=@"
        Me.LabelFactorThetaGround.Text = "fθ="
        Me.LabelFactorThetaGround.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CbSoilTemperature
        '
        Me.CbSoilTemperature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSoilTemperature.FormattingEnabled = True
        Me.CbSoilTemperature.Location = New System.Drawing.Point(342, 18)
        Me.CbSoilTemperature.Name = "CbSoilTemperature"
        Me.CbSoilTemperature.Size = New System.Drawing.Size(72, 20)
        Me.CbSoilTemperature.TabIndex = 20
        Me.CbSoilTemperature.Tag = "Table=Cable Column=Grouping.SoilTemperatureIndex"
        '
        'LabelSoilTemperature
        '
        Me.LabelSoilTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelSoilTemperature.Location = New System.Drawing.Point(6, 19)
        Me.LabelSoilTemperature.Name = "LabelSoilTemperature"
        Me.LabelSoilTemperature.Size = New System.Drawing.Size(330, 18)
        Me.LabelSoilTemperature.TabIndex = 46
        Me.LabelSoilTemperature.Text = "Θερμοκρασία εδάφους"
        Me.LabelSoilTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureGround
        '
        Me.PictureGround.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureGround.Location = New System.Drawing.Point(12, 112)
        Me.PictureGround.Name = "PictureGround"
        Me.PictureGround.Size = New System.Drawing.Size(591, 139)
        Me.PictureGround.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureGround.TabIndex = 54
        Me.PictureGround.TabStop = False
        '
        'GroupInstallationMethod_E_F
        '
        Me.GroupInstallationMethod_E_F.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.Label4)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.Label3)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.CbAirTemperatureSolarCable1)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.lblAmbientTemperature1)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.LabelFactorH2)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.CbAirTemperature1)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.LabelFactorTheta)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.NumericUpDown2)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.lblNumberOfCableTrays)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbSingleCoreCableFormation)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbAirClearance)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbAirRackLayering)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.PictureCableTrays)
        Me.GroupInstallationMethod_E_F.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_E_F.Location = New System.Drawing.Point(325, 311)
        Me.GroupInstallationMethod_E_F.Name = "GroupInstallationMethod_E_F"
        Me.GroupInstallationMethod_E_F.Size = New System.Drawing.Size(602, 257)
        Me.GroupInstallationMethod_E_F.TabIndex = 25
        Me.GroupInstallationMethod_E_F.TabStop = False
        Me.GroupInstallationMethod_E_F.Text = "Συντελεστές διόρθωσης για καλώδια σε σχάρες "
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(422, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 20)
        Me.Label4.TabIndex = 62
        Me.Label4.Tag = "Table=Cable Column=Grouping.TableFactorH"
        Me.Label4.Text = "Table .."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(422, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 20)
        Me.Label3.TabIndex = 61
        Me.Label3.Tag = "Table=Cable Column=Grouping.TableFactorThita"
        Me.Label3.Text = "Table .."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CbAirTemperatureSolarCable1
        '
        Me.CbAirTemperatureSolarCable1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbAirTemperatureSolarCable1.FormattingEnabled = True
        Me.CbAirTemperatureSolarCable1.Location = New System.Drawing.Point(336, 22)
        Me.CbAirTemperatureSolarCable1.Name = "CbAirTemperatureSolarCable1"
        Me.CbAirTemperatureSolarCable1.Size = New System.Drawing.Size(78, 20)
        Me.CbAirTemperatureSolarCable1.TabIndex = 60
        Me.CbAirTemperatureSolarCable1.Tag = "Table=Cable Column=Grouping.AirTemperatureSolarCableIndex"
        '
        'lblAmbientTemperature1
        '
        Me.lblAmbientTemperature1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmbientTemperature1.Location = New System.Drawing.Point(18, 24)
        Me.lblAmbientTemperature1.Name = "lblAmbientTemperature1"
        Me.lblAmbientTemperature1.Size = New System.Drawing.Size(313, 16)
        Me.lblAmbientTemperature1.TabIndex = 57
        Me.lblAmbientTemperature1.Text = "Θερμοκρασία αέρα περιβάλλοντος"
        Me.lblAmbientTemperature1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelFactorH2
        '
        Me.LabelFactorH2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorH2.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorH2.Location = New System.Drawing.Point(514, 49)
        Me.LabelFactorH2.Name = "LabelFactorH2"
        Me.LabelFactorH2.Size = New System.Drawing.Size(87, 20)
        Me.LabelFactorH2.TabIndex = 56
        Me.LabelFactorH2.Tag = "Table=Cable Column=Grouping.fH Merge=fH=@"
        Me.LabelFactorH2.Text = "fH="
        Me.LabelFactorH2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CbAirTemperature1
        '
        Me.CbAirTemperature1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbAirTemperature1.FormattingEnabled = True
        Me.CbAirTemperature1.Location = New System.Drawing.Point(336, 23)
        Me.CbAirTemperature1.Name = "CbAirTemperature1"
        Me.CbAirTemperature1.Size = New System.Drawing.Size(78, 20)
        Me.CbAirTemperature1.TabIndex = 47
        Me.CbAirTemperature1.Tag = "Table=Cable Column=Grouping.AirTemperatureIndex"
        '
        'LabelFactorTheta
        '
        Me.LabelFactorTheta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorTheta.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorTheta.Location = New System.Drawing.Point(514, 22)
        Me.LabelFactorTheta.Name = "LabelFactorTheta"
        Me.LabelFactorTheta.Size = New System.Drawing.Size(87, 20)
        Me.LabelFactorTheta.TabIndex = 46
        Me.LabelFactorTheta.Tag = "Table=Cable Column=Grouping.ftheta Merge=fΘ=@"
        Me.LabelFactorTheta.Text = "fΘ="
        Me.LabelFactorTheta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(201, 51)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(71, 20)
        Me.NumericUpDown2.TabIndex = 45
        Me.NumericUpDown2.Tag = "Table=Cable Column=Grouping.NumberOfCableTrays"
        '
        'lblNumberOfCableTrays
        '
        Me.lblNumberOfCableTrays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCableTrays.Location = New System.Drawing.Point(4, 54)
        Me.lblNumberOfCableTrays.Name = "lblNumberOfCableTrays"
        Me.lblNumberOfCableTrays.Size = New System.Drawing.Size(190, 17)
        Me.lblNumberOfCableTrays.TabIndex = 44
        Me.lblNumberOfCableTrays.Text = "Αριθμός σχαρών"
        Me.lblNumberOfCableTrays.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSingleCoreCableFormation
        '
        Me.cbSingleCoreCableFormation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSingleCoreCableFormation.FormattingEnabled = True
        Me.cbSingleCoreCableFormation.Location = New System.Drawing.Point(279, 51)
        Me.cbSingleCoreCableFormation.Name = "cbSingleCoreCableFormation"
        Me.cbSingleCoreCableFormation.Size = New System.Drawing.Size(134, 20)
        Me.cbSingleCoreCableFormation.TabIndex = 21
        Me.cbSingleCoreCableFormation.Tag = "Table=Cable Column=Grouping.AirSingleCoreCableArrangment"
        '
        'cbAirClearance
        '
        Me.cbAirClearance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirClearance.FormattingEnabled = True
        Me.cbAirClearance.Location = New System.Drawing.Point(367, 81)
        Me.cbAirClearance.Name = "cbAirClearance"
        Me.cbAirClearance.Size = New System.Drawing.Size(235, 20)
        Me.cbAirClearance.TabIndex = 20
        Me.cbAirClearance.Tag = "Table=Cable Column=Grouping.AirClearance"
        '
        'cbAirRackLayering
        '
        Me.cbAirRackLayering.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirRackLayering.FormattingEnabled = True
        Me.cbAirRackLayering.Location = New System.Drawing.Point(12, 82)
        Me.cbAirRackLayering.Name = "cbAirRackLayering"
        Me.cbAirRackLayering.Size = New System.Drawing.Size(348, 20)
        Me.cbAirRackLayering.TabIndex = 19
        Me.cbAirRackLayering.Tag = "Table=Cable Column=Grouping.AirRackLayering"
        '
        'PictureCableTrays
        '
        Me.PictureCableTrays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureCableTrays.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureCableTrays.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.PictureCableTrays.Location = New System.Drawing.Point(6, 107)
        Me.PictureCableTrays.Name = "PictureCableTrays"
        Me.PictureCableTrays.Size = New System.Drawing.Size(597, 146)
        Me.PictureCableTrays.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureCableTrays.TabIndex = 4
        Me.PictureCableTrays.TabStop = False
        '
        'GroupHarmonicCurrentEffect
        '
        Me.GroupHarmonicCurrentEffect.Controls.Add(Me.LabelThirdHarmonicPercent)
        Me.GroupHarmonicCurrentEffect.Controls.Add(Me.BtnHarmonicCurrent)
        Me.GroupHarmonicCurrentEffect.Controls.Add(Me.CheckEffectOfHarmonicCurrent)
        Me.GroupHarmonicCurrentEffect.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupHarmonicCurrentEffect.Location = New System.Drawing.Point(640, 5)
        Me.GroupHarmonicCurrentEffect.Name = "GroupHarmonicCurrentEffect"
        Me.GroupHarmonicCurrentEffect.Size = New System.Drawing.Size(270, 107)
        Me.GroupHarmonicCurrentEffect.TabIndex = 48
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
        'frmHD384SelectCable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(945, 610)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupHarmonicCurrentEffect)
        Me.Controls.Add(Me.GroupInstallationMethod)
        Me.Controls.Add(Me.LabelLibCable)
        Me.Controls.Add(Me.GroupPoles)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupInstallationMethod_D)
        Me.Controls.Add(Me.GroupInstallationMethod_A_B)
        Me.Controls.Add(Me.GroupInstallationMethod_E_F)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHD384SelectCable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmHD384SelectCable"
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPoles.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupCableType.ResumeLayout(False)
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupCableNoOfParallel.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupCableSizing.ResumeLayout(False)
        Me.GroupInstallationMethod.ResumeLayout(False)
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureInstallationMethod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod_A_B.ResumeLayout(False)
        Me.GroupInstallationMethod_A_B.PerformLayout()
        CType(Me.picCableLegend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureAirArrangment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod_D.ResumeLayout(False)
        Me.pnlDuctToDuctClearance.ResumeLayout(False)
        Me.pnlCableToCableClearance.ResumeLayout(False)
        CType(Me.PictureGround, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod_E_F.ResumeLayout(False)
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureCableTrays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupHarmonicCurrentEffect.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupPoles As System.Windows.Forms.GroupBox
    Friend WithEvents optUnit_5poles As System.Windows.Forms.RadioButton
    Friend WithEvents optUnit_4poles As System.Windows.Forms.RadioButton
    Friend WithEvents OptUnit_3poles As System.Windows.Forms.RadioButton
    Friend WithEvents OptUnit_2poles As System.Windows.Forms.RadioButton
    Friend WithEvents OptUnit_1poles As System.Windows.Forms.RadioButton
    Protected WithEvents GridCables As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelLibCable As System.Windows.Forms.Label
    Friend WithEvents CheckSeparateEarthing As System.Windows.Forms.CheckBox
    Friend WithEvents GroupCableType As System.Windows.Forms.GroupBox
    Friend WithEvents PictureCableImage As System.Windows.Forms.PictureBox
    Friend WithEvents CbCableTypes As System.Windows.Forms.ComboBox
    Friend WithEvents GroupCableSizing As System.Windows.Forms.GroupBox
    Friend WithEvents RadioAutomatically As System.Windows.Forms.RadioButton
    Friend WithEvents RadioFixedByUser As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupInstallationMethod As System.Windows.Forms.GroupBox
    Friend WithEvents Text1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNumberOfCables1 As System.Windows.Forms.Label
    Friend WithEvents cbInstallationMethod As System.Windows.Forms.ComboBox
    Friend WithEvents PictureInstallationMethod As System.Windows.Forms.PictureBox
    Friend WithEvents GroupInstallationMethod_A_B As System.Windows.Forms.GroupBox
    Friend WithEvents CbAirTemperature2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbAirArrangement As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCableSymbolLegend As System.Windows.Forms.Label
    Friend WithEvents picCableLegend As System.Windows.Forms.PictureBox
    Friend WithEvents PictureAirArrangment As System.Windows.Forms.PictureBox
    Friend WithEvents GroupInstallationMethod_D As System.Windows.Forms.GroupBox
    Friend WithEvents pnlDuctToDuctClearance As System.Windows.Forms.Panel
    Friend WithEvents lblDuctToDuctClearance As System.Windows.Forms.Label
    Friend WithEvents cbDuctToDuctClearance As System.Windows.Forms.ComboBox
    Friend WithEvents pnlCableToCableClearance As System.Windows.Forms.Panel
    Friend WithEvents lblCableToCableClearance As System.Windows.Forms.Label
    Friend WithEvents cbCableToCableClearance As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFactorH1 As System.Windows.Forms.Label
    Friend WithEvents PictureGround As System.Windows.Forms.PictureBox
    Friend WithEvents LabelFactorK As System.Windows.Forms.Label
    Friend WithEvents CbSoilthermalResistivityIndex As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSoilThermalResistivity As System.Windows.Forms.Label
    Friend WithEvents LabelFactorThetaGround As System.Windows.Forms.Label
    Friend WithEvents CbSoilTemperature As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSoilTemperature As System.Windows.Forms.Label
    Friend WithEvents LabelFactorH3 As System.Windows.Forms.Label
    Friend WithEvents lblAmbientTemperature2 As System.Windows.Forms.Label
    Friend WithEvents ButtonLib As System.Windows.Forms.Button
    Friend WithEvents CbAirTemperatureSolarCable2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupCableNoOfParallel As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupInstallationMethod_E_F As System.Windows.Forms.GroupBox
    Friend WithEvents CbAirTemperatureSolarCable1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblAmbientTemperature1 As System.Windows.Forms.Label
    Friend WithEvents LabelFactorH2 As System.Windows.Forms.Label
    Friend WithEvents CbAirTemperature1 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFactorTheta As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNumberOfCableTrays As System.Windows.Forms.Label
    Friend WithEvents cbSingleCoreCableFormation As System.Windows.Forms.ComboBox
    Friend WithEvents cbAirClearance As System.Windows.Forms.ComboBox
    Friend WithEvents cbAirRackLayering As System.Windows.Forms.ComboBox
    Friend WithEvents PictureCableTrays As System.Windows.Forms.PictureBox
    Friend WithEvents CheckSeparateNeutral As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnSelectPE As System.Windows.Forms.Button
    Friend WithEvents GroupHarmonicCurrentEffect As System.Windows.Forms.GroupBox
    Friend WithEvents LabelThirdHarmonicPercent As System.Windows.Forms.Label
    Friend WithEvents BtnHarmonicCurrent As System.Windows.Forms.Button
    Friend WithEvents CheckEffectOfHarmonicCurrent As System.Windows.Forms.CheckBox
End Class
End Namespace
