Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreviewFloorPlanDrawing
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreviewFloorPlanDrawing))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.vd = New vdControls.vdFramedControl()
        Me.RadioLink = New System.Windows.Forms.RadioButton()
        Me.RadioEmbed = New System.Windows.Forms.RadioButton()
        Me.LabelLoading = New System.Windows.Forms.Label()
        Me.GridLayers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ButtonSetPointZero = New System.Windows.Forms.Button()
        Me.ButtonSetScale = New System.Windows.Forms.Button()
        Me.pnlDialogButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.splitter = New System.Windows.Forms.SplitContainer()
        Me.splitLayersWarnings = New System.Windows.Forms.SplitContainer()
        Me.gridWarnings = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.groupColors = New System.Windows.Forms.GroupBox()
        Me.panelColor = New System.Windows.Forms.Panel()
        Me.radioChangeEntitiesColor = New System.Windows.Forms.RadioButton()
        Me.radioKeepEntitiesColor = New System.Windows.Forms.RadioButton()
        Me.groupAssociation = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelInfo = New System.Windows.Forms.Label()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.LabelCoordinates = New System.Windows.Forms.Label()
        Me.picStatus = New System.Windows.Forms.PictureBox()
        Me.labelStatus = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.LinkVideo = New System.Windows.Forms.LinkLabel()
        CType(Me.GridLayers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDialogButtons.SuspendLayout()
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitter.Panel1.SuspendLayout()
        Me.splitter.Panel2.SuspendLayout()
        Me.splitter.SuspendLayout()
        CType(Me.splitLayersWarnings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitLayersWarnings.Panel1.SuspendLayout()
        Me.splitLayersWarnings.Panel2.SuspendLayout()
        Me.splitLayersWarnings.SuspendLayout()
        CType(Me.gridWarnings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupColors.SuspendLayout()
        Me.groupAssociation.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStatus.SuspendLayout()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(1410, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 25)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(1516, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 25)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.vd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vd.DisplayPolarCoord = False
        Me.vd.HistoryLines = CType(1UI, UInteger)
        Me.vd.LoadCommandstxt = True
        Me.vd.LoadMenutxt = True
        Me.vd.Location = New System.Drawing.Point(0, 0)
        Me.vd.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.vd.Name = "vd"
        Me.vd.PropertyGridWidth = CType(300UI, UInteger)
        Me.vd.Size = New System.Drawing.Size(1007, 750)
        Me.vd.TabIndex = 4
        '
        'RadioLink
        '
        Me.RadioLink.AutoSize = True
        Me.RadioLink.Checked = True
        Me.RadioLink.Location = New System.Drawing.Point(6, 21)
        Me.RadioLink.Name = "RadioLink"
        Me.RadioLink.Size = New System.Drawing.Size(46, 17)
        Me.RadioLink.TabIndex = 6
        Me.RadioLink.TabStop = True
        Me.RadioLink.Text = "Link"
        Me.RadioLink.UseVisualStyleBackColor = True
        '
        'RadioEmbed
        '
        Me.RadioEmbed.AutoSize = True
        Me.RadioEmbed.Location = New System.Drawing.Point(100, 21)
        Me.RadioEmbed.Name = "RadioEmbed"
        Me.RadioEmbed.Size = New System.Drawing.Size(60, 17)
        Me.RadioEmbed.TabIndex = 5
        Me.RadioEmbed.Text = "Embed"
        Me.RadioEmbed.UseVisualStyleBackColor = True
        '
        'LabelLoading
        '
        Me.LabelLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelLoading.Location = New System.Drawing.Point(0, 0)
        Me.LabelLoading.Name = "LabelLoading"
        Me.LabelLoading.Size = New System.Drawing.Size(1016, 761)
        Me.LabelLoading.TabIndex = 8
        Me.LabelLoading.Text = "Label1"
        Me.LabelLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GridLayers
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridLayers.DisplayLayout.Appearance = Appearance1
        Me.GridLayers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLayers.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLayers.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLayers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridLayers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLayers.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLayers.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridLayers.DisplayLayout.MaxColScrollRegions = 1
        Me.GridLayers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridLayers.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridLayers.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridLayers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridLayers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridLayers.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridLayers.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridLayers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridLayers.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLayers.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridLayers.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridLayers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridLayers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridLayers.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridLayers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridLayers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridLayers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridLayers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridLayers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridLayers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridLayers.Location = New System.Drawing.Point(0, 0)
        Me.GridLayers.Name = "GridLayers"
        Me.GridLayers.Size = New System.Drawing.Size(581, 355)
        Me.GridLayers.TabIndex = 9
        Me.GridLayers.Text = "UltraGrid1"
        Me.GridLayers.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'ButtonSetPointZero
        '
        Me.ButtonSetPointZero.Location = New System.Drawing.Point(176, 217)
        Me.ButtonSetPointZero.Name = "ButtonSetPointZero"
        Me.ButtonSetPointZero.Size = New System.Drawing.Size(291, 25)
        Me.ButtonSetPointZero.TabIndex = 12
        Me.ButtonSetPointZero.Text = "Επιλογή σημείου 0,0"
        Me.ButtonSetPointZero.UseVisualStyleBackColor = True
        '
        'ButtonSetScale
        '
        Me.ButtonSetScale.Location = New System.Drawing.Point(11, 217)
        Me.ButtonSetScale.Name = "ButtonSetScale"
        Me.ButtonSetScale.Size = New System.Drawing.Size(159, 25)
        Me.ButtonSetScale.TabIndex = 5
        Me.ButtonSetScale.Text = "Ορισμός κλίμακας..."
        Me.ButtonSetScale.UseVisualStyleBackColor = True
        '
        'pnlDialogButtons
        '
        Me.pnlDialogButtons.Controls.Add(Me.btnCancel)
        Me.pnlDialogButtons.Controls.Add(Me.btnOK)
        Me.pnlDialogButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDialogButtons.Location = New System.Drawing.Point(0, 789)
        Me.pnlDialogButtons.Name = "pnlDialogButtons"
        Me.pnlDialogButtons.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlDialogButtons.Size = New System.Drawing.Size(1619, 32)
        Me.pnlDialogButtons.TabIndex = 11
        '
        'splitter
        '
        Me.splitter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitter.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitter.Location = New System.Drawing.Point(0, 0)
        Me.splitter.Name = "splitter"
        '
        'splitter.Panel1
        '
        Me.splitter.Panel1.Controls.Add(Me.LinkVideo)
        Me.splitter.Panel1.Controls.Add(Me.splitLayersWarnings)
        Me.splitter.Panel1.Controls.Add(Me.groupColors)
        Me.splitter.Panel1.Controls.Add(Me.ButtonSetPointZero)
        Me.splitter.Panel1.Controls.Add(Me.ButtonSetScale)
        Me.splitter.Panel1.Controls.Add(Me.groupAssociation)
        '
        'splitter.Panel2
        '
        Me.splitter.Panel2.Controls.Add(Me.vd)
        Me.splitter.Panel2.Controls.Add(Me.LabelLoading)
        Me.splitter.Panel2.Controls.Add(Me.pnlStatus)
        Me.splitter.Size = New System.Drawing.Size(1619, 789)
        Me.splitter.SplitterDistance = 597
        Me.splitter.TabIndex = 12
        '
        'splitLayersWarnings
        '
        Me.splitLayersWarnings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splitLayersWarnings.Location = New System.Drawing.Point(11, 248)
        Me.splitLayersWarnings.Name = "splitLayersWarnings"
        Me.splitLayersWarnings.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitLayersWarnings.Panel1
        '
        Me.splitLayersWarnings.Panel1.Controls.Add(Me.GridLayers)
        '
        'splitLayersWarnings.Panel2
        '
        Me.splitLayersWarnings.Panel2.Controls.Add(Me.gridWarnings)
        Me.splitLayersWarnings.Size = New System.Drawing.Size(581, 502)
        Me.splitLayersWarnings.SplitterDistance = 355
        Me.splitLayersWarnings.TabIndex = 20
        '
        'gridWarnings
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridWarnings.DisplayLayout.Appearance = Appearance13
        Me.gridWarnings.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridWarnings.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.gridWarnings.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridWarnings.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.gridWarnings.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridWarnings.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridWarnings.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.gridWarnings.DisplayLayout.MaxColScrollRegions = 1
        Me.gridWarnings.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gridWarnings.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridWarnings.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.gridWarnings.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridWarnings.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.gridWarnings.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridWarnings.DisplayLayout.Override.CellAppearance = Appearance20
        Me.gridWarnings.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridWarnings.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.gridWarnings.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.gridWarnings.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.gridWarnings.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridWarnings.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.gridWarnings.DisplayLayout.Override.RowAppearance = Appearance23
        Me.gridWarnings.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridWarnings.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.gridWarnings.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridWarnings.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridWarnings.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gridWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridWarnings.Location = New System.Drawing.Point(0, 0)
        Me.gridWarnings.Name = "gridWarnings"
        Me.gridWarnings.Size = New System.Drawing.Size(581, 143)
        Me.gridWarnings.TabIndex = 19
        Me.gridWarnings.Text = "UltraGrid1"
        Me.gridWarnings.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'groupColors
        '
        Me.groupColors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupColors.Controls.Add(Me.panelColor)
        Me.groupColors.Controls.Add(Me.radioChangeEntitiesColor)
        Me.groupColors.Controls.Add(Me.radioKeepEntitiesColor)
        Me.groupColors.Location = New System.Drawing.Point(11, 142)
        Me.groupColors.Name = "groupColors"
        Me.groupColors.Size = New System.Drawing.Size(571, 60)
        Me.groupColors.TabIndex = 18
        Me.groupColors.TabStop = False
        Me.groupColors.Text = "Colors"
        '
        'panelColor
        '
        Me.panelColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.panelColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.panelColor.Location = New System.Drawing.Point(235, 26)
        Me.panelColor.Name = "panelColor"
        Me.panelColor.Size = New System.Drawing.Size(46, 20)
        Me.panelColor.TabIndex = 15
        '
        'radioChangeEntitiesColor
        '
        Me.radioChangeEntitiesColor.AutoSize = True
        Me.radioChangeEntitiesColor.Checked = True
        Me.radioChangeEntitiesColor.Location = New System.Drawing.Point(15, 27)
        Me.radioChangeEntitiesColor.Name = "radioChangeEntitiesColor"
        Me.radioChangeEntitiesColor.Size = New System.Drawing.Size(131, 17)
        Me.radioChangeEntitiesColor.TabIndex = 13
        Me.radioChangeEntitiesColor.TabStop = True
        Me.radioChangeEntitiesColor.Text = "Change all colors to:"
        Me.radioChangeEntitiesColor.UseVisualStyleBackColor = True
        '
        'radioKeepEntitiesColor
        '
        Me.radioKeepEntitiesColor.AutoSize = True
        Me.radioKeepEntitiesColor.Location = New System.Drawing.Point(329, 27)
        Me.radioKeepEntitiesColor.Name = "radioKeepEntitiesColor"
        Me.radioKeepEntitiesColor.Size = New System.Drawing.Size(127, 17)
        Me.radioKeepEntitiesColor.TabIndex = 14
        Me.radioKeepEntitiesColor.Text = "Keep original colors"
        Me.radioKeepEntitiesColor.UseVisualStyleBackColor = True
        '
        'groupAssociation
        '
        Me.groupAssociation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupAssociation.Controls.Add(Me.PictureBox1)
        Me.groupAssociation.Controls.Add(Me.LabelInfo)
        Me.groupAssociation.Controls.Add(Me.RadioEmbed)
        Me.groupAssociation.Controls.Add(Me.RadioLink)
        Me.groupAssociation.Location = New System.Drawing.Point(11, 11)
        Me.groupAssociation.Name = "groupAssociation"
        Me.groupAssociation.Size = New System.Drawing.Size(571, 125)
        Me.groupAssociation.TabIndex = 17
        Me.groupAssociation.TabStop = False
        Me.groupAssociation.Text = "Association type"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 46)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(19, 20)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'LabelInfo
        '
        Me.LabelInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelInfo.Location = New System.Drawing.Point(31, 46)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(534, 66)
        Me.LabelInfo.TabIndex = 7
        Me.LabelInfo.Text = "Label1"
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.LabelCoordinates)
        Me.pnlStatus.Controls.Add(Me.picStatus)
        Me.pnlStatus.Controls.Add(Me.labelStatus)
        Me.pnlStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStatus.Location = New System.Drawing.Point(0, 761)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(1016, 26)
        Me.pnlStatus.TabIndex = 7
        '
        'LabelCoordinates
        '
        Me.LabelCoordinates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCoordinates.Location = New System.Drawing.Point(3, 4)
        Me.LabelCoordinates.Name = "LabelCoordinates"
        Me.LabelCoordinates.Size = New System.Drawing.Size(170, 19)
        Me.LabelCoordinates.TabIndex = 2
        Me.LabelCoordinates.Text = "X:, Y:"
        Me.LabelCoordinates.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picStatus
        '
        Me.picStatus.Location = New System.Drawing.Point(201, 5)
        Me.picStatus.Name = "picStatus"
        Me.picStatus.Size = New System.Drawing.Size(16, 16)
        Me.picStatus.TabIndex = 0
        Me.picStatus.TabStop = False
        '
        'labelStatus
        '
        Me.labelStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelStatus.Location = New System.Drawing.Point(223, 3)
        Me.labelStatus.Name = "labelStatus"
        Me.labelStatus.Size = New System.Drawing.Size(790, 19)
        Me.labelStatus.TabIndex = 1
        Me.labelStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.splitter)
        Me.pnlMain.Controls.Add(Me.pnlDialogButtons)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1619, 821)
        Me.pnlMain.TabIndex = 0
        '
        'LinkVideo
        '
        Me.LinkVideo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkVideo.AutoSize = True
        Me.LinkVideo.Location = New System.Drawing.Point(14, 761)
        Me.LinkVideo.Name = "LinkVideo"
        Me.LinkVideo.Size = New System.Drawing.Size(248, 13)
        Me.LinkVideo.TabIndex = 21
        Me.LinkVideo.TabStop = True
        Me.LinkVideo.Text = "βλ. βίντεο με συχνά προβλήματα στις κατόψεις"
        '
        'frmPreviewFloorPlanDrawing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1619, 821)
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "frmPreviewFloorPlanDrawing"
        Me.Text = "frmPreviewFloorPlan"
        CType(Me.GridLayers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDialogButtons.ResumeLayout(False)
        Me.splitter.Panel1.ResumeLayout(False)
        Me.splitter.Panel1.PerformLayout()
        Me.splitter.Panel2.ResumeLayout(False)
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitter.ResumeLayout(False)
        Me.splitLayersWarnings.Panel1.ResumeLayout(False)
        Me.splitLayersWarnings.Panel2.ResumeLayout(False)
        CType(Me.splitLayersWarnings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitLayersWarnings.ResumeLayout(False)
        CType(Me.gridWarnings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupColors.ResumeLayout(False)
        Me.groupColors.PerformLayout()
        Me.groupAssociation.ResumeLayout(False)
        Me.groupAssociation.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStatus.ResumeLayout(False)
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents vd As vdControls.vdFramedControl
    Friend WithEvents RadioEmbed As System.Windows.Forms.RadioButton
    Friend WithEvents RadioLink As System.Windows.Forms.RadioButton
    Friend WithEvents LabelLoading As System.Windows.Forms.Label
    Friend WithEvents GridLayers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ButtonSetScale As System.Windows.Forms.Button
    Friend WithEvents pnlDialogButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents splitter As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents picStatus As System.Windows.Forms.PictureBox
    Friend WithEvents labelStatus As System.Windows.Forms.Label
    Friend WithEvents ButtonSetPointZero As System.Windows.Forms.Button
    Friend WithEvents LabelCoordinates As System.Windows.Forms.Label
    Friend WithEvents radioKeepEntitiesColor As System.Windows.Forms.RadioButton
    Friend WithEvents radioChangeEntitiesColor As System.Windows.Forms.RadioButton
    Friend WithEvents groupAssociation As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    Friend WithEvents groupColors As System.Windows.Forms.GroupBox
    Friend WithEvents gridWarnings As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents panelColor As System.Windows.Forms.Panel
    Friend WithEvents splitLayersWarnings As System.Windows.Forms.SplitContainer
    Friend WithEvents LinkVideo As System.Windows.Forms.LinkLabel
End Class
End Namespace
