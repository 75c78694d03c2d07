Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlProjectOutputYDE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pnlProjectOutputYDE))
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ReportsTree = New System.Windows.Forms.TreeView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.PanelsTree = New System.Windows.Forms.TreeView()
        Me.PanelHelp = New System.Windows.Forms.Panel()
        Me.LabelHelp = New System.Windows.Forms.Label()
        Me.PanelLoading = New System.Windows.Forms.Panel()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.pgLoad = New System.Windows.Forms.ProgressBar()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.GridWarnings = New Infragistics.Win.UltraWinGrid.UltraGrid()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.PanelHelp.SuspendLayout()
        Me.PanelLoading.SuspendLayout()
        CType(Me.GridWarnings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ReportsTree)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelHelp)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelLoading)
        Me.SplitContainer1.Size = New System.Drawing.Size(1209, 1006)
        Me.SplitContainer1.SplitterDistance = 193
        Me.SplitContainer1.TabIndex = 48
        '
        'ReportsTree
        '
        Me.ReportsTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportsTree.Location = New System.Drawing.Point(0, 0)
        Me.ReportsTree.Name = "ReportsTree"
        Me.ReportsTree.Size = New System.Drawing.Size(193, 1006)
        Me.ReportsTree.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.PanelsTree)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GridWarnings)
        Me.SplitContainer2.Size = New System.Drawing.Size(1012, 1006)
        Me.SplitContainer2.SplitterDistance = 263
        Me.SplitContainer2.TabIndex = 4
        '
        'PanelsTree
        '
        Me.PanelsTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelsTree.Location = New System.Drawing.Point(0, 0)
        Me.PanelsTree.Name = "PanelsTree"
        Me.PanelsTree.Size = New System.Drawing.Size(263, 1006)
        Me.PanelsTree.TabIndex = 0
        '
        'PanelHelp
        '
        Me.PanelHelp.Controls.Add(Me.LabelHelp)
        Me.PanelHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelHelp.Location = New System.Drawing.Point(0, 0)
        Me.PanelHelp.Margin = New System.Windows.Forms.Padding(2)
        Me.PanelHelp.Name = "PanelHelp"
        Me.PanelHelp.Size = New System.Drawing.Size(1012, 1006)
        Me.PanelHelp.TabIndex = 3
        '
        'LabelHelp
        '
        Me.LabelHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelHelp.Location = New System.Drawing.Point(0, 0)
        Me.LabelHelp.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelHelp.Name = "LabelHelp"
        Me.LabelHelp.Padding = New System.Windows.Forms.Padding(33, 19, 33, 19)
        Me.LabelHelp.Size = New System.Drawing.Size(1012, 1006)
        Me.LabelHelp.TabIndex = 0
        Me.LabelHelp.Text = resources.GetString("LabelHelp.Text")
        Me.LabelHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelLoading
        '
        Me.PanelLoading.Controls.Add(Me.LabelDescription)
        Me.PanelLoading.Controls.Add(Me.pgLoad)
        Me.PanelLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelLoading.Location = New System.Drawing.Point(0, 0)
        Me.PanelLoading.Margin = New System.Windows.Forms.Padding(2)
        Me.PanelLoading.Name = "PanelLoading"
        Me.PanelLoading.Size = New System.Drawing.Size(1012, 1006)
        Me.PanelLoading.TabIndex = 1
        '
        'LabelDescription
        '
        Me.LabelDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescription.Location = New System.Drawing.Point(91, 180)
        Me.LabelDescription.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(823, 27)
        Me.LabelDescription.TabIndex = 1
        Me.LabelDescription.Text = "Φορτώνει..."
        Me.LabelDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pgLoad
        '
        Me.pgLoad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgLoad.Location = New System.Drawing.Point(93, 158)
        Me.pgLoad.Margin = New System.Windows.Forms.Padding(2)
        Me.pgLoad.Name = "pgLoad"
        Me.pgLoad.Size = New System.Drawing.Size(821, 20)
        Me.pgLoad.TabIndex = 0
        '
        'lblLoading
        '
        Me.lblLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLoading.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblLoading.Location = New System.Drawing.Point(0, 0)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(1209, 1006)
        Me.lblLoading.TabIndex = 48
        Me.lblLoading.Text = "Loading ..."
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GridWarnings
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridWarnings.DisplayLayout.Appearance = Appearance1
        Me.GridWarnings.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridWarnings.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridWarnings.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridWarnings.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridWarnings.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridWarnings.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridWarnings.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridWarnings.DisplayLayout.MaxColScrollRegions = 1
        Me.GridWarnings.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridWarnings.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridWarnings.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridWarnings.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridWarnings.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridWarnings.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridWarnings.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridWarnings.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridWarnings.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridWarnings.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridWarnings.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridWarnings.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridWarnings.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridWarnings.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridWarnings.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridWarnings.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridWarnings.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridWarnings.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridWarnings.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridWarnings.Location = New System.Drawing.Point(0, 0)
        Me.GridWarnings.Name = "GridWarnings"
        Me.GridWarnings.Size = New System.Drawing.Size(745, 1006)
        Me.GridWarnings.TabIndex = 4
        Me.GridWarnings.Text = "UltraGrid1"
        '
        'pnlProjectOutputYDE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.lblLoading)
        Me.Name = "pnlProjectOutputYDE"
        Me.Size = New System.Drawing.Size(1209, 1006)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.PanelHelp.ResumeLayout(False)
        Me.PanelLoading.ResumeLayout(False)
        CType(Me.GridWarnings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents ReportsTree As Windows.Forms.TreeView
    Friend WithEvents PanelLoading As Panel
    Friend WithEvents LabelDescription As Label
    Friend WithEvents pgLoad As ProgressBar
    Friend WithEvents PanelHelp As Panel
    Friend WithEvents LabelHelp As Label
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents PanelsTree As System.Windows.Forms.TreeView
    Friend WithEvents GridWarnings As Infragistics.Win.UltraWinGrid.UltraGrid
End Class
End Namespace
