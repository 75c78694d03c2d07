Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditMaterialProperties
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
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tabMaterials = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridDetails = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioAutomatically = New System.Windows.Forms.RadioButton()
        Me.RadioFixedByUser = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label_In = New System.Windows.Forms.Label()
        Me.Label_In_min = New System.Windows.Forms.Label()
        Me.Label_Ib = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.tabAccessories = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitAccessories = New System.Windows.Forms.SplitContainer()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.PictureBoxAccessory = New System.Windows.Forms.PictureBox()
        Me.tabSinglelineData = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckManuallyAttribute4 = New System.Windows.Forms.CheckBox()
        Me.CheckManuallyAttribute3 = New System.Windows.Forms.CheckBox()
        Me.CheckManuallyAttribute2 = New System.Windows.Forms.CheckBox()
        Me.CheckManuallyAttribute1 = New System.Windows.Forms.CheckBox()
        Me.TextAttr4 = New System.Windows.Forms.TextBox()
        Me.TextAttr3 = New System.Windows.Forms.TextBox()
        Me.TextAttr2 = New System.Windows.Forms.TextBox()
        Me.TextAttr1 = New System.Windows.Forms.TextBox()
        Me.tabAuxSubBusbar = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupAuxBusbar = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.tbcTop = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitMain = New System.Windows.Forms.SplitContainer()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.SplitBottom = New System.Windows.Forms.SplitContainer()
        Me.SplitPictureAndSymbol = New System.Windows.Forms.SplitContainer()
        Me.PictureBoxMaterial = New System.Windows.Forms.PictureBox()
        Me.VD = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.lblWarning1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PictureBoxFuse = New System.Windows.Forms.PictureBox()
        Me.cbIn = New System.Windows.Forms.ComboBox()
        Me.lblIn = New System.Windows.Forms.Label()
        Me.lblIb = New System.Windows.Forms.Label()
        Me.lblIz = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblInstruction = New System.Windows.Forms.Label()
        Me.tabMaterials.SuspendLayout()
        CType(Me.GridDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAccessories.SuspendLayout()
        CType(Me.SplitAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitAccessories.Panel1.SuspendLayout()
        Me.SplitAccessories.Panel2.SuspendLayout()
        Me.SplitAccessories.SuspendLayout()
        CType(Me.PictureBoxAccessory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSinglelineData.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.tabAuxSubBusbar.SuspendLayout()
        Me.GroupAuxBusbar.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbcTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitMain.Panel1.SuspendLayout()
        Me.SplitMain.Panel2.SuspendLayout()
        Me.SplitMain.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        CType(Me.SplitBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitBottom.Panel1.SuspendLayout()
        Me.SplitBottom.Panel2.SuspendLayout()
        Me.SplitBottom.SuspendLayout()
        CType(Me.SplitPictureAndSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitPictureAndSymbol.Panel1.SuspendLayout()
        Me.SplitPictureAndSymbol.Panel2.SuspendLayout()
        Me.SplitPictureAndSymbol.SuspendLayout()
        CType(Me.PictureBoxMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBoxFuse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMaterials
        '
        Me.tabMaterials.Controls.Add(Me.lblInstruction)
        Me.tabMaterials.Controls.Add(Me.GridDetails)
        Me.tabMaterials.Controls.Add(Me.GroupBox1)
        Me.tabMaterials.Controls.Add(Me.GroupBox2)
        Me.tabMaterials.Location = New System.Drawing.Point(1, 27)
        Me.tabMaterials.Name = "tabMaterials"
        Me.tabMaterials.Size = New System.Drawing.Size(1040, 217)
        '
        'GridDetails
        '
        Me.GridDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Appearance18.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridDetails.DisplayLayout.Appearance = Appearance18
        Me.GridDetails.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDetails.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDetails.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridDetails.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridDetails.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDetails.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridDetails.DisplayLayout.MaxColScrollRegions = 1
        Me.GridDetails.DisplayLayout.MaxRowScrollRegions = 1
        Appearance22.BackColor = System.Drawing.SystemColors.Window
        Appearance22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridDetails.DisplayLayout.Override.ActiveCellAppearance = Appearance22
        Appearance23.BackColor = System.Drawing.SystemColors.Highlight
        Appearance23.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridDetails.DisplayLayout.Override.ActiveRowAppearance = Appearance23
        Me.GridDetails.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridDetails.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Me.GridDetails.DisplayLayout.Override.CardAreaAppearance = Appearance2
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridDetails.DisplayLayout.Override.CellAppearance = Appearance5
        Me.GridDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.GridDetails.DisplayLayout.Override.CellPadding = 0
        Appearance6.BackColor = System.Drawing.SystemColors.Control
        Appearance6.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance6.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance6.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDetails.DisplayLayout.Override.GroupByRowAppearance = Appearance6
        Appearance7.TextHAlignAsString = "Left"
        Me.GridDetails.DisplayLayout.Override.HeaderAppearance = Appearance7
        Me.GridDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridDetails.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Me.GridDetails.DisplayLayout.Override.RowAppearance = Appearance8
        Me.GridDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance9.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridDetails.DisplayLayout.Override.TemplateAddRowAppearance = Appearance9
        Me.GridDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridDetails.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridDetails.Location = New System.Drawing.Point(8, 65)
        Me.GridDetails.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridDetails.Name = "GridDetails"
        Me.GridDetails.Size = New System.Drawing.Size(1030, 146)
        Me.GridDetails.TabIndex = 78
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioAutomatically)
        Me.GroupBox1.Controls.Add(Me.RadioFixedByUser)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(427, 52)
        Me.GroupBox1.TabIndex = 77
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Διαστασιολόγηση υλικού"
        '
        'RadioAutomatically
        '
        Me.RadioAutomatically.ForeColor = System.Drawing.Color.Black
        Me.RadioAutomatically.Location = New System.Drawing.Point(15, 20)
        Me.RadioAutomatically.Name = "RadioAutomatically"
        Me.RadioAutomatically.Size = New System.Drawing.Size(166, 20)
        Me.RadioAutomatically.TabIndex = 74
        Me.RadioAutomatically.TabStop = True
        Me.RadioAutomatically.Tag = "table=Material column=MaterialDetailManuallyOptionIndex value=0"
        Me.RadioAutomatically.Text = "Αυτόματα"
        Me.RadioAutomatically.UseVisualStyleBackColor = True
        '
        'RadioFixedByUser
        '
        Me.RadioFixedByUser.ForeColor = System.Drawing.Color.Black
        Me.RadioFixedByUser.Location = New System.Drawing.Point(214, 20)
        Me.RadioFixedByUser.Name = "RadioFixedByUser"
        Me.RadioFixedByUser.Size = New System.Drawing.Size(207, 20)
        Me.RadioFixedByUser.TabIndex = 73
        Me.RadioFixedByUser.TabStop = True
        Me.RadioFixedByUser.Tag = "table=Material column=MaterialDetailManuallyOptionIndex value=1"
        Me.RadioFixedByUser.Text = "Σταθερό από χρήστη"
        Me.RadioFixedByUser.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label_In)
        Me.GroupBox2.Controls.Add(Me.Label_In_min)
        Me.GroupBox2.Controls.Add(Me.Label_Ib)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(521, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(435, 52)
        Me.GroupBox2.TabIndex = 76
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ελάχιστο In"
        '
        'Label_In
        '
        Me.Label_In.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label_In.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_In.ForeColor = System.Drawing.Color.Black
        Me.Label_In.Location = New System.Drawing.Point(307, 18)
        Me.Label_In.Name = "Label_In"
        Me.Label_In.Size = New System.Drawing.Size(122, 18)
        Me.Label_In.TabIndex = 79
        Me.Label_In.Tag = ""
        Me.Label_In.Text = "In=...A"
        Me.Label_In.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_In_min
        '
        Me.Label_In_min.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label_In_min.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_In_min.ForeColor = System.Drawing.Color.Black
        Me.Label_In_min.Location = New System.Drawing.Point(170, 20)
        Me.Label_In_min.Name = "Label_In_min"
        Me.Label_In_min.Size = New System.Drawing.Size(122, 18)
        Me.Label_In_min.TabIndex = 78
        Me.Label_In_min.Tag = ""
        Me.Label_In_min.Text = "In,min=...A"
        Me.Label_In_min.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_Ib
        '
        Me.Label_Ib.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label_Ib.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Ib.ForeColor = System.Drawing.Color.Black
        Me.Label_Ib.Location = New System.Drawing.Point(6, 19)
        Me.Label_Ib.Name = "Label_Ib"
        Me.Label_Ib.Size = New System.Drawing.Size(91, 18)
        Me.Label_Ib.TabIndex = 77
        Me.Label_Ib.Tag = ""
        Me.Label_Ib.Text = "Ib=...A"
        Me.Label_Ib.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(103, 19)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(58, 26)
        Me.NumericUpDown1.TabIndex = 76
        Me.NumericUpDown1.Tag = "table=Material  column=Ib_Factor"
        '
        'tabAccessories
        '
        Me.tabAccessories.Controls.Add(Me.SplitAccessories)
        Me.tabAccessories.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabAccessories.Name = "tabAccessories"
        Me.tabAccessories.Size = New System.Drawing.Size(1040, 217)
        '
        'SplitAccessories
        '
        Me.SplitAccessories.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitAccessories.Location = New System.Drawing.Point(0, 0)
        Me.SplitAccessories.Name = "SplitAccessories"
        '
        'SplitAccessories.Panel1
        '
        Me.SplitAccessories.Panel1.Controls.Add(Me.MyTree)
        '
        'SplitAccessories.Panel2
        '
        Me.SplitAccessories.Panel2.Controls.Add(Me.PictureBoxAccessory)
        Me.SplitAccessories.Size = New System.Drawing.Size(1040, 217)
        Me.SplitAccessories.SplitterDistance = 440
        Me.SplitAccessories.TabIndex = 1
        '
        'MyTree
        '
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(440, 217)
        Me.MyTree.TabIndex = 67
        '
        'PictureBoxAccessory
        '
        Me.PictureBoxAccessory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxAccessory.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxAccessory.Name = "PictureBoxAccessory"
        Me.PictureBoxAccessory.Size = New System.Drawing.Size(596, 217)
        Me.PictureBoxAccessory.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxAccessory.TabIndex = 70
        Me.PictureBoxAccessory.TabStop = False
        Me.PictureBoxAccessory.Tag = "table=circuit column=OverCurrentMaterial.Image"
        '
        'tabSinglelineData
        '
        Me.tabSinglelineData.Controls.Add(Me.GroupBox4)
        Me.tabSinglelineData.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSinglelineData.Name = "tabSinglelineData"
        Me.tabSinglelineData.Size = New System.Drawing.Size(1040, 217)
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckManuallyAttribute4)
        Me.GroupBox4.Controls.Add(Me.CheckManuallyAttribute3)
        Me.GroupBox4.Controls.Add(Me.CheckManuallyAttribute2)
        Me.GroupBox4.Controls.Add(Me.CheckManuallyAttribute1)
        Me.GroupBox4.Controls.Add(Me.TextAttr4)
        Me.GroupBox4.Controls.Add(Me.TextAttr3)
        Me.GroupBox4.Controls.Add(Me.TextAttr2)
        Me.GroupBox4.Controls.Add(Me.TextAttr1)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 13)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(362, 142)
        Me.GroupBox4.TabIndex = 97
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "GroupBox4"
        '
        'CheckManuallyAttribute4
        '
        Me.CheckManuallyAttribute4.AutoSize = True
        Me.CheckManuallyAttribute4.Location = New System.Drawing.Point(141, 105)
        Me.CheckManuallyAttribute4.Name = "CheckManuallyAttribute4"
        Me.CheckManuallyAttribute4.Size = New System.Drawing.Size(108, 22)
        Me.CheckManuallyAttribute4.TabIndex = 99
        Me.CheckManuallyAttribute4.Tag = "table=Material column=ManuallyAttribute4"
        Me.CheckManuallyAttribute4.Text = "Χειροκίνητα"
        Me.CheckManuallyAttribute4.UseVisualStyleBackColor = True
        '
        'CheckManuallyAttribute3
        '
        Me.CheckManuallyAttribute3.AutoSize = True
        Me.CheckManuallyAttribute3.Location = New System.Drawing.Point(141, 79)
        Me.CheckManuallyAttribute3.Name = "CheckManuallyAttribute3"
        Me.CheckManuallyAttribute3.Size = New System.Drawing.Size(108, 22)
        Me.CheckManuallyAttribute3.TabIndex = 98
        Me.CheckManuallyAttribute3.Tag = "table=Material column=ManuallyAttribute3"
        Me.CheckManuallyAttribute3.Text = "Χειροκίνητα"
        Me.CheckManuallyAttribute3.UseVisualStyleBackColor = True
        '
        'CheckManuallyAttribute2
        '
        Me.CheckManuallyAttribute2.AutoSize = True
        Me.CheckManuallyAttribute2.Location = New System.Drawing.Point(141, 53)
        Me.CheckManuallyAttribute2.Name = "CheckManuallyAttribute2"
        Me.CheckManuallyAttribute2.Size = New System.Drawing.Size(108, 22)
        Me.CheckManuallyAttribute2.TabIndex = 97
        Me.CheckManuallyAttribute2.Tag = "table=Material column=ManuallyAttribute2"
        Me.CheckManuallyAttribute2.Text = "Χειροκίνητα"
        Me.CheckManuallyAttribute2.UseVisualStyleBackColor = True
        '
        'CheckManuallyAttribute1
        '
        Me.CheckManuallyAttribute1.AutoSize = True
        Me.CheckManuallyAttribute1.Location = New System.Drawing.Point(142, 27)
        Me.CheckManuallyAttribute1.Name = "CheckManuallyAttribute1"
        Me.CheckManuallyAttribute1.Size = New System.Drawing.Size(108, 22)
        Me.CheckManuallyAttribute1.TabIndex = 96
        Me.CheckManuallyAttribute1.Tag = "table=Material column=ManuallyAttribute1"
        Me.CheckManuallyAttribute1.Text = "Χειροκίνητα"
        Me.CheckManuallyAttribute1.UseVisualStyleBackColor = True
        '
        'TextAttr4
        '
        Me.TextAttr4.Location = New System.Drawing.Point(14, 103)
        Me.TextAttr4.Name = "TextAttr4"
        Me.TextAttr4.Size = New System.Drawing.Size(121, 26)
        Me.TextAttr4.TabIndex = 95
        Me.TextAttr4.Tag = "table=Material column=Attribute4"
        '
        'TextAttr3
        '
        Me.TextAttr3.Location = New System.Drawing.Point(14, 77)
        Me.TextAttr3.Name = "TextAttr3"
        Me.TextAttr3.Size = New System.Drawing.Size(121, 26)
        Me.TextAttr3.TabIndex = 94
        Me.TextAttr3.Tag = "table=Material column=Attribute3"
        '
        'TextAttr2
        '
        Me.TextAttr2.Location = New System.Drawing.Point(14, 51)
        Me.TextAttr2.Name = "TextAttr2"
        Me.TextAttr2.Size = New System.Drawing.Size(121, 26)
        Me.TextAttr2.TabIndex = 93
        Me.TextAttr2.Tag = "table=Material column=Attribute2"
        '
        'TextAttr1
        '
        Me.TextAttr1.Location = New System.Drawing.Point(14, 25)
        Me.TextAttr1.Name = "TextAttr1"
        Me.TextAttr1.Size = New System.Drawing.Size(121, 26)
        Me.TextAttr1.TabIndex = 92
        Me.TextAttr1.Tag = "table=Material column=Attribute1"
        '
        'tabAuxSubBusbar
        '
        Me.tabAuxSubBusbar.Controls.Add(Me.CheckBox1)
        Me.tabAuxSubBusbar.Controls.Add(Me.GroupAuxBusbar)
        Me.tabAuxSubBusbar.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabAuxSubBusbar.Name = "tabAuxSubBusbar"
        Me.tabAuxSubBusbar.Size = New System.Drawing.Size(1040, 217)
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(14, 16)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(307, 22)
        Me.CheckBox1.TabIndex = 96
        Me.CheckBox1.Tag = "table=Material column=IsStartOfAuxSubBusbar"
        Me.CheckBox1.Text = "Το υλικό είναι αρχή  βοηθητικού υποζυγού"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupAuxBusbar
        '
        Me.GroupAuxBusbar.Controls.Add(Me.Label2)
        Me.GroupAuxBusbar.Controls.Add(Me.NumericUpDown3)
        Me.GroupAuxBusbar.Controls.Add(Me.Label1)
        Me.GroupAuxBusbar.Controls.Add(Me.NumericUpDown2)
        Me.GroupAuxBusbar.Location = New System.Drawing.Point(11, 44)
        Me.GroupAuxBusbar.Name = "GroupAuxBusbar"
        Me.GroupAuxBusbar.Size = New System.Drawing.Size(394, 86)
        Me.GroupAuxBusbar.TabIndex = 95
        Me.GroupAuxBusbar.TabStop = False
        Me.GroupAuxBusbar.Text = "Παράμετροι βοηθητικού υποζυγού"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(0, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(284, 18)
        Me.Label2.TabIndex = 97
        Me.Label2.Tag = ""
        Me.Label2.Text = "Απόσταση μεταξύ συμβόλων στο μονογραμμικό σε Σ.Μ."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(298, 54)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(58, 26)
        Me.NumericUpDown3.TabIndex = 96
        Me.NumericUpDown3.Tag = "table=Material  column=DistanceBetweenElements"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(53, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(231, 18)
        Me.Label1.TabIndex = 95
        Me.Label1.Tag = ""
        Me.Label1.Text = "Αριθμός όμοιων υλικών στον υποζυγό"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(298, 28)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(58, 26)
        Me.NumericUpDown2.TabIndex = 94
        Me.NumericUpDown2.Tag = "table=Material  column=NoOfElementsInSubBusbar"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.ForeColor = System.Drawing.Color.Black
        Me.BtnCancel.Location = New System.Drawing.Point(941, 5)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(100, 25)
        Me.BtnCancel.TabIndex = 12
        Me.BtnCancel.Text = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.ForeColor = System.Drawing.Color.Black
        Me.BtnOK.Location = New System.Drawing.Point(835, 3)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(100, 25)
        Me.BtnOK.TabIndex = 11
        Me.BtnOK.Text = "BtnOK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'tbcTop
        '
        Me.tbcTop.Location = New System.Drawing.Point(0, 0)
        Me.tbcTop.Name = "tbcTop"
        Me.tbcTop.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tbcTop.Size = New System.Drawing.Size(200, 100)
        Me.tbcTop.TabIndex = 0
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(1, 20)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(196, 77)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BtnOK)
        Me.Panel1.Controls.Add(Me.BtnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 583)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1044, 33)
        Me.Panel1.TabIndex = 73
        '
        'SplitMain
        '
        Me.SplitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitMain.Location = New System.Drawing.Point(0, 0)
        Me.SplitMain.Name = "SplitMain"
        Me.SplitMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitMain.Panel1
        '
        Me.SplitMain.Panel1.Controls.Add(Me.UltraTabControl1)
        '
        'SplitMain.Panel2
        '
        Me.SplitMain.Panel2.Controls.Add(Me.SplitBottom)
        Me.SplitMain.Size = New System.Drawing.Size(1044, 583)
        Me.SplitMain.SplitterDistance = 247
        Me.SplitMain.TabIndex = 79
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.tabMaterials)
        Me.UltraTabControl1.Controls.Add(Me.tabAccessories)
        Me.UltraTabControl1.Controls.Add(Me.tabSinglelineData)
        Me.UltraTabControl1.Controls.Add(Me.tabAuxSubBusbar)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(1044, 247)
        Me.UltraTabControl1.TabIndex = 81
        UltraTab1.Key = "tabMaterials"
        UltraTab1.TabPage = Me.tabMaterials
        UltraTab1.Text = "Materials"
        UltraTab2.Key = "tabAccessories"
        UltraTab2.TabPage = Me.tabAccessories
        UltraTab2.Text = "Accessories"
        UltraTab3.Key = "tabSinglelineData"
        UltraTab3.TabPage = Me.tabSinglelineData
        UltraTab3.Text = "SinglelineData"
        UltraTab4.Key = "tabAuxSubBusbar"
        UltraTab4.TabPage = Me.tabAuxSubBusbar
        UltraTab4.Text = "AuxSubBusbar"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1040, 217)
        '
        'SplitBottom
        '
        Me.SplitBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitBottom.Location = New System.Drawing.Point(0, 0)
        Me.SplitBottom.Name = "SplitBottom"
        '
        'SplitBottom.Panel1
        '
        Me.SplitBottom.Panel1.Controls.Add(Me.SplitPictureAndSymbol)
        '
        'SplitBottom.Panel2
        '
        Me.SplitBottom.Panel2.Controls.Add(Me.lblWarning1)
        Me.SplitBottom.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitBottom.Panel2.Controls.Add(Me.lblIn)
        Me.SplitBottom.Panel2.Controls.Add(Me.lblIb)
        Me.SplitBottom.Panel2.Controls.Add(Me.lblIz)
        Me.SplitBottom.Panel2.Controls.Add(Me.lblInfo)
        Me.SplitBottom.Size = New System.Drawing.Size(1044, 332)
        Me.SplitBottom.SplitterDistance = 663
        Me.SplitBottom.TabIndex = 1
        '
        'SplitPictureAndSymbol
        '
        Me.SplitPictureAndSymbol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitPictureAndSymbol.Location = New System.Drawing.Point(0, 0)
        Me.SplitPictureAndSymbol.Name = "SplitPictureAndSymbol"
        '
        'SplitPictureAndSymbol.Panel1
        '
        Me.SplitPictureAndSymbol.Panel1.Controls.Add(Me.PictureBoxMaterial)
        '
        'SplitPictureAndSymbol.Panel2
        '
        Me.SplitPictureAndSymbol.Panel2.Controls.Add(Me.VD)
        Me.SplitPictureAndSymbol.Size = New System.Drawing.Size(661, 330)
        Me.SplitPictureAndSymbol.SplitterDistance = 349
        Me.SplitPictureAndSymbol.TabIndex = 0
        '
        'PictureBoxMaterial
        '
        Me.PictureBoxMaterial.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxMaterial.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxMaterial.Name = "PictureBoxMaterial"
        Me.PictureBoxMaterial.Size = New System.Drawing.Size(349, 330)
        Me.PictureBoxMaterial.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxMaterial.TabIndex = 78
        Me.PictureBoxMaterial.TabStop = False
        '
        'VD
        '
        Me.VD.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.VD.AllowDrop = True
        Me.VD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VD.Cursor = System.Windows.Forms.Cursors.Default
        Me.VD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VD.Location = New System.Drawing.Point(0, 0)
        Me.VD.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.VD.Name = "VD"
        Me.VD.Size = New System.Drawing.Size(308, 330)
        Me.VD.TabIndex = 73
        '
        'lblWarning1
        '
        Me.lblWarning1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWarning1.BackColor = System.Drawing.Color.Yellow
        Me.lblWarning1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWarning1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblWarning1.ForeColor = System.Drawing.Color.Red
        Me.lblWarning1.Location = New System.Drawing.Point(5, 131)
        Me.lblWarning1.Name = "lblWarning1"
        Me.lblWarning1.Size = New System.Drawing.Size(182, 190)
        Me.lblWarning1.TabIndex = 59
        Me.lblWarning1.Tag = ""
        Me.lblWarning1.Text = "Iz = ..."
        Me.lblWarning1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.PictureBoxFuse)
        Me.GroupBox3.Controls.Add(Me.cbIn)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(204, 131)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(167, 196)
        Me.GroupBox3.TabIndex = 58
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Τηκτό ασφάλειας"
        '
        'PictureBoxFuse
        '
        Me.PictureBoxFuse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFuse.Location = New System.Drawing.Point(6, 47)
        Me.PictureBoxFuse.Name = "PictureBoxFuse"
        Me.PictureBoxFuse.Size = New System.Drawing.Size(152, 143)
        Me.PictureBoxFuse.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxFuse.TabIndex = 59
        Me.PictureBoxFuse.TabStop = False
        Me.PictureBoxFuse.Tag = "table=circuit column=OverCurrentMaterial.Image"
        '
        'cbIn
        '
        Me.cbIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbIn.FormattingEnabled = True
        Me.cbIn.Location = New System.Drawing.Point(6, 20)
        Me.cbIn.Name = "cbIn"
        Me.cbIn.Size = New System.Drawing.Size(152, 26)
        Me.cbIn.TabIndex = 58
        '
        'lblIn
        '
        Me.lblIn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIn.Font = New System.Drawing.Font("Tahoma", 7.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblIn.Location = New System.Drawing.Point(3, 43)
        Me.lblIn.Name = "lblIn"
        Me.lblIn.Size = New System.Drawing.Size(172, 20)
        Me.lblIn.TabIndex = 56
        Me.lblIn.Text = "In  = ...."
        Me.lblIn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIb
        '
        Me.lblIb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIb.Font = New System.Drawing.Font("Tahoma", 7.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblIb.Location = New System.Drawing.Point(3, 12)
        Me.lblIb.Name = "lblIb"
        Me.lblIb.Size = New System.Drawing.Size(172, 20)
        Me.lblIb.TabIndex = 55
        Me.lblIb.Tag = ""
        Me.lblIb.Text = "Ib = .."
        Me.lblIb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIz
        '
        Me.lblIz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIz.Font = New System.Drawing.Font("Tahoma", 7.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblIz.Location = New System.Drawing.Point(3, 69)
        Me.lblIz.Name = "lblIz"
        Me.lblIz.Size = New System.Drawing.Size(172, 20)
        Me.lblIz.TabIndex = 54
        Me.lblIz.Tag = ""
        Me.lblIz.Text = "Iz = ..."
        Me.lblIz.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInfo.ForeColor = System.Drawing.Color.Blue
        Me.lblInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblInfo.Location = New System.Drawing.Point(187, -1)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(184, 121)
        Me.lblInfo.TabIndex = 52
        Me.lblInfo.Text = "xxxx"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblInstruction
        '
        Me.lblInstruction.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInstruction.Font = New System.Drawing.Font("Tahoma", 7.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblInstruction.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblInstruction.Location = New System.Drawing.Point(521, 6)
        Me.lblInstruction.Name = "lblInstruction"
        Me.lblInstruction.Size = New System.Drawing.Size(435, 52)
        Me.lblInstruction.TabIndex = 80
        Me.lblInstruction.Tag = ""
        Me.lblInstruction.Text = "Επιλέξετε την ονομαστική τιμή από το παρακάτω λογιστικό φύλλο"
        Me.lblInstruction.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmEditMaterialProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1044, 616)
        Me.Controls.Add(Me.SplitMain)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MaximizeBox = False
        Me.Name = "frmEditMaterialProperties"
        Me.Text = "frmSelectMaterialProperties"
        Me.tabMaterials.ResumeLayout(False)
        CType(Me.GridDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAccessories.ResumeLayout(False)
        Me.SplitAccessories.Panel1.ResumeLayout(False)
        Me.SplitAccessories.Panel2.ResumeLayout(False)
        CType(Me.SplitAccessories, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitAccessories.ResumeLayout(False)
        CType(Me.PictureBoxAccessory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSinglelineData.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.tabAuxSubBusbar.ResumeLayout(False)
        Me.tabAuxSubBusbar.PerformLayout()
        Me.GroupAuxBusbar.ResumeLayout(False)
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbcTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.SplitMain.Panel1.ResumeLayout(False)
        Me.SplitMain.Panel2.ResumeLayout(False)
        CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitMain.ResumeLayout(False)
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.SplitBottom.Panel1.ResumeLayout(False)
        Me.SplitBottom.Panel2.ResumeLayout(False)
        CType(Me.SplitBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitBottom.ResumeLayout(False)
        Me.SplitPictureAndSymbol.Panel1.ResumeLayout(False)
        Me.SplitPictureAndSymbol.Panel2.ResumeLayout(False)
        CType(Me.SplitPictureAndSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitPictureAndSymbol.ResumeLayout(False)
        CType(Me.PictureBoxMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.PictureBoxFuse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents tbcTop As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents SplitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitBottom As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitPictureAndSymbol As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBoxMaterial As System.Windows.Forms.PictureBox
    Friend WithEvents VD As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents lblWarning1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBoxFuse As System.Windows.Forms.PictureBox
    Friend WithEvents cbIn As System.Windows.Forms.ComboBox
    Friend WithEvents lblIn As System.Windows.Forms.Label
    Friend WithEvents lblIb As System.Windows.Forms.Label
    Friend WithEvents lblIz As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabMaterials As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Protected WithEvents GridDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioAutomatically As System.Windows.Forms.RadioButton
    Friend WithEvents RadioFixedByUser As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label_In As System.Windows.Forms.Label
    Friend WithEvents Label_In_min As System.Windows.Forms.Label
    Friend WithEvents Label_Ib As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents tabAccessories As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents SplitAccessories As System.Windows.Forms.SplitContainer
    Friend WithEvents MyTree As System.Windows.Forms.TreeView
    Friend WithEvents PictureBoxAccessory As System.Windows.Forms.PictureBox
    Friend WithEvents tabSinglelineData As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckManuallyAttribute4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckManuallyAttribute3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckManuallyAttribute2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckManuallyAttribute1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextAttr4 As System.Windows.Forms.TextBox
    Friend WithEvents TextAttr3 As System.Windows.Forms.TextBox
    Friend WithEvents TextAttr2 As System.Windows.Forms.TextBox
    Friend WithEvents TextAttr1 As System.Windows.Forms.TextBox
    Friend WithEvents tabAuxSubBusbar As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupAuxBusbar As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblInstruction As System.Windows.Forms.Label

End Class
End Namespace
