Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlElectricalGeneral
    Inherits System.Windows.Forms.UserControl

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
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
        Me.GridFortiaKinds = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ProjectTree = New System.Windows.Forms.TreeView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlLoads = New System.Windows.Forms.Panel()
        Me.cmnuProducts = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuAddTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRemoveTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuSetDefaultTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuResetTable = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.GridFortiaKinds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlLoads.SuspendLayout()
        Me.cmnuProducts.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridFortiaKinds
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridFortiaKinds.DisplayLayout.Appearance = Appearance1
        Me.GridFortiaKinds.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridFortiaKinds.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridFortiaKinds.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridFortiaKinds.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridFortiaKinds.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridFortiaKinds.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridFortiaKinds.DisplayLayout.MaxColScrollRegions = 1
        Me.GridFortiaKinds.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridFortiaKinds.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridFortiaKinds.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridFortiaKinds.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridFortiaKinds.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridFortiaKinds.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridFortiaKinds.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridFortiaKinds.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridFortiaKinds.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridFortiaKinds.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridFortiaKinds.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridFortiaKinds.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridFortiaKinds.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridFortiaKinds.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridFortiaKinds.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridFortiaKinds.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridFortiaKinds.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridFortiaKinds.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridFortiaKinds.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridFortiaKinds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridFortiaKinds.Location = New System.Drawing.Point(0, 0)
        Me.GridFortiaKinds.Name = "GridFortiaKinds"
        Me.GridFortiaKinds.Size = New System.Drawing.Size(904, 553)
        Me.GridFortiaKinds.TabIndex = 60
        Me.GridFortiaKinds.Text = "GridChargeTypes"
        '
        'ProjectTree
        '
        Me.ProjectTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectTree.HideSelection = False
        Me.ProjectTree.Location = New System.Drawing.Point(0, 0)
        Me.ProjectTree.Name = "ProjectTree"
        Me.ProjectTree.Size = New System.Drawing.Size(193, 553)
        Me.ProjectTree.TabIndex = 46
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.ProjectTree)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlLoads)
        Me.SplitContainer1.Size = New System.Drawing.Size(1101, 553)
        Me.SplitContainer1.SplitterDistance = 193
        Me.SplitContainer1.TabIndex = 47
        '
        'pnlLoads
        '
        Me.pnlLoads.Controls.Add(Me.GridFortiaKinds)
        Me.pnlLoads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLoads.Location = New System.Drawing.Point(0, 0)
        Me.pnlLoads.Name = "pnlLoads"
        Me.pnlLoads.Size = New System.Drawing.Size(904, 553)
        Me.pnlLoads.TabIndex = 2
        '
        'cmnuProducts
        '
        Me.cmnuProducts.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnuProducts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAddTable, Me.cmnuResetTable, Me.cmnuRemoveTable, Me.ToolStripSeparator1, Me.cmnuSetDefaultTable})
        Me.cmnuProducts.Name = "cmnuMyTree"
        Me.cmnuProducts.Size = New System.Drawing.Size(241, 171)
        '
        'cmnuAddTable
        '
        Me.cmnuAddTable.Name = "cmnuAddTable"
        Me.cmnuAddTable.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuAddTable.Size = New System.Drawing.Size(240, 32)
        Me.cmnuAddTable.Text = "Add Family"
        '
        'cmnuRemoveTable
        '
        Me.cmnuRemoveTable.Name = "cmnuRemoveTable"
        Me.cmnuRemoveTable.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuRemoveTable.Size = New System.Drawing.Size(240, 32)
        Me.cmnuRemoveTable.Text = "Remove Table"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(237, 6)
        '
        'cmnuSetDefaultTable
        '
        Me.cmnuSetDefaultTable.Name = "cmnuSetDefaultTable"
        Me.cmnuSetDefaultTable.Size = New System.Drawing.Size(240, 32)
        Me.cmnuSetDefaultTable.Text = "Set as default"
        '
        'cmnuResetTable
        '
        Me.cmnuResetTable.Name = "cmnuResetTable"
        Me.cmnuResetTable.Size = New System.Drawing.Size(240, 32)
        Me.cmnuResetTable.Text = "Reset Family"
        '
        'pnlElectricalGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Name = "pnlElectricalGeneral"
        Me.Size = New System.Drawing.Size(1101, 553)
        CType(Me.GridFortiaKinds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlLoads.ResumeLayout(False)
        Me.cmnuProducts.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ProjectTree As System.Windows.Forms.TreeView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlLoads As System.Windows.Forms.Panel
    Friend WithEvents cmnuProducts As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuAddTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRemoveTable As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents GridFortiaKinds As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuSetDefaultTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuResetTable As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
