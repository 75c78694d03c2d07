Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlLibWeatherFiles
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
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.groupFlagImg = New System.Windows.Forms.GroupBox()
        Me.btnSelectFlagImg = New System.Windows.Forms.Button()
        Me.picCountryIcon = New System.Windows.Forms.PictureBox()
        Me.splitTree = New System.Windows.Forms.SplitContainer()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.cmnuMyTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridLocations = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.groupFlagImg.SuspendLayout()
        CType(Me.picCountryIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitTree.Panel2.SuspendLayout()
        Me.splitTree.SuspendLayout()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.cmnuMyTree.SuspendLayout()
        CType(Me.GridLocations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupFlagImg
        '
        Me.groupFlagImg.Controls.Add(Me.btnSelectFlagImg)
        Me.groupFlagImg.Controls.Add(Me.picCountryIcon)
        Me.groupFlagImg.Dock = System.Windows.Forms.DockStyle.Top
        Me.groupFlagImg.Location = New System.Drawing.Point(0, 0)
        Me.groupFlagImg.Name = "groupFlagImg"
        Me.groupFlagImg.Size = New System.Drawing.Size(633, 60)
        Me.groupFlagImg.TabIndex = 16
        Me.groupFlagImg.TabStop = False
        Me.groupFlagImg.Text = "groupFlagImg"
        '
        'btnSelectFlagImg
        '
        Me.btnSelectFlagImg.Location = New System.Drawing.Point(58, 24)
        Me.btnSelectFlagImg.Name = "btnSelectFlagImg"
        Me.btnSelectFlagImg.Size = New System.Drawing.Size(103, 23)
        Me.btnSelectFlagImg.TabIndex = 1
        Me.btnSelectFlagImg.Text = "btnSelectFlagImg"
        Me.btnSelectFlagImg.UseVisualStyleBackColor = True
        '
        'picCountryIcon
        '
        Me.picCountryIcon.Location = New System.Drawing.Point(14, 19)
        Me.picCountryIcon.Name = "picCountryIcon"
        Me.picCountryIcon.Size = New System.Drawing.Size(32, 32)
        Me.picCountryIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCountryIcon.TabIndex = 0
        Me.picCountryIcon.TabStop = False
        Me.picCountryIcon.Tag = "Object=Country Property=IconBitmap"
        '
        'splitTree
        '
        Me.splitTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTree.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitTree.Location = New System.Drawing.Point(0, 0)
        Me.splitTree.Name = "splitTree"
        '
        'splitTree.Panel2
        '
        Me.splitTree.Panel2.Controls.Add(Me.splitMain)
        Me.splitTree.Size = New System.Drawing.Size(896, 684)
        Me.splitTree.SplitterDistance = 259
        Me.splitTree.TabIndex = 0
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitMain.Location = New System.Drawing.Point(0, 0)
        Me.splitMain.Name = "splitMain"
        Me.splitMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.GridLocations)
        Me.splitMain.Panel1.Controls.Add(Me.groupFlagImg)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.WebBrowser1)
        Me.splitMain.Panel2Collapsed = True
        Me.splitMain.Size = New System.Drawing.Size(633, 684)
        Me.splitMain.SplitterDistance = 371
        Me.splitMain.TabIndex = 14
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(150, 46)
        Me.WebBrowser1.TabIndex = 0
        '
        'cmnuMyTree
        '
        Me.cmnuMyTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNew, Me.cmnuSeparator, Me.cmnuCopy, Me.cmnuCut, Me.cmnuPaste, Me.ToolStripSeparator1, Me.cmnuDelete, Me.cmnuRename})
        Me.cmnuMyTree.Name = "cmnuMyTree"
        Me.cmnuMyTree.Size = New System.Drawing.Size(145, 148)
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuNew.Size = New System.Drawing.Size(144, 22)
        Me.cmnuNew.Text = "New"
        '
        'cmnuSeparator
        '
        Me.cmnuSeparator.Name = "cmnuSeparator"
        Me.cmnuSeparator.Size = New System.Drawing.Size(141, 6)
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmnuCopy.Size = New System.Drawing.Size(144, 22)
        Me.cmnuCopy.Text = "Copy"
        '
        'cmnuCut
        '
        Me.cmnuCut.Name = "cmnuCut"
        Me.cmnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.cmnuCut.Size = New System.Drawing.Size(144, 22)
        Me.cmnuCut.Text = "Cut"
        '
        'cmnuPaste
        '
        Me.cmnuPaste.Name = "cmnuPaste"
        Me.cmnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmnuPaste.Size = New System.Drawing.Size(144, 22)
        Me.cmnuPaste.Text = "Paste"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(141, 6)
        '
        'cmnuDelete
        '
        Me.cmnuDelete.Name = "cmnuDelete"
        Me.cmnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDelete.Size = New System.Drawing.Size(144, 22)
        Me.cmnuDelete.Text = "Delete"
        '
        'cmnuRename
        '
        Me.cmnuRename.Name = "cmnuRename"
        Me.cmnuRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuRename.Size = New System.Drawing.Size(144, 22)
        Me.cmnuRename.Text = "Rename"
        '
        'GridLocations
        '
        Appearance16.BackColor = System.Drawing.SystemColors.Window
        Appearance16.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridLocations.DisplayLayout.Appearance = Appearance16
        Me.GridLocations.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLocations.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance5.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLocations.DisplayLayout.GroupByBox.Appearance = Appearance5
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLocations.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance14
        Me.GridLocations.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLocations.DisplayLayout.GroupByBox.Hidden = True
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance17.BackColor2 = System.Drawing.SystemColors.Control
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLocations.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
        Me.GridLocations.DisplayLayout.MaxColScrollRegions = 1
        Me.GridLocations.DisplayLayout.MaxRowScrollRegions = 1
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Appearance18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridLocations.DisplayLayout.Override.ActiveCellAppearance = Appearance18
        Appearance19.BackColor = System.Drawing.SystemColors.Highlight
        Appearance19.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridLocations.DisplayLayout.Override.ActiveRowAppearance = Appearance19
        Me.GridLocations.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridLocations.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Me.GridLocations.DisplayLayout.Override.CardAreaAppearance = Appearance2
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridLocations.DisplayLayout.Override.CellAppearance = Appearance20
        Me.GridLocations.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.GridLocations.DisplayLayout.Override.CellPadding = 0
        Appearance22.BackColor = System.Drawing.SystemColors.Control
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLocations.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Appearance23.TextHAlignAsString = "Left"
        Me.GridLocations.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.GridLocations.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridLocations.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Me.GridLocations.DisplayLayout.Override.RowAppearance = Appearance24
        Me.GridLocations.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance15.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridLocations.DisplayLayout.Override.TemplateAddRowAppearance = Appearance15
        Me.GridLocations.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridLocations.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridLocations.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridLocations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridLocations.Location = New System.Drawing.Point(0, 60)
        Me.GridLocations.Name = "GridLocations"
        Me.GridLocations.Size = New System.Drawing.Size(633, 624)
        Me.GridLocations.TabIndex = 13
        Me.GridLocations.Text = "GridLocations"
        Me.GridLocations.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'pnlLibWeatherFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitTree)
        Me.Name = "pnlLibWeatherFiles"
        Me.Size = New System.Drawing.Size(896, 684)
        Me.groupFlagImg.ResumeLayout(False)
        CType(Me.picCountryIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitTree.Panel2.ResumeLayout(False)
        CType(Me.splitTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitTree.ResumeLayout(False)
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        Me.cmnuMyTree.ResumeLayout(False)
        CType(Me.GridLocations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splitTree As System.Windows.Forms.SplitContainer
    Friend WithEvents cmnuMyTree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents cmnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents groupFlagImg As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectFlagImg As System.Windows.Forms.Button
    Friend WithEvents picCountryIcon As System.Windows.Forms.PictureBox
    Friend WithEvents GridLocations As Infragistics.Win.UltraWinGrid.UltraGrid
End Class
End Namespace
