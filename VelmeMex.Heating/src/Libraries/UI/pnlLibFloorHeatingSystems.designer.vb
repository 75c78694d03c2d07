Namespace Libraries.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlLibFloorHeatingSystems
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
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.splitTree = New System.Windows.Forms.SplitContainer()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.cmnuMyTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNewCategory = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuNewSystem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlDefaultTube = New System.Windows.Forms.Panel()
        Me.groupDefTube = New System.Windows.Forms.GroupBox()
        Me.picTube = New System.Windows.Forms.PictureBox()
        Me.btnSelectTube = New System.Windows.Forms.Button()
        Me.labelTubeModel = New System.Windows.Forms.Label()
        Me.labelTubeTable = New System.Windows.Forms.Label()
        Me.GridSystems = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridCovers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.splitTree.Panel1.SuspendLayout()
        Me.splitTree.Panel2.SuspendLayout()
        Me.splitTree.SuspendLayout()
        Me.cmnuMyTree.SuspendLayout()
        Me.pnlDefaultTube.SuspendLayout()
        Me.groupDefTube.SuspendLayout()
        CType(Me.picTube, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridSystems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridCovers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'splitTree
        '
        Me.splitTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTree.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitTree.Location = New System.Drawing.Point(0, 0)
        Me.splitTree.Name = "splitTree"
        '
        'splitTree.Panel1
        '
        Me.splitTree.Panel1.Controls.Add(Me.MyTree)
        '
        'splitTree.Panel2
        '
        Me.splitTree.Panel2.Controls.Add(Me.GridSystems)
        Me.splitTree.Panel2.Controls.Add(Me.pnlDefaultTube)
        Me.splitTree.Panel2.Controls.Add(Me.GridCovers)
        Me.splitTree.Size = New System.Drawing.Size(1024, 680)
        Me.splitTree.SplitterDistance = 242
        Me.splitTree.TabIndex = 0
        '
        'MyTree
        '
        Me.MyTree.ContextMenuStrip = Me.cmnuMyTree
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(242, 680)
        Me.MyTree.TabIndex = 2
        '
        'cmnuMyTree
        '
        Me.cmnuMyTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNewCategory, Me.cmnuNewSystem, Me.cmnuSeparator, Me.cmnuCopy, Me.cmnuCut, Me.cmnuPaste, Me.ToolStripSeparator1, Me.cmnuDelete, Me.cmnuRename})
        Me.cmnuMyTree.Name = "cmnuMyTree"
        Me.cmnuMyTree.Size = New System.Drawing.Size(182, 170)
        '
        'cmnuNewCategory
        '
        Me.cmnuNewCategory.Name = "cmnuNewCategory"
        Me.cmnuNewCategory.Size = New System.Drawing.Size(181, 22)
        Me.cmnuNewCategory.Text = "New category"
        '
        'cmnuNewSystem
        '
        Me.cmnuNewSystem.Name = "cmnuNewSystem"
        Me.cmnuNewSystem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuNewSystem.Size = New System.Drawing.Size(181, 22)
        Me.cmnuNewSystem.Text = "New system"
        '
        'cmnuSeparator
        '
        Me.cmnuSeparator.Name = "cmnuSeparator"
        Me.cmnuSeparator.Size = New System.Drawing.Size(178, 6)
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmnuCopy.Size = New System.Drawing.Size(181, 22)
        Me.cmnuCopy.Text = "Copy"
        '
        'cmnuCut
        '
        Me.cmnuCut.Name = "cmnuCut"
        Me.cmnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.cmnuCut.Size = New System.Drawing.Size(181, 22)
        Me.cmnuCut.Text = "Cut"
        '
        'cmnuPaste
        '
        Me.cmnuPaste.Name = "cmnuPaste"
        Me.cmnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmnuPaste.Size = New System.Drawing.Size(181, 22)
        Me.cmnuPaste.Text = "Paste"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(178, 6)
        '
        'cmnuDelete
        '
        Me.cmnuDelete.Name = "cmnuDelete"
        Me.cmnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDelete.Size = New System.Drawing.Size(181, 22)
        Me.cmnuDelete.Text = "Delete"
        '
        'cmnuRename
        '
        Me.cmnuRename.Name = "cmnuRename"
        Me.cmnuRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuRename.Size = New System.Drawing.Size(181, 22)
        Me.cmnuRename.Text = "Rename"
        '
        'pnlDefaultTube
        '
        Me.pnlDefaultTube.Controls.Add(Me.groupDefTube)
        Me.pnlDefaultTube.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDefaultTube.Location = New System.Drawing.Point(0, 0)
        Me.pnlDefaultTube.Name = "pnlDefaultTube"
        Me.pnlDefaultTube.Size = New System.Drawing.Size(778, 680)
        Me.pnlDefaultTube.TabIndex = 13
        '
        'groupDefTube
        '
        Me.groupDefTube.Controls.Add(Me.picTube)
        Me.groupDefTube.Controls.Add(Me.btnSelectTube)
        Me.groupDefTube.Controls.Add(Me.labelTubeModel)
        Me.groupDefTube.Controls.Add(Me.labelTubeTable)
        Me.groupDefTube.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupDefTube.Location = New System.Drawing.Point(3, 3)
        Me.groupDefTube.Name = "groupDefTube"
        Me.groupDefTube.Size = New System.Drawing.Size(471, 268)
        Me.groupDefTube.TabIndex = 0
        Me.groupDefTube.TabStop = False
        Me.groupDefTube.Text = "groupDefTube"
        '
        'picTube
        '
        Me.picTube.Location = New System.Drawing.Point(6, 42)
        Me.picTube.Name = "picTube"
        Me.picTube.Size = New System.Drawing.Size(428, 220)
        Me.picTube.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picTube.TabIndex = 3
        Me.picTube.TabStop = False
        '
        'btnSelectTube
        '
        Me.btnSelectTube.Location = New System.Drawing.Point(440, 16)
        Me.btnSelectTube.Name = "btnSelectTube"
        Me.btnSelectTube.Size = New System.Drawing.Size(23, 23)
        Me.btnSelectTube.TabIndex = 2
        Me.btnSelectTube.UseVisualStyleBackColor = True
        '
        'labelTubeModel
        '
        Me.labelTubeModel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelTubeModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelTubeModel.Location = New System.Drawing.Point(228, 16)
        Me.labelTubeModel.Name = "labelTubeModel"
        Me.labelTubeModel.Size = New System.Drawing.Size(206, 23)
        Me.labelTubeModel.TabIndex = 1
        Me.labelTubeModel.Tag = "object=FloorSystem property=TubeModel.Name"
        Me.labelTubeModel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelTubeTable
        '
        Me.labelTubeTable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelTubeTable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelTubeTable.Location = New System.Drawing.Point(6, 16)
        Me.labelTubeTable.Name = "labelTubeTable"
        Me.labelTubeTable.Size = New System.Drawing.Size(216, 23)
        Me.labelTubeTable.TabIndex = 0
        Me.labelTubeTable.Tag = ""
        Me.labelTubeTable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GridSystems
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridSystems.DisplayLayout.Appearance = Appearance1
        Me.GridSystems.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridSystems.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSystems.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSystems.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridSystems.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridSystems.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSystems.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridSystems.DisplayLayout.MaxColScrollRegions = 1
        Me.GridSystems.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridSystems.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridSystems.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridSystems.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridSystems.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridSystems.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridSystems.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridSystems.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridSystems.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSystems.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance11.TextHAlignAsString = "Left"
        Me.GridSystems.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.GridSystems.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridSystems.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.GridSystems.DisplayLayout.Override.RowAppearance = Appearance12
        Me.GridSystems.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridSystems.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
        Me.GridSystems.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridSystems.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridSystems.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridSystems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSystems.Location = New System.Drawing.Point(0, 0)
        Me.GridSystems.Name = "GridSystems"
        Me.GridSystems.Size = New System.Drawing.Size(778, 680)
        Me.GridSystems.TabIndex = 12
        Me.GridSystems.Text = "GridSystems"
        Me.GridSystems.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnRowChangeOrLostFocus
        '
        'GridCovers
        '
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCovers.DisplayLayout.Appearance = Appearance14
        Me.GridCovers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCovers.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCovers.DisplayLayout.GroupByBox.Appearance = Appearance15
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCovers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance16
        Me.GridCovers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCovers.DisplayLayout.GroupByBox.Hidden = True
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance17.BackColor2 = System.Drawing.SystemColors.Control
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCovers.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
        Me.GridCovers.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCovers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Appearance18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCovers.DisplayLayout.Override.ActiveCellAppearance = Appearance18
        Appearance19.BackColor = System.Drawing.SystemColors.Highlight
        Appearance19.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCovers.DisplayLayout.Override.ActiveRowAppearance = Appearance19
        Me.GridCovers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCovers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Me.GridCovers.DisplayLayout.Override.CardAreaAppearance = Appearance21
        Appearance22.BorderColor = System.Drawing.Color.Silver
        Appearance22.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCovers.DisplayLayout.Override.CellAppearance = Appearance22
        Me.GridCovers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCovers.DisplayLayout.Override.CellPadding = 0
        Appearance23.BackColor = System.Drawing.SystemColors.Control
        Appearance23.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance23.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance23.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCovers.DisplayLayout.Override.GroupByRowAppearance = Appearance23
        Appearance24.TextHAlignAsString = "Left"
        Me.GridCovers.DisplayLayout.Override.HeaderAppearance = Appearance24
        Me.GridCovers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCovers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.Color.Silver
        Me.GridCovers.DisplayLayout.Override.RowAppearance = Appearance25
        Me.GridCovers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance26.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCovers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance26
        Me.GridCovers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCovers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCovers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCovers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridCovers.Location = New System.Drawing.Point(0, 0)
        Me.GridCovers.Name = "GridCovers"
        Me.GridCovers.Size = New System.Drawing.Size(778, 680)
        Me.GridCovers.TabIndex = 11
        Me.GridCovers.Text = "GridCovers"
        Me.GridCovers.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnRowChangeOrLostFocus
        '
        'pnlLibFloorHeatingSystems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitTree)
        Me.Name = "pnlLibFloorHeatingSystems"
        Me.Size = New System.Drawing.Size(1024, 680)
        Me.splitTree.Panel1.ResumeLayout(False)
        Me.splitTree.Panel2.ResumeLayout(False)
        Me.splitTree.ResumeLayout(False)
        Me.cmnuMyTree.ResumeLayout(False)
        Me.pnlDefaultTube.ResumeLayout(False)
        Me.groupDefTube.ResumeLayout(False)
        CType(Me.picTube, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridSystems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridCovers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents splitTree As System.Windows.Forms.SplitContainer
    Friend WithEvents MyTree As System.Windows.Forms.TreeView
    Friend WithEvents GridCovers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridSystems As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuMyTree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuNewCategory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuNewSystem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlDefaultTube As System.Windows.Forms.Panel
    Friend WithEvents groupDefTube As System.Windows.Forms.GroupBox
    Friend WithEvents labelTubeModel As System.Windows.Forms.Label
    Friend WithEvents labelTubeTable As System.Windows.Forms.Label
    Friend WithEvents btnSelectTube As System.Windows.Forms.Button
    Friend WithEvents picTube As System.Windows.Forms.PictureBox

End Class
End Namespace
