Namespace Libraries.UI
Partial Class pnlLibCircuits
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Code", -1, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Descending, False)
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image1", 0)
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image2", 1)
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image3", 2)
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image4", 3)
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        SplitContainer1 = New SplitContainer()
        MyTree = New TreeView()
        cmnuTreeFavorites = New ContextMenuStrip(components)
        cmnuAddToFavorites = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        cmnuCut = New ToolStripMenuItem()
        cmnuCopy = New ToolStripMenuItem()
        cmnuPaste = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        cmnuAddFeeder = New ToolStripMenuItem()
        cmnuDelete = New ToolStripMenuItem()
        cmnuRename = New ToolStripMenuItem()
        SplitLibrariesFavorites = New SplitContainer()
        SplitContainer2 = New SplitContainer()
        pnlGridCategories = New Panel()
        GridCategories = New Infragistics.Win.UltraWinGrid.UltraGrid()
        pnlFeederFields = New Panel()
        SplitContainer4 = New SplitContainer()
        BtnReplace = New Button()
        BtnAdd = New Button()
        BtnDelete = New Button()
        BtnMoveDown = New Button()
        BtnMoveUp = New Button()
        GridDetails = New Infragistics.Win.UltraWinGrid.UltraGrid()
        pnlGridFeeders = New Panel()
        GridFeeders = New Infragistics.Win.UltraWinGrid.UltraGrid()
        SplitContainer3 = New SplitContainer()
        VD = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        DBGridFavorites = New Infragistics.Win.UltraWinGrid.UltraGrid()
        cmnuGridFavorites = New ContextMenuStrip(components)
        cmnuFavoriteRemove = New ToolStripMenuItem()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        cmnuTreeFavorites.SuspendLayout()
        SplitLibrariesFavorites.Panel1.SuspendLayout()
        SplitLibrariesFavorites.Panel2.SuspendLayout()
        SplitLibrariesFavorites.SuspendLayout()
        SplitContainer2.Panel1.SuspendLayout()
        SplitContainer2.Panel2.SuspendLayout()
        SplitContainer2.SuspendLayout()
        pnlGridCategories.SuspendLayout()
        CType(GridCategories, ComponentModel.ISupportInitialize).BeginInit()
        pnlFeederFields.SuspendLayout()
        SplitContainer4.Panel2.SuspendLayout()
        SplitContainer4.SuspendLayout()
        CType(GridDetails, ComponentModel.ISupportInitialize).BeginInit()
        pnlGridFeeders.SuspendLayout()
        CType(GridFeeders, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer3.Panel1.SuspendLayout()
        SplitContainer3.SuspendLayout()
        CType(DBGridFavorites, ComponentModel.ISupportInitialize).BeginInit()
        cmnuGridFavorites.SuspendLayout()
        SuspendLayout()
        ' 
        ' SplitContainer1
        ' 
        SplitContainer1.Dock = DockStyle.Fill
        SplitContainer1.Location = New Point(0, 0)
        SplitContainer1.Name = "SplitContainer1"
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(MyTree)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(SplitLibrariesFavorites)
        SplitContainer1.Size = New Size(1176, 634)
        SplitContainer1.SplitterDistance = 215
        SplitContainer1.TabIndex = 0
        SplitContainer1.Tag = "savesize"
        ' 
        ' MyTree
        ' 
        MyTree.ContextMenuStrip = cmnuTreeFavorites
        MyTree.Dock = DockStyle.Fill
        MyTree.HideSelection = False
        MyTree.LabelEdit = True
        MyTree.Location = New Point(0, 0)
        MyTree.Name = "MyTree"
        MyTree.ShowLines = False
        MyTree.Size = New Size(215, 634)
        MyTree.TabIndex = 0
        ' 
        ' cmnuTreeFavorites
        ' 
        cmnuTreeFavorites.Items.AddRange(New ToolStripItem() {cmnuAddToFavorites, ToolStripSeparator1, cmnuCut, cmnuCopy, cmnuPaste, ToolStripSeparator2, cmnuAddFeeder, cmnuDelete, cmnuRename})
        cmnuTreeFavorites.Name = "cmnuTreeFavorites"
        cmnuTreeFavorites.Size = New Size(260, 170)
        ' 
        ' cmnuAddToFavorites
        ' 
        cmnuAddToFavorites.Name = "cmnuAddToFavorites"
        cmnuAddToFavorites.ShortcutKeys = CType((Keys.Control Or Keys.D), Keys)
        cmnuAddToFavorites.Size = New Size(259, 22)
        cmnuAddToFavorites.Text = "Προσθήκη στα αγαπημένα"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(256, 6)
        ' 
        ' cmnuCut
        ' 
        cmnuCut.Name = "cmnuCut"
        cmnuCut.ShortcutKeys = CType((Keys.Control Or Keys.X), Keys)
        cmnuCut.Size = New Size(259, 22)
        cmnuCut.Text = "Cut"
        ' 
        ' cmnuCopy
        ' 
        cmnuCopy.Name = "cmnuCopy"
        cmnuCopy.ShortcutKeys = CType((Keys.Control Or Keys.C), Keys)
        cmnuCopy.Size = New Size(259, 22)
        cmnuCopy.Text = "Copy"
        ' 
        ' cmnuPaste
        ' 
        cmnuPaste.Name = "cmnuPaste"
        cmnuPaste.ShortcutKeys = CType((Keys.Control Or Keys.V), Keys)
        cmnuPaste.Size = New Size(259, 22)
        cmnuPaste.Text = "Paste"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(256, 6)
        ' 
        ' cmnuAddFeeder
        ' 
        cmnuAddFeeder.Name = "cmnuAddFeeder"
        cmnuAddFeeder.Size = New Size(259, 22)
        cmnuAddFeeder.Text = "AddFeeder"
        ' 
        ' cmnuDelete
        ' 
        cmnuDelete.Name = "cmnuDelete"
        cmnuDelete.ShortcutKeys = Keys.Delete
        cmnuDelete.Size = New Size(259, 22)
        cmnuDelete.Text = "Delete"
        ' 
        ' cmnuRename
        ' 
        cmnuRename.Name = "cmnuRename"
        cmnuRename.ShortcutKeys = Keys.F2
        cmnuRename.Size = New Size(259, 22)
        cmnuRename.Text = "Μετονομασία"
        cmnuRename.Visible = False
        ' 
        ' SplitLibrariesFavorites
        ' 
        SplitLibrariesFavorites.Dock = DockStyle.Fill
        SplitLibrariesFavorites.Location = New Point(0, 0)
        SplitLibrariesFavorites.Name = "SplitLibrariesFavorites"
        ' 
        ' SplitLibrariesFavorites.Panel1
        ' 
        SplitLibrariesFavorites.Panel1.Controls.Add(SplitContainer2)
        ' 
        ' SplitLibrariesFavorites.Panel2
        ' 
        SplitLibrariesFavorites.Panel2.Controls.Add(DBGridFavorites)
        SplitLibrariesFavorites.Panel2Collapsed = True
        SplitLibrariesFavorites.Size = New Size(957, 634)
        SplitLibrariesFavorites.SplitterDistance = 626
        SplitLibrariesFavorites.TabIndex = 72
        ' 
        ' SplitContainer2
        ' 
        SplitContainer2.Dock = DockStyle.Fill
        SplitContainer2.Location = New Point(0, 0)
        SplitContainer2.Name = "SplitContainer2"
        ' 
        ' SplitContainer2.Panel1
        ' 
        SplitContainer2.Panel1.Controls.Add(pnlGridCategories)
        SplitContainer2.Panel1.Controls.Add(pnlFeederFields)
        SplitContainer2.Panel1.Controls.Add(pnlGridFeeders)
        ' 
        ' SplitContainer2.Panel2
        ' 
        SplitContainer2.Panel2.Controls.Add(SplitContainer3)
        SplitContainer2.Size = New Size(957, 634)
        SplitContainer2.SplitterDistance = 583
        SplitContainer2.TabIndex = 72
        SplitContainer2.Tag = ""
        ' 
        ' pnlGridCategories
        ' 
        pnlGridCategories.Controls.Add(GridCategories)
        pnlGridCategories.Dock = DockStyle.Fill
        pnlGridCategories.Location = New Point(0, 0)
        pnlGridCategories.Name = "pnlGridCategories"
        pnlGridCategories.Size = New Size(583, 634)
        pnlGridCategories.TabIndex = 0
        ' 
        ' GridCategories
        ' 
        Appearance3.BackColor = SystemColors.Window
        Appearance3.BorderColor = SystemColors.InactiveCaption
        GridCategories.DisplayLayout.Appearance = Appearance3
        GridCategories.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = SystemColors.ActiveBorder
        Appearance4.BackColor2 = SystemColors.ControlDark
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = SystemColors.Window
        GridCategories.DisplayLayout.GroupByBox.Appearance = Appearance4
        Appearance5.ForeColor = SystemColors.GrayText
        GridCategories.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance5
        GridCategories.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        GridCategories.DisplayLayout.GroupByBox.Hidden = True
        Appearance6.BackColor = SystemColors.ControlLightLight
        Appearance6.BackColor2 = SystemColors.Control
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.ForeColor = SystemColors.GrayText
        GridCategories.DisplayLayout.GroupByBox.PromptAppearance = Appearance6
        GridCategories.DisplayLayout.MaxColScrollRegions = 1
        GridCategories.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = SystemColors.Window
        Appearance7.ForeColor = SystemColors.ControlText
        GridCategories.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance8.BackColor = SystemColors.Highlight
        Appearance8.ForeColor = SystemColors.HighlightText
        GridCategories.DisplayLayout.Override.ActiveRowAppearance = Appearance8
        GridCategories.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        GridCategories.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance9.BackColor = SystemColors.Window
        GridCategories.DisplayLayout.Override.CardAreaAppearance = Appearance9
        Appearance10.BorderColor = Color.Silver
        Appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        GridCategories.DisplayLayout.Override.CellAppearance = Appearance10
        GridCategories.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        GridCategories.DisplayLayout.Override.CellPadding = 0
        Appearance11.BackColor = SystemColors.Control
        Appearance11.BackColor2 = SystemColors.ControlDark
        Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.BorderColor = SystemColors.Window
        GridCategories.DisplayLayout.Override.GroupByRowAppearance = Appearance11
        Appearance1.TextHAlignAsString = "Left"
        GridCategories.DisplayLayout.Override.HeaderAppearance = Appearance1
        GridCategories.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        GridCategories.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance2.BackColor = SystemColors.Window
        Appearance2.BorderColor = Color.Silver
        GridCategories.DisplayLayout.Override.RowAppearance = Appearance2
        GridCategories.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = SystemColors.ControlLight
        GridCategories.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        GridCategories.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        GridCategories.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        GridCategories.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        GridCategories.Dock = DockStyle.Fill
        GridCategories.Location = New Point(0, 0)
        GridCategories.Margin = New Padding(2, 3, 2, 3)
        GridCategories.Name = "GridCategories"
        GridCategories.Size = New Size(583, 634)
        GridCategories.TabIndex = 77
        GridCategories.Text = "UltraGrid1"
        ' 
        ' pnlFeederFields
        ' 
        pnlFeederFields.Controls.Add(SplitContainer4)
        pnlFeederFields.Dock = DockStyle.Fill
        pnlFeederFields.Location = New Point(0, 0)
        pnlFeederFields.Name = "pnlFeederFields"
        pnlFeederFields.Size = New Size(583, 634)
        pnlFeederFields.TabIndex = 77
        ' 
        ' SplitContainer4
        ' 
        SplitContainer4.Dock = DockStyle.Fill
        SplitContainer4.Location = New Point(0, 0)
        SplitContainer4.Name = "SplitContainer4"
        SplitContainer4.Orientation = Orientation.Horizontal
        ' 
        ' SplitContainer4.Panel2
        ' 
        SplitContainer4.Panel2.Controls.Add(BtnReplace)
        SplitContainer4.Panel2.Controls.Add(BtnAdd)
        SplitContainer4.Panel2.Controls.Add(BtnDelete)
        SplitContainer4.Panel2.Controls.Add(BtnMoveDown)
        SplitContainer4.Panel2.Controls.Add(BtnMoveUp)
        SplitContainer4.Panel2.Controls.Add(GridDetails)
        SplitContainer4.Size = New Size(583, 634)
        SplitContainer4.SplitterDistance = 214
        SplitContainer4.TabIndex = 81
        ' 
        ' BtnReplace
        ' 
        BtnReplace.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnReplace.ForeColor = Color.Black
        BtnReplace.Location = New Point(545, 100)
        BtnReplace.Name = "BtnReplace"
        BtnReplace.Size = New Size(26, 26)
        BtnReplace.TabIndex = 81
        BtnReplace.TextImageRelation = TextImageRelation.ImageAboveText
        BtnReplace.UseVisualStyleBackColor = True
        ' 
        ' BtnAdd
        ' 
        BtnAdd.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnAdd.ForeColor = Color.Black
        BtnAdd.Location = New Point(545, 68)
        BtnAdd.Name = "BtnAdd"
        BtnAdd.Size = New Size(26, 26)
        BtnAdd.TabIndex = 80
        BtnAdd.TextImageRelation = TextImageRelation.ImageAboveText
        BtnAdd.UseVisualStyleBackColor = True
        ' 
        ' BtnDelete
        ' 
        BtnDelete.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnDelete.ForeColor = Color.Black
        BtnDelete.Location = New Point(545, 132)
        BtnDelete.Name = "BtnDelete"
        BtnDelete.Size = New Size(26, 26)
        BtnDelete.TabIndex = 79
        BtnDelete.TextImageRelation = TextImageRelation.ImageAboveText
        BtnDelete.UseVisualStyleBackColor = True
        ' 
        ' BtnMoveDown
        ' 
        BtnMoveDown.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnMoveDown.ForeColor = Color.Black
        BtnMoveDown.Location = New Point(545, 36)
        BtnMoveDown.Name = "BtnMoveDown"
        BtnMoveDown.Size = New Size(26, 26)
        BtnMoveDown.TabIndex = 78
        BtnMoveDown.TextImageRelation = TextImageRelation.ImageAboveText
        BtnMoveDown.UseVisualStyleBackColor = True
        ' 
        ' BtnMoveUp
        ' 
        BtnMoveUp.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnMoveUp.ForeColor = Color.Black
        BtnMoveUp.Location = New Point(545, 4)
        BtnMoveUp.Name = "BtnMoveUp"
        BtnMoveUp.Size = New Size(26, 26)
        BtnMoveUp.TabIndex = 77
        BtnMoveUp.TextImageRelation = TextImageRelation.ImageAboveText
        BtnMoveUp.UseVisualStyleBackColor = True
        ' 
        ' GridDetails
        ' 
        GridDetails.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Appearance13.BackColor = SystemColors.Window
        Appearance13.BorderColor = SystemColors.InactiveCaption
        GridDetails.DisplayLayout.Appearance = Appearance13
        GridDetails.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance14.BackColor = SystemColors.ActiveBorder
        Appearance14.BackColor2 = SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = SystemColors.Window
        GridDetails.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = SystemColors.GrayText
        GridDetails.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        GridDetails.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        GridDetails.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = SystemColors.ControlLightLight
        Appearance16.BackColor2 = SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = SystemColors.GrayText
        GridDetails.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        GridDetails.DisplayLayout.MaxColScrollRegions = 1
        GridDetails.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = SystemColors.Window
        Appearance17.ForeColor = SystemColors.ControlText
        GridDetails.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance22.BackColor = SystemColors.Highlight
        Appearance22.ForeColor = SystemColors.HighlightText
        GridDetails.DisplayLayout.Override.ActiveRowAppearance = Appearance22
        GridDetails.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        GridDetails.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance18.BackColor = SystemColors.Window
        GridDetails.DisplayLayout.Override.CardAreaAppearance = Appearance18
        Appearance19.BorderColor = Color.Silver
        Appearance19.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        GridDetails.DisplayLayout.Override.CellAppearance = Appearance19
        GridDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        GridDetails.DisplayLayout.Override.CellPadding = 0
        Appearance20.BackColor = SystemColors.Control
        Appearance20.BackColor2 = SystemColors.ControlDark
        Appearance20.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance20.BorderColor = SystemColors.Window
        GridDetails.DisplayLayout.Override.GroupByRowAppearance = Appearance20
        Appearance21.TextHAlignAsString = "Left"
        GridDetails.DisplayLayout.Override.HeaderAppearance = Appearance21
        GridDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        GridDetails.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance31.BackColor = SystemColors.Window
        Appearance31.BorderColor = Color.Silver
        GridDetails.DisplayLayout.Override.RowAppearance = Appearance31
        GridDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance32.BackColor = SystemColors.ControlLight
        GridDetails.DisplayLayout.Override.TemplateAddRowAppearance = Appearance32
        GridDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        GridDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        GridDetails.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        GridDetails.Location = New Point(2, 2)
        GridDetails.Margin = New Padding(2, 3, 2, 3)
        GridDetails.Name = "GridDetails"
        GridDetails.Size = New Size(530, 411)
        GridDetails.TabIndex = 59
        GridDetails.Text = "GridMaterials"
        ' 
        ' pnlGridFeeders
        ' 
        pnlGridFeeders.Controls.Add(GridFeeders)
        pnlGridFeeders.Dock = DockStyle.Fill
        pnlGridFeeders.Location = New Point(0, 0)
        pnlGridFeeders.Name = "pnlGridFeeders"
        pnlGridFeeders.Size = New Size(583, 634)
        pnlGridFeeders.TabIndex = 76
        ' 
        ' GridFeeders
        ' 
        Appearance40.BackColor = SystemColors.Window
        Appearance40.BorderColor = SystemColors.InactiveCaption
        GridFeeders.DisplayLayout.Appearance = Appearance40
        GridFeeders.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance41.BackColor = SystemColors.ActiveBorder
        Appearance41.BackColor2 = SystemColors.ControlDark
        Appearance41.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance41.BorderColor = SystemColors.Window
        GridFeeders.DisplayLayout.GroupByBox.Appearance = Appearance41
        Appearance42.ForeColor = SystemColors.GrayText
        GridFeeders.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance42
        GridFeeders.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        GridFeeders.DisplayLayout.GroupByBox.Hidden = True
        Appearance26.BackColor = SystemColors.ControlLightLight
        Appearance26.BackColor2 = SystemColors.Control
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance26.ForeColor = SystemColors.GrayText
        GridFeeders.DisplayLayout.GroupByBox.PromptAppearance = Appearance26
        GridFeeders.DisplayLayout.MaxColScrollRegions = 1
        GridFeeders.DisplayLayout.MaxRowScrollRegions = 1
        Appearance27.BackColor = SystemColors.Window
        Appearance27.ForeColor = SystemColors.ControlText
        GridFeeders.DisplayLayout.Override.ActiveCellAppearance = Appearance27
        Appearance28.BackColor = SystemColors.Highlight
        Appearance28.ForeColor = SystemColors.HighlightText
        GridFeeders.DisplayLayout.Override.ActiveRowAppearance = Appearance28
        GridFeeders.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        GridFeeders.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance29.BackColor = SystemColors.Window
        GridFeeders.DisplayLayout.Override.CardAreaAppearance = Appearance29
        Appearance30.BorderColor = Color.Silver
        Appearance30.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        GridFeeders.DisplayLayout.Override.CellAppearance = Appearance30
        GridFeeders.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        GridFeeders.DisplayLayout.Override.CellPadding = 0
        Appearance50.BackColor = SystemColors.Control
        Appearance50.BackColor2 = SystemColors.ControlDark
        Appearance50.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance50.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance50.BorderColor = SystemColors.Window
        GridFeeders.DisplayLayout.Override.GroupByRowAppearance = Appearance50
        Appearance51.TextHAlignAsString = "Left"
        GridFeeders.DisplayLayout.Override.HeaderAppearance = Appearance51
        GridFeeders.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        GridFeeders.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance52.BackColor = SystemColors.Window
        Appearance52.BorderColor = Color.Silver
        GridFeeders.DisplayLayout.Override.RowAppearance = Appearance52
        GridFeeders.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance53.BackColor = SystemColors.ControlLight
        GridFeeders.DisplayLayout.Override.TemplateAddRowAppearance = Appearance53
        GridFeeders.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        GridFeeders.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        GridFeeders.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        GridFeeders.Dock = DockStyle.Fill
        GridFeeders.Location = New Point(0, 0)
        GridFeeders.Margin = New Padding(2, 3, 2, 3)
        GridFeeders.Name = "GridFeeders"
        GridFeeders.Size = New Size(583, 634)
        GridFeeders.TabIndex = 76
        GridFeeders.Text = "GridFeeders"
        ' 
        ' SplitContainer3
        ' 
        SplitContainer3.Dock = DockStyle.Fill
        SplitContainer3.Location = New Point(0, 0)
        SplitContainer3.Name = "SplitContainer3"
        ' 
        ' SplitContainer3.Panel1
        ' 
        SplitContainer3.Panel1.Controls.Add(VD)
        ' 
        ' SplitContainer3.Panel2
        ' 
        SplitContainer3.Panel2.AutoScroll = True
        SplitContainer3.Size = New Size(370, 634)
        SplitContainer3.SplitterDistance = 188
        SplitContainer3.TabIndex = 73
        SplitContainer3.Tag = ""
        ' 
        ' VD
        ' 
        VD.AccessibleRole = AccessibleRole.Window
        VD.AllowDrop = True
        VD.BorderStyle = BorderStyle.FixedSingle
        VD.Cursor = Cursors.Default
        VD.DisableVdrawDxf = False
        VD.Dock = DockStyle.Fill
        VD.EnableAutoGripOn = True
        VD.Location = New Point(0, 0)
        VD.Margin = New Padding(2, 3, 2, 3)
        VD.Name = "VD"
        VD.Size = New Size(188, 634)
        VD.TabIndex = 72
        ' 
        ' DBGridFavorites
        ' 
        DBGridFavorites.ContextMenuStrip = cmnuGridFavorites
        Appearance59.BackColor = SystemColors.Window
        Appearance59.BorderColor = SystemColors.InactiveCaption
        DBGridFavorites.DisplayLayout.Appearance = Appearance59
        UltraGridBand1.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.MergedLabels
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn1.Hidden = True
        UltraGridColumn2.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridColumn2.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn2.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn2.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn2.RowLayoutColumnInfo.PreferredCellSize = New Size(186, 20)
        UltraGridColumn2.RowLayoutColumnInfo.PreferredLabelSize = New Size(80, 20)
        UltraGridColumn2.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn2.RowLayoutColumnInfo.SpanY = 1
        UltraGridColumn2.Width = 300
        UltraGridColumn3.DataType = GetType(Bitmap)
        UltraGridColumn3.Header.VisiblePosition = 2
        UltraGridColumn3.RowLayoutColumnInfo.CellInsets.Top = 18
        UltraGridColumn3.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn3.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn3.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn3.RowLayoutColumnInfo.PreferredCellSize = New Size(135, 79)
        UltraGridColumn3.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn3.RowLayoutColumnInfo.SpanY = 14
        UltraGridColumn3.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.StatusIndicator
        UltraGridColumn4.DataType = GetType(Bitmap)
        UltraGridColumn4.Header.VisiblePosition = 3
        UltraGridColumn4.RowLayoutColumnInfo.CellInsets.Left = 100
        UltraGridColumn4.RowLayoutColumnInfo.CellInsets.Top = 18
        UltraGridColumn4.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn4.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn4.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn4.RowLayoutColumnInfo.PreferredCellSize = New Size(135, 79)
        UltraGridColumn4.RowLayoutColumnInfo.SpanX = 1
        UltraGridColumn4.RowLayoutColumnInfo.SpanY = 14
        UltraGridColumn4.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.StatusIndicator
        UltraGridColumn5.DataType = GetType(Bitmap)
        UltraGridColumn5.Header.VisiblePosition = 4
        UltraGridColumn5.RowLayoutColumnInfo.CellInsets.Left = 200
        UltraGridColumn5.RowLayoutColumnInfo.CellInsets.Top = 18
        UltraGridColumn5.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn5.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn5.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn5.RowLayoutColumnInfo.PreferredCellSize = New Size(100, 79)
        UltraGridColumn5.RowLayoutColumnInfo.SpanY = 14
        UltraGridColumn5.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.StatusIndicator
        UltraGridColumn6.DataType = GetType(Bitmap)
        UltraGridColumn6.Header.VisiblePosition = 5
        UltraGridColumn6.RowLayoutColumnInfo.CellInsets.Left = 300
        UltraGridColumn6.RowLayoutColumnInfo.CellInsets.Top = 18
        UltraGridColumn6.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn6.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn6.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn6.RowLayoutColumnInfo.PreferredCellSize = New Size(100, 79)
        UltraGridColumn6.RowLayoutColumnInfo.SpanY = 14
        UltraGridColumn6.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.StatusIndicator
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6})
        UltraGridBand1.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Top
        UltraGridBand1.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
        UltraGridBand1.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        DBGridFavorites.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        DBGridFavorites.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance25.BackColor = SystemColors.ActiveBorder
        Appearance25.BackColor2 = SystemColors.ControlDark
        Appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance25.BorderColor = SystemColors.Window
        DBGridFavorites.DisplayLayout.GroupByBox.Appearance = Appearance25
        Appearance23.ForeColor = SystemColors.GrayText
        DBGridFavorites.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance23
        DBGridFavorites.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        DBGridFavorites.DisplayLayout.GroupByBox.Hidden = True
        Appearance24.BackColor = SystemColors.ControlLightLight
        Appearance24.BackColor2 = SystemColors.Control
        Appearance24.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance24.ForeColor = SystemColors.GrayText
        DBGridFavorites.DisplayLayout.GroupByBox.PromptAppearance = Appearance24
        DBGridFavorites.DisplayLayout.MaxColScrollRegions = 1
        DBGridFavorites.DisplayLayout.MaxRowScrollRegions = 1
        Appearance58.BackColor = SystemColors.Window
        Appearance58.ForeColor = SystemColors.ControlText
        DBGridFavorites.DisplayLayout.Override.ActiveCellAppearance = Appearance58
        Appearance62.BackColor = SystemColors.Highlight
        Appearance62.BorderColor = Color.Black
        Appearance62.BorderColor2 = Color.DarkBlue
        Appearance62.ForeColor = SystemColors.HighlightText
        DBGridFavorites.DisplayLayout.Override.ActiveRowAppearance = Appearance62
        DBGridFavorites.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        DBGridFavorites.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.TwoColor
        Appearance63.BackColor = SystemColors.Window
        DBGridFavorites.DisplayLayout.Override.CardAreaAppearance = Appearance63
        Appearance64.BorderColor = Color.Silver
        Appearance64.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        DBGridFavorites.DisplayLayout.Override.CellAppearance = Appearance64
        DBGridFavorites.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        DBGridFavorites.DisplayLayout.Override.CellPadding = 0
        Appearance60.BackColor = SystemColors.Control
        Appearance60.BackColor2 = SystemColors.ControlDark
        Appearance60.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance60.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance60.BorderColor = SystemColors.Window
        DBGridFavorites.DisplayLayout.Override.GroupByRowAppearance = Appearance60
        Appearance61.TextHAlignAsString = "Left"
        DBGridFavorites.DisplayLayout.Override.HeaderAppearance = Appearance61
        DBGridFavorites.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        DBGridFavorites.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance65.BackColor = SystemColors.Window
        Appearance65.BorderColor = Color.Silver
        DBGridFavorites.DisplayLayout.Override.RowAppearance = Appearance65
        Appearance66.BackColor = SystemColors.ControlLight
        DBGridFavorites.DisplayLayout.Override.TemplateAddRowAppearance = Appearance66
        DBGridFavorites.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        DBGridFavorites.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        DBGridFavorites.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        DBGridFavorites.Dock = DockStyle.Fill
        DBGridFavorites.Font = New Font("Tahoma", 7.5F)
        DBGridFavorites.Location = New Point(0, 0)
        DBGridFavorites.Name = "DBGridFavorites"
        DBGridFavorites.Size = New Size(96, 100)
        DBGridFavorites.TabIndex = 11
        DBGridFavorites.Text = "DBGridFavorites"
        DBGridFavorites.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        ' 
        ' cmnuGridFavorites
        ' 
        cmnuGridFavorites.Items.AddRange(New ToolStripItem() {cmnuFavoriteRemove})
        cmnuGridFavorites.Name = "cmnuFavorites"
        cmnuGridFavorites.Size = New Size(232, 26)
        ' 
        ' cmnuFavoriteRemove
        ' 
        cmnuFavoriteRemove.Name = "cmnuFavoriteRemove"
        cmnuFavoriteRemove.Size = New Size(231, 22)
        cmnuFavoriteRemove.Text = "Αφαίρεση από τα αγαπημένα"
        ' 
        ' pnlLibCircuits
        ' 
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(SplitContainer1)
        Font = New Font("Tahoma", 7.5F)
        Name = "pnlLibCircuits"
        Size = New Size(1176, 634)
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        SplitContainer1.ResumeLayout(False)
        cmnuTreeFavorites.ResumeLayout(False)
        SplitLibrariesFavorites.Panel1.ResumeLayout(False)
        SplitLibrariesFavorites.Panel2.ResumeLayout(False)
        SplitLibrariesFavorites.ResumeLayout(False)
        SplitContainer2.Panel1.ResumeLayout(False)
        SplitContainer2.Panel2.ResumeLayout(False)
        SplitContainer2.ResumeLayout(False)
        pnlGridCategories.ResumeLayout(False)
        CType(GridCategories, ComponentModel.ISupportInitialize).EndInit()
        pnlFeederFields.ResumeLayout(False)
        SplitContainer4.Panel2.ResumeLayout(False)
        SplitContainer4.ResumeLayout(False)
        CType(GridDetails, ComponentModel.ISupportInitialize).EndInit()
        pnlGridFeeders.ResumeLayout(False)
        CType(GridFeeders, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer3.Panel1.ResumeLayout(False)
        SplitContainer3.ResumeLayout(False)
        CType(DBGridFavorites, ComponentModel.ISupportInitialize).EndInit()
        cmnuGridFavorites.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

End Class
End Namespace
