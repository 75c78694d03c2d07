Namespace Pricing.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlSuppliers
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
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand2 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
        Dim UltraGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name")
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("WebSite", 0)
        Dim UltraGridColumn9 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Image", 1)
        Dim UltraGridColumn10 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Description", 2)
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Name")
        Me.GroupSuppliers = New System.Windows.Forms.GroupBox()
        Me.GridSuppliers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupDefaultSuppliers = New System.Windows.Forms.GroupBox()
        Me.DBGrid2Aux = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.GridDefalultSuppliers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.DBGridSuppliers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraDataSource1 = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.GroupSuppliers.SuspendLayout()
        CType(Me.GridSuppliers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupDefaultSuppliers.SuspendLayout()
        CType(Me.DBGrid2Aux, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridDefalultSuppliers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DBGridSuppliers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupSuppliers
        '
        Me.GroupSuppliers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupSuppliers.Controls.Add(Me.GridSuppliers)
        Me.GroupSuppliers.Location = New System.Drawing.Point(3, 3)
        Me.GroupSuppliers.Name = "GroupSuppliers"
        Me.GroupSuppliers.Size = New System.Drawing.Size(391, 255)
        Me.GroupSuppliers.TabIndex = 2
        Me.GroupSuppliers.TabStop = False
        Me.GroupSuppliers.Text = "Προμηθευτές"
        '
        'GridSuppliers
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridSuppliers.DisplayLayout.Appearance = Appearance1
        Me.GridSuppliers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSuppliers.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSuppliers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridSuppliers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridSuppliers.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSuppliers.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridSuppliers.DisplayLayout.MaxColScrollRegions = 1
        Me.GridSuppliers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridSuppliers.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridSuppliers.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridSuppliers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridSuppliers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridSuppliers.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridSuppliers.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridSuppliers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridSuppliers.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSuppliers.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridSuppliers.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridSuppliers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridSuppliers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridSuppliers.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridSuppliers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridSuppliers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridSuppliers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridSuppliers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridSuppliers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridSuppliers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSuppliers.Location = New System.Drawing.Point(3, 16)
        Me.GridSuppliers.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridSuppliers.Name = "GridSuppliers"
        Me.GridSuppliers.Size = New System.Drawing.Size(385, 236)
        Me.GridSuppliers.TabIndex = 66
        Me.GridSuppliers.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'GroupDefaultSuppliers
        '
        Me.GroupDefaultSuppliers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupDefaultSuppliers.AutoSize = True
        Me.GroupDefaultSuppliers.Controls.Add(Me.DBGrid2Aux)
        Me.GroupDefaultSuppliers.Controls.Add(Me.GridDefalultSuppliers)
        Me.GroupDefaultSuppliers.Location = New System.Drawing.Point(3, 264)
        Me.GroupDefaultSuppliers.Name = "GroupDefaultSuppliers"
        Me.GroupDefaultSuppliers.Size = New System.Drawing.Size(391, 255)
        Me.GroupDefaultSuppliers.TabIndex = 67
        Me.GroupDefaultSuppliers.TabStop = False
        Me.GroupDefaultSuppliers.Text = "Προεπιλεγμένοι προμηθευτές ανά κατηγωρία προιόντος"
        '
        'DBGrid2Aux
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGrid2Aux.DisplayLayout.Appearance = Appearance13
        Me.DBGrid2Aux.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGrid2Aux.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGrid2Aux.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGrid2Aux.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.DBGrid2Aux.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGrid2Aux.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.DBGrid2Aux.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGrid2Aux.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGrid2Aux.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGrid2Aux.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.DBGrid2Aux.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DBGrid2Aux.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.DBGrid2Aux.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGrid2Aux.DisplayLayout.Override.CellAppearance = Appearance20
        Me.DBGrid2Aux.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGrid2Aux.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGrid2Aux.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.DBGrid2Aux.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.DBGrid2Aux.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGrid2Aux.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.DBGrid2Aux.DisplayLayout.Override.RowAppearance = Appearance23
        Me.DBGrid2Aux.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGrid2Aux.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.DBGrid2Aux.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGrid2Aux.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGrid2Aux.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGrid2Aux.Location = New System.Drawing.Point(104, 53)
        Me.DBGrid2Aux.Name = "DBGrid2Aux"
        Me.DBGrid2Aux.PreferredDropDownSize = New System.Drawing.Size(0, 0)
        Me.DBGrid2Aux.Size = New System.Drawing.Size(187, 154)
        Me.DBGrid2Aux.TabIndex = 67
        Me.DBGrid2Aux.Visible = False
        '
        'GridDefalultSuppliers
        '
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridDefalultSuppliers.DisplayLayout.Appearance = Appearance25
        Me.GridDefalultSuppliers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDefalultSuppliers.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDefalultSuppliers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.GridDefalultSuppliers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridDefalultSuppliers.DisplayLayout.GroupByBox.Hidden = True
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDefalultSuppliers.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.GridDefalultSuppliers.DisplayLayout.MaxColScrollRegions = 1
        Me.GridDefalultSuppliers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridDefalultSuppliers.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridDefalultSuppliers.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.GridDefalultSuppliers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridDefalultSuppliers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.GridDefalultSuppliers.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridDefalultSuppliers.DisplayLayout.Override.CellAppearance = Appearance32
        Me.GridDefalultSuppliers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridDefalultSuppliers.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDefalultSuppliers.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance34.TextHAlignAsString = "Left"
        Me.GridDefalultSuppliers.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.GridDefalultSuppliers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridDefalultSuppliers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.GridDefalultSuppliers.DisplayLayout.Override.RowAppearance = Appearance35
        Me.GridDefalultSuppliers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridDefalultSuppliers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.GridDefalultSuppliers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridDefalultSuppliers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridDefalultSuppliers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridDefalultSuppliers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridDefalultSuppliers.Location = New System.Drawing.Point(3, 16)
        Me.GridDefalultSuppliers.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridDefalultSuppliers.Name = "GridDefalultSuppliers"
        Me.GridDefalultSuppliers.Size = New System.Drawing.Size(385, 236)
        Me.GridDefalultSuppliers.TabIndex = 66
        Me.GridDefalultSuppliers.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'DBGridSuppliers
        '
        Me.DBGridSuppliers.DataMember = Nothing
        Me.DBGridSuppliers.DataSource = Me.UltraDataSource1
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridSuppliers.DisplayLayout.Appearance = Appearance37
        UltraGridBand2.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.Compressed
        UltraGridColumn7.ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        Appearance38.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        UltraGridColumn7.CellAppearance = Appearance38
        UltraGridColumn7.Header.VisiblePosition = 0
        UltraGridColumn7.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn7.RowLayoutColumnInfo.OriginY = 1
        UltraGridColumn7.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(170, 24)
        UltraGridColumn7.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(105, 24)
        UltraGridColumn7.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn7.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn7.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
        UltraGridColumn8.Header.VisiblePosition = 1
        UltraGridColumn8.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn8.RowLayoutColumnInfo.OriginY = 3
        UltraGridColumn8.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(170, 24)
        UltraGridColumn8.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(105, 24)
        UltraGridColumn8.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn8.RowLayoutColumnInfo.SpanY = 3
        UltraGridColumn9.DataType = GetType(System.Drawing.Bitmap)
        UltraGridColumn9.Header.VisiblePosition = 2
        UltraGridColumn9.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn9.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn9.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn9.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(84, 76)
        UltraGridColumn9.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn9.RowLayoutColumnInfo.SpanY = 12
        UltraGridColumn9.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
        UltraGridColumn10.Header.VisiblePosition = 3
        UltraGridColumn10.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn10.RowLayoutColumnInfo.OriginY = 11
        UltraGridColumn10.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn10.RowLayoutColumnInfo.SpanY = 1
        UltraGridBand2.Columns.AddRange(New Object() {UltraGridColumn7, UltraGridColumn8, UltraGridColumn9, UltraGridColumn10})
        Appearance39.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        UltraGridBand2.Header.Appearance = Appearance39
        UltraGridBand2.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Top
        UltraGridBand2.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
        UltraGridBand2.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        Me.DBGridSuppliers.DisplayLayout.BandsSerializer.Add(UltraGridBand2)
        Me.DBGridSuppliers.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance40.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance40.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance40.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridSuppliers.DisplayLayout.GroupByBox.Appearance = Appearance40
        Appearance41.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridSuppliers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance41
        Me.DBGridSuppliers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridSuppliers.DisplayLayout.GroupByBox.Hidden = True
        Appearance42.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance42.BackColor2 = System.Drawing.SystemColors.Control
        Appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance42.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridSuppliers.DisplayLayout.GroupByBox.PromptAppearance = Appearance42
        Me.DBGridSuppliers.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridSuppliers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridSuppliers.DisplayLayout.Override.ActiveCellAppearance = Appearance43
        Appearance44.BackColor = System.Drawing.SystemColors.Highlight
        Appearance44.BorderColor = System.Drawing.Color.Black
        Appearance44.BorderColor2 = System.Drawing.Color.DarkBlue
        Appearance44.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridSuppliers.DisplayLayout.Override.ActiveRowAppearance = Appearance44
        Me.DBGridSuppliers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridSuppliers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.TwoColor
        Appearance45.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridSuppliers.DisplayLayout.Override.CardAreaAppearance = Appearance45
        Appearance46.BorderColor = System.Drawing.Color.Silver
        Appearance46.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridSuppliers.DisplayLayout.Override.CellAppearance = Appearance46
        Me.DBGridSuppliers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridSuppliers.DisplayLayout.Override.CellPadding = 0
        Appearance47.BackColor = System.Drawing.SystemColors.Control
        Appearance47.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance47.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance47.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance47.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridSuppliers.DisplayLayout.Override.GroupByRowAppearance = Appearance47
        Appearance48.TextHAlignAsString = "Left"
        Me.DBGridSuppliers.DisplayLayout.Override.HeaderAppearance = Appearance48
        Me.DBGridSuppliers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridSuppliers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance49.BackColor = System.Drawing.SystemColors.Window
        Appearance49.BorderColor = System.Drawing.Color.Silver
        Me.DBGridSuppliers.DisplayLayout.Override.RowAppearance = Appearance49
        Appearance50.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridSuppliers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance50
        Me.DBGridSuppliers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridSuppliers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridSuppliers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridSuppliers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridSuppliers.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.DBGridSuppliers.Location = New System.Drawing.Point(0, 0)
        Me.DBGridSuppliers.Name = "DBGridSuppliers"
        Me.DBGridSuppliers.Size = New System.Drawing.Size(400, 522)
        Me.DBGridSuppliers.TabIndex = 68
        Me.DBGridSuppliers.Text = "DBGridFavorites"
        Me.DBGridSuppliers.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'UltraDataSource1
        '
        Me.UltraDataSource1.Band.Columns.AddRange(New Object() {UltraDataColumn1})
        Me.UltraDataSource1.Band.Key = "Favorites"
        '
        'pnlSuppliers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DBGridSuppliers)
        Me.Controls.Add(Me.GroupDefaultSuppliers)
        Me.Controls.Add(Me.GroupSuppliers)
        Me.Name = "pnlSuppliers"
        Me.Size = New System.Drawing.Size(400, 522)
        Me.GroupSuppliers.ResumeLayout(False)
        CType(Me.GridSuppliers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupDefaultSuppliers.ResumeLayout(False)
        CType(Me.DBGrid2Aux, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridDefalultSuppliers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DBGridSuppliers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupSuppliers As System.Windows.Forms.GroupBox
    Protected WithEvents GridSuppliers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GroupDefaultSuppliers As System.Windows.Forms.GroupBox
    Protected WithEvents GridDefalultSuppliers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents DBGrid2Aux As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents DBGridSuppliers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraDataSource1 As Infragistics.Win.UltraWinDataSource.UltraDataSource
End Class
End Namespace
