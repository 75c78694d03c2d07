Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWizardCreatePanel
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
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizardCreatePanel))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GridCircuits = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnNext = New System.Windows.Forms.Button()
        Me.BtnPrev = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupOutgoingCable = New System.Windows.Forms.GroupBox()
        Me.LabelFeederCableType = New System.Windows.Forms.Label()
        Me.BtnFeederSelect = New System.Windows.Forms.Button()
        Me.LabelFeederCableReferenceMethod = New System.Windows.Forms.Label()
        Me.PictureFeederinstallation = New System.Windows.Forms.PictureBox()
        Me.PictureFeederCableType = New System.Windows.Forms.PictureBox()
        Me.GroupIncomerCable = New System.Windows.Forms.GroupBox()
        Me.LabelIncomerCableReferenceMethod = New System.Windows.Forms.Label()
        Me.LabelIncomerCableType = New System.Windows.Forms.Label()
        Me.BtnIncomerSelect = New System.Windows.Forms.Button()
        Me.PictureIncomerInstallation = New System.Windows.Forms.PictureBox()
        Me.PictureIncomerCableType = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CheckAlarmSystem = New System.Windows.Forms.CheckBox()
        Me.CheckRefri = New System.Windows.Forms.CheckBox()
        Me.CheckEVCharger = New System.Windows.Forms.CheckBox()
        Me.CheckNightChargeSupport = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel0 = New System.Windows.Forms.Panel()
        Me.PictureBoxMaterial = New System.Windows.Forms.PictureBox()
        Me.GroupNumberOfPhases = New System.Windows.Forms.GroupBox()
        Me.OptUnit_ThreePhases = New System.Windows.Forms.RadioButton()
        Me.OptUnit_OnePhase = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Group3PhasePinakasNumberOfSubbusbars = New System.Windows.Forms.GroupBox()
        Me.Opt3Phase_ThreeSubbusbars = New System.Windows.Forms.RadioButton()
        Me.Opt3Phase_WithoutSubbusbar = New System.Windows.Forms.RadioButton()
        Me.Group1PhasePinakasNumberOfSubbusbars = New System.Windows.Forms.GroupBox()
        Me.Opt1Phase_TwoSubbusbars = New System.Windows.Forms.RadioButton()
        Me.Opt1Phase_WithoutSubbusbar = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        CType(Me.GridCircuits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.GroupOutgoingCable.SuspendLayout()
        CType(Me.PictureFeederinstallation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureFeederCableType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupIncomerCable.SuspendLayout()
        CType(Me.PictureIncomerInstallation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureIncomerCableType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel0.SuspendLayout()
        CType(Me.PictureBoxMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupNumberOfPhases.SuspendLayout()
        Me.Group3PhasePinakasNumberOfSubbusbars.SuspendLayout()
        Me.Group1PhasePinakasNumberOfSubbusbars.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.GridCircuits)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(915, 478)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Visible = False
        '
        'GridCircuits
        '
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Appearance30.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCircuits.DisplayLayout.Appearance = Appearance30
        Me.GridCircuits.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance31.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance31.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance31.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance31.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCircuits.DisplayLayout.GroupByBox.Appearance = Appearance31
        Appearance32.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCircuits.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance32
        Me.GridCircuits.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCircuits.DisplayLayout.GroupByBox.Hidden = True
        Appearance33.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance33.BackColor2 = System.Drawing.SystemColors.Control
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCircuits.DisplayLayout.GroupByBox.PromptAppearance = Appearance33
        Me.GridCircuits.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCircuits.DisplayLayout.MaxRowScrollRegions = 1
        Appearance34.BackColor = System.Drawing.SystemColors.Window
        Appearance34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCircuits.DisplayLayout.Override.ActiveCellAppearance = Appearance34
        Appearance35.BackColor = System.Drawing.SystemColors.Highlight
        Appearance35.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCircuits.DisplayLayout.Override.ActiveRowAppearance = Appearance35
        Me.GridCircuits.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCircuits.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance36.BackColor = System.Drawing.SystemColors.Window
        Me.GridCircuits.DisplayLayout.Override.CardAreaAppearance = Appearance36
        Appearance37.BorderColor = System.Drawing.Color.Silver
        Appearance37.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCircuits.DisplayLayout.Override.CellAppearance = Appearance37
        Me.GridCircuits.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCircuits.DisplayLayout.Override.CellPadding = 0
        Appearance38.BackColor = System.Drawing.SystemColors.Control
        Appearance38.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance38.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance38.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCircuits.DisplayLayout.Override.GroupByRowAppearance = Appearance38
        Appearance39.TextHAlignAsString = "Left"
        Me.GridCircuits.DisplayLayout.Override.HeaderAppearance = Appearance39
        Me.GridCircuits.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCircuits.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance42.BackColor = System.Drawing.SystemColors.Window
        Appearance42.BorderColor = System.Drawing.Color.Silver
        Me.GridCircuits.DisplayLayout.Override.RowAppearance = Appearance42
        Me.GridCircuits.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance40.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCircuits.DisplayLayout.Override.TemplateAddRowAppearance = Appearance40
        Me.GridCircuits.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCircuits.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCircuits.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCircuits.Dock = System.Windows.Forms.DockStyle.Top
        Me.GridCircuits.Location = New System.Drawing.Point(0, 0)
        Me.GridCircuits.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridCircuits.Name = "GridCircuits"
        Me.GridCircuits.Size = New System.Drawing.Size(915, 413)
        Me.GridCircuits.TabIndex = 45
        Me.GridCircuits.Text = "UltraGrid1"
        Me.GridCircuits.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(13, 416)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(895, 57)
        Me.Label1.TabIndex = 44
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Enabled = False
        Me.BtnOK.Location = New System.Drawing.Point(778, 521)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(135, 28)
        Me.BtnOK.TabIndex = 3
        Me.BtnOK.Text = "BtnOK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnNext
        '
        Me.BtnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNext.Location = New System.Drawing.Point(637, 521)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(135, 28)
        Me.BtnNext.TabIndex = 1
        Me.BtnNext.Text = "BtnNext"
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'BtnPrev
        '
        Me.BtnPrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnPrev.Enabled = False
        Me.BtnPrev.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.BtnPrev.Location = New System.Drawing.Point(495, 521)
        Me.BtnPrev.Name = "BtnPrev"
        Me.BtnPrev.Size = New System.Drawing.Size(135, 28)
        Me.BtnPrev.TabIndex = 2
        Me.BtnPrev.Text = "BtnPrev"
        Me.BtnPrev.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(353, 521)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(135, 28)
        Me.BtnCancel.TabIndex = 4
        Me.BtnCancel.Text = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.GroupOutgoingCable)
        Me.Panel2.Controls.Add(Me.GroupIncomerCable)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(915, 515)
        Me.Panel2.TabIndex = 44
        Me.Panel2.Visible = False
        '
        'GroupOutgoingCable
        '
        Me.GroupOutgoingCable.Controls.Add(Me.LabelFeederCableType)
        Me.GroupOutgoingCable.Controls.Add(Me.BtnFeederSelect)
        Me.GroupOutgoingCable.Controls.Add(Me.LabelFeederCableReferenceMethod)
        Me.GroupOutgoingCable.Controls.Add(Me.PictureFeederinstallation)
        Me.GroupOutgoingCable.Controls.Add(Me.PictureFeederCableType)
        Me.GroupOutgoingCable.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupOutgoingCable.Location = New System.Drawing.Point(14, 269)
        Me.GroupOutgoingCable.Name = "GroupOutgoingCable"
        Me.GroupOutgoingCable.Size = New System.Drawing.Size(863, 229)
        Me.GroupOutgoingCable.TabIndex = 5
        Me.GroupOutgoingCable.TabStop = False
        Me.GroupOutgoingCable.Text = "Καλώδιο κυκλωμάτων"
        '
        'LabelFeederCableType
        '
        Me.LabelFeederCableType.BackColor = System.Drawing.Color.Transparent
        Me.LabelFeederCableType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFeederCableType.ForeColor = System.Drawing.Color.Black
        Me.LabelFeederCableType.Location = New System.Drawing.Point(196, 15)
        Me.LabelFeederCableType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFeederCableType.Name = "LabelFeederCableType"
        Me.LabelFeederCableType.Size = New System.Drawing.Size(324, 28)
        Me.LabelFeederCableType.TabIndex = 77
        Me.LabelFeederCableType.Tag = ""
        Me.LabelFeederCableType.Text = "Cable type"
        Me.LabelFeederCableType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnFeederSelect
        '
        Me.BtnFeederSelect.ForeColor = System.Drawing.Color.Black
        Me.BtnFeederSelect.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnFeederSelect.Location = New System.Drawing.Point(13, 41)
        Me.BtnFeederSelect.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BtnFeederSelect.Name = "BtnFeederSelect"
        Me.BtnFeederSelect.Size = New System.Drawing.Size(160, 180)
        Me.BtnFeederSelect.TabIndex = 76
        Me.BtnFeederSelect.Text = "Τύπο καλωδίου και Μέθοδο εγκατάστασης "
        Me.BtnFeederSelect.UseVisualStyleBackColor = True
        '
        'LabelFeederCableReferenceMethod
        '
        Me.LabelFeederCableReferenceMethod.BackColor = System.Drawing.Color.Transparent
        Me.LabelFeederCableReferenceMethod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFeederCableReferenceMethod.ForeColor = System.Drawing.Color.Black
        Me.LabelFeederCableReferenceMethod.Location = New System.Drawing.Point(548, 10)
        Me.LabelFeederCableReferenceMethod.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFeederCableReferenceMethod.Name = "LabelFeederCableReferenceMethod"
        Me.LabelFeederCableReferenceMethod.Size = New System.Drawing.Size(304, 28)
        Me.LabelFeederCableReferenceMethod.TabIndex = 74
        Me.LabelFeederCableReferenceMethod.Tag = ""
        Me.LabelFeederCableReferenceMethod.Text = "Reference Method : ...."
        Me.LabelFeederCableReferenceMethod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureFeederinstallation
        '
        Me.PictureFeederinstallation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureFeederinstallation.Location = New System.Drawing.Point(537, 49)
        Me.PictureFeederinstallation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureFeederinstallation.Name = "PictureFeederinstallation"
        Me.PictureFeederinstallation.Size = New System.Drawing.Size(315, 172)
        Me.PictureFeederinstallation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureFeederinstallation.TabIndex = 73
        Me.PictureFeederinstallation.TabStop = False
        Me.PictureFeederinstallation.Tag = "table=circuits column=Cable.Grouping.InstallationTypeImage"
        '
        'PictureFeederCableType
        '
        Me.PictureFeederCableType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureFeederCableType.Location = New System.Drawing.Point(196, 48)
        Me.PictureFeederCableType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureFeederCableType.Name = "PictureFeederCableType"
        Me.PictureFeederCableType.Size = New System.Drawing.Size(324, 173)
        Me.PictureFeederCableType.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureFeederCableType.TabIndex = 72
        Me.PictureFeederCableType.TabStop = False
        Me.PictureFeederCableType.Tag = "table=circuits column=Cable.Grouping.CableTypeImage"
        '
        'GroupIncomerCable
        '
        Me.GroupIncomerCable.Controls.Add(Me.LabelIncomerCableReferenceMethod)
        Me.GroupIncomerCable.Controls.Add(Me.LabelIncomerCableType)
        Me.GroupIncomerCable.Controls.Add(Me.BtnIncomerSelect)
        Me.GroupIncomerCable.Controls.Add(Me.PictureIncomerInstallation)
        Me.GroupIncomerCable.Controls.Add(Me.PictureIncomerCableType)
        Me.GroupIncomerCable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.GroupIncomerCable.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupIncomerCable.Location = New System.Drawing.Point(14, 8)
        Me.GroupIncomerCable.Name = "GroupIncomerCable"
        Me.GroupIncomerCable.Size = New System.Drawing.Size(863, 242)
        Me.GroupIncomerCable.TabIndex = 6
        Me.GroupIncomerCable.TabStop = False
        Me.GroupIncomerCable.Text = "Καλώδιο παροχής, Τύπος καλωδίου και Μέθοδος εγκατάστασης"
        '
        'LabelIncomerCableReferenceMethod
        '
        Me.LabelIncomerCableReferenceMethod.BackColor = System.Drawing.Color.Transparent
        Me.LabelIncomerCableReferenceMethod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelIncomerCableReferenceMethod.ForeColor = System.Drawing.Color.Black
        Me.LabelIncomerCableReferenceMethod.Location = New System.Drawing.Point(532, 34)
        Me.LabelIncomerCableReferenceMethod.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelIncomerCableReferenceMethod.Name = "LabelIncomerCableReferenceMethod"
        Me.LabelIncomerCableReferenceMethod.Size = New System.Drawing.Size(311, 28)
        Me.LabelIncomerCableReferenceMethod.TabIndex = 77
        Me.LabelIncomerCableReferenceMethod.Tag = "table=Incomer_Grouping column=ReferenceMethod"
        Me.LabelIncomerCableReferenceMethod.Text = "Reference Method : ...."
        Me.LabelIncomerCableReferenceMethod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelIncomerCableType
        '
        Me.LabelIncomerCableType.BackColor = System.Drawing.Color.Transparent
        Me.LabelIncomerCableType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelIncomerCableType.ForeColor = System.Drawing.Color.Black
        Me.LabelIncomerCableType.Location = New System.Drawing.Point(196, 34)
        Me.LabelIncomerCableType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelIncomerCableType.Name = "LabelIncomerCableType"
        Me.LabelIncomerCableType.Size = New System.Drawing.Size(324, 28)
        Me.LabelIncomerCableType.TabIndex = 76
        Me.LabelIncomerCableType.Tag = "table=Incomer_Grouping column=CableType"
        Me.LabelIncomerCableType.Text = "Cable type"
        Me.LabelIncomerCableType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnIncomerSelect
        '
        Me.BtnIncomerSelect.ForeColor = System.Drawing.Color.Black
        Me.BtnIncomerSelect.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnIncomerSelect.Location = New System.Drawing.Point(10, 39)
        Me.BtnIncomerSelect.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BtnIncomerSelect.Name = "BtnIncomerSelect"
        Me.BtnIncomerSelect.Size = New System.Drawing.Size(160, 194)
        Me.BtnIncomerSelect.TabIndex = 75
        Me.BtnIncomerSelect.Text = "Τύπος καλωδίου και Μέθοδο εγκατάστασης "
        Me.BtnIncomerSelect.UseVisualStyleBackColor = True
        '
        'PictureIncomerInstallation
        '
        Me.PictureIncomerInstallation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureIncomerInstallation.Location = New System.Drawing.Point(528, 67)
        Me.PictureIncomerInstallation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureIncomerInstallation.Name = "PictureIncomerInstallation"
        Me.PictureIncomerInstallation.Size = New System.Drawing.Size(315, 169)
        Me.PictureIncomerInstallation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureIncomerInstallation.TabIndex = 74
        Me.PictureIncomerInstallation.TabStop = False
        Me.PictureIncomerInstallation.Tag = ""
        '
        'PictureIncomerCableType
        '
        Me.PictureIncomerCableType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureIncomerCableType.Location = New System.Drawing.Point(196, 67)
        Me.PictureIncomerCableType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureIncomerCableType.Name = "PictureIncomerCableType"
        Me.PictureIncomerCableType.Size = New System.Drawing.Size(324, 166)
        Me.PictureIncomerCableType.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureIncomerCableType.TabIndex = 71
        Me.PictureIncomerCableType.TabStop = False
        Me.PictureIncomerCableType.Tag = "table=circuits column=Cable.Grouping.CableTypeImage"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.CheckAlarmSystem)
        Me.Panel3.Controls.Add(Me.CheckRefri)
        Me.Panel3.Controls.Add(Me.CheckEVCharger)
        Me.Panel3.Controls.Add(Me.CheckNightChargeSupport)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(912, 515)
        Me.Panel3.TabIndex = 45
        Me.Panel3.Visible = False
        '
        'CheckAlarmSystem
        '
        Me.CheckAlarmSystem.Checked = True
        Me.CheckAlarmSystem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckAlarmSystem.Location = New System.Drawing.Point(27, 256)
        Me.CheckAlarmSystem.Name = "CheckAlarmSystem"
        Me.CheckAlarmSystem.Size = New System.Drawing.Size(414, 32)
        Me.CheckAlarmSystem.TabIndex = 51
        Me.CheckAlarmSystem.Text = "Σύστημα συναγερμού"
        Me.CheckAlarmSystem.UseVisualStyleBackColor = True
        '
        'CheckRefri
        '
        Me.CheckRefri.Checked = True
        Me.CheckRefri.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckRefri.Location = New System.Drawing.Point(27, 209)
        Me.CheckRefri.Name = "CheckRefri"
        Me.CheckRefri.Size = New System.Drawing.Size(414, 32)
        Me.CheckRefri.TabIndex = 50
        Me.CheckRefri.Text = "Ψυγείο και καταψύκτης"
        Me.CheckRefri.UseVisualStyleBackColor = True
        '
        'CheckEVCharger
        '
        Me.CheckEVCharger.Checked = True
        Me.CheckEVCharger.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckEVCharger.Location = New System.Drawing.Point(27, 167)
        Me.CheckEVCharger.Name = "CheckEVCharger"
        Me.CheckEVCharger.Size = New System.Drawing.Size(414, 32)
        Me.CheckEVCharger.TabIndex = 49
        Me.CheckEVCharger.Text = "Φορτιστής ηλεκτρικού οχήματος (EV)"
        Me.CheckEVCharger.UseVisualStyleBackColor = True
        '
        'CheckNightChargeSupport
        '
        Me.CheckNightChargeSupport.Location = New System.Drawing.Point(24, 129)
        Me.CheckNightChargeSupport.Name = "CheckNightChargeSupport"
        Me.CheckNightChargeSupport.Size = New System.Drawing.Size(539, 32)
        Me.CheckNightChargeSupport.TabIndex = 48
        Me.CheckNightChargeSupport.Text = "Ρελαί στις γραμμές των πλυντηρίων για Νυκτερινό τιμολόγιο"
        Me.CheckNightChargeSupport.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(12, 433)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(884, 57)
        Me.Label3.TabIndex = 45
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel0
        '
        Me.Panel0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel0.Controls.Add(Me.PictureBoxMaterial)
        Me.Panel0.Controls.Add(Me.GroupNumberOfPhases)
        Me.Panel0.Controls.Add(Me.Label4)
        Me.Panel0.Controls.Add(Me.Group1PhasePinakasNumberOfSubbusbars)
        Me.Panel0.Controls.Add(Me.Group3PhasePinakasNumberOfSubbusbars)
        Me.Panel0.Location = New System.Drawing.Point(6, 3)
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(915, 509)
        Me.Panel0.TabIndex = 46
        '
        'PictureBoxMaterial
        '
        Me.PictureBoxMaterial.Location = New System.Drawing.Point(8, 161)
        Me.PictureBoxMaterial.Name = "PictureBoxMaterial"
        Me.PictureBoxMaterial.Size = New System.Drawing.Size(882, 258)
        Me.PictureBoxMaterial.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxMaterial.TabIndex = 79
        Me.PictureBoxMaterial.TabStop = False
        '
        'GroupNumberOfPhases
        '
        Me.GroupNumberOfPhases.Controls.Add(Me.OptUnit_ThreePhases)
        Me.GroupNumberOfPhases.Controls.Add(Me.OptUnit_OnePhase)
        Me.GroupNumberOfPhases.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupNumberOfPhases.Location = New System.Drawing.Point(14, 9)
        Me.GroupNumberOfPhases.Name = "GroupNumberOfPhases"
        Me.GroupNumberOfPhases.Size = New System.Drawing.Size(155, 103)
        Me.GroupNumberOfPhases.TabIndex = 46
        Me.GroupNumberOfPhases.TabStop = False
        Me.GroupNumberOfPhases.Text = "Αριθμός φάσεων"
        '
        'OptUnit_ThreePhases
        '
        Me.OptUnit_ThreePhases.ForeColor = System.Drawing.Color.Black
        Me.OptUnit_ThreePhases.Location = New System.Drawing.Point(7, 63)
        Me.OptUnit_ThreePhases.Name = "OptUnit_ThreePhases"
        Me.OptUnit_ThreePhases.Size = New System.Drawing.Size(90, 20)
        Me.OptUnit_ThreePhases.TabIndex = 1
        Me.OptUnit_ThreePhases.TabStop = True
        Me.OptUnit_ThreePhases.Tag = ""
        Me.OptUnit_ThreePhases.Text = "3"
        Me.OptUnit_ThreePhases.UseVisualStyleBackColor = True
        '
        'OptUnit_OnePhase
        '
        Me.OptUnit_OnePhase.Checked = True
        Me.OptUnit_OnePhase.ForeColor = System.Drawing.Color.Black
        Me.OptUnit_OnePhase.Location = New System.Drawing.Point(7, 30)
        Me.OptUnit_OnePhase.Name = "OptUnit_OnePhase"
        Me.OptUnit_OnePhase.Size = New System.Drawing.Size(56, 20)
        Me.OptUnit_OnePhase.TabIndex = 0
        Me.OptUnit_OnePhase.TabStop = True
        Me.OptUnit_OnePhase.Tag = ""
        Me.OptUnit_OnePhase.Text = "1"
        Me.OptUnit_OnePhase.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(16, 459)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(884, 39)
        Me.Label4.TabIndex = 45
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Group3PhasePinakasNumberOfSubbusbars
        '
        Me.Group3PhasePinakasNumberOfSubbusbars.Controls.Add(Me.Opt3Phase_ThreeSubbusbars)
        Me.Group3PhasePinakasNumberOfSubbusbars.Controls.Add(Me.Opt3Phase_WithoutSubbusbar)
        Me.Group3PhasePinakasNumberOfSubbusbars.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Group3PhasePinakasNumberOfSubbusbars.Location = New System.Drawing.Point(175, 14)
        Me.Group3PhasePinakasNumberOfSubbusbars.Name = "Group3PhasePinakasNumberOfSubbusbars"
        Me.Group3PhasePinakasNumberOfSubbusbars.Size = New System.Drawing.Size(718, 103)
        Me.Group3PhasePinakasNumberOfSubbusbars.TabIndex = 48
        Me.Group3PhasePinakasNumberOfSubbusbars.TabStop = False
        Me.Group3PhasePinakasNumberOfSubbusbars.Text = "3-φασικός πίνακας, Αριθμός υποζυγών και προστασία έναντι διαρροής ρεύματος"
        '
        'Opt3Phase_ThreeSubbusbars
        '
        Me.Opt3Phase_ThreeSubbusbars.Checked = True
        Me.Opt3Phase_ThreeSubbusbars.ForeColor = System.Drawing.Color.Black
        Me.Opt3Phase_ThreeSubbusbars.Location = New System.Drawing.Point(7, 63)
        Me.Opt3Phase_ThreeSubbusbars.Name = "Opt3Phase_ThreeSubbusbars"
        Me.Opt3Phase_ThreeSubbusbars.Size = New System.Drawing.Size(637, 34)
        Me.Opt3Phase_ThreeSubbusbars.TabIndex = 1
        Me.Opt3Phase_ThreeSubbusbars.TabStop = True
        Me.Opt3Phase_ThreeSubbusbars.Tag = ""
        Me.Opt3Phase_ThreeSubbusbars.Text = "Ενας υποζυγός σε κάθε φάση με 2-πολικό  ΔΔΡ , Τύπου A, IΔn=30 mA"
        Me.Opt3Phase_ThreeSubbusbars.UseVisualStyleBackColor = True
        '
        'Opt3Phase_WithoutSubbusbar
        '
        Me.Opt3Phase_WithoutSubbusbar.ForeColor = System.Drawing.Color.Black
        Me.Opt3Phase_WithoutSubbusbar.Location = New System.Drawing.Point(7, 30)
        Me.Opt3Phase_WithoutSubbusbar.Name = "Opt3Phase_WithoutSubbusbar"
        Me.Opt3Phase_WithoutSubbusbar.Size = New System.Drawing.Size(648, 27)
        Me.Opt3Phase_WithoutSubbusbar.TabIndex = 0
        Me.Opt3Phase_WithoutSubbusbar.Tag = ""
        Me.Opt3Phase_WithoutSubbusbar.Text = "Χωρίς υποζυγό,  με 4-πολικό  ΔΔΡ , Τύπου A, IΔn=30 mA στην άφιξη"
        Me.Opt3Phase_WithoutSubbusbar.UseVisualStyleBackColor = True
        '
        'Group1PhasePinakasNumberOfSubbusbars
        '
        Me.Group1PhasePinakasNumberOfSubbusbars.Controls.Add(Me.Opt1Phase_TwoSubbusbars)
        Me.Group1PhasePinakasNumberOfSubbusbars.Controls.Add(Me.Opt1Phase_WithoutSubbusbar)
        Me.Group1PhasePinakasNumberOfSubbusbars.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Group1PhasePinakasNumberOfSubbusbars.Location = New System.Drawing.Point(175, 14)
        Me.Group1PhasePinakasNumberOfSubbusbars.Name = "Group1PhasePinakasNumberOfSubbusbars"
        Me.Group1PhasePinakasNumberOfSubbusbars.Size = New System.Drawing.Size(718, 103)
        Me.Group1PhasePinakasNumberOfSubbusbars.TabIndex = 49
        Me.Group1PhasePinakasNumberOfSubbusbars.TabStop = False
        Me.Group1PhasePinakasNumberOfSubbusbars.Text = "1-φασικός πίνακας, Αριθμός υποζυγών και προστασία έναντι διαρροής ρεύματος"
        '
        'Opt1Phase_TwoSubbusbars
        '
        Me.Opt1Phase_TwoSubbusbars.ForeColor = System.Drawing.Color.Black
        Me.Opt1Phase_TwoSubbusbars.Location = New System.Drawing.Point(7, 63)
        Me.Opt1Phase_TwoSubbusbars.Name = "Opt1Phase_TwoSubbusbars"
        Me.Opt1Phase_TwoSubbusbars.Size = New System.Drawing.Size(637, 34)
        Me.Opt1Phase_TwoSubbusbars.TabIndex = 1
        Me.Opt1Phase_TwoSubbusbars.TabStop = True
        Me.Opt1Phase_TwoSubbusbars.Tag = ""
        Me.Opt1Phase_TwoSubbusbars.Text = "Δύο υποζυγοί (φώτα και λοιπα) 2-πολικό  ΔΔΡ , Τύπου Α, IΔn=30 mA"
        Me.Opt1Phase_TwoSubbusbars.UseVisualStyleBackColor = True
        '
        'Opt1Phase_WithoutSubbusbar
        '
        Me.Opt1Phase_WithoutSubbusbar.Checked = True
        Me.Opt1Phase_WithoutSubbusbar.ForeColor = System.Drawing.Color.Black
        Me.Opt1Phase_WithoutSubbusbar.Location = New System.Drawing.Point(7, 30)
        Me.Opt1Phase_WithoutSubbusbar.Name = "Opt1Phase_WithoutSubbusbar"
        Me.Opt1Phase_WithoutSubbusbar.Size = New System.Drawing.Size(648, 27)
        Me.Opt1Phase_WithoutSubbusbar.TabIndex = 0
        Me.Opt1Phase_WithoutSubbusbar.TabStop = True
        Me.Opt1Phase_WithoutSubbusbar.Tag = ""
        Me.Opt1Phase_WithoutSubbusbar.Text = "Χωρίς υποζυγό,  με 2-πολικό  ΔΔΡ , Τύπου A, IΔn=30 mA στην άφιξη"
        Me.Opt1Phase_WithoutSubbusbar.UseVisualStyleBackColor = True
        '
        'frmWizardCreatePanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(927, 554)
        Me.Controls.Add(Me.Panel0)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnPrev)
        Me.Controls.Add(Me.BtnNext)
        Me.Controls.Add(Me.BtnOK)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWizardCreatePanel"
        Me.Text = "frmWizardCreatePanel"
        Me.Panel1.ResumeLayout(False)
        CType(Me.GridCircuits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.GroupOutgoingCable.ResumeLayout(False)
        CType(Me.PictureFeederinstallation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureFeederCableType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupIncomerCable.ResumeLayout(False)
        CType(Me.PictureIncomerInstallation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureIncomerCableType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel0.ResumeLayout(False)
        CType(Me.PictureBoxMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupNumberOfPhases.ResumeLayout(False)
        Me.Group3PhasePinakasNumberOfSubbusbars.ResumeLayout(False)
        Me.Group1PhasePinakasNumberOfSubbusbars.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents BtnPrev As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupIncomerCable As System.Windows.Forms.GroupBox
    Friend WithEvents GroupOutgoingCable As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Protected WithEvents GridCircuits As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents GroupNumberOfPhases As System.Windows.Forms.GroupBox
    Friend WithEvents OptUnit_ThreePhases As System.Windows.Forms.RadioButton
    Friend WithEvents OptUnit_OnePhase As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Group3PhasePinakasNumberOfSubbusbars As System.Windows.Forms.GroupBox
    Friend WithEvents Opt3Phase_ThreeSubbusbars As System.Windows.Forms.RadioButton
    Friend WithEvents Opt3Phase_WithoutSubbusbar As System.Windows.Forms.RadioButton
    Friend WithEvents Group1PhasePinakasNumberOfSubbusbars As System.Windows.Forms.GroupBox
    Friend WithEvents Opt1Phase_TwoSubbusbars As System.Windows.Forms.RadioButton
    Friend WithEvents Opt1Phase_WithoutSubbusbar As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBoxMaterial As System.Windows.Forms.PictureBox
    Friend WithEvents PictureIncomerCableType As System.Windows.Forms.PictureBox
    Friend WithEvents PictureFeederCableType As System.Windows.Forms.PictureBox
    Friend WithEvents LabelFeederCableReferenceMethod As System.Windows.Forms.Label
    Friend WithEvents PictureFeederinstallation As System.Windows.Forms.PictureBox
    Friend WithEvents PictureIncomerInstallation As System.Windows.Forms.PictureBox
    Friend WithEvents BtnIncomerSelect As System.Windows.Forms.Button
    Friend WithEvents BtnFeederSelect As System.Windows.Forms.Button
    Friend WithEvents LabelFeederCableType As System.Windows.Forms.Label
    Friend WithEvents LabelIncomerCableReferenceMethod As System.Windows.Forms.Label
    Friend WithEvents LabelIncomerCableType As System.Windows.Forms.Label
    Friend WithEvents CheckAlarmSystem As CheckBox
    Friend WithEvents CheckRefri As CheckBox
    Friend WithEvents CheckEVCharger As CheckBox
    Friend WithEvents CheckNightChargeSupport As CheckBox
End Class
End Namespace
