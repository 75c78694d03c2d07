Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlLibThermalBridges
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyTree.Dispose()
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
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand6 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Code", 0)
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Name", 1)
        Dim UltraGridColumn100 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image", 2)
        Dim UltraGridColumn102 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Psi", 3)
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.GridTBridges = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFavorites = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuRemoveFavorite = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBGridFavorites = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.splitGrid = New System.Windows.Forms.SplitContainer()
        Me.cmnuMyTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAddToFavorites = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.splitTree = New System.Windows.Forms.SplitContainer()
        Me.splitTBridge = New System.Windows.Forms.SplitContainer()
        Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        CType(Me.GridTBridges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuFavorites.SuspendLayout()
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitGrid.Panel1.SuspendLayout()
        Me.splitGrid.SuspendLayout()
        Me.cmnuMyTree.SuspendLayout()
        Me.splitTree.Panel2.SuspendLayout()
        Me.splitTree.SuspendLayout()
        Me.splitTBridge.Panel1.SuspendLayout()
        Me.splitTBridge.SuspendLayout()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(197, 6)
        '
        'GridTBridges
        '
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridTBridges.DisplayLayout.Appearance = Appearance5
        Me.GridTBridges.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance12.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance12.BorderColor = System.Drawing.SystemColors.Window
        Me.GridTBridges.DisplayLayout.GroupByBox.Appearance = Appearance12
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridTBridges.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridTBridges.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridTBridges.DisplayLayout.GroupByBox.Hidden = True
        Appearance8.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance8.BackColor2 = System.Drawing.SystemColors.Control
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridTBridges.DisplayLayout.GroupByBox.PromptAppearance = Appearance8
        Me.GridTBridges.DisplayLayout.MaxColScrollRegions = 1
        Me.GridTBridges.DisplayLayout.MaxRowScrollRegions = 1
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridTBridges.DisplayLayout.Override.ActiveCellAppearance = Appearance9
        Appearance2.BackColor = System.Drawing.SystemColors.Highlight
        Appearance2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridTBridges.DisplayLayout.Override.ActiveRowAppearance = Appearance2
        Me.GridTBridges.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridTBridges.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Me.GridTBridges.DisplayLayout.Override.CardAreaAppearance = Appearance6
        Appearance17.BorderColor = System.Drawing.Color.Silver
        Appearance17.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridTBridges.DisplayLayout.Override.CellAppearance = Appearance17
        Me.GridTBridges.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.GridTBridges.DisplayLayout.Override.CellPadding = 0
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.GridTBridges.DisplayLayout.Override.GroupByRowAppearance = Appearance4
        Appearance11.TextHAlignAsString = "Left"
        Me.GridTBridges.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.GridTBridges.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridTBridges.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.Color.Silver
        Me.GridTBridges.DisplayLayout.Override.RowAppearance = Appearance13
        Me.GridTBridges.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridTBridges.DisplayLayout.Override.TemplateAddRowAppearance = Appearance7
        Me.GridTBridges.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridTBridges.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridTBridges.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridTBridges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridTBridges.Location = New System.Drawing.Point(0, 0)
        Me.GridTBridges.Name = "GridTBridges"
        Me.GridTBridges.Size = New System.Drawing.Size(763, 245)
        Me.GridTBridges.TabIndex = 9
        Me.GridTBridges.Text = "GridOpenings"
        Me.GridTBridges.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'cmnuPrint
        '
        Me.cmnuPrint.Name = "cmnuPrint"
        Me.cmnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.cmnuPrint.Size = New System.Drawing.Size(200, 22)
        Me.cmnuPrint.Text = "Print"
        '
        'cmnuDelete
        '
        Me.cmnuDelete.Name = "cmnuDelete"
        Me.cmnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDelete.Size = New System.Drawing.Size(200, 22)
        Me.cmnuDelete.Text = "Delete"
        '
        'cmnuFavorites
        '
        Me.cmnuFavorites.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuRemoveFavorite})
        Me.cmnuFavorites.Name = "cmnuFavorites"
        Me.cmnuFavorites.Size = New System.Drawing.Size(149, 26)
        '
        'cmnuRemoveFavorite
        '
        Me.cmnuRemoveFavorite.Name = "cmnuRemoveFavorite"
        Me.cmnuRemoveFavorite.Size = New System.Drawing.Size(148, 22)
        Me.cmnuRemoveFavorite.Text = "cmnuRemove"
        '
        'cmnuPreview
        '
        Me.cmnuPreview.Name = "cmnuPreview"
        Me.cmnuPreview.Size = New System.Drawing.Size(200, 22)
        Me.cmnuPreview.Text = "Preview"
        '
        'DBGridFavorites
        '
        Me.DBGridFavorites.ContextMenuStrip = Me.cmnuFavorites
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridFavorites.DisplayLayout.Appearance = Appearance43
        UltraGridBand6.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.Compressed
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn1.Hidden = True
        UltraGridColumn3.Header.VisiblePosition = 1
        UltraGridColumn3.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn3.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn3.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn3.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 0)
        UltraGridColumn3.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn3.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn5.Header.VisiblePosition = 2
        UltraGridColumn5.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn5.RowLayoutColumnInfo.OriginY = 2
        UltraGridColumn5.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn5.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridColumn5.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn5.RowLayoutColumnInfo.SpanY = 3
        UltraGridColumn100.DataType = GetType(System.Drawing.Bitmap)
        UltraGridColumn100.Header.VisiblePosition = 3
        UltraGridColumn100.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn100.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn100.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn100.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(80, 68)
        UltraGridColumn100.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn100.RowLayoutColumnInfo.SpanY = 13
        UltraGridColumn100.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
        UltraGridColumn102.DataType = GetType(Single)
        UltraGridColumn102.Format = "N3"
        UltraGridColumn102.Header.VisiblePosition = 4
        UltraGridColumn102.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn102.RowLayoutColumnInfo.OriginY = 12
        UltraGridColumn102.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn102.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridColumn102.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn102.RowLayoutColumnInfo.SpanY = 1
        UltraGridBand6.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn3, UltraGridColumn5, UltraGridColumn100, UltraGridColumn102})
        UltraGridBand6.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Top
        UltraGridBand6.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
        UltraGridBand6.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        Me.DBGridFavorites.DisplayLayout.BandsSerializer.Add(UltraGridBand6)
        Me.DBGridFavorites.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance34.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance34.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance34.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Appearance = Appearance34
        Appearance35.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance35
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Hidden = True
        Appearance39.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance39.BackColor2 = System.Drawing.SystemColors.Control
        Appearance39.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance39.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.PromptAppearance = Appearance39
        Me.DBGridFavorites.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridFavorites.DisplayLayout.MaxRowScrollRegions = 1
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveCellAppearance = Appearance37
        Appearance40.BackColor = System.Drawing.SystemColors.Highlight
        Appearance40.BorderColor = System.Drawing.Color.Black
        Appearance40.BorderColor2 = System.Drawing.Color.DarkBlue
        Appearance40.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveRowAppearance = Appearance40
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Rounded4
        Appearance32.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.CardAreaAppearance = Appearance32
        Appearance36.BorderColor = System.Drawing.Color.Silver
        Appearance36.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridFavorites.DisplayLayout.Override.CellAppearance = Appearance36
        Me.DBGridFavorites.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.DBGridFavorites.DisplayLayout.Override.CellPadding = 0
        Appearance42.BackColor = System.Drawing.SystemColors.Control
        Appearance42.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance42.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance42.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.GroupByRowAppearance = Appearance42
        Appearance41.TextHAlignAsString = "Left"
        Me.DBGridFavorites.DisplayLayout.Override.HeaderAppearance = Appearance41
        Me.DBGridFavorites.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridFavorites.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Appearance33.BorderColor = System.Drawing.Color.Silver
        Me.DBGridFavorites.DisplayLayout.Override.RowAppearance = Appearance33
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridFavorites.DisplayLayout.Override.TemplateAddRowAppearance = Appearance10
        Me.DBGridFavorites.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridFavorites.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridFavorites.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridFavorites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridFavorites.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.DBGridFavorites.Location = New System.Drawing.Point(0, 0)
        Me.DBGridFavorites.Name = "DBGridFavorites"
        Me.DBGridFavorites.Size = New System.Drawing.Size(96, 100)
        Me.DBGridFavorites.TabIndex = 11
        Me.DBGridFavorites.Text = "DBGridFavorites"
        Me.DBGridFavorites.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'cmnuPaste
        '
        Me.cmnuPaste.Name = "cmnuPaste"
        Me.cmnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmnuPaste.Size = New System.Drawing.Size(200, 22)
        Me.cmnuPaste.Text = "Paste"
        '
        'splitGrid
        '
        Me.splitGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitGrid.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitGrid.Location = New System.Drawing.Point(0, 0)
        Me.splitGrid.Name = "splitGrid"
        Me.splitGrid.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitGrid.Panel1
        '
        Me.splitGrid.Panel1.Controls.Add(Me.GridTBridges)
        Me.splitGrid.Size = New System.Drawing.Size(765, 550)
        Me.splitGrid.SplitterDistance = 247
        Me.splitGrid.TabIndex = 85
        '
        'cmnuMyTree
        '
        Me.cmnuMyTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNew, Me.cmnuAddToFavorites, Me.cmnuSeparator, Me.cmnuCopy, Me.cmnuCut, Me.cmnuPaste, Me.cmnuDelete, Me.ToolStripSeparator1, Me.cmnuPrint, Me.cmnuPreview})
        Me.cmnuMyTree.Name = "cmnuMyTree"
        Me.cmnuMyTree.Size = New System.Drawing.Size(201, 192)
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuNew.Size = New System.Drawing.Size(200, 22)
        Me.cmnuNew.Text = "Add New"
        '
        'cmnuAddToFavorites
        '
        Me.cmnuAddToFavorites.Name = "cmnuAddToFavorites"
        Me.cmnuAddToFavorites.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.cmnuAddToFavorites.Size = New System.Drawing.Size(200, 22)
        Me.cmnuAddToFavorites.Text = "Add to favorites"
        '
        'cmnuSeparator
        '
        Me.cmnuSeparator.Name = "cmnuSeparator"
        Me.cmnuSeparator.Size = New System.Drawing.Size(197, 6)
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmnuCopy.Size = New System.Drawing.Size(200, 22)
        Me.cmnuCopy.Text = "Copy"
        '
        'cmnuCut
        '
        Me.cmnuCut.Name = "cmnuCut"
        Me.cmnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.cmnuCut.Size = New System.Drawing.Size(200, 22)
        Me.cmnuCut.Text = "Cut"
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
        Me.splitTree.Panel2.Controls.Add(Me.splitTBridge)
        Me.splitTree.Panel2.Controls.Add(Me.splitGrid)
        Me.splitTree.Size = New System.Drawing.Size(1043, 550)
        Me.splitTree.SplitterDistance = 274
        Me.splitTree.TabIndex = 4
        '
        'splitTBridge
        '
        Me.splitTBridge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTBridge.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitTBridge.Location = New System.Drawing.Point(0, 0)
        Me.splitTBridge.Name = "splitTBridge"
        '
        'splitTBridge.Panel1
        '
        Me.splitTBridge.Panel1.Controls.Add(Me.vd)
        Me.splitTBridge.Size = New System.Drawing.Size(765, 550)
        Me.splitTBridge.SplitterDistance = 504
        Me.splitTBridge.TabIndex = 0
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd.AllowDrop = True
        Me.vd.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd.DisableVdrawDxf = False
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.EnableAutoGripOn = True
        Me.vd.Location = New System.Drawing.Point(0, 0)
        Me.vd.Name = "vd"
        Me.vd.Size = New System.Drawing.Size(504, 550)
        Me.vd.TabIndex = 89
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitMain.Location = New System.Drawing.Point(0, 0)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.splitTree)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.DBGridFavorites)
        Me.splitMain.Panel2Collapsed = True
        Me.splitMain.Size = New System.Drawing.Size(1043, 550)
        Me.splitMain.SplitterDistance = 448
        Me.splitMain.TabIndex = 107
        '
        'pnlLibThermalBridges
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "pnlLibThermalBridges"
        Me.Size = New System.Drawing.Size(1043, 550)
        CType(Me.GridTBridges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuFavorites.ResumeLayout(False)
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitGrid.Panel1.ResumeLayout(False)
        Me.splitGrid.ResumeLayout(False)
        Me.cmnuMyTree.ResumeLayout(False)
        Me.splitTree.Panel2.ResumeLayout(False)
        Me.splitTree.ResumeLayout(False)
        Me.splitTBridge.Panel1.ResumeLayout(False)
        Me.splitTBridge.ResumeLayout(False)
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        Me.splitMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents GridTBridges As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuPrint As ToolStripMenuItem
    Friend WithEvents cmnuDelete As ToolStripMenuItem
    Friend WithEvents cmnuFavorites As ContextMenuStrip
    Friend WithEvents cmnuRemoveFavorite As ToolStripMenuItem
    Friend WithEvents cmnuPreview As ToolStripMenuItem
    Friend WithEvents DBGridFavorites As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuPaste As ToolStripMenuItem
    Friend WithEvents splitGrid As SplitContainer
    Friend WithEvents cmnuMyTree As ContextMenuStrip
    Friend WithEvents cmnuNew As ToolStripMenuItem
    Friend WithEvents cmnuAddToFavorites As ToolStripMenuItem
    Friend WithEvents cmnuSeparator As ToolStripSeparator
    Friend WithEvents cmnuCopy As ToolStripMenuItem
    Friend WithEvents cmnuCut As ToolStripMenuItem
    Friend WithEvents splitTree As SplitContainer
    Friend WithEvents splitMain As SplitContainer
    Friend WithEvents splitTBridge As SplitContainer
    Friend WithEvents vd As VectorDraw.Professional.Control.VectorDrawBaseControl
End Class
End Namespace
