Namespace UI.ConstructionTypes
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectLibConstructionTypes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            Me.MyTree.Dispose()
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
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Cm")
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Code", 0)
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Name", 1)
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image", 2)
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.U", 3)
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
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tabLibrary = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.splitTree = New System.Windows.Forms.SplitContainer()
        Me.splitCtype = New System.Windows.Forms.SplitContainer()
        Me.DBGridConstructionTypes = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabFavorites = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.DBGridFavorites = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.buttonAddToFavorites = New System.Windows.Forms.Button()
        Me.tbcTop = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabLibrary.SuspendLayout()
        Me.splitTree.Panel2.SuspendLayout()
        Me.splitTree.SuspendLayout()
        Me.splitCtype.Panel1.SuspendLayout()
        Me.splitCtype.SuspendLayout()
        CType(Me.DBGridConstructionTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFavorites.SuspendLayout()
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.tbcTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabLibrary
        '
        Me.tabLibrary.Controls.Add(Me.splitTree)
        Me.tabLibrary.Location = New System.Drawing.Point(0, 34)
        Me.tabLibrary.Name = "tabLibrary"
        Me.tabLibrary.Size = New System.Drawing.Size(929, 620)
        '
        'splitTree
        '
        Me.splitTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTree.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitTree.Location = New System.Drawing.Point(0, 0)
        Me.splitTree.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.splitTree.Name = "splitTree"
        '
        'splitTree.Panel2
        '
        Me.splitTree.Panel2.Controls.Add(Me.splitCtype)
        Me.splitTree.Size = New System.Drawing.Size(929, 620)
        Me.splitTree.SplitterDistance = 228
        Me.splitTree.TabIndex = 0
        '
        'splitCtype
        '
        Me.splitCtype.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitCtype.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitCtype.Location = New System.Drawing.Point(0, 0)
        Me.splitCtype.Name = "splitCtype"
        Me.splitCtype.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitCtype.Panel1
        '
        Me.splitCtype.Panel1.Controls.Add(Me.DBGridConstructionTypes)
        Me.splitCtype.Size = New System.Drawing.Size(697, 620)
        Me.splitCtype.SplitterDistance = 330
        Me.splitCtype.TabIndex = 109
        '
        'DBGridConstructionTypes
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridConstructionTypes.DisplayLayout.Appearance = Appearance1
        Me.DBGridConstructionTypes.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridConstructionTypes.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridConstructionTypes.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.DBGridConstructionTypes.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridConstructionTypes.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridConstructionTypes.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.DBGridConstructionTypes.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridConstructionTypes.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridConstructionTypes.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridConstructionTypes.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.DBGridConstructionTypes.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DBGridConstructionTypes.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridConstructionTypes.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridConstructionTypes.DisplayLayout.Override.CellAppearance = Appearance8
        Me.DBGridConstructionTypes.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridConstructionTypes.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridConstructionTypes.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.DBGridConstructionTypes.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.DBGridConstructionTypes.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridConstructionTypes.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.DBGridConstructionTypes.DisplayLayout.Override.RowAppearance = Appearance11
        Me.DBGridConstructionTypes.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridConstructionTypes.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.DBGridConstructionTypes.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridConstructionTypes.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridConstructionTypes.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridConstructionTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridConstructionTypes.Location = New System.Drawing.Point(0, 0)
        Me.DBGridConstructionTypes.Name = "DBGridConstructionTypes"
        Me.DBGridConstructionTypes.Size = New System.Drawing.Size(697, 330)
        Me.DBGridConstructionTypes.TabIndex = 110
        Me.DBGridConstructionTypes.Text = "DBGridConstructionTypes"
        Me.DBGridConstructionTypes.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'tabFavorites
        '
        Me.tabFavorites.Controls.Add(Me.DBGridFavorites)
        Me.tabFavorites.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabFavorites.Name = "tabFavorites"
        Me.tabFavorites.Size = New System.Drawing.Size(929, 620)
        '
        'DBGridFavorites
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridFavorites.DisplayLayout.Appearance = Appearance13
        UltraGridBand1.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.Compressed
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn1.Hidden = True
        UltraGridColumn2.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridColumn2.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn2.RowLayoutColumnInfo.OriginY = 13
        UltraGridColumn2.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn2.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 16)
        UltraGridColumn2.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn2.RowLayoutColumnInfo.SpanY = 1
        UltraGridColumn2.Width = 214
        UltraGridColumn3.Header.VisiblePosition = 2
        UltraGridColumn3.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn3.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn3.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn3.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 16)
        UltraGridColumn3.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn3.RowLayoutColumnInfo.SpanY = 1
        UltraGridColumn4.Header.VisiblePosition = 3
        UltraGridColumn4.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn4.RowLayoutColumnInfo.OriginY = 2
        UltraGridColumn4.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn4.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 16)
        UltraGridColumn4.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn4.RowLayoutColumnInfo.SpanY = 1
        UltraGridColumn5.DataType = GetType(System.Drawing.Bitmap)
        UltraGridColumn5.Header.VisiblePosition = 4
        UltraGridColumn5.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn5.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn5.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn5.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(135, 79)
        UltraGridColumn5.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn5.RowLayoutColumnInfo.SpanY = 14
        UltraGridColumn5.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
        UltraGridColumn6.DataType = GetType(Single)
        UltraGridColumn6.Format = "N3"
        UltraGridColumn6.Header.VisiblePosition = 5
        UltraGridColumn6.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn6.RowLayoutColumnInfo.OriginY = 12
        UltraGridColumn6.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn6.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 16)
        UltraGridColumn6.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn6.RowLayoutColumnInfo.SpanY = 1
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6})
        UltraGridBand1.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Top
        UltraGridBand1.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
        UltraGridBand1.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        Me.DBGridFavorites.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.DBGridFavorites.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.DBGridFavorites.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridFavorites.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.BorderColor = System.Drawing.Color.Black
        Appearance18.BorderColor2 = System.Drawing.Color.DarkBlue
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.TwoColor
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance21.BorderColor = System.Drawing.Color.Silver
        Appearance21.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridFavorites.DisplayLayout.Override.CellAppearance = Appearance21
        Me.DBGridFavorites.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridFavorites.DisplayLayout.Override.CellPadding = 0
        Appearance22.BackColor = System.Drawing.SystemColors.Control
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Appearance23.TextHAlignAsString = "Left"
        Me.DBGridFavorites.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.DBGridFavorites.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridFavorites.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Me.DBGridFavorites.DisplayLayout.Override.RowAppearance = Appearance24
        Appearance25.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridFavorites.DisplayLayout.Override.TemplateAddRowAppearance = Appearance25
        Me.DBGridFavorites.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridFavorites.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridFavorites.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridFavorites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridFavorites.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DBGridFavorites.Location = New System.Drawing.Point(0, 0)
        Me.DBGridFavorites.Name = "DBGridFavorites"
        Me.DBGridFavorites.Size = New System.Drawing.Size(929, 620)
        Me.DBGridFavorites.TabIndex = 10
        Me.DBGridFavorites.Text = "DBGridFavorites"
        Me.DBGridFavorites.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOK)
        Me.FlowLayoutPanel1.Controls.Add(Me.buttonAddToFavorites)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 654)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(929, 36)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(826, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(720, 4)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 27)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'buttonAddToFavorites
        '
        Me.buttonAddToFavorites.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonAddToFavorites.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonAddToFavorites.Location = New System.Drawing.Point(514, 5)
        Me.buttonAddToFavorites.Name = "buttonAddToFavorites"
        Me.buttonAddToFavorites.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.buttonAddToFavorites.Size = New System.Drawing.Size(200, 27)
        Me.buttonAddToFavorites.TabIndex = 20
        Me.buttonAddToFavorites.Text = "Προσθήκη στα αγαπημένα"
        Me.buttonAddToFavorites.UseVisualStyleBackColor = True
        '
        'tbcTop
        '
        Me.tbcTop.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tbcTop.Controls.Add(Me.tabLibrary)
        Me.tbcTop.Controls.Add(Me.tabFavorites)
        Me.tbcTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcTop.ImageSize = New System.Drawing.Size(32, 32)
        Me.tbcTop.Location = New System.Drawing.Point(0, 0)
        Me.tbcTop.Name = "tbcTop"
        Appearance26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tbcTop.SelectedTabAppearance = Appearance26
        Me.tbcTop.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tbcTop.Size = New System.Drawing.Size(929, 654)
        Me.tbcTop.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard
        Me.tbcTop.TabButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        Appearance27.FontData.BoldAsString = "True"
        Appearance27.FontData.SizeInPoints = 10.0!
        Me.tbcTop.TabHeaderAreaAppearance = Appearance27
        Me.tbcTop.TabIndex = 17
        Me.tbcTop.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowSizeToFit
        UltraTab1.TabPage = Me.tabLibrary
        UltraTab1.Text = "tabLibrary"
        UltraTab2.Key = "tabFavorites"
        UltraTab2.TabPage = Me.tabFavorites
        UltraTab2.Text = "tabFavorites"
        Me.tbcTop.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.tbcTop.TabSize = New System.Drawing.Size(0, 34)
        Me.tbcTop.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(929, 620)
        '
        'frmSelectLibConstructionTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(929, 690)
        Me.Controls.Add(Me.tbcTop)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectLibConstructionTypes"
        Me.Text = "frmSelectConstructionTypes"
        Me.tabLibrary.ResumeLayout(False)
        Me.splitTree.Panel2.ResumeLayout(False)
        Me.splitTree.ResumeLayout(False)
        Me.splitCtype.Panel1.ResumeLayout(False)
        Me.splitCtype.ResumeLayout(False)
        CType(Me.DBGridConstructionTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFavorites.ResumeLayout(False)
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.tbcTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splitTree As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents splitCtype As System.Windows.Forms.SplitContainer
    Friend WithEvents DBGridConstructionTypes As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents tbcTop As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabLibrary As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabFavorites As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents DBGridFavorites As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents buttonAddToFavorites As System.Windows.Forms.Button

End Class
End Namespace
