Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIEC60502_2_SelectCable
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIEC60502_2_SelectCable))
        Me.GridCables = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupPoles = New System.Windows.Forms.GroupBox()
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
        Me.cbAirSingleCoreCableFormation = New System.Windows.Forms.ComboBox()
        Me.cbSoilSingleCoreCableFormation = New System.Windows.Forms.ComboBox()
        Me.Text1 = New System.Windows.Forms.NumericUpDown()
        Me.lblNumberOfCables1 = New System.Windows.Forms.Label()
        Me.CbInstallationMethod = New System.Windows.Forms.ComboBox()
        Me.PictureInstallationMethod = New System.Windows.Forms.PictureBox()
        Me.GroupInstallationMethod_E_F = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.lblAmbientTemperature2 = New System.Windows.Forms.Label()
        Me.cbAirTemperature = New System.Windows.Forms.ComboBox()
        Me.LabelFactorTheta = New System.Windows.Forms.Label()
        Me.lblNumberOfCableTrays = New System.Windows.Forms.Label()
        Me.cbAirClearance = New System.Windows.Forms.ComboBox()
        Me.cbCableTraysSystem = New System.Windows.Forms.ComboBox()
        Me.PictureCableTrays = New System.Windows.Forms.PictureBox()
        Me.LabelAirFactorH = New System.Windows.Forms.Label()
        Me.GroupInstallationMethod_D = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCableToCableClearance = New System.Windows.Forms.Label()
        Me.cbGroundSpacingBetween = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblDepthOfLaying = New System.Windows.Forms.Label()
        Me.cbDepthOfLaying = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSoilThermalResistance = New System.Windows.Forms.Label()
        Me.lblGroundTemperature = New System.Windows.Forms.Label()
        Me.cbSoilTemperature = New System.Windows.Forms.ComboBox()
        Me.LabelFactorThetaGround = New System.Windows.Forms.Label()
        Me.PictureGround = New System.Windows.Forms.PictureBox()
        Me.cbSoilThermalResistivity = New System.Windows.Forms.ComboBox()
        Me.LabelFactorH = New System.Windows.Forms.Label()
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPoles.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupCableSizing.SuspendLayout()
        Me.GroupCableType.SuspendLayout()
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod.SuspendLayout()
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureInstallationMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod_E_F.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureCableTrays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupInstallationMethod_D.SuspendLayout()
        CType(Me.PictureGround, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridCables.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCables.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridCables.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCables.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCables.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCables.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridCables.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCables.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCables.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridCables.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCables.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridCables.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridCables.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCables.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridCables.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridCables.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCables.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridCables.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCables.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCables.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCables.Location = New System.Drawing.Point(7, 263)
        Me.GridCables.Name = "GridCables"
        Me.GridCables.Size = New System.Drawing.Size(305, 314)
        Me.GridCables.TabIndex = 3
        '
        'GroupPoles
        '
        Me.GroupPoles.Controls.Add(Me.optUnit_5poles)
        Me.GroupPoles.Controls.Add(Me.optUnit_4poles)
        Me.GroupPoles.Controls.Add(Me.OptUnit_3poles)
        Me.GroupPoles.Controls.Add(Me.OptUnit_2poles)
        Me.GroupPoles.Controls.Add(Me.OptUnit_1poles)
        Me.GroupPoles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupPoles.Location = New System.Drawing.Point(322, 5)
        Me.GroupPoles.Name = "GroupPoles"
        Me.GroupPoles.Size = New System.Drawing.Size(245, 42)
        Me.GroupPoles.TabIndex = 1
        Me.GroupPoles.TabStop = False
        Me.GroupPoles.Text = "Αριθμός πόλων"
        '
        'optUnit_5poles
        '
        Me.optUnit_5poles.ForeColor = System.Drawing.Color.Black
        Me.optUnit_5poles.Location = New System.Drawing.Point(198, 19)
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
        Me.optUnit_4poles.Location = New System.Drawing.Point(150, 19)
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
        Me.OptUnit_3poles.Location = New System.Drawing.Point(102, 19)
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
        Me.OptUnit_2poles.Location = New System.Drawing.Point(54, 19)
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
        Me.OptUnit_1poles.Location = New System.Drawing.Point(6, 19)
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
        Me.BtnOK.Location = New System.Drawing.Point(701, 620)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(98, 25)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(806, 621)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(99, 25)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Άκυρο"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.GroupCableSizing)
        Me.Panel1.Controls.Add(Me.GroupCableType)
        Me.Panel1.Controls.Add(Me.GridCables)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(315, 617)
        Me.Panel1.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(3, 587)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(305, 27)
        Me.Label7.TabIndex = 76
        Me.Label7.Tag = "Table=Cable Column=Iz_string Merge=Iz="
        Me.Label7.Text = "Iz="
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupCableSizing
        '
        Me.GroupCableSizing.Controls.Add(Me.RadioAutomatically)
        Me.GroupCableSizing.Controls.Add(Me.RadioFixedByUser)
        Me.GroupCableSizing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableSizing.Location = New System.Drawing.Point(7, 206)
        Me.GroupCableSizing.Name = "GroupCableSizing"
        Me.GroupCableSizing.Size = New System.Drawing.Size(301, 51)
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
        Me.RadioFixedByUser.Size = New System.Drawing.Size(164, 20)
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
        Me.PictureCableImage.Tag = "Table=Cable Column=Grouping.CableTypeImage"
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
        Me.LabelLibCable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLibCable.BackColor = System.Drawing.Color.Yellow
        Me.LabelLibCable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLibCable.ForeColor = System.Drawing.Color.Black
        Me.LabelLibCable.Location = New System.Drawing.Point(10, 620)
        Me.LabelLibCable.Name = "LabelLibCable"
        Me.LabelLibCable.Size = New System.Drawing.Size(685, 25)
        Me.LabelLibCable.TabIndex = 18
        Me.LabelLibCable.Tag = "Table=Cable column=form"
        Me.LabelLibCable.Text = "Yellow backcolor for manually selected cable"
        Me.LabelLibCable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupInstallationMethod
        '
        Me.GroupInstallationMethod.Controls.Add(Me.cbAirSingleCoreCableFormation)
        Me.GroupInstallationMethod.Controls.Add(Me.cbSoilSingleCoreCableFormation)
        Me.GroupInstallationMethod.Controls.Add(Me.Text1)
        Me.GroupInstallationMethod.Controls.Add(Me.lblNumberOfCables1)
        Me.GroupInstallationMethod.Controls.Add(Me.CbInstallationMethod)
        Me.GroupInstallationMethod.Controls.Add(Me.PictureInstallationMethod)
        Me.GroupInstallationMethod.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod.Location = New System.Drawing.Point(322, 54)
        Me.GroupInstallationMethod.Name = "GroupInstallationMethod"
        Me.GroupInstallationMethod.Size = New System.Drawing.Size(580, 264)
        Me.GroupInstallationMethod.TabIndex = 21
        Me.GroupInstallationMethod.TabStop = False
        Me.GroupInstallationMethod.Text = "Μέθοδος εγκατάστασης"
        '
        'cbAirSingleCoreCableFormation
        '
        Me.cbAirSingleCoreCableFormation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAirSingleCoreCableFormation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirSingleCoreCableFormation.FormattingEnabled = True
        Me.cbAirSingleCoreCableFormation.Location = New System.Drawing.Point(443, 19)
        Me.cbAirSingleCoreCableFormation.Name = "cbAirSingleCoreCableFormation"
        Me.cbAirSingleCoreCableFormation.Size = New System.Drawing.Size(130, 20)
        Me.cbAirSingleCoreCableFormation.TabIndex = 49
        Me.cbAirSingleCoreCableFormation.Tag = "Table=Cable Column=Grouping.AirSingleCoreCableFormation"
        '
        'cbSoilSingleCoreCableFormation
        '
        Me.cbSoilSingleCoreCableFormation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSoilSingleCoreCableFormation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSoilSingleCoreCableFormation.FormattingEnabled = True
        Me.cbSoilSingleCoreCableFormation.Location = New System.Drawing.Point(443, 19)
        Me.cbSoilSingleCoreCableFormation.Name = "cbSoilSingleCoreCableFormation"
        Me.cbSoilSingleCoreCableFormation.Size = New System.Drawing.Size(130, 20)
        Me.cbSoilSingleCoreCableFormation.TabIndex = 48
        Me.cbSoilSingleCoreCableFormation.Tag = "Table=Cable Column=Grouping.SoilSingleCoreCableFormation"
        '
        'Text1
        '
        Me.Text1.DecimalPlaces = 2
        Me.Text1.Location = New System.Drawing.Point(443, 239)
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
        Me.lblNumberOfCables1.Location = New System.Drawing.Point(78, 242)
        Me.lblNumberOfCables1.Name = "lblNumberOfCables1"
        Me.lblNumberOfCables1.Size = New System.Drawing.Size(359, 16)
        Me.lblNumberOfCables1.TabIndex = 46
        Me.lblNumberOfCables1.Text = "Αριθμός κυκλωμάτων ή πολυ-πολικών καλωδίων"
        Me.lblNumberOfCables1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CbInstallationMethod
        '
        Me.CbInstallationMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbInstallationMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbInstallationMethod.FormattingEnabled = True
        Me.CbInstallationMethod.Location = New System.Drawing.Point(10, 19)
        Me.CbInstallationMethod.Name = "CbInstallationMethod"
        Me.CbInstallationMethod.Size = New System.Drawing.Size(427, 20)
        Me.CbInstallationMethod.TabIndex = 11
        Me.CbInstallationMethod.Tag = "Table=Cable Column=Grouping.InstallationMethod"
        '
        'PictureInstallationMethod
        '
        Me.PictureInstallationMethod.Location = New System.Drawing.Point(9, 47)
        Me.PictureInstallationMethod.Name = "PictureInstallationMethod"
        Me.PictureInstallationMethod.Size = New System.Drawing.Size(561, 185)
        Me.PictureInstallationMethod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureInstallationMethod.TabIndex = 8
        Me.PictureInstallationMethod.TabStop = False
        Me.PictureInstallationMethod.Tag = "Table=Cable Column=Grouping.InstallationMethodImage"
        '
        'GroupInstallationMethod_E_F
        '
        Me.GroupInstallationMethod_E_F.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.Label9)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.Label8)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.NumericUpDown2)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.lblAmbientTemperature2)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbAirTemperature)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.LabelFactorTheta)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.lblNumberOfCableTrays)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbAirClearance)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.cbCableTraysSystem)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.PictureCableTrays)
        Me.GroupInstallationMethod_E_F.Controls.Add(Me.LabelAirFactorH)
        Me.GroupInstallationMethod_E_F.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethod_E_F.Location = New System.Drawing.Point(322, 324)
        Me.GroupInstallationMethod_E_F.Name = "GroupInstallationMethod_E_F"
        Me.GroupInstallationMethod_E_F.Size = New System.Drawing.Size(580, 290)
        Me.GroupInstallationMethod_E_F.TabIndex = 23
        Me.GroupInstallationMethod_E_F.TabStop = False
        Me.GroupInstallationMethod_E_F.Text = "Συντελεστές διόρθωσης για καλώδια σε σχάρες "
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(395, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 20)
        Me.Label9.TabIndex = 45
        Me.Label9.Tag = "Table=Cable Column=Grouping.TableFactorH"
        Me.Label9.Text = "Table .."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(395, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(87, 20)
        Me.Label8.TabIndex = 44
        Me.Label8.Tag = "Table=Cable Column=Grouping.TableFactorThita"
        Me.Label8.Text = "Table .."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(317, 45)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(71, 20)
        Me.NumericUpDown2.TabIndex = 43
        Me.NumericUpDown2.Tag = "Table=Cable Column=Grouping.NumberOfCableTrays"
        '
        'lblAmbientTemperature2
        '
        Me.lblAmbientTemperature2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmbientTemperature2.Location = New System.Drawing.Point(64, 21)
        Me.lblAmbientTemperature2.Name = "lblAmbientTemperature2"
        Me.lblAmbientTemperature2.Size = New System.Drawing.Size(245, 16)
        Me.lblAmbientTemperature2.TabIndex = 32
        Me.lblAmbientTemperature2.Text = "Θερμοκρασία περιβάλλοντος"
        Me.lblAmbientTemperature2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbAirTemperature
        '
        Me.cbAirTemperature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirTemperature.FormattingEnabled = True
        Me.cbAirTemperature.Location = New System.Drawing.Point(317, 18)
        Me.cbAirTemperature.Name = "cbAirTemperature"
        Me.cbAirTemperature.Size = New System.Drawing.Size(69, 20)
        Me.cbAirTemperature.TabIndex = 31
        Me.cbAirTemperature.Tag = "Table=Cable Column=Grouping.AirTemperatureIndex"
        '
        'LabelFactorTheta
        '
        Me.LabelFactorTheta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorTheta.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorTheta.Location = New System.Drawing.Point(488, 18)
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
        Me.lblNumberOfCableTrays.Location = New System.Drawing.Point(199, 50)
        Me.lblNumberOfCableTrays.Name = "lblNumberOfCableTrays"
        Me.lblNumberOfCableTrays.Size = New System.Drawing.Size(109, 17)
        Me.lblNumberOfCableTrays.TabIndex = 29
        Me.lblNumberOfCableTrays.Text = "Αριθμός σχαρών"
        Me.lblNumberOfCableTrays.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'cbCableTraysSystem
        '
        Me.cbCableTraysSystem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbCableTraysSystem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCableTraysSystem.FormattingEnabled = True
        Me.cbCableTraysSystem.Location = New System.Drawing.Point(8, 75)
        Me.cbCableTraysSystem.Name = "cbCableTraysSystem"
        Me.cbCableTraysSystem.Size = New System.Drawing.Size(324, 20)
        Me.cbCableTraysSystem.TabIndex = 26
        Me.cbCableTraysSystem.Tag = "Table=Cable Column=Grouping.CableTraysSystem"
        '
        'PictureCableTrays
        '
        Me.PictureCableTrays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureCableTrays.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureCableTrays.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.PictureCableTrays.Location = New System.Drawing.Point(10, 103)
        Me.PictureCableTrays.Name = "PictureCableTrays"
        Me.PictureCableTrays.Size = New System.Drawing.Size(555, 184)
        Me.PictureCableTrays.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureCableTrays.TabIndex = 24
        Me.PictureCableTrays.TabStop = False
        Me.PictureCableTrays.Tag = "Table=Cable Column=Grouping.GetImageForInstallationMethod_E"
        '
        'LabelAirFactorH
        '
        Me.LabelAirFactorH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAirFactorH.ForeColor = System.Drawing.Color.Black
        Me.LabelAirFactorH.Location = New System.Drawing.Point(488, 48)
        Me.LabelAirFactorH.Name = "LabelAirFactorH"
        Me.LabelAirFactorH.Size = New System.Drawing.Size(87, 20)
        Me.LabelAirFactorH.TabIndex = 22
        Me.LabelAirFactorH.Tag = "Table=Cable Column=Grouping.fH  Merge=k2=@"
        Me.LabelAirFactorH.Text = "k2="
        Me.LabelAirFactorH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupInstallationMethod_D
        '
        Me.GroupInstallationMethod_D.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label6)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label5)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label3)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label1)
        Me.GroupInstallationMethod_D.Controls.Add(Me.lblCableToCableClearance)
        Me.GroupInstallationMethod_D.Controls.Add(Me.cbGroundSpacingBetween)
        Me.GroupInstallationMethod_D.Controls.Add(Me.Label4)
        Me.GroupInstallationMethod_D.Controls.Add(Me.lblDepthOfLaying)
        Me.GroupInstallationMethod_D.Controls.Add(Me.cbDepthOfLaying)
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
        Me.GroupInstallationMethod_D.Size = New System.Drawing.Size(580, 290)
        Me.GroupInstallationMethod_D.TabIndex = 24
        Me.GroupInstallationMethod_D.TabStop = False
        Me.GroupInstallationMethod_D.Text = "Συντελεστές διόρθωσης για καλώδια θαμένα στο έδαφος"
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(392, 106)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 20)
        Me.Label6.TabIndex = 44
        Me.Label6.Tag = "Table=Cable Column=Grouping.TableFactorD"
        Me.Label6.Text = "Table .."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(392, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 20)
        Me.Label5.TabIndex = 43
        Me.Label5.Tag = "Table=Cable Column=Grouping.TableFactorG"
        Me.Label5.Text = "Table .."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(392, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 20)
        Me.Label3.TabIndex = 42
        Me.Label3.Tag = "Table=Cable Column=Grouping.TableFactorH"
        Me.Label3.Text = "Table .."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(391, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 20)
        Me.Label1.TabIndex = 41
        Me.Label1.Tag = "Table=Cable Column=Grouping.TableFactorThita"
        Me.Label1.Text = "c"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCableToCableClearance
        '
        Me.lblCableToCableClearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCableToCableClearance.Location = New System.Drawing.Point(12, 53)
        Me.lblCableToCableClearance.Name = "lblCableToCableClearance"
        Me.lblCableToCableClearance.Size = New System.Drawing.Size(262, 16)
        Me.lblCableToCableClearance.TabIndex = 40
        Me.lblCableToCableClearance.Text = "Καθαρή απόσταση μεταξύ καλωδίων"
        Me.lblCableToCableClearance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbGroundSpacingBetween
        '
        Me.cbGroundSpacingBetween.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbGroundSpacingBetween.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGroundSpacingBetween.FormattingEnabled = True
        Me.cbGroundSpacingBetween.Location = New System.Drawing.Point(279, 50)
        Me.cbGroundSpacingBetween.Name = "cbGroundSpacingBetween"
        Me.cbGroundSpacingBetween.Size = New System.Drawing.Size(107, 20)
        Me.cbGroundSpacingBetween.TabIndex = 39
        Me.cbGroundSpacingBetween.Tag = "Table=Cable Column=Grouping.SoilSpacingBetween"
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(484, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 20)
        Me.Label4.TabIndex = 38
        Me.Label4.Tag = "Table=Cable Column=Grouping.fd Merge=k4=@"
        Me.Label4.Text = "k4="
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDepthOfLaying
        '
        Me.lblDepthOfLaying.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDepthOfLaying.Location = New System.Drawing.Point(12, 106)
        Me.lblDepthOfLaying.Name = "lblDepthOfLaying"
        Me.lblDepthOfLaying.Size = New System.Drawing.Size(262, 16)
        Me.lblDepthOfLaying.TabIndex = 37
        Me.lblDepthOfLaying.Text = "Βάθος εγκατάστασης"
        Me.lblDepthOfLaying.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbDepthOfLaying
        '
        Me.cbDepthOfLaying.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDepthOfLaying.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDepthOfLaying.FormattingEnabled = True
        Me.cbDepthOfLaying.Location = New System.Drawing.Point(279, 103)
        Me.cbDepthOfLaying.Name = "cbDepthOfLaying"
        Me.cbDepthOfLaying.Size = New System.Drawing.Size(106, 20)
        Me.cbDepthOfLaying.TabIndex = 36
        Me.cbDepthOfLaying.Tag = "Table=Cable Column=Grouping.DepthOfLaying"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(484, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 20)
        Me.Label2.TabIndex = 33
        Me.Label2.Tag = "Table=Cable Column=Grouping.fg Merge=k3=@"
        Me.Label2.Text = "k3="
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoilThermalResistance
        '
        Me.lblSoilThermalResistance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSoilThermalResistance.Location = New System.Drawing.Point(12, 79)
        Me.lblSoilThermalResistance.Name = "lblSoilThermalResistance"
        Me.lblSoilThermalResistance.Size = New System.Drawing.Size(262, 16)
        Me.lblSoilThermalResistance.TabIndex = 28
        Me.lblSoilThermalResistance.Text = "Θερμική αντίσταση χώματος"
        Me.lblSoilThermalResistance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGroundTemperature
        '
        Me.lblGroundTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroundTemperature.Location = New System.Drawing.Point(12, 25)
        Me.lblGroundTemperature.Name = "lblGroundTemperature"
        Me.lblGroundTemperature.Size = New System.Drawing.Size(262, 16)
        Me.lblGroundTemperature.TabIndex = 27
        Me.lblGroundTemperature.Text = "Θερμοκρασία εδάφους"
        Me.lblGroundTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSoilTemperature
        '
        Me.cbSoilTemperature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSoilTemperature.FormattingEnabled = True
        Me.cbSoilTemperature.Location = New System.Drawing.Point(279, 23)
        Me.cbSoilTemperature.Name = "cbSoilTemperature"
        Me.cbSoilTemperature.Size = New System.Drawing.Size(106, 20)
        Me.cbSoilTemperature.TabIndex = 26
        Me.cbSoilTemperature.Tag = "Table=Cable Column=Grouping.SoilTemperatureIndex"
        '
        'LabelFactorThetaGround
        '
        Me.LabelFactorThetaGround.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorThetaGround.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorThetaGround.Location = New System.Drawing.Point(484, 23)
        Me.LabelFactorThetaGround.Name = "LabelFactorThetaGround"
        Me.LabelFactorThetaGround.Size = New System.Drawing.Size(87, 20)
        Me.LabelFactorThetaGround.TabIndex = 25
        Me.LabelFactorThetaGround.Tag = "Table=Cable Column=Grouping.ftheta  Merge=k1=@"
        Me.LabelFactorThetaGround.Text = "k1="
        Me.LabelFactorThetaGround.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureGround
        '
        Me.PictureGround.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureGround.Location = New System.Drawing.Point(12, 129)
        Me.PictureGround.Name = "PictureGround"
        Me.PictureGround.Size = New System.Drawing.Size(558, 151)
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
        Me.cbSoilThermalResistivity.Location = New System.Drawing.Point(279, 76)
        Me.cbSoilThermalResistivity.Name = "cbSoilThermalResistivity"
        Me.cbSoilThermalResistivity.Size = New System.Drawing.Size(106, 20)
        Me.cbSoilThermalResistivity.TabIndex = 23
        Me.cbSoilThermalResistivity.Tag = "Table=Cable Column=Grouping.SoilThermalResistivity"
        '
        'LabelFactorH
        '
        Me.LabelFactorH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFactorH.ForeColor = System.Drawing.Color.Black
        Me.LabelFactorH.Location = New System.Drawing.Point(484, 50)
        Me.LabelFactorH.Name = "LabelFactorH"
        Me.LabelFactorH.Size = New System.Drawing.Size(87, 20)
        Me.LabelFactorH.TabIndex = 22
        Me.LabelFactorH.Tag = "Table=Cable Column=Grouping.fH Merge=k2=@"
        Me.LabelFactorH.Text = "k2="
        Me.LabelFactorH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmIEC60502_2_SelectCable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(911, 650)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupInstallationMethod)
        Me.Controls.Add(Me.LabelLibCable)
        Me.Controls.Add(Me.GroupPoles)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupInstallationMethod_E_F)
        Me.Controls.Add(Me.GroupInstallationMethod_D)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmIEC60502_2_SelectCable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmIEC60502_2_SelectCable"
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPoles.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupCableSizing.ResumeLayout(False)
        Me.GroupCableType.ResumeLayout(False)
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod.ResumeLayout(False)
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureInstallationMethod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod_E_F.ResumeLayout(False)
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureCableTrays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupInstallationMethod_D.ResumeLayout(False)
        CType(Me.PictureGround, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents GroupInstallationMethod As System.Windows.Forms.GroupBox
    Friend WithEvents CbInstallationMethod As System.Windows.Forms.ComboBox
    Friend WithEvents PictureInstallationMethod As System.Windows.Forms.PictureBox
    Friend WithEvents GroupInstallationMethod_E_F As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAmbientTemperature2 As System.Windows.Forms.Label
    Friend WithEvents cbAirTemperature As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFactorTheta As System.Windows.Forms.Label
    Friend WithEvents lblNumberOfCableTrays As System.Windows.Forms.Label
    Friend WithEvents cbAirClearance As System.Windows.Forms.ComboBox
    Friend WithEvents PictureCableTrays As System.Windows.Forms.PictureBox
    Friend WithEvents LabelAirFactorH As System.Windows.Forms.Label
    Friend WithEvents GroupInstallationMethod_D As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSoilThermalResistance As System.Windows.Forms.Label
    Friend WithEvents lblGroundTemperature As System.Windows.Forms.Label
    Friend WithEvents cbSoilTemperature As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFactorThetaGround As System.Windows.Forms.Label
    Friend WithEvents PictureGround As System.Windows.Forms.PictureBox
    Friend WithEvents cbSoilThermalResistivity As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFactorH As System.Windows.Forms.Label
    Friend WithEvents cbCableTraysSystem As System.Windows.Forms.ComboBox
    Friend WithEvents GroupCableType As System.Windows.Forms.GroupBox
    Friend WithEvents PictureCableImage As System.Windows.Forms.PictureBox
    Friend WithEvents CbCableTypes As System.Windows.Forms.ComboBox
    Friend WithEvents GroupCableSizing As System.Windows.Forms.GroupBox
    Friend WithEvents RadioAutomatically As System.Windows.Forms.RadioButton
    Friend WithEvents RadioFixedByUser As System.Windows.Forms.RadioButton
    Friend WithEvents Text1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNumberOfCables1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ButtonLib As System.Windows.Forms.Button
    Friend WithEvents lblDepthOfLaying As System.Windows.Forms.Label
    Friend WithEvents cbDepthOfLaying As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbSoilSingleCoreCableFormation As System.Windows.Forms.ComboBox
    Friend WithEvents cbAirSingleCoreCableFormation As System.Windows.Forms.ComboBox
    Friend WithEvents lblCableToCableClearance As System.Windows.Forms.Label
    Friend WithEvents cbGroundSpacingBetween As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
End Namespace
