Namespace Libraries.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowseElectricalSymbols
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Name", -1, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Descending, False)
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.BlockName", 0)
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Watt", 1)
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image", 2)
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tabLibrary = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.FlowSymbols = New System.Windows.Forms.FlowLayoutPanel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.tabFavorites = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.DBGridFavorites = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tbcTop = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.btnΑddToFavorites = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabLibrary.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabFavorites.SuspendLayout()
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbcTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcTop.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabLibrary
        '
        Me.tabLibrary.Controls.Add(Me.SplitContainer1)
        Me.tabLibrary.Location = New System.Drawing.Point(0, 34)
        Me.tabLibrary.Name = "tabLibrary"
        Me.tabLibrary.Size = New System.Drawing.Size(1008, 534)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.MyTree)
        Me.SplitContainer1.Panel1MinSize = 100
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.FlowSymbols)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ProgressBar1)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 534)
        Me.SplitContainer1.SplitterDistance = 241
        Me.SplitContainer1.TabIndex = 16
        '
        'MyTree
        '
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(241, 534)
        Me.MyTree.TabIndex = 1
        '
        'FlowSymbols
        '
        Me.FlowSymbols.AutoScroll = True
        Me.FlowSymbols.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowSymbols.Location = New System.Drawing.Point(0, 0)
        Me.FlowSymbols.Name = "FlowSymbols"
        Me.FlowSymbols.Size = New System.Drawing.Size(763, 511)
        Me.FlowSymbols.TabIndex = 2
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 511)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(763, 23)
        Me.ProgressBar1.TabIndex = 0
        '
        'tabFavorites
        '
        Me.tabFavorites.Controls.Add(Me.DBGridFavorites)
        Me.tabFavorites.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabFavorites.Name = "tabFavorites"
        Me.tabFavorites.Size = New System.Drawing.Size(1008, 534)
        '
        'DBGridFavorites
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridFavorites.DisplayLayout.Appearance = Appearance1
        UltraGridBand1.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.Compressed
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn1.Hidden = True
        UltraGridColumn2.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridColumn2.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn2.RowLayoutColumnInfo.OriginY = 13
        UltraGridColumn2.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn2.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 20)
        UltraGridColumn2.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn2.RowLayoutColumnInfo.SpanY = 1
        UltraGridColumn2.Width = 214
        UltraGridColumn3.Header.VisiblePosition = 2
        UltraGridColumn3.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn3.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn3.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn3.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 0)
        UltraGridColumn3.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn3.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn4.Header.VisiblePosition = 3
        UltraGridColumn4.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn4.RowLayoutColumnInfo.OriginY = 2
        UltraGridColumn4.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn4.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridColumn4.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn4.RowLayoutColumnInfo.SpanY = 3
        UltraGridColumn5.DataType = GetType(System.Drawing.Bitmap)
        UltraGridColumn5.Header.VisiblePosition = 4
        UltraGridColumn5.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn5.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn5.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn5.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(135, 79)
        UltraGridColumn5.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn5.RowLayoutColumnInfo.SpanY = 14
        UltraGridColumn5.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5})
        UltraGridBand1.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Top
        UltraGridBand1.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
        UltraGridBand1.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        Me.DBGridFavorites.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.DBGridFavorites.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Hidden = True
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.DBGridFavorites.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridFavorites.DisplayLayout.MaxRowScrollRegions = 1
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveCellAppearance = Appearance6
        Appearance7.BackColor = System.Drawing.SystemColors.Highlight
        Appearance7.BorderColor = System.Drawing.Color.Black
        Appearance7.BorderColor2 = System.Drawing.Color.DarkBlue
        Appearance7.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveRowAppearance = Appearance7
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Rounded4Thick
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.CardAreaAppearance = Appearance9
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Appearance11.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridFavorites.DisplayLayout.Override.CellAppearance = Appearance11
        Me.DBGridFavorites.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridFavorites.DisplayLayout.Override.CellPadding = 0
        Appearance12.BackColor = System.Drawing.SystemColors.Control
        Appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance12.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance12.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.GroupByRowAppearance = Appearance12
        Appearance13.TextHAlignAsString = "Left"
        Me.DBGridFavorites.DisplayLayout.Override.HeaderAppearance = Appearance13
        Me.DBGridFavorites.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridFavorites.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.BorderColor = System.Drawing.Color.Silver
        Me.DBGridFavorites.DisplayLayout.Override.RowAppearance = Appearance15
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridFavorites.DisplayLayout.Override.TemplateAddRowAppearance = Appearance16
        Me.DBGridFavorites.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridFavorites.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridFavorites.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridFavorites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridFavorites.Location = New System.Drawing.Point(0, 0)
        Me.DBGridFavorites.Name = "DBGridFavorites"
        Me.DBGridFavorites.Size = New System.Drawing.Size(1008, 534)
        Me.DBGridFavorites.TabIndex = 12
        Me.DBGridFavorites.Text = "DBGridFavorites"
        Me.DBGridFavorites.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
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
        Appearance17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tbcTop.SelectedTabAppearance = Appearance17
        Me.tbcTop.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tbcTop.Size = New System.Drawing.Size(1008, 568)
        Me.tbcTop.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio2005
        Me.tbcTop.TabButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Appearance18.FontData.BoldAsString = "True"
        Appearance18.FontData.SizeInPoints = 10.0!
        Me.tbcTop.TabHeaderAreaAppearance = Appearance18
        Me.tbcTop.TabIndex = 17
        Me.tbcTop.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.MultiRowBalanced
        UltraTab2.TabPage = Me.tabLibrary
        UltraTab2.Text = "tabLibrary"
        UltraTab3.Key = "tabFavorites"
        UltraTab3.TabPage = Me.tabFavorites
        UltraTab3.Text = "tabFavorites"
        Me.tbcTop.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab2, UltraTab3})
        Me.tbcTop.TabSize = New System.Drawing.Size(0, 34)
        Me.tbcTop.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2013
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(1008, 534)
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonOK)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnΑddToFavorites)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 568)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(1008, 35)
        Me.FlowLayoutPanel1.TabIndex = 18
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(905, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 27)
        Me.ButtonCancel.TabIndex = 18
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(799, 3)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 27)
        Me.ButtonOK.TabIndex = 17
        Me.ButtonOK.Text = "OK"
        '
        'btnΑddToFavorites
        '
        Me.btnΑddToFavorites.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnΑddToFavorites.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnΑddToFavorites.Location = New System.Drawing.Point(593, 3)
        Me.btnΑddToFavorites.Name = "btnΑddToFavorites"
        Me.btnΑddToFavorites.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnΑddToFavorites.Size = New System.Drawing.Size(200, 27)
        Me.btnΑddToFavorites.TabIndex = 19
        Me.btnΑddToFavorites.Text = "Αdd to favorites"
        '
        'frmBrowseElectricalSymbols
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 603)
        Me.Controls.Add(Me.tbcTop)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "frmBrowseElectricalSymbols"
        Me.Text = "frmBrowseElectricalSymbols"
        Me.tabLibrary.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabFavorites.ResumeLayout(False)
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbcTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcTop.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcTop As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabLibrary As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents MyTree As System.Windows.Forms.TreeView
    Friend WithEvents tabFavorites As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents FlowSymbols As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents DBGridFavorites As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents btnΑddToFavorites As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
