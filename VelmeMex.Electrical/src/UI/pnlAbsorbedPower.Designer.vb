Imports Infragistics.Win.UltraWinGrid

Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAbsorbedPower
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
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tabLoads = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridCircuitsPerKind = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabPowers = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.pnlGeneratorSize = New System.Windows.Forms.Panel()
        Me.GroupBox2b = New System.Windows.Forms.GroupBox()
        Me.Label5b = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4b = New System.Windows.Forms.Label()
        Me.Label_MinRatedPowerDiesel = New System.Windows.Forms.Label()
        Me.GroupBox1b = New System.Windows.Forms.GroupBox()
        Me.Label3b = New System.Windows.Forms.Label()
        Me.Label2b = New System.Windows.Forms.Label()
        Me.Label1b = New System.Windows.Forms.Label()
        Me.LabelDieselAbsorbed_kVA = New System.Windows.Forms.Label()
        Me.LabelDieselAbsorbed_kW = New System.Windows.Forms.Label()
        Me.LabelDieselInstalled_kW = New System.Windows.Forms.Label()
        Me.pnlUPSSize = New System.Windows.Forms.Panel()
        Me.GroupBox2c = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown15 = New System.Windows.Forms.NumericUpDown()
        Me.Label5c = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label4c = New System.Windows.Forms.Label()
        Me.LabelMinRatedPowerUPS = New System.Windows.Forms.Label()
        Me.GroupBox1c = New System.Windows.Forms.GroupBox()
        Me.Label3c = New System.Windows.Forms.Label()
        Me.Label2c = New System.Windows.Forms.Label()
        Me.Label1c = New System.Windows.Forms.Label()
        Me.LabelUPSAbsorbed_kVA = New System.Windows.Forms.Label()
        Me.LabelUPSAbsorbed_kW = New System.Windows.Forms.Label()
        Me.LabelUPSInstalled_kW = New System.Windows.Forms.Label()
        Me.pnlTrafoSize = New System.Windows.Forms.Panel()
        Me.GroupBox2a = New System.Windows.Forms.GroupBox()
        Me.Label4a = New System.Windows.Forms.Label()
        Me.LabelTrafoInstalledkVA = New System.Windows.Forms.Label()
        Me.GroupBox1a = New System.Windows.Forms.GroupBox()
        Me.Label3a = New System.Windows.Forms.Label()
        Me.LabelAbsorbed_kVA = New System.Windows.Forms.Label()
        Me.Label2a = New System.Windows.Forms.Label()
        Me.LabelAbsorbed_kW = New System.Windows.Forms.Label()
        Me.Label1a = New System.Windows.Forms.Label()
        Me.LabelInstalled_kW = New System.Windows.Forms.Label()
        Me.tabCapacitors = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.pnlCapacitors = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolKVAR = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelCapacitorskVar = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelSymbolcosf2 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.LabelTanf2 = New System.Windows.Forms.Label()
        Me.LabelAnglef2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabelTanf1 = New System.Windows.Forms.Label()
        Me.LabelAnglef1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Labelcosf1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GridLoadKinds = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabLoads.SuspendLayout()
        CType(Me.GridCircuitsPerKind, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPowers.SuspendLayout()
        Me.pnlGeneratorSize.SuspendLayout()
        Me.GroupBox2b.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1b.SuspendLayout()
        Me.pnlUPSSize.SuspendLayout()
        Me.GroupBox2c.SuspendLayout()
        CType(Me.NumericUpDown15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1c.SuspendLayout()
        Me.pnlTrafoSize.SuspendLayout()
        Me.GroupBox2a.SuspendLayout()
        Me.GroupBox1a.SuspendLayout()
        Me.tabCapacitors.SuspendLayout()
        Me.pnlCapacitors.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.GridLoadKinds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabLoads
        '
        Me.tabLoads.Controls.Add(Me.GridCircuitsPerKind)
        Me.tabLoads.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabLoads.Name = "tabLoads"
        Me.tabLoads.Size = New System.Drawing.Size(1572, 551)
        '
        'GridCircuitsPerKind
        '
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Appearance41.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCircuitsPerKind.DisplayLayout.Appearance = Appearance41
        Me.GridCircuitsPerKind.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance42.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance42.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance42.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCircuitsPerKind.DisplayLayout.GroupByBox.Appearance = Appearance42
        Appearance43.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCircuitsPerKind.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance43
        Me.GridCircuitsPerKind.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCircuitsPerKind.DisplayLayout.GroupByBox.Hidden = True
        Appearance44.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance44.BackColor2 = System.Drawing.SystemColors.Control
        Appearance44.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance44.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCircuitsPerKind.DisplayLayout.GroupByBox.PromptAppearance = Appearance44
        Me.GridCircuitsPerKind.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCircuitsPerKind.DisplayLayout.MaxRowScrollRegions = 1
        Appearance45.BackColor = System.Drawing.SystemColors.Window
        Appearance45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCircuitsPerKind.DisplayLayout.Override.ActiveCellAppearance = Appearance45
        Appearance46.BackColor = System.Drawing.SystemColors.Highlight
        Appearance46.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCircuitsPerKind.DisplayLayout.Override.ActiveRowAppearance = Appearance46
        Me.GridCircuitsPerKind.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCircuitsPerKind.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance47.BackColor = System.Drawing.SystemColors.Window
        Me.GridCircuitsPerKind.DisplayLayout.Override.CardAreaAppearance = Appearance47
        Appearance48.BorderColor = System.Drawing.Color.Silver
        Appearance48.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCircuitsPerKind.DisplayLayout.Override.CellAppearance = Appearance48
        Me.GridCircuitsPerKind.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCircuitsPerKind.DisplayLayout.Override.CellPadding = 0
        Appearance49.BackColor = System.Drawing.SystemColors.Control
        Appearance49.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance49.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance49.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance49.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCircuitsPerKind.DisplayLayout.Override.GroupByRowAppearance = Appearance49
        Appearance50.TextHAlignAsString = "Left"
        Me.GridCircuitsPerKind.DisplayLayout.Override.HeaderAppearance = Appearance50
        Me.GridCircuitsPerKind.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCircuitsPerKind.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance51.BackColor = System.Drawing.SystemColors.Window
        Appearance51.BorderColor = System.Drawing.Color.Silver
        Me.GridCircuitsPerKind.DisplayLayout.Override.RowAppearance = Appearance51
        Me.GridCircuitsPerKind.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance52.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCircuitsPerKind.DisplayLayout.Override.TemplateAddRowAppearance = Appearance52
        Me.GridCircuitsPerKind.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCircuitsPerKind.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCircuitsPerKind.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCircuitsPerKind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridCircuitsPerKind.Location = New System.Drawing.Point(0, 0)
        Me.GridCircuitsPerKind.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.GridCircuitsPerKind.Name = "GridCircuitsPerKind"
        Me.GridCircuitsPerKind.Size = New System.Drawing.Size(1572, 551)
        Me.GridCircuitsPerKind.TabIndex = 66
        Me.GridCircuitsPerKind.Text = "GridCircuitsPerKind"
        Me.GridCircuitsPerKind.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'tabPowers
        '
        Me.tabPowers.Controls.Add(Me.pnlGeneratorSize)
        Me.tabPowers.Controls.Add(Me.pnlUPSSize)
        Me.tabPowers.Controls.Add(Me.pnlTrafoSize)
        Me.tabPowers.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabPowers.Name = "tabPowers"
        Me.tabPowers.Size = New System.Drawing.Size(1572, 551)
        '
        'pnlGeneratorSize
        '
        Me.pnlGeneratorSize.Controls.Add(Me.GroupBox2b)
        Me.pnlGeneratorSize.Controls.Add(Me.GroupBox1b)
        Me.pnlGeneratorSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGeneratorSize.Location = New System.Drawing.Point(0, 0)
        Me.pnlGeneratorSize.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pnlGeneratorSize.Name = "pnlGeneratorSize"
        Me.pnlGeneratorSize.Size = New System.Drawing.Size(1572, 551)
        Me.pnlGeneratorSize.TabIndex = 4
        '
        'GroupBox2b
        '
        Me.GroupBox2b.Controls.Add(Me.Label5b)
        Me.GroupBox2b.Controls.Add(Me.NumericUpDown2)
        Me.GroupBox2b.Controls.Add(Me.Label1)
        Me.GroupBox2b.Controls.Add(Me.Label2)
        Me.GroupBox2b.Controls.Add(Me.Label4b)
        Me.GroupBox2b.Controls.Add(Me.Label_MinRatedPowerDiesel)
        Me.GroupBox2b.Location = New System.Drawing.Point(494, 4)
        Me.GroupBox2b.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2b.Name = "GroupBox2b"
        Me.GroupBox2b.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2b.Size = New System.Drawing.Size(370, 169)
        Me.GroupBox2b.TabIndex = 5
        Me.GroupBox2b.TabStop = False
        Me.GroupBox2b.Text = "Emergency Generator set sizing"
        '
        'Label5b
        '
        Me.Label5b.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label5b.ForeColor = System.Drawing.Color.Black
        Me.Label5b.Location = New System.Drawing.Point(29, 40)
        Me.Label5b.Name = "Label5b"
        Me.Label5b.Size = New System.Drawing.Size(161, 24)
        Me.Label5b.TabIndex = 91
        Me.Label5b.Text = "Efficiency"
        Me.Label5b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.NumericUpDown2.Location = New System.Drawing.Point(206, 40)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(80, 25)
        Me.NumericUpDown2.TabIndex = 90
        Me.NumericUpDown2.Tag = "table=AbsorbedPower column=DieselEfficiency"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(29, 116)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 31)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "G1 Rated Power"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(206, 118)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 31)
        Me.Label2.TabIndex = 84
        Me.Label2.Tag = ""
        Me.Label2.Text = "Sn= ... kVA"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4b
        '
        Me.Label4b.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4b.ForeColor = System.Drawing.Color.Black
        Me.Label4b.Location = New System.Drawing.Point(33, 78)
        Me.Label4b.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4b.Name = "Label4b"
        Me.Label4b.Size = New System.Drawing.Size(164, 31)
        Me.Label4b.TabIndex = 83
        Me.Label4b.Text = "Min. Rated Power"
        Me.Label4b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_MinRatedPowerDiesel
        '
        Me.Label_MinRatedPowerDiesel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_MinRatedPowerDiesel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_MinRatedPowerDiesel.ForeColor = System.Drawing.Color.Black
        Me.Label_MinRatedPowerDiesel.Location = New System.Drawing.Point(206, 79)
        Me.Label_MinRatedPowerDiesel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label_MinRatedPowerDiesel.Name = "Label_MinRatedPowerDiesel"
        Me.Label_MinRatedPowerDiesel.Size = New System.Drawing.Size(156, 31)
        Me.Label_MinRatedPowerDiesel.TabIndex = 82
        Me.Label_MinRatedPowerDiesel.Tag = "table=AbsorbedPower column=DieselMinRatedKVA merge=Sn,min=@kVA"
        Me.Label_MinRatedPowerDiesel.Text = "Sn,min= ... kVA"
        Me.Label_MinRatedPowerDiesel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1b
        '
        Me.GroupBox1b.Controls.Add(Me.Label3b)
        Me.GroupBox1b.Controls.Add(Me.Label2b)
        Me.GroupBox1b.Controls.Add(Me.Label1b)
        Me.GroupBox1b.Controls.Add(Me.LabelDieselAbsorbed_kVA)
        Me.GroupBox1b.Controls.Add(Me.LabelDieselAbsorbed_kW)
        Me.GroupBox1b.Controls.Add(Me.LabelDieselInstalled_kW)
        Me.GroupBox1b.Location = New System.Drawing.Point(3, 4)
        Me.GroupBox1b.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1b.Name = "GroupBox1b"
        Me.GroupBox1b.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1b.Size = New System.Drawing.Size(484, 169)
        Me.GroupBox1b.TabIndex = 4
        Me.GroupBox1b.TabStop = False
        Me.GroupBox1b.Text = "Emergency generator loads "
        '
        'Label3b
        '
        Me.Label3b.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3b.ForeColor = System.Drawing.Color.Black
        Me.Label3b.Location = New System.Drawing.Point(-19, 118)
        Me.Label3b.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3b.Name = "Label3b"
        Me.Label3b.Size = New System.Drawing.Size(318, 31)
        Me.Label3b.TabIndex = 85
        Me.Label3b.Text = "Max. Demand apparent power"
        Me.Label3b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2b
        '
        Me.Label2b.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2b.ForeColor = System.Drawing.Color.Black
        Me.Label2b.Location = New System.Drawing.Point(-16, 71)
        Me.Label2b.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2b.Name = "Label2b"
        Me.Label2b.Size = New System.Drawing.Size(315, 31)
        Me.Label2b.TabIndex = 84
        Me.Label2b.Text = "Max. Demand real power"
        Me.Label2b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1b
        '
        Me.Label1b.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1b.ForeColor = System.Drawing.Color.Black
        Me.Label1b.Location = New System.Drawing.Point(8, 30)
        Me.Label1b.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1b.Name = "Label1b"
        Me.Label1b.Size = New System.Drawing.Size(288, 31)
        Me.Label1b.TabIndex = 83
        Me.Label1b.Text = "Total installed real power"
        Me.Label1b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDieselAbsorbed_kVA
        '
        Me.LabelDieselAbsorbed_kVA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDieselAbsorbed_kVA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDieselAbsorbed_kVA.ForeColor = System.Drawing.Color.Black
        Me.LabelDieselAbsorbed_kVA.Location = New System.Drawing.Point(305, 118)
        Me.LabelDieselAbsorbed_kVA.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDieselAbsorbed_kVA.Name = "LabelDieselAbsorbed_kVA"
        Me.LabelDieselAbsorbed_kVA.Size = New System.Drawing.Size(171, 31)
        Me.LabelDieselAbsorbed_kVA.TabIndex = 82
        Me.LabelDieselAbsorbed_kVA.Tag = "table=AbsorbedPower column=DieselAbsorbedKVA merge=S=@kVA"
        Me.LabelDieselAbsorbed_kVA.Text = "S= ... kVA"
        Me.LabelDieselAbsorbed_kVA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDieselAbsorbed_kW
        '
        Me.LabelDieselAbsorbed_kW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDieselAbsorbed_kW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDieselAbsorbed_kW.ForeColor = System.Drawing.Color.Black
        Me.LabelDieselAbsorbed_kW.Location = New System.Drawing.Point(305, 71)
        Me.LabelDieselAbsorbed_kW.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDieselAbsorbed_kW.Name = "LabelDieselAbsorbed_kW"
        Me.LabelDieselAbsorbed_kW.Size = New System.Drawing.Size(171, 31)
        Me.LabelDieselAbsorbed_kW.TabIndex = 80
        Me.LabelDieselAbsorbed_kW.Tag = "table=AbsorbedPower column=DieselAbsorbedKW merge=P=@kW"
        Me.LabelDieselAbsorbed_kW.Text = "P = ... kW"
        Me.LabelDieselAbsorbed_kW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDieselInstalled_kW
        '
        Me.LabelDieselInstalled_kW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDieselInstalled_kW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDieselInstalled_kW.ForeColor = System.Drawing.Color.Black
        Me.LabelDieselInstalled_kW.Location = New System.Drawing.Point(305, 30)
        Me.LabelDieselInstalled_kW.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDieselInstalled_kW.Name = "LabelDieselInstalled_kW"
        Me.LabelDieselInstalled_kW.Size = New System.Drawing.Size(171, 31)
        Me.LabelDieselInstalled_kW.TabIndex = 78
        Me.LabelDieselInstalled_kW.Tag = "table=AbsorbedPower column=DieselInstalledkW merge=Pins=@kW"
        Me.LabelDieselInstalled_kW.Text = "Pins = ... kW"
        Me.LabelDieselInstalled_kW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlUPSSize
        '
        Me.pnlUPSSize.Controls.Add(Me.GroupBox2c)
        Me.pnlUPSSize.Controls.Add(Me.GroupBox1c)
        Me.pnlUPSSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlUPSSize.Location = New System.Drawing.Point(0, 0)
        Me.pnlUPSSize.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pnlUPSSize.Name = "pnlUPSSize"
        Me.pnlUPSSize.Size = New System.Drawing.Size(1572, 551)
        Me.pnlUPSSize.TabIndex = 3
        '
        'GroupBox2c
        '
        Me.GroupBox2c.Controls.Add(Me.NumericUpDown15)
        Me.GroupBox2c.Controls.Add(Me.Label5c)
        Me.GroupBox2c.Controls.Add(Me.Label3)
        Me.GroupBox2c.Controls.Add(Me.Label4)
        Me.GroupBox2c.Controls.Add(Me.Label4c)
        Me.GroupBox2c.Controls.Add(Me.LabelMinRatedPowerUPS)
        Me.GroupBox2c.Location = New System.Drawing.Point(494, 4)
        Me.GroupBox2c.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2c.Name = "GroupBox2c"
        Me.GroupBox2c.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2c.Size = New System.Drawing.Size(370, 169)
        Me.GroupBox2c.TabIndex = 6
        Me.GroupBox2c.TabStop = False
        Me.GroupBox2c.Text = "Sizing of Uninterrupted Power System"
        '
        'NumericUpDown15
        '
        Me.NumericUpDown15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown15.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.NumericUpDown15.Location = New System.Drawing.Point(206, 34)
        Me.NumericUpDown15.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.NumericUpDown15.Name = "NumericUpDown15"
        Me.NumericUpDown15.Size = New System.Drawing.Size(80, 25)
        Me.NumericUpDown15.TabIndex = 88
        Me.NumericUpDown15.Tag = "table=AbsorbedPower column=UPSEfficiency"
        '
        'Label5c
        '
        Me.Label5c.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5c.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label5c.ForeColor = System.Drawing.Color.Black
        Me.Label5c.Location = New System.Drawing.Point(51, 32)
        Me.Label5c.Name = "Label5c"
        Me.Label5c.Size = New System.Drawing.Size(148, 24)
        Me.Label5c.TabIndex = 89
        Me.Label5c.Text = "Efficieny"
        Me.Label5c.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(8, 116)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(189, 31)
        Me.Label3.TabIndex = 87
        Me.Label3.Text = "UPS1 Rated Power"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(206, 118)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(156, 31)
        Me.Label4.TabIndex = 86
        Me.Label4.Tag = ""
        Me.Label4.Text = "Sn= ... kVA"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4c
        '
        Me.Label4c.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4c.ForeColor = System.Drawing.Color.Black
        Me.Label4c.Location = New System.Drawing.Point(8, 71)
        Me.Label4c.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4c.Name = "Label4c"
        Me.Label4c.Size = New System.Drawing.Size(189, 31)
        Me.Label4c.TabIndex = 83
        Me.Label4c.Text = "Min. Rated Power"
        Me.Label4c.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelMinRatedPowerUPS
        '
        Me.LabelMinRatedPowerUPS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMinRatedPowerUPS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinRatedPowerUPS.ForeColor = System.Drawing.Color.Black
        Me.LabelMinRatedPowerUPS.Location = New System.Drawing.Point(206, 71)
        Me.LabelMinRatedPowerUPS.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMinRatedPowerUPS.Name = "LabelMinRatedPowerUPS"
        Me.LabelMinRatedPowerUPS.Size = New System.Drawing.Size(156, 31)
        Me.LabelMinRatedPowerUPS.TabIndex = 82
        Me.LabelMinRatedPowerUPS.Tag = "table=AbsorbedPower column=UPSMinRatedKVA merge=Sn,min=@kVA"
        Me.LabelMinRatedPowerUPS.Text = "Sn.min= ... kVA"
        Me.LabelMinRatedPowerUPS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1c
        '
        Me.GroupBox1c.Controls.Add(Me.Label3c)
        Me.GroupBox1c.Controls.Add(Me.Label2c)
        Me.GroupBox1c.Controls.Add(Me.Label1c)
        Me.GroupBox1c.Controls.Add(Me.LabelUPSAbsorbed_kVA)
        Me.GroupBox1c.Controls.Add(Me.LabelUPSAbsorbed_kW)
        Me.GroupBox1c.Controls.Add(Me.LabelUPSInstalled_kW)
        Me.GroupBox1c.Location = New System.Drawing.Point(3, 4)
        Me.GroupBox1c.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1c.Name = "GroupBox1c"
        Me.GroupBox1c.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1c.Size = New System.Drawing.Size(484, 169)
        Me.GroupBox1c.TabIndex = 5
        Me.GroupBox1c.TabStop = False
        Me.GroupBox1c.Text = "Uninterrupted system loads"
        '
        'Label3c
        '
        Me.Label3c.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3c.ForeColor = System.Drawing.Color.Black
        Me.Label3c.Location = New System.Drawing.Point(18, 118)
        Me.Label3c.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3c.Name = "Label3c"
        Me.Label3c.Size = New System.Drawing.Size(274, 31)
        Me.Label3c.TabIndex = 85
        Me.Label3c.Text = "Max. Demand apparent power"
        Me.Label3c.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2c
        '
        Me.Label2c.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2c.ForeColor = System.Drawing.Color.Black
        Me.Label2c.Location = New System.Drawing.Point(8, 71)
        Me.Label2c.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2c.Name = "Label2c"
        Me.Label2c.Size = New System.Drawing.Size(285, 31)
        Me.Label2c.TabIndex = 84
        Me.Label2c.Text = "Max. Demand real power"
        Me.Label2c.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1c
        '
        Me.Label1c.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1c.ForeColor = System.Drawing.Color.Black
        Me.Label1c.Location = New System.Drawing.Point(8, 32)
        Me.Label1c.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1c.Name = "Label1c"
        Me.Label1c.Size = New System.Drawing.Size(291, 31)
        Me.Label1c.TabIndex = 83
        Me.Label1c.Text = "Total installed real power"
        Me.Label1c.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelUPSAbsorbed_kVA
        '
        Me.LabelUPSAbsorbed_kVA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUPSAbsorbed_kVA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelUPSAbsorbed_kVA.ForeColor = System.Drawing.Color.Black
        Me.LabelUPSAbsorbed_kVA.Location = New System.Drawing.Point(305, 118)
        Me.LabelUPSAbsorbed_kVA.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUPSAbsorbed_kVA.Name = "LabelUPSAbsorbed_kVA"
        Me.LabelUPSAbsorbed_kVA.Size = New System.Drawing.Size(171, 31)
        Me.LabelUPSAbsorbed_kVA.TabIndex = 82
        Me.LabelUPSAbsorbed_kVA.Tag = "table=AbsorbedPower column=UPSAbsorbedKVA merge=S=@kVA"
        Me.LabelUPSAbsorbed_kVA.Text = "S= ... kVA"
        Me.LabelUPSAbsorbed_kVA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelUPSAbsorbed_kW
        '
        Me.LabelUPSAbsorbed_kW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUPSAbsorbed_kW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelUPSAbsorbed_kW.ForeColor = System.Drawing.Color.Black
        Me.LabelUPSAbsorbed_kW.Location = New System.Drawing.Point(305, 71)
        Me.LabelUPSAbsorbed_kW.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUPSAbsorbed_kW.Name = "LabelUPSAbsorbed_kW"
        Me.LabelUPSAbsorbed_kW.Size = New System.Drawing.Size(171, 31)
        Me.LabelUPSAbsorbed_kW.TabIndex = 80
        Me.LabelUPSAbsorbed_kW.Tag = "table=AbsorbedPower column=UPSAbsorbedKW merge=P=@kW"
        Me.LabelUPSAbsorbed_kW.Text = "P = ... kW"
        Me.LabelUPSAbsorbed_kW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelUPSInstalled_kW
        '
        Me.LabelUPSInstalled_kW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUPSInstalled_kW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelUPSInstalled_kW.ForeColor = System.Drawing.Color.Black
        Me.LabelUPSInstalled_kW.Location = New System.Drawing.Point(305, 30)
        Me.LabelUPSInstalled_kW.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUPSInstalled_kW.Name = "LabelUPSInstalled_kW"
        Me.LabelUPSInstalled_kW.Size = New System.Drawing.Size(171, 31)
        Me.LabelUPSInstalled_kW.TabIndex = 78
        Me.LabelUPSInstalled_kW.Tag = "table=AbsorbedPower column=UPSInstalledkW merge=Pins=@kW"
        Me.LabelUPSInstalled_kW.Text = "Pins = ... kW"
        Me.LabelUPSInstalled_kW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTrafoSize
        '
        Me.pnlTrafoSize.Controls.Add(Me.GroupBox2a)
        Me.pnlTrafoSize.Controls.Add(Me.GroupBox1a)
        Me.pnlTrafoSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTrafoSize.Location = New System.Drawing.Point(0, 0)
        Me.pnlTrafoSize.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pnlTrafoSize.Name = "pnlTrafoSize"
        Me.pnlTrafoSize.Size = New System.Drawing.Size(1572, 551)
        Me.pnlTrafoSize.TabIndex = 1
        '
        'GroupBox2a
        '
        Me.GroupBox2a.Controls.Add(Me.Label4a)
        Me.GroupBox2a.Controls.Add(Me.LabelTrafoInstalledkVA)
        Me.GroupBox2a.Location = New System.Drawing.Point(501, 10)
        Me.GroupBox2a.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2a.Name = "GroupBox2a"
        Me.GroupBox2a.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2a.Size = New System.Drawing.Size(368, 169)
        Me.GroupBox2a.TabIndex = 2
        Me.GroupBox2a.TabStop = False
        Me.GroupBox2a.Text = "Distribution transformer sizing"
        '
        'Label4a
        '
        Me.Label4a.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4a.ForeColor = System.Drawing.Color.Black
        Me.Label4a.Location = New System.Drawing.Point(53, 30)
        Me.Label4a.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4a.Name = "Label4a"
        Me.Label4a.Size = New System.Drawing.Size(144, 31)
        Me.Label4a.TabIndex = 83
        Me.Label4a.Text = "Min. Rated Power"
        Me.Label4a.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTrafoInstalledkVA
        '
        Me.LabelTrafoInstalledkVA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTrafoInstalledkVA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTrafoInstalledkVA.ForeColor = System.Drawing.Color.Black
        Me.LabelTrafoInstalledkVA.Location = New System.Drawing.Point(204, 28)
        Me.LabelTrafoInstalledkVA.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTrafoInstalledkVA.Name = "LabelTrafoInstalledkVA"
        Me.LabelTrafoInstalledkVA.Size = New System.Drawing.Size(156, 31)
        Me.LabelTrafoInstalledkVA.TabIndex = 82
        Me.LabelTrafoInstalledkVA.Tag = "table=AbsorbedPower column=AbsorbedkVA merge=Sn=@kVA"
        Me.LabelTrafoInstalledkVA.Text = "Sn= ... kVA"
        Me.LabelTrafoInstalledkVA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1a
        '
        Me.GroupBox1a.Controls.Add(Me.Label3a)
        Me.GroupBox1a.Controls.Add(Me.LabelAbsorbed_kVA)
        Me.GroupBox1a.Controls.Add(Me.Label2a)
        Me.GroupBox1a.Controls.Add(Me.LabelAbsorbed_kW)
        Me.GroupBox1a.Controls.Add(Me.Label1a)
        Me.GroupBox1a.Controls.Add(Me.LabelInstalled_kW)
        Me.GroupBox1a.Location = New System.Drawing.Point(3, 10)
        Me.GroupBox1a.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1a.Name = "GroupBox1a"
        Me.GroupBox1a.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1a.Size = New System.Drawing.Size(484, 169)
        Me.GroupBox1a.TabIndex = 0
        Me.GroupBox1a.TabStop = False
        Me.GroupBox1a.Text = "Normal loads - summaries"
        '
        'Label3a
        '
        Me.Label3a.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3a.ForeColor = System.Drawing.Color.Black
        Me.Label3a.Location = New System.Drawing.Point(21, 118)
        Me.Label3a.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3a.Name = "Label3a"
        Me.Label3a.Size = New System.Drawing.Size(271, 31)
        Me.Label3a.TabIndex = 83
        Me.Label3a.Text = "Max. Demand apparent power"
        Me.Label3a.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelAbsorbed_kVA
        '
        Me.LabelAbsorbed_kVA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAbsorbed_kVA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAbsorbed_kVA.ForeColor = System.Drawing.Color.Black
        Me.LabelAbsorbed_kVA.Location = New System.Drawing.Point(305, 118)
        Me.LabelAbsorbed_kVA.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAbsorbed_kVA.Name = "LabelAbsorbed_kVA"
        Me.LabelAbsorbed_kVA.Size = New System.Drawing.Size(171, 31)
        Me.LabelAbsorbed_kVA.TabIndex = 82
        Me.LabelAbsorbed_kVA.Tag = "table=AbsorbedPower column=AbsorbedkVA merge=S=@kVA"
        Me.LabelAbsorbed_kVA.Text = "S= ... kVA"
        Me.LabelAbsorbed_kVA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2a
        '
        Me.Label2a.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2a.ForeColor = System.Drawing.Color.Black
        Me.Label2a.Location = New System.Drawing.Point(11, 72)
        Me.Label2a.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2a.Name = "Label2a"
        Me.Label2a.Size = New System.Drawing.Size(285, 31)
        Me.Label2a.TabIndex = 81
        Me.Label2a.Text = "Max. Demand real power"
        Me.Label2a.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelAbsorbed_kW
        '
        Me.LabelAbsorbed_kW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAbsorbed_kW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAbsorbed_kW.ForeColor = System.Drawing.Color.Black
        Me.LabelAbsorbed_kW.Location = New System.Drawing.Point(305, 71)
        Me.LabelAbsorbed_kW.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAbsorbed_kW.Name = "LabelAbsorbed_kW"
        Me.LabelAbsorbed_kW.Size = New System.Drawing.Size(171, 31)
        Me.LabelAbsorbed_kW.TabIndex = 80
        Me.LabelAbsorbed_kW.Tag = "table=AbsorbedPower column=AbsorbedkW merge=P=@kW"
        Me.LabelAbsorbed_kW.Text = "P = ... kW"
        Me.LabelAbsorbed_kW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1a
        '
        Me.Label1a.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1a.ForeColor = System.Drawing.Color.Black
        Me.Label1a.Location = New System.Drawing.Point(11, 31)
        Me.Label1a.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1a.Name = "Label1a"
        Me.Label1a.Size = New System.Drawing.Size(288, 31)
        Me.Label1a.TabIndex = 79
        Me.Label1a.Text = "Total installed real power"
        Me.Label1a.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelInstalled_kW
        '
        Me.LabelInstalled_kW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelInstalled_kW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelInstalled_kW.ForeColor = System.Drawing.Color.Black
        Me.LabelInstalled_kW.Location = New System.Drawing.Point(305, 30)
        Me.LabelInstalled_kW.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelInstalled_kW.Name = "LabelInstalled_kW"
        Me.LabelInstalled_kW.Size = New System.Drawing.Size(171, 31)
        Me.LabelInstalled_kW.TabIndex = 78
        Me.LabelInstalled_kW.Tag = "table=AbsorbedPower column=InstalledkW merge=Pins=@kW"
        Me.LabelInstalled_kW.Text = "Pins = ... kW"
        Me.LabelInstalled_kW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabCapacitors
        '
        Me.tabCapacitors.Controls.Add(Me.pnlCapacitors)
        Me.tabCapacitors.Location = New System.Drawing.Point(1, 28)
        Me.tabCapacitors.Name = "tabCapacitors"
        Me.tabCapacitors.Size = New System.Drawing.Size(1572, 551)
        '
        'pnlCapacitors
        '
        Me.pnlCapacitors.Controls.Add(Me.GroupBox1)
        Me.pnlCapacitors.Controls.Add(Me.GroupBox2)
        Me.pnlCapacitors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCapacitors.Location = New System.Drawing.Point(0, 0)
        Me.pnlCapacitors.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pnlCapacitors.Name = "pnlCapacitors"
        Me.pnlCapacitors.Size = New System.Drawing.Size(1572, 551)
        Me.pnlCapacitors.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelSymbolKVAR)
        Me.GroupBox1.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.LabelCapacitorskVar)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 148)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(732, 124)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Capacitors Bank sizing"
        '
        'LabelSymbolKVAR
        '
        Me.LabelSymbolKVAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolKVAR.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolKVAR.Location = New System.Drawing.Point(447, 79)
        Me.LabelSymbolKVAR.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolKVAR.Name = "LabelSymbolKVAR"
        Me.LabelSymbolKVAR.Size = New System.Drawing.Size(124, 31)
        Me.LabelSymbolKVAR.TabIndex = 132
        Me.LabelSymbolKVAR.Tag = ""
        Me.LabelSymbolKVAR.Text = "kVAr"
        Me.LabelSymbolKVAR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown1.DecimalPlaces = 2
        Me.NumericUpDown1.Location = New System.Drawing.Point(297, 80)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(141, 26)
        Me.NumericUpDown1.TabIndex = 131
        Me.NumericUpDown1.Tag = "table=AbsorbedPower column=CapacitorBankKVAR"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(11, 79)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(277, 31)
        Me.Label8.TabIndex = 130
        Me.Label8.Text = "Selected Capacitors"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(11, 35)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(277, 31)
        Me.Label7.TabIndex = 129
        Me.Label7.Text = "Required Reactive Power"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCapacitorskVar
        '
        Me.LabelCapacitorskVar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCapacitorskVar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelCapacitorskVar.ForeColor = System.Drawing.Color.Black
        Me.LabelCapacitorskVar.Location = New System.Drawing.Point(297, 35)
        Me.LabelCapacitorskVar.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCapacitorskVar.Name = "LabelCapacitorskVar"
        Me.LabelCapacitorskVar.Size = New System.Drawing.Size(428, 31)
        Me.LabelCapacitorskVar.TabIndex = 128
        Me.LabelCapacitorskVar.Tag = "table=AbsorbedPower column=CapacitorBankRequiredKVAR merge=Qc=P*(tanφ1-tanφ2)=@ k" &
    "Var"
        Me.LabelCapacitorskVar.Text = "Qc=P*(tanφ1-tanφ2)=..... kVAr"
        Me.LabelCapacitorskVar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LabelSymbolcosf2)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown4)
        Me.GroupBox2.Controls.Add(Me.LabelTanf2)
        Me.GroupBox2.Controls.Add(Me.LabelAnglef2)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.LabelTanf1)
        Me.GroupBox2.Controls.Add(Me.LabelAnglef1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Labelcosf1)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 9)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(732, 124)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Power factor correction"
        '
        'LabelSymbolcosf2
        '
        Me.LabelSymbolcosf2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSymbolcosf2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolcosf2.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolcosf2.Location = New System.Drawing.Point(234, 81)
        Me.LabelSymbolcosf2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolcosf2.Name = "LabelSymbolcosf2"
        Me.LabelSymbolcosf2.Size = New System.Drawing.Size(124, 31)
        Me.LabelSymbolcosf2.TabIndex = 127
        Me.LabelSymbolcosf2.Tag = ""
        Me.LabelSymbolcosf2.Text = "cosφ2"
        Me.LabelSymbolcosf2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown4.DecimalPlaces = 2
        Me.NumericUpDown4.Location = New System.Drawing.Point(367, 82)
        Me.NumericUpDown4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(105, 26)
        Me.NumericUpDown4.TabIndex = 126
        Me.NumericUpDown4.Tag = "table=AbsorbedPower column=cosf2"
        '
        'LabelTanf2
        '
        Me.LabelTanf2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTanf2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTanf2.ForeColor = System.Drawing.Color.Black
        Me.LabelTanf2.Location = New System.Drawing.Point(597, 81)
        Me.LabelTanf2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTanf2.Name = "LabelTanf2"
        Me.LabelTanf2.Size = New System.Drawing.Size(127, 31)
        Me.LabelTanf2.TabIndex = 86
        Me.LabelTanf2.Tag = "table=AbsorbedPower column=tanf2 merge=tanφ2=@"
        Me.LabelTanf2.Text = "tanφ2 = ..."
        Me.LabelTanf2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelAnglef2
        '
        Me.LabelAnglef2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAnglef2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAnglef2.ForeColor = System.Drawing.Color.Black
        Me.LabelAnglef2.Location = New System.Drawing.Point(480, 81)
        Me.LabelAnglef2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAnglef2.Name = "LabelAnglef2"
        Me.LabelAnglef2.Size = New System.Drawing.Size(108, 31)
        Me.LabelAnglef2.TabIndex = 85
        Me.LabelAnglef2.Tag = "table=AbsorbedPower column=anglef2 merge=φ2=@°"
        Me.LabelAnglef2.Text = "φ2 = ... °"
        Me.LabelAnglef2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(8, 81)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(217, 31)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "After correction"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTanf1
        '
        Me.LabelTanf1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTanf1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTanf1.ForeColor = System.Drawing.Color.Black
        Me.LabelTanf1.Location = New System.Drawing.Point(597, 34)
        Me.LabelTanf1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTanf1.Name = "LabelTanf1"
        Me.LabelTanf1.Size = New System.Drawing.Size(127, 31)
        Me.LabelTanf1.TabIndex = 83
        Me.LabelTanf1.Tag = "table=AbsorbedPower column=tanf1 merge=tanφ1=@"
        Me.LabelTanf1.Text = "tanφ1 = ..."
        Me.LabelTanf1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelAnglef1
        '
        Me.LabelAnglef1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAnglef1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAnglef1.ForeColor = System.Drawing.Color.Black
        Me.LabelAnglef1.Location = New System.Drawing.Point(480, 34)
        Me.LabelAnglef1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAnglef1.Name = "LabelAnglef1"
        Me.LabelAnglef1.Size = New System.Drawing.Size(108, 31)
        Me.LabelAnglef1.TabIndex = 82
        Me.LabelAnglef1.Tag = "table=AbsorbedPower column=anglef1 merge=φ1=@°"
        Me.LabelAnglef1.Text = "φ1 = ... °"
        Me.LabelAnglef1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(11, 34)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(214, 31)
        Me.Label5.TabIndex = 81
        Me.Label5.Text = "Before correction"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Labelcosf1
        '
        Me.Labelcosf1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Labelcosf1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Labelcosf1.ForeColor = System.Drawing.Color.Black
        Me.Labelcosf1.Location = New System.Drawing.Point(234, 34)
        Me.Labelcosf1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Labelcosf1.Name = "Labelcosf1"
        Me.Labelcosf1.Size = New System.Drawing.Size(233, 31)
        Me.Labelcosf1.TabIndex = 80
        Me.Labelcosf1.Tag = "table=AbsorbedPower column=cosf1 merge=cosφ1=P/S=@"
        Me.Labelcosf1.Text = "cosφ1 = ..."
        Me.Labelcosf1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GridLoadKinds)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.UltraTabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1576, 894)
        Me.SplitContainer1.SplitterDistance = 306
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 0
        '
        'GridLoadKinds
        '
        Appearance53.BackColor = System.Drawing.SystemColors.Window
        Appearance53.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridLoadKinds.DisplayLayout.Appearance = Appearance53
        Me.GridLoadKinds.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance54.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance54.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance54.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance54.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLoadKinds.DisplayLayout.GroupByBox.Appearance = Appearance54
        Appearance55.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLoadKinds.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance55
        Me.GridLoadKinds.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLoadKinds.DisplayLayout.GroupByBox.Hidden = True
        Appearance56.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance56.BackColor2 = System.Drawing.SystemColors.Control
        Appearance56.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance56.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLoadKinds.DisplayLayout.GroupByBox.PromptAppearance = Appearance56
        Me.GridLoadKinds.DisplayLayout.MaxColScrollRegions = 1
        Me.GridLoadKinds.DisplayLayout.MaxRowScrollRegions = 1
        Appearance57.BackColor = System.Drawing.SystemColors.Window
        Appearance57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridLoadKinds.DisplayLayout.Override.ActiveCellAppearance = Appearance57
        Appearance58.BackColor = System.Drawing.SystemColors.Highlight
        Appearance58.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridLoadKinds.DisplayLayout.Override.ActiveRowAppearance = Appearance58
        Me.GridLoadKinds.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridLoadKinds.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance59.BackColor = System.Drawing.SystemColors.Window
        Me.GridLoadKinds.DisplayLayout.Override.CardAreaAppearance = Appearance59
        Appearance60.BorderColor = System.Drawing.Color.Silver
        Appearance60.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridLoadKinds.DisplayLayout.Override.CellAppearance = Appearance60
        Me.GridLoadKinds.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridLoadKinds.DisplayLayout.Override.CellPadding = 0
        Appearance61.BackColor = System.Drawing.SystemColors.Control
        Appearance61.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance61.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance61.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance61.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLoadKinds.DisplayLayout.Override.GroupByRowAppearance = Appearance61
        Appearance62.TextHAlignAsString = "Left"
        Me.GridLoadKinds.DisplayLayout.Override.HeaderAppearance = Appearance62
        Me.GridLoadKinds.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridLoadKinds.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance63.BackColor = System.Drawing.SystemColors.Window
        Appearance63.BorderColor = System.Drawing.Color.Silver
        Me.GridLoadKinds.DisplayLayout.Override.RowAppearance = Appearance63
        Me.GridLoadKinds.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance64.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridLoadKinds.DisplayLayout.Override.TemplateAddRowAppearance = Appearance64
        Me.GridLoadKinds.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridLoadKinds.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridLoadKinds.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridLoadKinds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridLoadKinds.Location = New System.Drawing.Point(0, 0)
        Me.GridLoadKinds.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.GridLoadKinds.Name = "GridLoadKinds"
        Me.GridLoadKinds.Size = New System.Drawing.Size(1576, 306)
        Me.GridLoadKinds.TabIndex = 64
        Me.GridLoadKinds.Text = "GridLoadKinds"
        Me.GridLoadKinds.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.tabLoads)
        Me.UltraTabControl1.Controls.Add(Me.tabPowers)
        Me.UltraTabControl1.Controls.Add(Me.tabCapacitors)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(1576, 582)
        Me.UltraTabControl1.TabIndex = 1
        UltraTab1.Key = "tabLoads"
        UltraTab1.TabPage = Me.tabLoads
        UltraTab1.Text = "tabLoads"
        UltraTab2.Key = "tabPowers"
        UltraTab2.TabPage = Me.tabPowers
        UltraTab2.Text = "tabPowers"
        UltraTab3.Key = "tabCapacitors"
        UltraTab3.TabPage = Me.tabCapacitors
        UltraTab3.Text = "tabCapacitors"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1572, 551)
        '
        'pnlAbsorbedPower
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.SplitContainer1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlAbsorbedPower"
        Me.Size = New System.Drawing.Size(1576, 894)
        Me.tabLoads.ResumeLayout(False)
        CType(Me.GridCircuitsPerKind, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPowers.ResumeLayout(False)
        Me.pnlGeneratorSize.ResumeLayout(False)
        Me.GroupBox2b.ResumeLayout(False)
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1b.ResumeLayout(False)
        Me.pnlUPSSize.ResumeLayout(False)
        Me.GroupBox2c.ResumeLayout(False)
        CType(Me.NumericUpDown15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1c.ResumeLayout(False)
        Me.pnlTrafoSize.ResumeLayout(False)
        Me.GroupBox2a.ResumeLayout(False)
        Me.GroupBox1a.ResumeLayout(False)
        Me.tabCapacitors.ResumeLayout(False)
        Me.pnlCapacitors.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.GridLoadKinds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Protected WithEvents GridLoadKinds As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabLoads As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Protected WithEvents GridCircuitsPerKind As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents tabPowers As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlGeneratorSize As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2b As System.Windows.Forms.GroupBox
    Friend WithEvents Label5b As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4b As System.Windows.Forms.Label
    Friend WithEvents Label_MinRatedPowerDiesel As System.Windows.Forms.Label
    Friend WithEvents GroupBox1b As System.Windows.Forms.GroupBox
    Friend WithEvents Label3b As System.Windows.Forms.Label
    Friend WithEvents Label2b As System.Windows.Forms.Label
    Friend WithEvents Label1b As System.Windows.Forms.Label
    Friend WithEvents LabelDieselAbsorbed_kVA As System.Windows.Forms.Label
    Friend WithEvents LabelDieselAbsorbed_kW As System.Windows.Forms.Label
    Friend WithEvents LabelDieselInstalled_kW As System.Windows.Forms.Label
    Friend WithEvents pnlUPSSize As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2c As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown15 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5c As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label4c As System.Windows.Forms.Label
    Friend WithEvents LabelMinRatedPowerUPS As System.Windows.Forms.Label
    Friend WithEvents GroupBox1c As System.Windows.Forms.GroupBox
    Friend WithEvents Label3c As System.Windows.Forms.Label
    Friend WithEvents Label2c As System.Windows.Forms.Label
    Friend WithEvents Label1c As System.Windows.Forms.Label
    Friend WithEvents LabelUPSAbsorbed_kVA As System.Windows.Forms.Label
    Friend WithEvents LabelUPSAbsorbed_kW As System.Windows.Forms.Label
    Friend WithEvents LabelUPSInstalled_kW As System.Windows.Forms.Label
    Friend WithEvents pnlTrafoSize As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2a As System.Windows.Forms.GroupBox
    Friend WithEvents Label4a As System.Windows.Forms.Label
    Friend WithEvents LabelTrafoInstalledkVA As System.Windows.Forms.Label
    Friend WithEvents GroupBox1a As System.Windows.Forms.GroupBox
    Friend WithEvents Label3a As System.Windows.Forms.Label
    Friend WithEvents LabelAbsorbed_kVA As System.Windows.Forms.Label
    Friend WithEvents Label2a As System.Windows.Forms.Label
    Friend WithEvents LabelAbsorbed_kW As System.Windows.Forms.Label
    Friend WithEvents Label1a As System.Windows.Forms.Label
    Friend WithEvents LabelInstalled_kW As System.Windows.Forms.Label
    Friend WithEvents tabCapacitors As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlCapacitors As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSymbolKVAR As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelCapacitorskVar As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSymbolcosf2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelTanf2 As System.Windows.Forms.Label
    Friend WithEvents LabelAnglef2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LabelTanf1 As System.Windows.Forms.Label
    Friend WithEvents LabelAnglef1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Labelcosf1 As System.Windows.Forms.Label
End Class
End Namespace
