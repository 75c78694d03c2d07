#Region " Imports "

Imports VelmeMex.DataTypes
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Localization
Imports VelmeMex.Documents
Imports VelmeMex.Licensing
Imports VelmeMex.Applications
Imports VelmeMex.FileSystem

Imports g = VelmeMex.DataTypes.GlobalConstants
Imports VelmeMex.StringFunctions
#End Region

Namespace UI

    Partial Public Class pnlCircuits
        Inherits UserControl
        Implements IDistributionControl
        Implements IDataChanger
        Implements IHasToolSet
        Implements ILocalizable
        Implements IRaisesGenericEvent
        Implements IReceivesActions

#Region " Designer "

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer. 
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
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
            Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Me.GridCircuits = New Infragistics.Win.UltraWinGrid.UltraGrid()
            Me.ContextMenuCircuits = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.cmnuInsertCircuit = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuDeleteCircuit = New System.Windows.Forms.ToolStripMenuItem()
            Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
            Me.cmnuInsertBusBar = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuAddCoupler = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuDeleteBusBar = New System.Windows.Forms.ToolStripMenuItem()
            Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
            Me.cmnuCutCircuit = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuCopyCircuit = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuCutBusBar = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuCopyBusBar = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuPasteCircuit = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuPasteBusBar = New System.Windows.Forms.ToolStripMenuItem()
            Me.ToolStripSeparatorCables = New System.Windows.Forms.ToolStripSeparator()
            Me.cmnuCableProperies = New System.Windows.Forms.ToolStripMenuItem()
            Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
            Me.cmnuCreateSubPanelsLoads = New System.Windows.Forms.ToolStripMenuItem()
            Me.DBGrid2Aux = New Infragistics.Win.UltraWinGrid.UltraDropDown()
            Me.DBGrid1Aux = New Infragistics.Win.UltraWinGrid.UltraDropDown()
            Me.pnlCircuitOptions = New System.Windows.Forms.Panel()
            Me.GroupLoadProperties = New System.Windows.Forms.GroupBox()
            Me.GroupCapacitors = New System.Windows.Forms.GroupBox()
            Me.cbkVAr = New System.Windows.Forms.ComboBox()
            Me.LabelCapacitorWarning = New System.Windows.Forms.Label()
            Me.ButtonCapacitoryMaterials = New System.Windows.Forms.Button()
            Me.LabelSymbolkVAr = New System.Windows.Forms.Label()
            Me.CheckManually1 = New System.Windows.Forms.CheckBox()
            Me.TextSingleLineNoByUser = New System.Windows.Forms.TextBox()
            Me.LabelCode = New System.Windows.Forms.Label()
            Me.GroupExtraProperties = New System.Windows.Forms.GroupBox()
            Me.LabelInstalledPower = New System.Windows.Forms.Label()
            Me.cbkWCategory = New System.Windows.Forms.ComboBox()
            Me.LabelCriticality = New System.Windows.Forms.Label()
            Me.CbKIND_ID = New System.Windows.Forms.ComboBox()
            Me.ButtonMotorProperties = New System.Windows.Forms.Button()
            Me.LabelLoadType = New System.Windows.Forms.Label()
            Me.cbLoadType = New System.Windows.Forms.ComboBox()
            Me.cbLoadPhases = New System.Windows.Forms.ComboBox()
            Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
            Me.labelSymbol_qmin = New System.Windows.Forms.Label()
            Me.TextLoadsCableLength = New System.Windows.Forms.NumericUpDown()
            Me.labelSymbolL = New System.Windows.Forms.Label()
            Me.LabelLoadsCosf = New System.Windows.Forms.Label()
            Me.TextCableDUmax = New System.Windows.Forms.NumericUpDown()
            Me.labelSymbolDUmax = New System.Windows.Forms.Label()
            Me.TextPOWER = New System.Windows.Forms.NumericUpDown()
            Me.labelSymbolP = New System.Windows.Forms.Label()
            Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
            Me.cbSubpanelID = New System.Windows.Forms.ComboBox()
            Me.LabelSingleLineNo = New System.Windows.Forms.Label()
            Me.GroupPVStringProperties = New System.Windows.Forms.GroupBox()
            Me.Label12 = New System.Windows.Forms.Label()
            Me.Label11 = New System.Windows.Forms.Label()
            Me.Label10 = New System.Windows.Forms.Label()
            Me.Label8 = New System.Windows.Forms.Label()
            Me.Label9 = New System.Windows.Forms.Label()
            Me.Label7 = New System.Windows.Forms.Label()
            Me.Label6 = New System.Windows.Forms.Label()
            Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
            Me.Label3 = New System.Windows.Forms.Label()
            Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
            Me.Label4 = New System.Windows.Forms.Label()
            Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
            Me.Label5 = New System.Windows.Forms.Label()
            Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
            Me.LabelPowerLoss = New System.Windows.Forms.Label()
            Me.GroupCableImage = New System.Windows.Forms.GroupBox()
            Me.ButtonCableDataSheet = New System.Windows.Forms.Button()
            Me.PictureCable2 = New System.Windows.Forms.PictureBox()
            Me.ContextMenuCables = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.cmnuImgCableData = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuImgCableReport = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmnuImgCableProperties = New System.Windows.Forms.ToolStripMenuItem()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.GroupMediumVoltageCircuit = New System.Windows.Forms.GroupBox()
            Me.cbMVLoadType = New System.Windows.Forms.ComboBox()
            Me.LabelMediumVoltageSubNode = New System.Windows.Forms.Label()
            Me.CbMediumVoltageSubNode = New System.Windows.Forms.ComboBox()
            Me.LabelMVLoadType = New System.Windows.Forms.Label()
            Me.GroupInstallationMethod = New System.Windows.Forms.GroupBox()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.PictureGrouping = New System.Windows.Forms.PictureBox()
            Me.GroupBusBarOptions = New System.Windows.Forms.GroupBox()
            Me.cbBusbarPhaseNo = New System.Windows.Forms.ComboBox()
            Me.cbBusbarPhases = New System.Windows.Forms.ComboBox()
            Me.LabelBusBarName = New System.Windows.Forms.Label()
            Me.TextBoxBusbarName = New System.Windows.Forms.TextBox()
            Me.pnlBusBarOptions = New System.Windows.Forms.Panel()
            CType(Me.GridCircuits, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.ContextMenuCircuits.SuspendLayout()
            CType(Me.DBGrid2Aux, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.DBGrid1Aux, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.pnlCircuitOptions.SuspendLayout()
            Me.GroupLoadProperties.SuspendLayout()
            Me.GroupCapacitors.SuspendLayout()
            Me.GroupExtraProperties.SuspendLayout()
            CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.TextLoadsCableLength, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.TextCableDUmax, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.TextPOWER, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupPVStringProperties.SuspendLayout()
            CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupCableImage.SuspendLayout()
            CType(Me.PictureCable2, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.ContextMenuCables.SuspendLayout()
            Me.GroupMediumVoltageCircuit.SuspendLayout()
            Me.GroupInstallationMethod.SuspendLayout()
            CType(Me.PictureGrouping, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupBusBarOptions.SuspendLayout()
            Me.pnlBusBarOptions.SuspendLayout()
            Me.SuspendLayout()
            '
            'GridCircuits
            '
            Me.GridCircuits.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.GridCircuits.ContextMenuStrip = Me.ContextMenuCircuits
            Appearance1.BackColor = System.Drawing.SystemColors.Window
            Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
            Me.GridCircuits.DisplayLayout.Appearance = Appearance1
            Me.GridCircuits.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
            Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
            Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
            Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
            Appearance2.BorderColor = System.Drawing.SystemColors.Window
            Me.GridCircuits.DisplayLayout.GroupByBox.Appearance = Appearance2
            Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
            Me.GridCircuits.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
            Me.GridCircuits.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
            Me.GridCircuits.DisplayLayout.GroupByBox.Hidden = True
            Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
            Appearance4.BackColor2 = System.Drawing.SystemColors.Control
            Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
            Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
            Me.GridCircuits.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
            Me.GridCircuits.DisplayLayout.MaxColScrollRegions = 1
            Me.GridCircuits.DisplayLayout.MaxRowScrollRegions = 1
            Appearance5.BackColor = System.Drawing.SystemColors.Window
            Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
            Me.GridCircuits.DisplayLayout.Override.ActiveCellAppearance = Appearance5
            Appearance6.BackColor = System.Drawing.SystemColors.Highlight
            Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
            Me.GridCircuits.DisplayLayout.Override.ActiveRowAppearance = Appearance6
            Me.GridCircuits.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            Me.GridCircuits.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
            Appearance7.BackColor = System.Drawing.SystemColors.Window
            Me.GridCircuits.DisplayLayout.Override.CardAreaAppearance = Appearance7
            Appearance8.BorderColor = System.Drawing.Color.Silver
            Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
            Me.GridCircuits.DisplayLayout.Override.CellAppearance = Appearance8
            Me.GridCircuits.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
            Me.GridCircuits.DisplayLayout.Override.CellPadding = 0
            Appearance9.BackColor = System.Drawing.SystemColors.Control
            Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
            Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
            Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
            Appearance9.BorderColor = System.Drawing.SystemColors.Window
            Me.GridCircuits.DisplayLayout.Override.GroupByRowAppearance = Appearance9
            Appearance10.TextHAlignAsString = "Left"
            Me.GridCircuits.DisplayLayout.Override.HeaderAppearance = Appearance10
            Me.GridCircuits.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
            Me.GridCircuits.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
            Appearance11.BackColor = System.Drawing.SystemColors.Window
            Appearance11.BorderColor = System.Drawing.Color.Silver
            Me.GridCircuits.DisplayLayout.Override.RowAppearance = Appearance11
            Me.GridCircuits.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
            Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
            Me.GridCircuits.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
            Me.GridCircuits.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
            Me.GridCircuits.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
            Me.GridCircuits.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
            Me.GridCircuits.Location = New System.Drawing.Point(4, 5)
            Me.GridCircuits.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
            Me.GridCircuits.Name = "GridCircuits"
            Me.GridCircuits.Size = New System.Drawing.Size(1233, 539)
            Me.GridCircuits.TabIndex = 63
            Me.GridCircuits.Text = "UltraGrid1"
            Me.GridCircuits.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
            '
            'ContextMenuCircuits
            '
            Me.ContextMenuCircuits.ImageScalingSize = New System.Drawing.Size(24, 24)
            Me.ContextMenuCircuits.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuInsertCircuit, Me.cmnuDeleteCircuit, Me.ToolStripSeparator1, Me.cmnuInsertBusBar, Me.cmnuAddCoupler, Me.cmnuDeleteBusBar, Me.ToolStripSeparator3, Me.cmnuCutCircuit, Me.cmnuCopyCircuit, Me.cmnuCutBusBar, Me.cmnuCopyBusBar, Me.cmnuPasteCircuit, Me.cmnuPasteBusBar, Me.ToolStripSeparatorCables, Me.cmnuCableProperies, Me.ToolStripSeparator4, Me.cmnuCreateSubPanelsLoads})
            Me.ContextMenuCircuits.Name = "ContextMenuCircuits"
            Me.ContextMenuCircuits.Size = New System.Drawing.Size(315, 444)
            '
            'cmnuInsertCircuit
            '
            Me.cmnuInsertCircuit.Name = "cmnuInsertCircuit"
            Me.cmnuInsertCircuit.Size = New System.Drawing.Size(314, 32)
            Me.cmnuInsertCircuit.Tag = "InsertCircuit"
            Me.cmnuInsertCircuit.Text = "Insert circuit"
            '
            'cmnuDeleteCircuit
            '
            Me.cmnuDeleteCircuit.Name = "cmnuDeleteCircuit"
            Me.cmnuDeleteCircuit.Size = New System.Drawing.Size(314, 32)
            Me.cmnuDeleteCircuit.Tag = "DeleteCircuit"
            Me.cmnuDeleteCircuit.Text = "Delete circuit"
            '
            'ToolStripSeparator1
            '
            Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
            Me.ToolStripSeparator1.Size = New System.Drawing.Size(311, 6)
            '
            'cmnuInsertBusBar
            '
            Me.cmnuInsertBusBar.Name = "cmnuInsertBusBar"
            Me.cmnuInsertBusBar.Size = New System.Drawing.Size(314, 32)
            Me.cmnuInsertBusBar.Tag = "InsertBusBar"
            Me.cmnuInsertBusBar.Text = "Insert busbar"
            '
            'cmnuAddCoupler
            '
            Me.cmnuAddCoupler.Name = "cmnuAddCoupler"
            Me.cmnuAddCoupler.Size = New System.Drawing.Size(314, 32)
            Me.cmnuAddCoupler.Tag = "AddCoupler"
            Me.cmnuAddCoupler.Text = "Add coupler"
            '
            'cmnuDeleteBusBar
            '
            Me.cmnuDeleteBusBar.Name = "cmnuDeleteBusBar"
            Me.cmnuDeleteBusBar.Size = New System.Drawing.Size(314, 32)
            Me.cmnuDeleteBusBar.Tag = "DeleteBusBar"
            Me.cmnuDeleteBusBar.Text = "Delete busbar"
            '
            'ToolStripSeparator3
            '
            Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
            Me.ToolStripSeparator3.Size = New System.Drawing.Size(311, 6)
            '
            'cmnuCutCircuit
            '
            Me.cmnuCutCircuit.Name = "cmnuCutCircuit"
            Me.cmnuCutCircuit.Size = New System.Drawing.Size(314, 32)
            Me.cmnuCutCircuit.Tag = "CutCircuit"
            Me.cmnuCutCircuit.Text = "Cut circuit"
            '
            'cmnuCopyCircuit
            '
            Me.cmnuCopyCircuit.Name = "cmnuCopyCircuit"
            Me.cmnuCopyCircuit.Size = New System.Drawing.Size(314, 32)
            Me.cmnuCopyCircuit.Tag = "CopyCircuit"
            Me.cmnuCopyCircuit.Text = "Copy circuit"
            '
            'cmnuCutBusBar
            '
            Me.cmnuCutBusBar.Name = "cmnuCutBusBar"
            Me.cmnuCutBusBar.Size = New System.Drawing.Size(314, 32)
            Me.cmnuCutBusBar.Tag = "CutBusBar"
            Me.cmnuCutBusBar.Text = "Cut busbar"
            '
            'cmnuCopyBusBar
            '
            Me.cmnuCopyBusBar.Name = "cmnuCopyBusBar"
            Me.cmnuCopyBusBar.Size = New System.Drawing.Size(314, 32)
            Me.cmnuCopyBusBar.Tag = "CopyBusBar"
            Me.cmnuCopyBusBar.Text = "Copy busbar"
            '
            'cmnuPasteCircuit
            '
            Me.cmnuPasteCircuit.Name = "cmnuPasteCircuit"
            Me.cmnuPasteCircuit.Size = New System.Drawing.Size(314, 32)
            Me.cmnuPasteCircuit.Tag = "PasteCircuit"
            Me.cmnuPasteCircuit.Text = "Paste circuit"
            '
            'cmnuPasteBusBar
            '
            Me.cmnuPasteBusBar.Name = "cmnuPasteBusBar"
            Me.cmnuPasteBusBar.Size = New System.Drawing.Size(314, 32)
            Me.cmnuPasteBusBar.Tag = "PasteBusBar"
            Me.cmnuPasteBusBar.Text = "Paste busbar"
            '
            'ToolStripSeparatorCables
            '
            Me.ToolStripSeparatorCables.Name = "ToolStripSeparatorCables"
            Me.ToolStripSeparatorCables.Size = New System.Drawing.Size(311, 6)
            '
            'cmnuCableProperies
            '
            Me.cmnuCableProperies.Name = "cmnuCableProperies"
            Me.cmnuCableProperies.Size = New System.Drawing.Size(314, 32)
            Me.cmnuCableProperies.Tag = "CableProperties"
            Me.cmnuCableProperies.Text = "Τύπος και όδευση καλωδίου"
            '
            'ToolStripSeparator4
            '
            Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
            Me.ToolStripSeparator4.Size = New System.Drawing.Size(311, 6)
            '
            'cmnuCreateSubPanelsLoads
            '
            Me.cmnuCreateSubPanelsLoads.Name = "cmnuCreateSubPanelsLoads"
            Me.cmnuCreateSubPanelsLoads.Size = New System.Drawing.Size(314, 32)
            Me.cmnuCreateSubPanelsLoads.Tag = "CreateSubPanelsLoads"
            Me.cmnuCreateSubPanelsLoads.Text = "CreateSubPanelsLoads"
            '
            'DBGrid2Aux
            '
            Appearance13.BackColor = System.Drawing.SystemColors.Window
            Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
            Me.DBGrid2Aux.DisplayLayout.Appearance = Appearance13
            Me.DBGrid2Aux.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
            Me.DBGrid2Aux.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
            Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
            Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
            Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
            Appearance14.BorderColor = System.Drawing.SystemColors.Window
            Me.DBGrid2Aux.DisplayLayout.GroupByBox.Appearance = Appearance14
            Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
            Me.DBGrid2Aux.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
            Me.DBGrid2Aux.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
            Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
            Appearance16.BackColor2 = System.Drawing.SystemColors.Control
            Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
            Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
            Me.DBGrid2Aux.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
            Me.DBGrid2Aux.DisplayLayout.MaxColScrollRegions = 1
            Me.DBGrid2Aux.DisplayLayout.MaxRowScrollRegions = 1
            Appearance17.BackColor = System.Drawing.SystemColors.Window
            Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
            Me.DBGrid2Aux.DisplayLayout.Override.ActiveCellAppearance = Appearance17
            Appearance18.BackColor = System.Drawing.SystemColors.Highlight
            Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
            Me.DBGrid2Aux.DisplayLayout.Override.ActiveRowAppearance = Appearance18
            Me.DBGrid2Aux.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            Me.DBGrid2Aux.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
            Appearance19.BackColor = System.Drawing.SystemColors.Window
            Me.DBGrid2Aux.DisplayLayout.Override.CardAreaAppearance = Appearance19
            Appearance20.BorderColor = System.Drawing.Color.Silver
            Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
            Me.DBGrid2Aux.DisplayLayout.Override.CellAppearance = Appearance20
            Me.DBGrid2Aux.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
            Me.DBGrid2Aux.DisplayLayout.Override.CellPadding = 0
            Appearance21.BackColor = System.Drawing.SystemColors.Control
            Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
            Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
            Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
            Appearance21.BorderColor = System.Drawing.SystemColors.Window
            Me.DBGrid2Aux.DisplayLayout.Override.GroupByRowAppearance = Appearance21
            Appearance22.TextHAlignAsString = "Left"
            Me.DBGrid2Aux.DisplayLayout.Override.HeaderAppearance = Appearance22
            Me.DBGrid2Aux.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
            Me.DBGrid2Aux.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
            Appearance23.BackColor = System.Drawing.SystemColors.Window
            Appearance23.BorderColor = System.Drawing.Color.Silver
            Me.DBGrid2Aux.DisplayLayout.Override.RowAppearance = Appearance23
            Me.DBGrid2Aux.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
            Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
            Me.DBGrid2Aux.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
            Me.DBGrid2Aux.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
            Me.DBGrid2Aux.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
            Me.DBGrid2Aux.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
            Me.DBGrid2Aux.Location = New System.Drawing.Point(69, 135)
            Me.DBGrid2Aux.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.DBGrid2Aux.Name = "DBGrid2Aux"
            Me.DBGrid2Aux.Size = New System.Drawing.Size(280, 237)
            Me.DBGrid2Aux.TabIndex = 62
            Me.DBGrid2Aux.Visible = False
            '
            'DBGrid1Aux
            '
            Appearance25.BackColor = System.Drawing.SystemColors.Window
            Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
            Me.DBGrid1Aux.DisplayLayout.Appearance = Appearance25
            Me.DBGrid1Aux.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
            Me.DBGrid1Aux.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
            Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
            Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
            Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
            Appearance26.BorderColor = System.Drawing.SystemColors.Window
            Me.DBGrid1Aux.DisplayLayout.GroupByBox.Appearance = Appearance26
            Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
            Me.DBGrid1Aux.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
            Me.DBGrid1Aux.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
            Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
            Appearance28.BackColor2 = System.Drawing.SystemColors.Control
            Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
            Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
            Me.DBGrid1Aux.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
            Me.DBGrid1Aux.DisplayLayout.MaxColScrollRegions = 1
            Me.DBGrid1Aux.DisplayLayout.MaxRowScrollRegions = 1
            Appearance29.BackColor = System.Drawing.SystemColors.Window
            Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
            Me.DBGrid1Aux.DisplayLayout.Override.ActiveCellAppearance = Appearance29
            Appearance30.BackColor = System.Drawing.SystemColors.Highlight
            Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
            Me.DBGrid1Aux.DisplayLayout.Override.ActiveRowAppearance = Appearance30
            Me.DBGrid1Aux.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            Me.DBGrid1Aux.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
            Appearance31.BackColor = System.Drawing.SystemColors.Window
            Me.DBGrid1Aux.DisplayLayout.Override.CardAreaAppearance = Appearance31
            Appearance32.BorderColor = System.Drawing.Color.Silver
            Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
            Me.DBGrid1Aux.DisplayLayout.Override.CellAppearance = Appearance32
            Me.DBGrid1Aux.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
            Me.DBGrid1Aux.DisplayLayout.Override.CellPadding = 0
            Appearance33.BackColor = System.Drawing.SystemColors.Control
            Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
            Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
            Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
            Appearance33.BorderColor = System.Drawing.SystemColors.Window
            Me.DBGrid1Aux.DisplayLayout.Override.GroupByRowAppearance = Appearance33
            Appearance34.TextHAlignAsString = "Left"
            Me.DBGrid1Aux.DisplayLayout.Override.HeaderAppearance = Appearance34
            Me.DBGrid1Aux.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
            Me.DBGrid1Aux.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
            Appearance35.BackColor = System.Drawing.SystemColors.Window
            Appearance35.BorderColor = System.Drawing.Color.Silver
            Me.DBGrid1Aux.DisplayLayout.Override.RowAppearance = Appearance35
            Me.DBGrid1Aux.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
            Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
            Me.DBGrid1Aux.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
            Me.DBGrid1Aux.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
            Me.DBGrid1Aux.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
            Me.DBGrid1Aux.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
            Me.DBGrid1Aux.Location = New System.Drawing.Point(627, 77)
            Me.DBGrid1Aux.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.DBGrid1Aux.Name = "DBGrid1Aux"
            Me.DBGrid1Aux.Size = New System.Drawing.Size(280, 237)
            Me.DBGrid1Aux.TabIndex = 61
            Me.DBGrid1Aux.Visible = False
            '
            'pnlCircuitOptions
            '
            Me.pnlCircuitOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.pnlCircuitOptions.AutoScroll = True
            Me.pnlCircuitOptions.Controls.Add(Me.GroupLoadProperties)
            Me.pnlCircuitOptions.Controls.Add(Me.GroupPVStringProperties)
            Me.pnlCircuitOptions.Controls.Add(Me.GroupCableImage)
            Me.pnlCircuitOptions.Controls.Add(Me.GroupMediumVoltageCircuit)
            Me.pnlCircuitOptions.Controls.Add(Me.GroupInstallationMethod)
            Me.pnlCircuitOptions.Location = New System.Drawing.Point(0, 554)
            Me.pnlCircuitOptions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.pnlCircuitOptions.Name = "pnlCircuitOptions"
            Me.pnlCircuitOptions.Size = New System.Drawing.Size(1242, 333)
            Me.pnlCircuitOptions.TabIndex = 64
            '
            'GroupLoadProperties
            '
            Me.GroupLoadProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.GroupLoadProperties.BackColor = System.Drawing.Color.Transparent
            Me.GroupLoadProperties.Controls.Add(Me.GroupCapacitors)
            Me.GroupLoadProperties.Controls.Add(Me.CheckManually1)
            Me.GroupLoadProperties.Controls.Add(Me.TextSingleLineNoByUser)
            Me.GroupLoadProperties.Controls.Add(Me.LabelCode)
            Me.GroupLoadProperties.Controls.Add(Me.GroupExtraProperties)
            Me.GroupLoadProperties.Controls.Add(Me.ButtonMotorProperties)
            Me.GroupLoadProperties.Controls.Add(Me.LabelLoadType)
            Me.GroupLoadProperties.Controls.Add(Me.cbLoadType)
            Me.GroupLoadProperties.Controls.Add(Me.cbLoadPhases)
            Me.GroupLoadProperties.Controls.Add(Me.NumericUpDown2)
            Me.GroupLoadProperties.Controls.Add(Me.labelSymbol_qmin)
            Me.GroupLoadProperties.Controls.Add(Me.TextLoadsCableLength)
            Me.GroupLoadProperties.Controls.Add(Me.labelSymbolL)
            Me.GroupLoadProperties.Controls.Add(Me.LabelLoadsCosf)
            Me.GroupLoadProperties.Controls.Add(Me.TextCableDUmax)
            Me.GroupLoadProperties.Controls.Add(Me.labelSymbolDUmax)
            Me.GroupLoadProperties.Controls.Add(Me.TextPOWER)
            Me.GroupLoadProperties.Controls.Add(Me.labelSymbolP)
            Me.GroupLoadProperties.Controls.Add(Me.NumericUpDown1)
            Me.GroupLoadProperties.Controls.Add(Me.cbSubpanelID)
            Me.GroupLoadProperties.Controls.Add(Me.LabelSingleLineNo)
            Me.GroupLoadProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.GroupLoadProperties.Location = New System.Drawing.Point(4, 5)
            Me.GroupLoadProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupLoadProperties.Name = "GroupLoadProperties"
            Me.GroupLoadProperties.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupLoadProperties.Size = New System.Drawing.Size(519, 295)
            Me.GroupLoadProperties.TabIndex = 71
            Me.GroupLoadProperties.TabStop = False
            Me.GroupLoadProperties.Text = "Ιδιότητες φορτίου"
            '
            'GroupCapacitors
            '
            Me.GroupCapacitors.Controls.Add(Me.cbkVAr)
            Me.GroupCapacitors.Controls.Add(Me.LabelCapacitorWarning)
            Me.GroupCapacitors.Controls.Add(Me.ButtonCapacitoryMaterials)
            Me.GroupCapacitors.Controls.Add(Me.LabelSymbolkVAr)
            Me.GroupCapacitors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.GroupCapacitors.Location = New System.Drawing.Point(12, 169)
            Me.GroupCapacitors.Name = "GroupCapacitors"
            Me.GroupCapacitors.Size = New System.Drawing.Size(500, 114)
            Me.GroupCapacitors.TabIndex = 69
            Me.GroupCapacitors.TabStop = False
            Me.GroupCapacitors.Text = "Ιδιώτητες πικνωτή"
            '
            'cbkVAr
            '
            Me.cbkVAr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbkVAr.ForeColor = System.Drawing.Color.Black
            Me.cbkVAr.FormattingEnabled = True
            Me.cbkVAr.Location = New System.Drawing.Point(76, 26)
            Me.cbkVAr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.cbkVAr.Name = "cbkVAr"
            Me.cbkVAr.Size = New System.Drawing.Size(102, 28)
            Me.cbkVAr.TabIndex = 70
            Me.cbkVAr.Tag = "table=circuits column=Load.Capacitor_kVAr"
            '
            'LabelCapacitorWarning
            '
            Me.LabelCapacitorWarning.BackColor = System.Drawing.Color.Orange
            Me.LabelCapacitorWarning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.LabelCapacitorWarning.ForeColor = System.Drawing.Color.Black
            Me.LabelCapacitorWarning.Location = New System.Drawing.Point(10, 68)
            Me.LabelCapacitorWarning.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelCapacitorWarning.Name = "LabelCapacitorWarning"
            Me.LabelCapacitorWarning.Size = New System.Drawing.Size(482, 37)
            Me.LabelCapacitorWarning.TabIndex = 69
            Me.LabelCapacitorWarning.Tag = ""
            Me.LabelCapacitorWarning.Text = "Capacitor is missing from the list of materials!"
            Me.LabelCapacitorWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'ButtonCapacitoryMaterials
            '
            Me.ButtonCapacitoryMaterials.ForeColor = System.Drawing.Color.Black
            Me.ButtonCapacitoryMaterials.Location = New System.Drawing.Point(189, 25)
            Me.ButtonCapacitoryMaterials.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.ButtonCapacitoryMaterials.Name = "ButtonCapacitoryMaterials"
            Me.ButtonCapacitoryMaterials.Size = New System.Drawing.Size(303, 35)
            Me.ButtonCapacitoryMaterials.TabIndex = 65
            Me.ButtonCapacitoryMaterials.Text = "Υλικά πικνωτή"
            Me.ButtonCapacitoryMaterials.UseVisualStyleBackColor = True
            '
            'LabelSymbolkVAr
            '
            Me.LabelSymbolkVAr.ForeColor = System.Drawing.Color.Black
            Me.LabelSymbolkVAr.Location = New System.Drawing.Point(2, 28)
            Me.LabelSymbolkVAr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelSymbolkVAr.Name = "LabelSymbolkVAr"
            Me.LabelSymbolkVAr.Size = New System.Drawing.Size(74, 28)
            Me.LabelSymbolkVAr.TabIndex = 64
            Me.LabelSymbolkVAr.Text = "P (kVAr)"
            Me.LabelSymbolkVAr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'CheckManually1
            '
            Me.CheckManually1.ForeColor = System.Drawing.Color.Black
            Me.CheckManually1.Location = New System.Drawing.Point(241, 132)
            Me.CheckManually1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.CheckManually1.Name = "CheckManually1"
            Me.CheckManually1.Size = New System.Drawing.Size(140, 31)
            Me.CheckManually1.TabIndex = 121
            Me.CheckManually1.Tag = "table=circuits column=SingleLineNoFlag"
            Me.CheckManually1.Text = "Χειροκίνητα"
            Me.CheckManually1.UseVisualStyleBackColor = True
            '
            'TextSingleLineNoByUser
            '
            Me.TextSingleLineNoByUser.ForeColor = System.Drawing.Color.Black
            Me.TextSingleLineNoByUser.Location = New System.Drawing.Point(115, 133)
            Me.TextSingleLineNoByUser.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
            Me.TextSingleLineNoByUser.Name = "TextSingleLineNoByUser"
            Me.TextSingleLineNoByUser.Size = New System.Drawing.Size(113, 26)
            Me.TextSingleLineNoByUser.TabIndex = 105
            Me.TextSingleLineNoByUser.Tag = "table=circuits column=SingleLineNoByUser"
            Me.TextSingleLineNoByUser.Text = "Νο"
            '
            'LabelCode
            '
            Me.LabelCode.ForeColor = System.Drawing.Color.Black
            Me.LabelCode.Location = New System.Drawing.Point(7, 131)
            Me.LabelCode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelCode.Name = "LabelCode"
            Me.LabelCode.Size = New System.Drawing.Size(101, 31)
            Me.LabelCode.TabIndex = 104
            Me.LabelCode.Text = "Αρ.γραμμής"
            Me.LabelCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'GroupExtraProperties
            '
            Me.GroupExtraProperties.Controls.Add(Me.LabelInstalledPower)
            Me.GroupExtraProperties.Controls.Add(Me.cbkWCategory)
            Me.GroupExtraProperties.Controls.Add(Me.LabelCriticality)
            Me.GroupExtraProperties.Controls.Add(Me.CbKIND_ID)
            Me.GroupExtraProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.GroupExtraProperties.Location = New System.Drawing.Point(12, 171)
            Me.GroupExtraProperties.Name = "GroupExtraProperties"
            Me.GroupExtraProperties.Size = New System.Drawing.Size(500, 109)
            Me.GroupExtraProperties.TabIndex = 62
            Me.GroupExtraProperties.TabStop = False
            Me.GroupExtraProperties.Text = "Επιπλέον ιδιότητες φορτίου"
            '
            'LabelInstalledPower
            '
            Me.LabelInstalledPower.ForeColor = System.Drawing.Color.Black
            Me.LabelInstalledPower.Location = New System.Drawing.Point(6, 69)
            Me.LabelInstalledPower.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelInstalledPower.Name = "LabelInstalledPower"
            Me.LabelInstalledPower.Size = New System.Drawing.Size(129, 28)
            Me.LabelInstalledPower.TabIndex = 65
            Me.LabelInstalledPower.Text = "Εγκατ.ισχύς"
            Me.LabelInstalledPower.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'cbkWCategory
            '
            Me.cbkWCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbkWCategory.ForeColor = System.Drawing.Color.Black
            Me.cbkWCategory.FormattingEnabled = True
            Me.cbkWCategory.Location = New System.Drawing.Point(141, 69)
            Me.cbkWCategory.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.cbkWCategory.Name = "cbkWCategory"
            Me.cbkWCategory.Size = New System.Drawing.Size(350, 28)
            Me.cbkWCategory.TabIndex = 64
            Me.cbkWCategory.Tag = "table=circuits column=Load.kWCategory"
            '
            'LabelCriticality
            '
            Me.LabelCriticality.ForeColor = System.Drawing.Color.Black
            Me.LabelCriticality.Location = New System.Drawing.Point(10, 28)
            Me.LabelCriticality.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelCriticality.Name = "LabelCriticality"
            Me.LabelCriticality.Size = New System.Drawing.Size(124, 28)
            Me.LabelCriticality.TabIndex = 63
            Me.LabelCriticality.Text = "Κρισιμότητα"
            Me.LabelCriticality.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'CbKIND_ID
            '
            Me.CbKIND_ID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.CbKIND_ID.ForeColor = System.Drawing.Color.Black
            Me.CbKIND_ID.FormattingEnabled = True
            Me.CbKIND_ID.Location = New System.Drawing.Point(141, 26)
            Me.CbKIND_ID.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.CbKIND_ID.Name = "CbKIND_ID"
            Me.CbKIND_ID.Size = New System.Drawing.Size(350, 28)
            Me.CbKIND_ID.TabIndex = 62
            Me.CbKIND_ID.Tag = "table=circuits column=Load.Criticality"
            '
            'ButtonMotorProperties
            '
            Me.ButtonMotorProperties.ForeColor = System.Drawing.Color.Black
            Me.ButtonMotorProperties.Location = New System.Drawing.Point(370, 98)
            Me.ButtonMotorProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.ButtonMotorProperties.Name = "ButtonMotorProperties"
            Me.ButtonMotorProperties.Size = New System.Drawing.Size(140, 32)
            Me.ButtonMotorProperties.TabIndex = 70
            Me.ButtonMotorProperties.Text = "Κινητήρας"
            Me.ButtonMotorProperties.UseVisualStyleBackColor = True
            '
            'LabelLoadType
            '
            Me.LabelLoadType.ForeColor = System.Drawing.Color.Black
            Me.LabelLoadType.Location = New System.Drawing.Point(9, 101)
            Me.LabelLoadType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelLoadType.Name = "LabelLoadType"
            Me.LabelLoadType.Size = New System.Drawing.Size(98, 28)
            Me.LabelLoadType.TabIndex = 60
            Me.LabelLoadType.Text = "Τύπος"
            Me.LabelLoadType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'cbLoadType
            '
            Me.cbLoadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbLoadType.ForeColor = System.Drawing.Color.Black
            Me.cbLoadType.FormattingEnabled = True
            Me.cbLoadType.Location = New System.Drawing.Point(115, 100)
            Me.cbLoadType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.cbLoadType.Name = "cbLoadType"
            Me.cbLoadType.Size = New System.Drawing.Size(245, 28)
            Me.cbLoadType.TabIndex = 56
            Me.cbLoadType.Tag = "table=circuits column=Load.LoadType"
            '
            'cbLoadPhases
            '
            Me.cbLoadPhases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbLoadPhases.ForeColor = System.Drawing.Color.Black
            Me.cbLoadPhases.FormattingEnabled = True
            Me.cbLoadPhases.Location = New System.Drawing.Point(375, 68)
            Me.cbLoadPhases.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.cbLoadPhases.Name = "cbLoadPhases"
            Me.cbLoadPhases.Size = New System.Drawing.Size(134, 28)
            Me.cbLoadPhases.TabIndex = 55
            Me.cbLoadPhases.Tag = "table=circuits column=Load.Phases"
            '
            'NumericUpDown2
            '
            Me.NumericUpDown2.DecimalPlaces = 2
            Me.NumericUpDown2.Location = New System.Drawing.Point(284, 66)
            Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.NumericUpDown2.Name = "NumericUpDown2"
            Me.NumericUpDown2.Size = New System.Drawing.Size(80, 26)
            Me.NumericUpDown2.TabIndex = 53
            Me.NumericUpDown2.Tag = "table=circuits column=Cable.MinMm2"
            '
            'labelSymbol_qmin
            '
            Me.labelSymbol_qmin.ForeColor = System.Drawing.Color.Black
            Me.labelSymbol_qmin.Location = New System.Drawing.Point(177, 66)
            Me.labelSymbol_qmin.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.labelSymbol_qmin.Name = "labelSymbol_qmin"
            Me.labelSymbol_qmin.Size = New System.Drawing.Size(105, 28)
            Me.labelSymbol_qmin.TabIndex = 54
            Me.labelSymbol_qmin.Text = "Smin (mm²)"
            Me.labelSymbol_qmin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'TextLoadsCableLength
            '
            Me.TextLoadsCableLength.DecimalPlaces = 2
            Me.TextLoadsCableLength.Location = New System.Drawing.Point(88, 65)
            Me.TextLoadsCableLength.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.TextLoadsCableLength.Name = "TextLoadsCableLength"
            Me.TextLoadsCableLength.Size = New System.Drawing.Size(80, 26)
            Me.TextLoadsCableLength.TabIndex = 51
            Me.TextLoadsCableLength.Tag = "table=circuits column=Cable.Length"
            '
            'labelSymbolL
            '
            Me.labelSymbolL.ForeColor = System.Drawing.Color.Black
            Me.labelSymbolL.Location = New System.Drawing.Point(14, 65)
            Me.labelSymbolL.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.labelSymbolL.Name = "labelSymbolL"
            Me.labelSymbolL.Size = New System.Drawing.Size(74, 28)
            Me.labelSymbolL.TabIndex = 52
            Me.labelSymbolL.Text = "L (m)"
            Me.labelSymbolL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'LabelLoadsCosf
            '
            Me.LabelLoadsCosf.ForeColor = System.Drawing.Color.Black
            Me.LabelLoadsCosf.Location = New System.Drawing.Point(369, 29)
            Me.LabelLoadsCosf.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelLoadsCosf.Name = "LabelLoadsCosf"
            Me.LabelLoadsCosf.Size = New System.Drawing.Size(54, 28)
            Me.LabelLoadsCosf.TabIndex = 37
            Me.LabelLoadsCosf.Text = "συνφ"
            Me.LabelLoadsCosf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'TextCableDUmax
            '
            Me.TextCableDUmax.DecimalPlaces = 2
            Me.TextCableDUmax.Location = New System.Drawing.Point(284, 29)
            Me.TextCableDUmax.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.TextCableDUmax.Name = "TextCableDUmax"
            Me.TextCableDUmax.Size = New System.Drawing.Size(80, 26)
            Me.TextCableDUmax.TabIndex = 1
            Me.TextCableDUmax.Tag = "table=circuits column=Cable.DUmax"
            '
            'labelSymbolDUmax
            '
            Me.labelSymbolDUmax.ForeColor = System.Drawing.Color.Black
            Me.labelSymbolDUmax.Location = New System.Drawing.Point(183, 29)
            Me.labelSymbolDUmax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.labelSymbolDUmax.Name = "labelSymbolDUmax"
            Me.labelSymbolDUmax.Size = New System.Drawing.Size(99, 28)
            Me.labelSymbolDUmax.TabIndex = 33
            Me.labelSymbolDUmax.Text = "ΔUmax (%)"
            Me.labelSymbolDUmax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'TextPOWER
            '
            Me.TextPOWER.DecimalPlaces = 2
            Me.TextPOWER.Location = New System.Drawing.Point(88, 29)
            Me.TextPOWER.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.TextPOWER.Name = "TextPOWER"
            Me.TextPOWER.Size = New System.Drawing.Size(80, 26)
            Me.TextPOWER.TabIndex = 0
            Me.TextPOWER.Tag = "table=circuits column=Load.kW"
            '
            'labelSymbolP
            '
            Me.labelSymbolP.ForeColor = System.Drawing.Color.Black
            Me.labelSymbolP.Location = New System.Drawing.Point(18, 29)
            Me.labelSymbolP.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.labelSymbolP.Name = "labelSymbolP"
            Me.labelSymbolP.Size = New System.Drawing.Size(69, 28)
            Me.labelSymbolP.TabIndex = 22
            Me.labelSymbolP.Text = "P (kW)"
            Me.labelSymbolP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'NumericUpDown1
            '
            Me.NumericUpDown1.DecimalPlaces = 2
            Me.NumericUpDown1.Location = New System.Drawing.Point(426, 29)
            Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.NumericUpDown1.Name = "NumericUpDown1"
            Me.NumericUpDown1.Size = New System.Drawing.Size(81, 26)
            Me.NumericUpDown1.TabIndex = 2
            Me.NumericUpDown1.Tag = "table=circuits column=Load.CosF"
            '
            'cbSubpanelID
            '
            Me.cbSubpanelID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbSubpanelID.ForeColor = System.Drawing.Color.Black
            Me.cbSubpanelID.FormattingEnabled = True
            Me.cbSubpanelID.Location = New System.Drawing.Point(372, 103)
            Me.cbSubpanelID.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.cbSubpanelID.Name = "cbSubpanelID"
            Me.cbSubpanelID.Size = New System.Drawing.Size(134, 28)
            Me.cbSubpanelID.TabIndex = 58
            Me.cbSubpanelID.Tag = "table=circuits column=Load.SubNode"
            '
            'LabelSingleLineNo
            '
            Me.LabelSingleLineNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.LabelSingleLineNo.ForeColor = System.Drawing.Color.Black
            Me.LabelSingleLineNo.Location = New System.Drawing.Point(115, 131)
            Me.LabelSingleLineNo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelSingleLineNo.Name = "LabelSingleLineNo"
            Me.LabelSingleLineNo.Size = New System.Drawing.Size(113, 31)
            Me.LabelSingleLineNo.TabIndex = 120
            Me.LabelSingleLineNo.Tag = "table=circuits column=SingleLineNo"
            Me.LabelSingleLineNo.Text = "Νο"
            Me.LabelSingleLineNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'GroupPVStringProperties
            '
            Me.GroupPVStringProperties.Controls.Add(Me.Label12)
            Me.GroupPVStringProperties.Controls.Add(Me.Label11)
            Me.GroupPVStringProperties.Controls.Add(Me.Label10)
            Me.GroupPVStringProperties.Controls.Add(Me.Label8)
            Me.GroupPVStringProperties.Controls.Add(Me.Label9)
            Me.GroupPVStringProperties.Controls.Add(Me.Label7)
            Me.GroupPVStringProperties.Controls.Add(Me.Label6)
            Me.GroupPVStringProperties.Controls.Add(Me.NumericUpDown4)
            Me.GroupPVStringProperties.Controls.Add(Me.Label3)
            Me.GroupPVStringProperties.Controls.Add(Me.NumericUpDown5)
            Me.GroupPVStringProperties.Controls.Add(Me.Label4)
            Me.GroupPVStringProperties.Controls.Add(Me.NumericUpDown6)
            Me.GroupPVStringProperties.Controls.Add(Me.Label5)
            Me.GroupPVStringProperties.Controls.Add(Me.NumericUpDown3)
            Me.GroupPVStringProperties.Controls.Add(Me.LabelPowerLoss)
            Me.GroupPVStringProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.GroupPVStringProperties.Location = New System.Drawing.Point(4, 5)
            Me.GroupPVStringProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupPVStringProperties.Name = "GroupPVStringProperties"
            Me.GroupPVStringProperties.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupPVStringProperties.Size = New System.Drawing.Size(519, 271)
            Me.GroupPVStringProperties.TabIndex = 69
            Me.GroupPVStringProperties.TabStop = False
            Me.GroupPVStringProperties.Text = "Ιδιότητες Φ/Β στοιχειοσειράς"
            '
            'Label12
            '
            Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Label12.BackColor = System.Drawing.Color.Transparent
            Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label12.ForeColor = System.Drawing.Color.Black
            Me.Label12.Location = New System.Drawing.Point(9, 151)
            Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label12.Name = "Label12"
            Me.Label12.Size = New System.Drawing.Size(252, 28)
            Me.Label12.TabIndex = 76
            Me.Label12.Tag = "table=circuits column=Cable.ResistanceThita_per_km merge=Rθ=@ Ohm/km"
            Me.Label12.Text = "Rθ=@ Ohm/km"
            Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'Label11
            '
            Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Label11.BackColor = System.Drawing.Color.Transparent
            Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label11.ForeColor = System.Drawing.Color.Black
            Me.Label11.Location = New System.Drawing.Point(270, 151)
            Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label11.Name = "Label11"
            Me.Label11.Size = New System.Drawing.Size(242, 28)
            Me.Label11.TabIndex = 75
            Me.Label11.Tag = "table=circuits column=Cable.ResistanceThita merge=Rb=@ Ohm"
            Me.Label11.Text = "Rb=@ Ohm"
            Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'Label10
            '
            Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Label10.BackColor = System.Drawing.Color.Transparent
            Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label10.ForeColor = System.Drawing.Color.Black
            Me.Label10.Location = New System.Drawing.Point(9, 111)
            Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label10.Name = "Label10"
            Me.Label10.Size = New System.Drawing.Size(502, 28)
            Me.Label10.TabIndex = 74
            Me.Label10.Tag = "table=circuits column=Cable.Form"
            Me.Label10.Text = "CableForm"
            Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'Label8
            '
            Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Label8.BackColor = System.Drawing.Color.Transparent
            Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label8.ForeColor = System.Drawing.Color.Black
            Me.Label8.Location = New System.Drawing.Point(270, 226)
            Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label8.Name = "Label8"
            Me.Label8.Size = New System.Drawing.Size(240, 28)
            Me.Label8.TabIndex = 73
            Me.Label8.Tag = "table=circuits column=Cable.PowerLoss merge=Ploss=@ W"
            Me.Label8.Text = "Ploss=@ W"
            Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'Label9
            '
            Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Label9.BackColor = System.Drawing.Color.Transparent
            Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label9.ForeColor = System.Drawing.Color.Black
            Me.Label9.Location = New System.Drawing.Point(9, 226)
            Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label9.Name = "Label9"
            Me.Label9.Size = New System.Drawing.Size(255, 28)
            Me.Label9.TabIndex = 72
            Me.Label9.Tag = "table=circuits column=Cable.PowerLossPercent merge=Ploss=@ %"
            Me.Label9.Text = "Ploss=@ %"
            Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'Label7
            '
            Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Label7.BackColor = System.Drawing.Color.Transparent
            Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label7.ForeColor = System.Drawing.Color.Black
            Me.Label7.Location = New System.Drawing.Point(270, 189)
            Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label7.Name = "Label7"
            Me.Label7.Size = New System.Drawing.Size(240, 28)
            Me.Label7.TabIndex = 71
            Me.Label7.Tag = "table=circuits column=Cable.DUVolts merge=ΔU=@ V"
            Me.Label7.Text = "ΔU=@ V"
            Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'Label6
            '
            Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Label6.BackColor = System.Drawing.Color.Transparent
            Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label6.ForeColor = System.Drawing.Color.Black
            Me.Label6.Location = New System.Drawing.Point(9, 189)
            Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label6.Name = "Label6"
            Me.Label6.Size = New System.Drawing.Size(255, 28)
            Me.Label6.TabIndex = 70
            Me.Label6.Tag = "table=circuits column=Cable.DU merge=ΔU=@ %"
            Me.Label6.Text = "ΔU=@ %"
            Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'NumericUpDown4
            '
            Me.NumericUpDown4.DecimalPlaces = 2
            Me.NumericUpDown4.Location = New System.Drawing.Point(432, 66)
            Me.NumericUpDown4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.NumericUpDown4.Name = "NumericUpDown4"
            Me.NumericUpDown4.Size = New System.Drawing.Size(80, 26)
            Me.NumericUpDown4.TabIndex = 59
            Me.NumericUpDown4.Tag = "table=circuits column=Cable.MinMm2"
            '
            'Label3
            '
            Me.Label3.ForeColor = System.Drawing.Color.Black
            Me.Label3.Location = New System.Drawing.Point(315, 65)
            Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(105, 28)
            Me.Label3.TabIndex = 60
            Me.Label3.Text = "Smin (mm²)"
            Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'NumericUpDown5
            '
            Me.NumericUpDown5.DecimalPlaces = 2
            Me.NumericUpDown5.Location = New System.Drawing.Point(75, 65)
            Me.NumericUpDown5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.NumericUpDown5.Name = "NumericUpDown5"
            Me.NumericUpDown5.Size = New System.Drawing.Size(93, 26)
            Me.NumericUpDown5.TabIndex = 57
            Me.NumericUpDown5.Tag = "table=circuits column=Cable.Length"
            '
            'Label4
            '
            Me.Label4.ForeColor = System.Drawing.Color.Black
            Me.Label4.Location = New System.Drawing.Point(9, 65)
            Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(64, 28)
            Me.Label4.TabIndex = 58
            Me.Label4.Text = "L (m)"
            Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'NumericUpDown6
            '
            Me.NumericUpDown6.DecimalPlaces = 2
            Me.NumericUpDown6.Location = New System.Drawing.Point(75, 29)
            Me.NumericUpDown6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.NumericUpDown6.Name = "NumericUpDown6"
            Me.NumericUpDown6.Size = New System.Drawing.Size(93, 26)
            Me.NumericUpDown6.TabIndex = 55
            Me.NumericUpDown6.Tag = "table=circuits column=Load.kW"
            '
            'Label5
            '
            Me.Label5.ForeColor = System.Drawing.Color.Black
            Me.Label5.Location = New System.Drawing.Point(4, 29)
            Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label5.Name = "Label5"
            Me.Label5.Size = New System.Drawing.Size(69, 28)
            Me.Label5.TabIndex = 56
            Me.Label5.Text = "P (kW)"
            Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'NumericUpDown3
            '
            Me.NumericUpDown3.DecimalPlaces = 2
            Me.NumericUpDown3.Location = New System.Drawing.Point(434, 29)
            Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.NumericUpDown3.Name = "NumericUpDown3"
            Me.NumericUpDown3.Size = New System.Drawing.Size(80, 26)
            Me.NumericUpDown3.TabIndex = 36
            Me.NumericUpDown3.Tag = "table=circuits column=Cable.PowerLossPercentMax"
            '
            'LabelPowerLoss
            '
            Me.LabelPowerLoss.ForeColor = System.Drawing.Color.Black
            Me.LabelPowerLoss.Location = New System.Drawing.Point(153, 29)
            Me.LabelPowerLoss.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelPowerLoss.Name = "LabelPowerLoss"
            Me.LabelPowerLoss.Size = New System.Drawing.Size(272, 28)
            Me.LabelPowerLoss.TabIndex = 37
            Me.LabelPowerLoss.Text = "% Max. επιτ.απώλεια ισχύος "
            Me.LabelPowerLoss.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'GroupCableImage
            '
            Me.GroupCableImage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.GroupCableImage.Controls.Add(Me.ButtonCableDataSheet)
            Me.GroupCableImage.Controls.Add(Me.PictureCable2)
            Me.GroupCableImage.Controls.Add(Me.Label2)
            Me.GroupCableImage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.GroupCableImage.Location = New System.Drawing.Point(885, 5)
            Me.GroupCableImage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupCableImage.Name = "GroupCableImage"
            Me.GroupCableImage.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupCableImage.Size = New System.Drawing.Size(342, 299)
            Me.GroupCableImage.TabIndex = 70
            Me.GroupCableImage.TabStop = False
            Me.GroupCableImage.Text = "Ενδεικτική εικόνα καλωδίου"
            '
            'ButtonCableDataSheet
            '
            Me.ButtonCableDataSheet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.ButtonCableDataSheet.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
            Me.ButtonCableDataSheet.Location = New System.Drawing.Point(123, 29)
            Me.ButtonCableDataSheet.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.ButtonCableDataSheet.Name = "ButtonCableDataSheet"
            Me.ButtonCableDataSheet.Size = New System.Drawing.Size(219, 35)
            Me.ButtonCableDataSheet.TabIndex = 136
            Me.ButtonCableDataSheet.UseVisualStyleBackColor = True
            '
            'PictureCable2
            '
            Me.PictureCable2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.PictureCable2.ContextMenuStrip = Me.ContextMenuCables
            Me.PictureCable2.Location = New System.Drawing.Point(10, 68)
            Me.PictureCable2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.PictureCable2.Name = "PictureCable2"
            Me.PictureCable2.Size = New System.Drawing.Size(324, 221)
            Me.PictureCable2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
            Me.PictureCable2.TabIndex = 70
            Me.PictureCable2.TabStop = False
            Me.PictureCable2.Tag = "table=circuits column=Cable.Grouping.CableTypeImage"
            '
            'ContextMenuCables
            '
            Me.ContextMenuCables.ImageScalingSize = New System.Drawing.Size(24, 24)
            Me.ContextMenuCables.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuImgCableData, Me.cmnuImgCableReport, Me.cmnuImgCableProperties})
            Me.ContextMenuCables.Name = "ContextMenuCircuits"
            Me.ContextMenuCables.Size = New System.Drawing.Size(374, 100)
            '
            'cmnuImgCableData
            '
            Me.cmnuImgCableData.Name = "cmnuImgCableData"
            Me.cmnuImgCableData.Size = New System.Drawing.Size(373, 32)
            Me.cmnuImgCableData.Tag = "CableData"
            Me.cmnuImgCableData.Text = "Σοιχεία καλωδίου"
            '
            'cmnuImgCableReport
            '
            Me.cmnuImgCableReport.Name = "cmnuImgCableReport"
            Me.cmnuImgCableReport.Size = New System.Drawing.Size(373, 32)
            Me.cmnuImgCableReport.Tag = "CableReport"
            Me.cmnuImgCableReport.Text = "Αναλυτικός υπολογισμός καλωδίου"
            '
            'cmnuImgCableProperties
            '
            Me.cmnuImgCableProperties.Name = "cmnuImgCableProperties"
            Me.cmnuImgCableProperties.Size = New System.Drawing.Size(373, 32)
            Me.cmnuImgCableProperties.Tag = "CableProperties"
            Me.cmnuImgCableProperties.Text = "Τύπος και όδευση καλωδίου"
            '
            'Label2
            '
            Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Label2.BackColor = System.Drawing.Color.Transparent
            Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label2.ForeColor = System.Drawing.Color.Black
            Me.Label2.Location = New System.Drawing.Point(10, 29)
            Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(104, 28)
            Me.Label2.TabIndex = 69
            Me.Label2.Tag = "table=circuits column=Cable.Grouping.CableType"
            Me.Label2.Text = "Cabletype..."
            Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'GroupMediumVoltageCircuit
            '
            Me.GroupMediumVoltageCircuit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.GroupMediumVoltageCircuit.BackColor = System.Drawing.Color.Transparent
            Me.GroupMediumVoltageCircuit.Controls.Add(Me.cbMVLoadType)
            Me.GroupMediumVoltageCircuit.Controls.Add(Me.LabelMediumVoltageSubNode)
            Me.GroupMediumVoltageCircuit.Controls.Add(Me.CbMediumVoltageSubNode)
            Me.GroupMediumVoltageCircuit.Controls.Add(Me.LabelMVLoadType)
            Me.GroupMediumVoltageCircuit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.GroupMediumVoltageCircuit.Location = New System.Drawing.Point(4, 58)
            Me.GroupMediumVoltageCircuit.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupMediumVoltageCircuit.Name = "GroupMediumVoltageCircuit"
            Me.GroupMediumVoltageCircuit.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupMediumVoltageCircuit.Size = New System.Drawing.Size(519, 271)
            Me.GroupMediumVoltageCircuit.TabIndex = 65
            Me.GroupMediumVoltageCircuit.TabStop = False
            Me.GroupMediumVoltageCircuit.Text = "Κύκλωμα Μέσης τάσης"
            '
            'cbMVLoadType
            '
            Me.cbMVLoadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbMVLoadType.ForeColor = System.Drawing.Color.Black
            Me.cbMVLoadType.FormattingEnabled = True
            Me.cbMVLoadType.Location = New System.Drawing.Point(255, 71)
            Me.cbMVLoadType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.cbMVLoadType.Name = "cbMVLoadType"
            Me.cbMVLoadType.Size = New System.Drawing.Size(253, 28)
            Me.cbMVLoadType.TabIndex = 61
            Me.cbMVLoadType.Tag = "table=circuits column=Load.LoadType"
            '
            'LabelMediumVoltageSubNode
            '
            Me.LabelMediumVoltageSubNode.ForeColor = System.Drawing.Color.Black
            Me.LabelMediumVoltageSubNode.Location = New System.Drawing.Point(9, 29)
            Me.LabelMediumVoltageSubNode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelMediumVoltageSubNode.Name = "LabelMediumVoltageSubNode"
            Me.LabelMediumVoltageSubNode.Size = New System.Drawing.Size(237, 28)
            Me.LabelMediumVoltageSubNode.TabIndex = 34
            Me.LabelMediumVoltageSubNode.Text = "Τροφοδοτούμενος κόμβος"
            Me.LabelMediumVoltageSubNode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'CbMediumVoltageSubNode
            '
            Me.CbMediumVoltageSubNode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.CbMediumVoltageSubNode.ForeColor = System.Drawing.Color.Black
            Me.CbMediumVoltageSubNode.FormattingEnabled = True
            Me.CbMediumVoltageSubNode.Location = New System.Drawing.Point(255, 29)
            Me.CbMediumVoltageSubNode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.CbMediumVoltageSubNode.Name = "CbMediumVoltageSubNode"
            Me.CbMediumVoltageSubNode.Size = New System.Drawing.Size(253, 28)
            Me.CbMediumVoltageSubNode.TabIndex = 7
            Me.CbMediumVoltageSubNode.Tag = "table=circuits column=Load.SubNode"
            '
            'LabelMVLoadType
            '
            Me.LabelMVLoadType.ForeColor = System.Drawing.Color.Black
            Me.LabelMVLoadType.Location = New System.Drawing.Point(22, 71)
            Me.LabelMVLoadType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelMVLoadType.Name = "LabelMVLoadType"
            Me.LabelMVLoadType.Size = New System.Drawing.Size(224, 28)
            Me.LabelMVLoadType.TabIndex = 62
            Me.LabelMVLoadType.Text = "Τύπος κυψέλης"
            Me.LabelMVLoadType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'GroupInstallationMethod
            '
            Me.GroupInstallationMethod.Controls.Add(Me.Label1)
            Me.GroupInstallationMethod.Controls.Add(Me.PictureGrouping)
            Me.GroupInstallationMethod.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.GroupInstallationMethod.Location = New System.Drawing.Point(537, 5)
            Me.GroupInstallationMethod.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupInstallationMethod.Name = "GroupInstallationMethod"
            Me.GroupInstallationMethod.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupInstallationMethod.Size = New System.Drawing.Size(340, 299)
            Me.GroupInstallationMethod.TabIndex = 67
            Me.GroupInstallationMethod.TabStop = False
            Me.GroupInstallationMethod.Text = "Μέθοδος εγκατάστασης καλωδίου"
            '
            'Label1
            '
            Me.Label1.BackColor = System.Drawing.Color.Transparent
            Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label1.ForeColor = System.Drawing.Color.Black
            Me.Label1.Location = New System.Drawing.Point(9, 29)
            Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(322, 28)
            Me.Label1.TabIndex = 68
            Me.Label1.Tag = "table=circuits column=Cable.Grouping.ReferenceMethod"
            Me.Label1.Text = "Reference Method : ...."
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'PictureGrouping
            '
            Me.PictureGrouping.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.PictureGrouping.ContextMenuStrip = Me.ContextMenuCables
            Me.PictureGrouping.Location = New System.Drawing.Point(9, 68)
            Me.PictureGrouping.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.PictureGrouping.Name = "PictureGrouping"
            Me.PictureGrouping.Size = New System.Drawing.Size(322, 224)
            Me.PictureGrouping.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
            Me.PictureGrouping.TabIndex = 67
            Me.PictureGrouping.TabStop = False
            Me.PictureGrouping.Tag = "table=circuits column=Cable.Grouping.InstallationTypeImage"
            '
            'GroupBusBarOptions
            '
            Me.GroupBusBarOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.GroupBusBarOptions.BackColor = System.Drawing.Color.Transparent
            Me.GroupBusBarOptions.Controls.Add(Me.cbBusbarPhaseNo)
            Me.GroupBusBarOptions.Controls.Add(Me.cbBusbarPhases)
            Me.GroupBusBarOptions.Controls.Add(Me.LabelBusBarName)
            Me.GroupBusBarOptions.Controls.Add(Me.TextBoxBusbarName)
            Me.GroupBusBarOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.GroupBusBarOptions.Location = New System.Drawing.Point(4, 5)
            Me.GroupBusBarOptions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupBusBarOptions.Name = "GroupBusBarOptions"
            Me.GroupBusBarOptions.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.GroupBusBarOptions.Size = New System.Drawing.Size(429, 271)
            Me.GroupBusBarOptions.TabIndex = 60
            Me.GroupBusBarOptions.TabStop = False
            Me.GroupBusBarOptions.Text = "Υποζυγός"
            '
            'cbBusbarPhaseNo
            '
            Me.cbBusbarPhaseNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbBusbarPhaseNo.ForeColor = System.Drawing.Color.Black
            Me.cbBusbarPhaseNo.FormattingEnabled = True
            Me.cbBusbarPhaseNo.Location = New System.Drawing.Point(14, 109)
            Me.cbBusbarPhaseNo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.cbBusbarPhaseNo.Name = "cbBusbarPhaseNo"
            Me.cbBusbarPhaseNo.Size = New System.Drawing.Size(112, 28)
            Me.cbBusbarPhaseNo.TabIndex = 62
            Me.cbBusbarPhaseNo.Tag = "table=BusBars column=PhaseNo"
            '
            'cbBusbarPhases
            '
            Me.cbBusbarPhases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbBusbarPhases.ForeColor = System.Drawing.Color.Black
            Me.cbBusbarPhases.FormattingEnabled = True
            Me.cbBusbarPhases.Location = New System.Drawing.Point(14, 69)
            Me.cbBusbarPhases.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.cbBusbarPhases.Name = "cbBusbarPhases"
            Me.cbBusbarPhases.Size = New System.Drawing.Size(112, 28)
            Me.cbBusbarPhases.TabIndex = 47
            Me.cbBusbarPhases.Tag = "table=BusBars column=Phases"
            '
            'LabelBusBarName
            '
            Me.LabelBusBarName.ForeColor = System.Drawing.Color.Black
            Me.LabelBusBarName.Location = New System.Drawing.Point(9, 29)
            Me.LabelBusBarName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
            Me.LabelBusBarName.Name = "LabelBusBarName"
            Me.LabelBusBarName.Size = New System.Drawing.Size(116, 28)
            Me.LabelBusBarName.TabIndex = 46
            Me.LabelBusBarName.Tag = ""
            Me.LabelBusBarName.Text = "Όνομα"
            Me.LabelBusBarName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'TextBoxBusbarName
            '
            Me.TextBoxBusbarName.Location = New System.Drawing.Point(134, 29)
            Me.TextBoxBusbarName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.TextBoxBusbarName.Name = "TextBoxBusbarName"
            Me.TextBoxBusbarName.Size = New System.Drawing.Size(282, 26)
            Me.TextBoxBusbarName.TabIndex = 0
            Me.TextBoxBusbarName.Tag = "table=busbars column=name"
            '
            'pnlBusBarOptions
            '
            Me.pnlBusBarOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.pnlBusBarOptions.AutoScroll = True
            Me.pnlBusBarOptions.Controls.Add(Me.GroupBusBarOptions)
            Me.pnlBusBarOptions.Location = New System.Drawing.Point(0, 578)
            Me.pnlBusBarOptions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.pnlBusBarOptions.Name = "pnlBusBarOptions"
            Me.pnlBusBarOptions.Size = New System.Drawing.Size(1242, 280)
            Me.pnlBusBarOptions.TabIndex = 65
            '
            'pnlCircuits
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.AutoScroll = True
            Me.Controls.Add(Me.GridCircuits)
            Me.Controls.Add(Me.pnlCircuitOptions)
            Me.Controls.Add(Me.pnlBusBarOptions)
            Me.Controls.Add(Me.DBGrid2Aux)
            Me.Controls.Add(Me.DBGrid1Aux)
            Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.Name = "pnlCircuits"
            Me.Size = New System.Drawing.Size(1242, 858)
            CType(Me.GridCircuits, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ContextMenuCircuits.ResumeLayout(False)
            CType(Me.DBGrid2Aux, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.DBGrid1Aux, System.ComponentModel.ISupportInitialize).EndInit()
            Me.pnlCircuitOptions.ResumeLayout(False)
            Me.GroupLoadProperties.ResumeLayout(False)
            Me.GroupLoadProperties.PerformLayout()
            Me.GroupCapacitors.ResumeLayout(False)
            Me.GroupExtraProperties.ResumeLayout(False)
            CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.TextLoadsCableLength, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.TextCableDUmax, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.TextPOWER, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupPVStringProperties.ResumeLayout(False)
            CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupCableImage.ResumeLayout(False)
            CType(Me.PictureCable2, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ContextMenuCables.ResumeLayout(False)
            Me.GroupMediumVoltageCircuit.ResumeLayout(False)
            Me.GroupInstallationMethod.ResumeLayout(False)
            CType(Me.PictureGrouping, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupBusBarOptions.ResumeLayout(False)
            Me.GroupBusBarOptions.PerformLayout()
            Me.pnlBusBarOptions.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

#End Region

    End Class

End Namespace
