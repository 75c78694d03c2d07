Namespace UI.ConstructionTypes
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlEditConType
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            _xpGrid.Control.Dispose()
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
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
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.tabVisualisations = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Label3dCrossSection = New System.Windows.Forms.Label()
        Me.vd3d = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.Label2dCrossSection = New System.Windows.Forms.Label()
        Me.vd2d = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.LabelFloorPlan2d = New System.Windows.Forms.Label()
        Me.LabelSkarifimata = New System.Windows.Forms.Label()
        Me.picSkarifimata = New System.Windows.Forms.PictureBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.splitCType = New System.Windows.Forms.SplitContainer()
        Me.GridDetails = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmnuDetails = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuDetailsAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDetailsEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDetailsDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDetailsCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDetailsCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDetailsPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDetailsInvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDetailsReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabControlDrawings = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraGrid2 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.picFloorplan2DHatch = New System.Windows.Forms.PictureBox()
        Me.tabVisualisations.SuspendLayout()
        CType(Me.picSkarifimata, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.splitCType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitCType.Panel1.SuspendLayout()
        Me.splitCType.Panel2.SuspendLayout()
        Me.splitCType.SuspendLayout()
        CType(Me.GridDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuDetails.SuspendLayout()
        CType(Me.tabControlDrawings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControlDrawings.SuspendLayout()
        CType(Me.UltraGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.picFloorplan2DHatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabVisualisations
        '
        Me.tabVisualisations.Controls.Add(Me.TableLayoutPanel1)
        Me.tabVisualisations.Location = New System.Drawing.Point(1, 21)
        Me.tabVisualisations.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabVisualisations.Name = "tabVisualisations"
        Me.tabVisualisations.Size = New System.Drawing.Size(1056, 352)
        '
        'Label3dCrossSection
        '
        Me.Label3dCrossSection.AutoSize = True
        Me.Label3dCrossSection.Location = New System.Drawing.Point(3, 0)
        Me.Label3dCrossSection.Name = "Label3dCrossSection"
        Me.Label3dCrossSection.Size = New System.Drawing.Size(50, 13)
        Me.Label3dCrossSection.TabIndex = 98
        Me.Label3dCrossSection.Text = "Τομή 3Δ"
        '
        'vd3d
        '
        Me.vd3d.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd3d.AllowDrop = True
        Me.vd3d.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vd3d.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vd3d.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd3d.Location = New System.Drawing.Point(3, 33)
        Me.vd3d.Name = "vd3d"
        Me.vd3d.Size = New System.Drawing.Size(340, 310)
        Me.vd3d.TabIndex = 97
        '
        'Label2dCrossSection
        '
        Me.Label2dCrossSection.AutoSize = True
        Me.Label2dCrossSection.Location = New System.Drawing.Point(3, 0)
        Me.Label2dCrossSection.Name = "Label2dCrossSection"
        Me.Label2dCrossSection.Size = New System.Drawing.Size(50, 13)
        Me.Label2dCrossSection.TabIndex = 99
        Me.Label2dCrossSection.Text = "Τομή 2Δ"
        '
        'vd2d
        '
        Me.vd2d.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd2d.AllowDrop = True
        Me.vd2d.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vd2d.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vd2d.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd2d.Location = New System.Drawing.Point(3, 33)
        Me.vd2d.Name = "vd2d"
        Me.vd2d.Size = New System.Drawing.Size(340, 310)
        Me.vd2d.TabIndex = 98
        '
        'LabelFloorPlan2d
        '
        Me.LabelFloorPlan2d.AutoSize = True
        Me.LabelFloorPlan2d.Location = New System.Drawing.Point(3, 0)
        Me.LabelFloorPlan2d.Name = "LabelFloorPlan2d"
        Me.LabelFloorPlan2d.Size = New System.Drawing.Size(137, 13)
        Me.LabelFloorPlan2d.TabIndex = 100
        Me.LabelFloorPlan2d.Text = "Απεικόνιση στην κάτοψη"
        '
        'LabelSkarifimata
        '
        Me.LabelSkarifimata.AutoSize = True
        Me.LabelSkarifimata.Location = New System.Drawing.Point(3, 0)
        Me.LabelSkarifimata.Name = "LabelSkarifimata"
        Me.LabelSkarifimata.Size = New System.Drawing.Size(162, 13)
        Me.LabelSkarifimata.TabIndex = 102
        Me.LabelSkarifimata.Text = "Απεικόνιση στα σκαριφήματα"
        '
        'picSkarifimata
        '
        Me.picSkarifimata.BackColor = System.Drawing.Color.White
        Me.picSkarifimata.Location = New System.Drawing.Point(3, 33)
        Me.picSkarifimata.Name = "picSkarifimata"
        Me.picSkarifimata.Size = New System.Drawing.Size(141, 130)
        Me.picSkarifimata.TabIndex = 101
        Me.picSkarifimata.TabStop = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.splitCType)
        Me.SplitContainer1.Panel1MinSize = 100
        Me.SplitContainer1.Panel2MinSize = 200
        Me.SplitContainer1.Size = New System.Drawing.Size(1414, 642)
        Me.SplitContainer1.SplitterDistance = 1060
        Me.SplitContainer1.TabIndex = 1
        '
        'splitCType
        '
        Me.splitCType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitCType.Location = New System.Drawing.Point(0, 0)
        Me.splitCType.Name = "splitCType"
        Me.splitCType.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitCType.Panel1
        '
        Me.splitCType.Panel1.Controls.Add(Me.GridDetails)
        '
        'splitCType.Panel2
        '
        Me.splitCType.Panel2.Controls.Add(Me.tabControlDrawings)
        Me.splitCType.Panel2MinSize = 75
        Me.splitCType.Size = New System.Drawing.Size(1058, 640)
        Me.splitCType.SplitterDistance = 262
        Me.splitCType.TabIndex = 89
        '
        'GridDetails
        '
        Me.GridDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridDetails.ContextMenuStrip = Me.cmnuDetails
        Appearance66.BackColor = System.Drawing.SystemColors.Window
        Appearance66.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridDetails.DisplayLayout.Appearance = Appearance66
        Me.GridDetails.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance77.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance77.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance77.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance77.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDetails.DisplayLayout.GroupByBox.Appearance = Appearance77
        Appearance83.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDetails.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance83
        Me.GridDetails.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridDetails.DisplayLayout.GroupByBox.Hidden = True
        Appearance84.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance84.BackColor2 = System.Drawing.SystemColors.Control
        Appearance84.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance84.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDetails.DisplayLayout.GroupByBox.PromptAppearance = Appearance84
        Me.GridDetails.DisplayLayout.MaxColScrollRegions = 1
        Me.GridDetails.DisplayLayout.MaxRowScrollRegions = 1
        Appearance82.BackColor = System.Drawing.SystemColors.Window
        Appearance82.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridDetails.DisplayLayout.Override.ActiveCellAppearance = Appearance82
        Appearance85.BackColor = System.Drawing.SystemColors.Highlight
        Appearance85.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridDetails.DisplayLayout.Override.ActiveRowAppearance = Appearance85
        Me.GridDetails.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridDetails.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance86.BackColor = System.Drawing.SystemColors.Window
        Me.GridDetails.DisplayLayout.Override.CardAreaAppearance = Appearance86
        Appearance87.BorderColor = System.Drawing.Color.Silver
        Appearance87.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridDetails.DisplayLayout.Override.CellAppearance = Appearance87
        Me.GridDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridDetails.DisplayLayout.Override.CellPadding = 0
        Appearance88.BackColor = System.Drawing.SystemColors.Control
        Appearance88.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance88.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance88.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance88.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDetails.DisplayLayout.Override.GroupByRowAppearance = Appearance88
        Appearance89.TextHAlignAsString = "Left"
        Me.GridDetails.DisplayLayout.Override.HeaderAppearance = Appearance89
        Me.GridDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridDetails.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance90.BackColor = System.Drawing.SystemColors.Window
        Appearance90.BorderColor = System.Drawing.Color.Silver
        Me.GridDetails.DisplayLayout.Override.RowAppearance = Appearance90
        Me.GridDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance91.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridDetails.DisplayLayout.Override.TemplateAddRowAppearance = Appearance91
        Me.GridDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridDetails.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridDetails.Location = New System.Drawing.Point(0, 0)
        Me.GridDetails.Name = "GridDetails"
        Me.GridDetails.Size = New System.Drawing.Size(1058, 260)
        Me.GridDetails.TabIndex = 88
        Me.GridDetails.Text = "DBGridDetails"
        Me.GridDetails.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'cmnuDetails
        '
        Me.cmnuDetails.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnuDetails.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuDetailsAdd, Me.cmnuDetailsEdit, Me.cmnuDetailsDelete, Me.ToolStripSeparator2, Me.cmnuDetailsCut, Me.cmnuDetailsCopy, Me.cmnuDetailsPaste, Me.ToolStripSeparator1, Me.cmnuDetailsInvert, Me.cmnuDetailsReload})
        Me.cmnuDetails.Name = "cmnuDetails"
        Me.cmnuDetails.Size = New System.Drawing.Size(177, 192)
        '
        'cmnuDetailsAdd
        '
        Me.cmnuDetailsAdd.Name = "cmnuDetailsAdd"
        Me.cmnuDetailsAdd.Size = New System.Drawing.Size(176, 22)
        Me.cmnuDetailsAdd.Text = "cmnuDetailsAdd"
        '
        'cmnuDetailsEdit
        '
        Me.cmnuDetailsEdit.Name = "cmnuDetailsEdit"
        Me.cmnuDetailsEdit.Size = New System.Drawing.Size(176, 22)
        Me.cmnuDetailsEdit.Text = "cmnuDetailsEdit"
        '
        'cmnuDetailsDelete
        '
        Me.cmnuDetailsDelete.Name = "cmnuDetailsDelete"
        Me.cmnuDetailsDelete.Size = New System.Drawing.Size(176, 22)
        Me.cmnuDetailsDelete.Text = "cmnuDetailsDelete"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(173, 6)
        '
        'cmnuDetailsCut
        '
        Me.cmnuDetailsCut.Name = "cmnuDetailsCut"
        Me.cmnuDetailsCut.Size = New System.Drawing.Size(176, 22)
        Me.cmnuDetailsCut.Text = "cmnuDetailsCut"
        '
        'cmnuDetailsCopy
        '
        Me.cmnuDetailsCopy.Name = "cmnuDetailsCopy"
        Me.cmnuDetailsCopy.Size = New System.Drawing.Size(176, 22)
        Me.cmnuDetailsCopy.Text = "cmnuDetailsCopy"
        '
        'cmnuDetailsPaste
        '
        Me.cmnuDetailsPaste.Name = "cmnuDetailsPaste"
        Me.cmnuDetailsPaste.Size = New System.Drawing.Size(176, 22)
        Me.cmnuDetailsPaste.Text = "cmnuDetailsPaste"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(173, 6)
        '
        'cmnuDetailsInvert
        '
        Me.cmnuDetailsInvert.Name = "cmnuDetailsInvert"
        Me.cmnuDetailsInvert.Size = New System.Drawing.Size(176, 22)
        Me.cmnuDetailsInvert.Text = "cmnuDetailsInvert"
        '
        'cmnuDetailsReload
        '
        Me.cmnuDetailsReload.Name = "cmnuDetailsReload"
        Me.cmnuDetailsReload.Size = New System.Drawing.Size(176, 22)
        Me.cmnuDetailsReload.Text = "cmnuDetailsReload"
        '
        'tabControlDrawings
        '
        Me.tabControlDrawings.Controls.Add(Me.tabVisualisations)
        Me.tabControlDrawings.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabControlDrawings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabControlDrawings.Location = New System.Drawing.Point(0, 0)
        Me.tabControlDrawings.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabControlDrawings.Name = "tabControlDrawings"
        Me.tabControlDrawings.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabControlDrawings.Size = New System.Drawing.Size(1058, 374)
        Me.tabControlDrawings.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard
        Me.tabControlDrawings.TabIndex = 91
        UltraTab2.TabPage = Me.tabVisualisations
        UltraTab2.Text = "tab2D"
        Me.tabControlDrawings.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab2})
        Me.tabControlDrawings.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1056, 352)
        '
        'UltraGrid2
        '
        Me.UltraGrid2.ContextMenuStrip = Me.cmnuDetails
        Appearance52.BackColor = System.Drawing.SystemColors.Window
        Appearance52.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGrid2.DisplayLayout.Appearance = Appearance52
        Me.UltraGrid2.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGrid2.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance53.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance53.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance53.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance53.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid2.DisplayLayout.GroupByBox.Appearance = Appearance53
        Appearance54.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid2.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance54
        Me.UltraGrid2.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGrid2.DisplayLayout.GroupByBox.Hidden = True
        Appearance55.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance55.BackColor2 = System.Drawing.SystemColors.Control
        Appearance55.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance55.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid2.DisplayLayout.GroupByBox.PromptAppearance = Appearance55
        Me.UltraGrid2.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid2.DisplayLayout.MaxRowScrollRegions = 1
        Appearance56.BackColor = System.Drawing.SystemColors.Window
        Appearance56.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGrid2.DisplayLayout.Override.ActiveCellAppearance = Appearance56
        Appearance57.BackColor = System.Drawing.SystemColors.Highlight
        Appearance57.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGrid2.DisplayLayout.Override.ActiveRowAppearance = Appearance57
        Me.UltraGrid2.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGrid2.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance58.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGrid2.DisplayLayout.Override.CardAreaAppearance = Appearance58
        Appearance59.BorderColor = System.Drawing.Color.Silver
        Appearance59.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGrid2.DisplayLayout.Override.CellAppearance = Appearance59
        Me.UltraGrid2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGrid2.DisplayLayout.Override.CellPadding = 0
        Appearance60.BackColor = System.Drawing.SystemColors.Control
        Appearance60.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance60.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance60.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance60.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid2.DisplayLayout.Override.GroupByRowAppearance = Appearance60
        Appearance61.TextHAlignAsString = "Left"
        Me.UltraGrid2.DisplayLayout.Override.HeaderAppearance = Appearance61
        Me.UltraGrid2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGrid2.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance62.BackColor = System.Drawing.SystemColors.Window
        Appearance62.BorderColor = System.Drawing.Color.Silver
        Me.UltraGrid2.DisplayLayout.Override.RowAppearance = Appearance62
        Me.UltraGrid2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance64.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGrid2.DisplayLayout.Override.TemplateAddRowAppearance = Appearance64
        Me.UltraGrid2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGrid2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid2.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGrid2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGrid2.Location = New System.Drawing.Point(3, 3)
        Me.UltraGrid2.Name = "UltraGrid2"
        Me.UltraGrid2.Size = New System.Drawing.Size(673, 287)
        Me.UltraGrid2.TabIndex = 89
        Me.UltraGrid2.Text = "UltraGrid2"
        Me.UltraGrid2.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1056, 352)
        Me.TableLayoutPanel1.TabIndex = 92
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel6, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel5, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(707, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(346, 346)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label3dCrossSection, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.vd3d, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(346, 346)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.vd2d, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label2dCrossSection, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(355, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(346, 346)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.picFloorplan2DHatch, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.LabelFloorPlan2d, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(340, 167)
        Me.TableLayoutPanel5.TabIndex = 3
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.picSkarifimata, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.LabelSkarifimata, 0, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 176)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 2
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(340, 167)
        Me.TableLayoutPanel6.TabIndex = 4
        '
        'picFloorplan2DHatch
        '
        Me.picFloorplan2DHatch.BackColor = System.Drawing.Color.White
        Me.picFloorplan2DHatch.Location = New System.Drawing.Point(3, 33)
        Me.picFloorplan2DHatch.Name = "picFloorplan2DHatch"
        Me.picFloorplan2DHatch.Size = New System.Drawing.Size(141, 130)
        Me.picFloorplan2DHatch.TabIndex = 101
        Me.picFloorplan2DHatch.TabStop = False
        '
        'pnlEditConType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "pnlEditConType"
        Me.Size = New System.Drawing.Size(1414, 642)
        Me.tabVisualisations.ResumeLayout(False)
        CType(Me.picSkarifimata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.splitCType.Panel1.ResumeLayout(False)
        Me.splitCType.Panel2.ResumeLayout(False)
        CType(Me.splitCType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitCType.ResumeLayout(False)
        CType(Me.GridDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuDetails.ResumeLayout(False)
        CType(Me.tabControlDrawings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControlDrawings.ResumeLayout(False)
        CType(Me.UltraGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        CType(Me.picFloorplan2DHatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents splitCType As System.Windows.Forms.SplitContainer
    Friend WithEvents GridDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuDetails As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuDetailsAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDetailsEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDetailsDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuDetailsInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDetailsReload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuDetailsCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDetailsCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDetailsPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraGrid2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents tabControlDrawings As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents tabVisualisations As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents Label3dCrossSection As Label
    Friend WithEvents vd3d As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents Label2dCrossSection As Label
    Friend WithEvents vd2d As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents LabelFloorPlan2d As Label
    Friend WithEvents LabelSkarifimata As System.Windows.Forms.Label
    Friend WithEvents picSkarifimata As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents picFloorplan2DHatch As System.Windows.Forms.PictureBox
End Class
End Namespace
