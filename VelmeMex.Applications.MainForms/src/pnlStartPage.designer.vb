<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlStartPage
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
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pnlStartPage))
        Me.GridRecent = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmRecent = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuOpenRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRecentOpenLocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRemoveRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuClearAllRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridVideos = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmVideos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuVideosPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridSamples = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridHistory = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmNews = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNewsVisitOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmSamples = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuSamplesOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackLoadNews = New System.ComponentModel.BackgroundWorker()
        Me.rtfEula = New System.Windows.Forms.RichTextBox()
        Me.TextLicense = New System.Windows.Forms.TextBox()
        Me.wb = New System.Windows.Forms.WebBrowser()
        Me.PanelSettings = New System.Windows.Forms.Panel()
        Me.TabSettingsGroups = New System.Windows.Forms.TabControl()
        Me.TabLibrariesBackup = New System.Windows.Forms.TabPage()
        Me.TabSettingsFile = New System.Windows.Forms.TabPage()
        Me.LabelSettingsWarning = New System.Windows.Forms.Label()
        Me.ButtonOpenSettingsFolder = New System.Windows.Forms.Button()
        Me.picWarning = New System.Windows.Forms.PictureBox()
        Me.LabelSettingsFile = New System.Windows.Forms.Label()
        Me.LabelHelpInfo = New System.Windows.Forms.Label()
        Me.ButtonOpenSettings = New System.Windows.Forms.Button()
        Me.TabErrorLog = New System.Windows.Forms.TabPage()
        Me.TabAdmin = New System.Windows.Forms.TabPage()
        Me.ButtonDeleteLicense = New System.Windows.Forms.Button()
        Me.buttonSaveLanguage = New System.Windows.Forms.Button()
        Me.labelChangedLanguageMessage = New System.Windows.Forms.Label()
        Me.picLanguageMessage = New System.Windows.Forms.PictureBox()
        Me.pnlLanguage = New System.Windows.Forms.Panel()
        Me.picAllowEditMessage = New System.Windows.Forms.PictureBox()
        Me.labelChangedAllowEditMessage = New System.Windows.Forms.Label()
        Me.GroupLibrariesAllowEdit = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picTranslationWarning = New System.Windows.Forms.PictureBox()
        Me.labelSymbolTranslationWarning = New System.Windows.Forms.Label()
        Me.groupLanguage = New System.Windows.Forms.GroupBox()
        Me.flowLanguages = New System.Windows.Forms.FlowLayoutPanel()
        Me.optLangPrototype = New System.Windows.Forms.RadioButton()
        Me.LabelLoadingReleaseHistory = New System.Windows.Forms.Label()
        CType(Me.GridRecent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmRecent.SuspendLayout()
        CType(Me.GridVideos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmVideos.SuspendLayout()
        CType(Me.GridSamples, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmNews.SuspendLayout()
        Me.cmSamples.SuspendLayout()
        Me.PanelSettings.SuspendLayout()
        Me.TabSettingsGroups.SuspendLayout()
        Me.TabSettingsFile.SuspendLayout()
        CType(Me.picWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabAdmin.SuspendLayout()
        CType(Me.picLanguageMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLanguage.SuspendLayout()
        CType(Me.picAllowEditMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLibrariesAllowEdit.SuspendLayout()
        CType(Me.picTranslationWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupLanguage.SuspendLayout()
        Me.flowLanguages.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridRecent
        '
        Me.GridRecent.ContextMenuStrip = Me.cmRecent
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridRecent.DisplayLayout.Appearance = Appearance1
        Me.GridRecent.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridRecent.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridRecent.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridRecent.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridRecent.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.GridRecent.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridRecent.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridRecent.DisplayLayout.MaxColScrollRegions = 1
        Me.GridRecent.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridRecent.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridRecent.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridRecent.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridRecent.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridRecent.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridRecent.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridRecent.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridRecent.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridRecent.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridRecent.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridRecent.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridRecent.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridRecent.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridRecent.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridRecent.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridRecent.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridRecent.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridRecent.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridRecent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridRecent.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GridRecent.Location = New System.Drawing.Point(0, 0)
        Me.GridRecent.Name = "GridRecent"
        Me.GridRecent.Size = New System.Drawing.Size(1048, 610)
        Me.GridRecent.TabIndex = 12
        Me.GridRecent.Text = "UltraGrid1"
        '
        'cmRecent
        '
        Me.cmRecent.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmRecent.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuOpenRecent, Me.cmnuRecentOpenLocation, Me.cmnuRemoveRecent, Me.cmnuClearAllRecent})
        Me.cmRecent.Name = "cmRecent"
        Me.cmRecent.Size = New System.Drawing.Size(150, 92)
        '
        'cmnuOpenRecent
        '
        Me.cmnuOpenRecent.Name = "cmnuOpenRecent"
        Me.cmnuOpenRecent.Size = New System.Drawing.Size(149, 22)
        Me.cmnuOpenRecent.Text = "Open"
        '
        'cmnuRecentOpenLocation
        '
        Me.cmnuRecentOpenLocation.Name = "cmnuRecentOpenLocation"
        Me.cmnuRecentOpenLocation.Size = New System.Drawing.Size(149, 22)
        Me.cmnuRecentOpenLocation.Text = "Open location"
        '
        'cmnuRemoveRecent
        '
        Me.cmnuRemoveRecent.Name = "cmnuRemoveRecent"
        Me.cmnuRemoveRecent.Size = New System.Drawing.Size(149, 22)
        Me.cmnuRemoveRecent.Text = "Remove"
        '
        'cmnuClearAllRecent
        '
        Me.cmnuClearAllRecent.Name = "cmnuClearAllRecent"
        Me.cmnuClearAllRecent.Size = New System.Drawing.Size(149, 22)
        Me.cmnuClearAllRecent.Text = "Clear all"
        '
        'GridVideos
        '
        Me.GridVideos.ContextMenuStrip = Me.cmVideos
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridVideos.DisplayLayout.Appearance = Appearance13
        Me.GridVideos.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridVideos.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.GridVideos.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridVideos.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.GridVideos.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.GridVideos.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridVideos.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.GridVideos.DisplayLayout.MaxColScrollRegions = 1
        Me.GridVideos.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridVideos.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridVideos.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.GridVideos.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridVideos.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.GridVideos.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridVideos.DisplayLayout.Override.CellAppearance = Appearance20
        Me.GridVideos.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridVideos.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.GridVideos.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.GridVideos.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.GridVideos.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridVideos.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.GridVideos.DisplayLayout.Override.RowAppearance = Appearance23
        Me.GridVideos.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridVideos.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.GridVideos.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridVideos.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridVideos.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridVideos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridVideos.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.GridVideos.Location = New System.Drawing.Point(0, 0)
        Me.GridVideos.Name = "GridVideos"
        Me.GridVideos.Size = New System.Drawing.Size(1048, 610)
        Me.GridVideos.TabIndex = 2
        Me.GridVideos.Text = "UltraGrid1"
        '
        'cmVideos
        '
        Me.cmVideos.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmVideos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuVideosPlay})
        Me.cmVideos.Name = "cmRecent"
        Me.cmVideos.Size = New System.Drawing.Size(97, 26)
        '
        'cmnuVideosPlay
        '
        Me.cmnuVideosPlay.Name = "cmnuVideosPlay"
        Me.cmnuVideosPlay.Size = New System.Drawing.Size(96, 22)
        Me.cmnuVideosPlay.Text = "Play"
        '
        'GridSamples
        '
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridSamples.DisplayLayout.Appearance = Appearance25
        Me.GridSamples.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridSamples.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSamples.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSamples.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.GridSamples.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.GridSamples.DisplayLayout.GroupByBox.Hidden = True
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSamples.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.GridSamples.DisplayLayout.MaxColScrollRegions = 1
        Me.GridSamples.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridSamples.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridSamples.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.GridSamples.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridSamples.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.GridSamples.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridSamples.DisplayLayout.Override.CellAppearance = Appearance32
        Me.GridSamples.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridSamples.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSamples.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance34.TextHAlignAsString = "Left"
        Me.GridSamples.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.GridSamples.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridSamples.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.GridSamples.DisplayLayout.Override.RowAppearance = Appearance35
        Me.GridSamples.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridSamples.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.GridSamples.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridSamples.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridSamples.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridSamples.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSamples.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.GridSamples.Location = New System.Drawing.Point(0, 0)
        Me.GridSamples.Name = "GridSamples"
        Me.GridSamples.Size = New System.Drawing.Size(1048, 610)
        Me.GridSamples.TabIndex = 2
        Me.GridSamples.Text = "UltraGrid1"
        '
        'GridHistory
        '
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridHistory.DisplayLayout.Appearance = Appearance37
        Me.GridHistory.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridHistory.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance38.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance38.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance38.BorderColor = System.Drawing.SystemColors.Window
        Me.GridHistory.DisplayLayout.GroupByBox.Appearance = Appearance38
        Appearance39.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridHistory.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance39
        Me.GridHistory.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.GridHistory.DisplayLayout.GroupByBox.Hidden = True
        Appearance40.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance40.BackColor2 = System.Drawing.SystemColors.Control
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance40.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridHistory.DisplayLayout.GroupByBox.PromptAppearance = Appearance40
        Me.GridHistory.DisplayLayout.MaxColScrollRegions = 1
        Me.GridHistory.DisplayLayout.MaxRowScrollRegions = 1
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Appearance41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridHistory.DisplayLayout.Override.ActiveCellAppearance = Appearance41
        Appearance42.BackColor = System.Drawing.SystemColors.Highlight
        Appearance42.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridHistory.DisplayLayout.Override.ActiveRowAppearance = Appearance42
        Me.GridHistory.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridHistory.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Me.GridHistory.DisplayLayout.Override.CardAreaAppearance = Appearance43
        Appearance44.BorderColor = System.Drawing.Color.Silver
        Appearance44.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridHistory.DisplayLayout.Override.CellAppearance = Appearance44
        Me.GridHistory.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridHistory.DisplayLayout.Override.CellPadding = 0
        Appearance45.BackColor = System.Drawing.SystemColors.Control
        Appearance45.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance45.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance45.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance45.BorderColor = System.Drawing.SystemColors.Window
        Me.GridHistory.DisplayLayout.Override.GroupByRowAppearance = Appearance45
        Appearance46.TextHAlignAsString = "Left"
        Me.GridHistory.DisplayLayout.Override.HeaderAppearance = Appearance46
        Me.GridHistory.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridHistory.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance47.BackColor = System.Drawing.SystemColors.Window
        Appearance47.BorderColor = System.Drawing.Color.Silver
        Me.GridHistory.DisplayLayout.Override.RowAppearance = Appearance47
        Me.GridHistory.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance48.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridHistory.DisplayLayout.Override.TemplateAddRowAppearance = Appearance48
        Me.GridHistory.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridHistory.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridHistory.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridHistory.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.GridHistory.Location = New System.Drawing.Point(0, 0)
        Me.GridHistory.Name = "GridHistory"
        Me.GridHistory.Size = New System.Drawing.Size(1048, 610)
        Me.GridHistory.TabIndex = 2
        Me.GridHistory.Text = "UltraGrid1"
        '
        'cmNews
        '
        Me.cmNews.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmNews.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNewsVisitOnline})
        Me.cmNews.Name = "cmRecent"
        Me.cmNews.Size = New System.Drawing.Size(133, 26)
        '
        'cmnuNewsVisitOnline
        '
        Me.cmnuNewsVisitOnline.Name = "cmnuNewsVisitOnline"
        Me.cmnuNewsVisitOnline.Size = New System.Drawing.Size(132, 22)
        Me.cmnuNewsVisitOnline.Text = "Visit online"
        '
        'cmSamples
        '
        Me.cmSamples.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmSamples.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSamplesOpen})
        Me.cmSamples.Name = "cmRecent"
        Me.cmSamples.Size = New System.Drawing.Size(104, 26)
        '
        'cmnuSamplesOpen
        '
        Me.cmnuSamplesOpen.Name = "cmnuSamplesOpen"
        Me.cmnuSamplesOpen.Size = New System.Drawing.Size(103, 22)
        Me.cmnuSamplesOpen.Text = "Open"
        '
        'BackLoadNews
        '
        Me.BackLoadNews.WorkerReportsProgress = True
        Me.BackLoadNews.WorkerSupportsCancellation = True
        '
        'rtfEula
        '
        Me.rtfEula.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtfEula.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfEula.Location = New System.Drawing.Point(0, 0)
        Me.rtfEula.Name = "rtfEula"
        Me.rtfEula.Size = New System.Drawing.Size(1048, 610)
        Me.rtfEula.TabIndex = 30
        Me.rtfEula.Text = ""
        '
        'TextLicense
        '
        Me.TextLicense.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextLicense.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextLicense.Location = New System.Drawing.Point(0, 0)
        Me.TextLicense.Multiline = True
        Me.TextLicense.Name = "TextLicense"
        Me.TextLicense.ReadOnly = True
        Me.TextLicense.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextLicense.Size = New System.Drawing.Size(1048, 610)
        Me.TextLicense.TabIndex = 31
        '
        'wb
        '
        Me.wb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wb.Location = New System.Drawing.Point(0, 0)
        Me.wb.MinimumSize = New System.Drawing.Size(20, 22)
        Me.wb.Name = "wb"
        Me.wb.Size = New System.Drawing.Size(1048, 610)
        Me.wb.TabIndex = 32
        '
        'PanelSettings
        '
        Me.PanelSettings.Controls.Add(Me.TabSettingsGroups)
        Me.PanelSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSettings.Location = New System.Drawing.Point(0, 0)
        Me.PanelSettings.Name = "PanelSettings"
        Me.PanelSettings.Size = New System.Drawing.Size(1048, 610)
        Me.PanelSettings.TabIndex = 34
        Me.PanelSettings.Visible = False
        '
        'TabSettingsGroups
        '
        Me.TabSettingsGroups.Controls.Add(Me.TabLibrariesBackup)
        Me.TabSettingsGroups.Controls.Add(Me.TabSettingsFile)
        Me.TabSettingsGroups.Controls.Add(Me.TabErrorLog)
        Me.TabSettingsGroups.Controls.Add(Me.TabAdmin)
        Me.TabSettingsGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabSettingsGroups.Location = New System.Drawing.Point(0, 0)
        Me.TabSettingsGroups.Name = "TabSettingsGroups"
        Me.TabSettingsGroups.SelectedIndex = 0
        Me.TabSettingsGroups.Size = New System.Drawing.Size(1048, 610)
        Me.TabSettingsGroups.TabIndex = 0
        '
        'TabLibrariesBackup
        '
        Me.TabLibrariesBackup.Location = New System.Drawing.Point(4, 22)
        Me.TabLibrariesBackup.Name = "TabLibrariesBackup"
        Me.TabLibrariesBackup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLibrariesBackup.Size = New System.Drawing.Size(1040, 584)
        Me.TabLibrariesBackup.TabIndex = 0
        Me.TabLibrariesBackup.Text = "Backup"
        Me.TabLibrariesBackup.UseVisualStyleBackColor = True
        '
        'TabSettingsFile
        '
        Me.TabSettingsFile.Controls.Add(Me.LabelSettingsWarning)
        Me.TabSettingsFile.Controls.Add(Me.ButtonOpenSettingsFolder)
        Me.TabSettingsFile.Controls.Add(Me.picWarning)
        Me.TabSettingsFile.Controls.Add(Me.LabelSettingsFile)
        Me.TabSettingsFile.Controls.Add(Me.LabelHelpInfo)
        Me.TabSettingsFile.Controls.Add(Me.ButtonOpenSettings)
        Me.TabSettingsFile.Location = New System.Drawing.Point(4, 22)
        Me.TabSettingsFile.Name = "TabSettingsFile"
        Me.TabSettingsFile.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSettingsFile.Size = New System.Drawing.Size(1040, 584)
        Me.TabSettingsFile.TabIndex = 2
        Me.TabSettingsFile.Text = "other"
        Me.TabSettingsFile.UseVisualStyleBackColor = True
        '
        'LabelSettingsWarning
        '
        Me.LabelSettingsWarning.Location = New System.Drawing.Point(66, 96)
        Me.LabelSettingsWarning.Name = "LabelSettingsWarning"
        Me.LabelSettingsWarning.Size = New System.Drawing.Size(427, 47)
        Me.LabelSettingsWarning.TabIndex = 5
        Me.LabelSettingsWarning.Text = "Label1"
        '
        'ButtonOpenSettingsFolder
        '
        Me.ButtonOpenSettingsFolder.Location = New System.Drawing.Point(273, 50)
        Me.ButtonOpenSettingsFolder.Name = "ButtonOpenSettingsFolder"
        Me.ButtonOpenSettingsFolder.Size = New System.Drawing.Size(256, 25)
        Me.ButtonOpenSettingsFolder.TabIndex = 4
        Me.ButtonOpenSettingsFolder.Text = "open settings folder"
        Me.ButtonOpenSettingsFolder.UseVisualStyleBackColor = True
        '
        'picWarning
        '
        Me.picWarning.Location = New System.Drawing.Point(25, 96)
        Me.picWarning.Name = "picWarning"
        Me.picWarning.Size = New System.Drawing.Size(35, 35)
        Me.picWarning.TabIndex = 3
        Me.picWarning.TabStop = False
        '
        'LabelSettingsFile
        '
        Me.LabelSettingsFile.AutoSize = True
        Me.LabelSettingsFile.Location = New System.Drawing.Point(22, 21)
        Me.LabelSettingsFile.Name = "LabelSettingsFile"
        Me.LabelSettingsFile.Size = New System.Drawing.Size(40, 13)
        Me.LabelSettingsFile.TabIndex = 2
        Me.LabelSettingsFile.Text = "Label1"
        '
        'LabelHelpInfo
        '
        Me.LabelHelpInfo.AutoSize = True
        Me.LabelHelpInfo.Location = New System.Drawing.Point(22, 166)
        Me.LabelHelpInfo.Name = "LabelHelpInfo"
        Me.LabelHelpInfo.Size = New System.Drawing.Size(40, 13)
        Me.LabelHelpInfo.TabIndex = 0
        Me.LabelHelpInfo.Text = "Label1"
        Me.LabelHelpInfo.Visible = False
        '
        'ButtonOpenSettings
        '
        Me.ButtonOpenSettings.Location = New System.Drawing.Point(25, 50)
        Me.ButtonOpenSettings.Name = "ButtonOpenSettings"
        Me.ButtonOpenSettings.Size = New System.Drawing.Size(242, 25)
        Me.ButtonOpenSettings.TabIndex = 1
        Me.ButtonOpenSettings.Text = "edit"
        Me.ButtonOpenSettings.UseVisualStyleBackColor = True
        '
        'TabErrorLog
        '
        Me.TabErrorLog.Location = New System.Drawing.Point(4, 22)
        Me.TabErrorLog.Name = "TabErrorLog"
        Me.TabErrorLog.Padding = New System.Windows.Forms.Padding(3)
        Me.TabErrorLog.Size = New System.Drawing.Size(1040, 584)
        Me.TabErrorLog.TabIndex = 1
        Me.TabErrorLog.Text = "Καταγραφή λαθών"
        Me.TabErrorLog.UseVisualStyleBackColor = True
        '
        'TabAdmin
        '
        Me.TabAdmin.Controls.Add(Me.ButtonDeleteLicense)
        Me.TabAdmin.Location = New System.Drawing.Point(4, 22)
        Me.TabAdmin.Name = "TabAdmin"
        Me.TabAdmin.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAdmin.Size = New System.Drawing.Size(1040, 584)
        Me.TabAdmin.TabIndex = 3
        Me.TabAdmin.Text = "Administrative"
        Me.TabAdmin.UseVisualStyleBackColor = True
        '
        'ButtonDeleteLicense
        '
        Me.ButtonDeleteLicense.Location = New System.Drawing.Point(10, 48)
        Me.ButtonDeleteLicense.Name = "ButtonDeleteLicense"
        Me.ButtonDeleteLicense.Size = New System.Drawing.Size(354, 31)
        Me.ButtonDeleteLicense.TabIndex = 0
        Me.ButtonDeleteLicense.Text = "Delete license"
        Me.ButtonDeleteLicense.UseVisualStyleBackColor = True
        '
        'buttonSaveLanguage
        '
        Me.buttonSaveLanguage.Location = New System.Drawing.Point(511, 24)
        Me.buttonSaveLanguage.Name = "buttonSaveLanguage"
        Me.buttonSaveLanguage.Size = New System.Drawing.Size(131, 30)
        Me.buttonSaveLanguage.TabIndex = 10
        Me.buttonSaveLanguage.Text = "Αποθήκευση"
        Me.buttonSaveLanguage.UseVisualStyleBackColor = True
        '
        'labelChangedLanguageMessage
        '
        Me.labelChangedLanguageMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelChangedLanguageMessage.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.labelChangedLanguageMessage.Location = New System.Drawing.Point(552, 69)
        Me.labelChangedLanguageMessage.Name = "labelChangedLanguageMessage"
        Me.labelChangedLanguageMessage.Size = New System.Drawing.Size(487, 84)
        Me.labelChangedLanguageMessage.TabIndex = 7
        Me.labelChangedLanguageMessage.Text = "labelChangedLanguageMessage"
        '
        'picLanguageMessage
        '
        Me.picLanguageMessage.Location = New System.Drawing.Point(511, 69)
        Me.picLanguageMessage.Name = "picLanguageMessage"
        Me.picLanguageMessage.Size = New System.Drawing.Size(35, 35)
        Me.picLanguageMessage.TabIndex = 6
        Me.picLanguageMessage.TabStop = False
        '
        'pnlLanguage
        '
        Me.pnlLanguage.Controls.Add(Me.GroupLibrariesAllowEdit)
        Me.pnlLanguage.Controls.Add(Me.picTranslationWarning)
        Me.pnlLanguage.Controls.Add(Me.labelSymbolTranslationWarning)
        Me.pnlLanguage.Controls.Add(Me.groupLanguage)
        Me.pnlLanguage.Controls.Add(Me.picLanguageMessage)
        Me.pnlLanguage.Controls.Add(Me.labelChangedLanguageMessage)
        Me.pnlLanguage.Controls.Add(Me.buttonSaveLanguage)
        Me.pnlLanguage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLanguage.Location = New System.Drawing.Point(0, 0)
        Me.pnlLanguage.Name = "pnlLanguage"
        Me.pnlLanguage.Size = New System.Drawing.Size(1048, 610)
        Me.pnlLanguage.TabIndex = 11
        '
        'picAllowEditMessage
        '
        Me.picAllowEditMessage.Location = New System.Drawing.Point(8, 62)
        Me.picAllowEditMessage.Name = "picAllowEditMessage"
        Me.picAllowEditMessage.Size = New System.Drawing.Size(35, 35)
        Me.picAllowEditMessage.TabIndex = 16
        Me.picAllowEditMessage.TabStop = False
        '
        'labelChangedAllowEditMessage
        '
        Me.labelChangedAllowEditMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelChangedAllowEditMessage.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.labelChangedAllowEditMessage.Location = New System.Drawing.Point(64, 62)
        Me.labelChangedAllowEditMessage.Name = "labelChangedAllowEditMessage"
        Me.labelChangedAllowEditMessage.Size = New System.Drawing.Size(423, 35)
        Me.labelChangedAllowEditMessage.TabIndex = 17
        Me.labelChangedAllowEditMessage.Text = "Στην επόμενη επανεκίνηση της εφαρμογής η σημαία θα αλλάξει"
        '
        'GroupLibrariesAllowEdit
        '
        Me.GroupLibrariesAllowEdit.Controls.Add(Me.labelChangedAllowEditMessage)
        Me.GroupLibrariesAllowEdit.Controls.Add(Me.picAllowEditMessage)
        Me.GroupLibrariesAllowEdit.Controls.Add(Me.Button1)
        Me.GroupLibrariesAllowEdit.Controls.Add(Me.Label1)
        Me.GroupLibrariesAllowEdit.Location = New System.Drawing.Point(11, 279)
        Me.GroupLibrariesAllowEdit.Name = "GroupLibrariesAllowEdit"
        Me.GroupLibrariesAllowEdit.Size = New System.Drawing.Size(493, 116)
        Me.GroupLibrariesAllowEdit.TabIndex = 14
        Me.GroupLibrariesAllowEdit.TabStop = False
        Me.GroupLibrariesAllowEdit.Text = "Διορθωση των Βιβλιοθηκών Αναφοράς developer only) "
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(196, 21)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(291, 29)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Η σημαία να αλλάξει σε ........"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label1.Location = New System.Drawing.Point(8, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(182, 23)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "AllowEdit = ...."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picTranslationWarning
        '
        Me.picTranslationWarning.Location = New System.Drawing.Point(11, 439)
        Me.picTranslationWarning.Name = "picTranslationWarning"
        Me.picTranslationWarning.Size = New System.Drawing.Size(35, 35)
        Me.picTranslationWarning.TabIndex = 13
        Me.picTranslationWarning.TabStop = False
        '
        'labelSymbolTranslationWarning
        '
        Me.labelSymbolTranslationWarning.Location = New System.Drawing.Point(52, 439)
        Me.labelSymbolTranslationWarning.Name = "labelSymbolTranslationWarning"
        Me.labelSymbolTranslationWarning.Size = New System.Drawing.Size(438, 105)
        Me.labelSymbolTranslationWarning.TabIndex = 12
        Me.labelSymbolTranslationWarning.Text = resources.GetString("labelSymbolTranslationWarning.Text")
        '
        'groupLanguage
        '
        Me.groupLanguage.Controls.Add(Me.flowLanguages)
        Me.groupLanguage.Location = New System.Drawing.Point(8, 8)
        Me.groupLanguage.Name = "groupLanguage"
        Me.groupLanguage.Size = New System.Drawing.Size(497, 244)
        Me.groupLanguage.TabIndex = 11
        Me.groupLanguage.TabStop = False
        Me.groupLanguage.Text = "Γλώσσα εφαρμογής"
        '
        'flowLanguages
        '
        Me.flowLanguages.AutoScroll = True
        Me.flowLanguages.Controls.Add(Me.optLangPrototype)
        Me.flowLanguages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowLanguages.Location = New System.Drawing.Point(3, 18)
        Me.flowLanguages.Name = "flowLanguages"
        Me.flowLanguages.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.flowLanguages.Size = New System.Drawing.Size(491, 223)
        Me.flowLanguages.TabIndex = 0
        '
        'optLangPrototype
        '
        Me.optLangPrototype.Appearance = System.Windows.Forms.Appearance.Button
        Me.optLangPrototype.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optLangPrototype.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.optLangPrototype.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.optLangPrototype.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Honeydew
        Me.optLangPrototype.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optLangPrototype.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.optLangPrototype.Location = New System.Drawing.Point(8, 3)
        Me.optLangPrototype.Name = "optLangPrototype"
        Me.optLangPrototype.Size = New System.Drawing.Size(150, 40)
        Me.optLangPrototype.TabIndex = 0
        Me.optLangPrototype.Text = "Greek" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ελληνικά"
        Me.optLangPrototype.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optLangPrototype.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.optLangPrototype.UseVisualStyleBackColor = True
        '
        'LabelLoadingReleaseHistory
        '
        Me.LabelLoadingReleaseHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelLoadingReleaseHistory.Location = New System.Drawing.Point(0, 0)
        Me.LabelLoadingReleaseHistory.Name = "LabelLoadingReleaseHistory"
        Me.LabelLoadingReleaseHistory.Size = New System.Drawing.Size(1048, 610)
        Me.LabelLoadingReleaseHistory.TabIndex = 0
        Me.LabelLoadingReleaseHistory.Text = "Loading release history..."
        Me.LabelLoadingReleaseHistory.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelLoadingReleaseHistory.Visible = False
        '
        'pnlStartPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.GridRecent)
        Me.Controls.Add(Me.pnlLanguage)
        Me.Controls.Add(Me.PanelSettings)
        Me.Controls.Add(Me.LabelLoadingReleaseHistory)
        Me.Controls.Add(Me.GridHistory)
        Me.Controls.Add(Me.GridVideos)
        Me.Controls.Add(Me.GridSamples)
        Me.Controls.Add(Me.TextLicense)
        Me.Controls.Add(Me.rtfEula)
        Me.Controls.Add(Me.wb)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "pnlStartPage"
        Me.Size = New System.Drawing.Size(1048, 610)
        CType(Me.GridRecent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmRecent.ResumeLayout(False)
        CType(Me.GridVideos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmVideos.ResumeLayout(False)
        CType(Me.GridSamples, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmNews.ResumeLayout(False)
        Me.cmSamples.ResumeLayout(False)
        Me.PanelSettings.ResumeLayout(False)
        Me.TabSettingsGroups.ResumeLayout(False)
        Me.TabSettingsFile.ResumeLayout(False)
        Me.TabSettingsFile.PerformLayout()
        CType(Me.picWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabAdmin.ResumeLayout(False)
        CType(Me.picLanguageMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLanguage.ResumeLayout(False)
        CType(Me.picAllowEditMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLibrariesAllowEdit.ResumeLayout(False)
        CType(Me.picTranslationWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupLanguage.ResumeLayout(False)
        Me.flowLanguages.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GridRecent As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridVideos As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridSamples As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridHistory As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmNews As ContextMenuStrip
    Friend WithEvents cmnuNewsVisitOnline As ToolStripMenuItem
    Friend WithEvents cmRecent As ContextMenuStrip
    Friend WithEvents cmnuOpenRecent As ToolStripMenuItem
    Friend WithEvents cmnuRecentOpenLocation As ToolStripMenuItem
    Friend WithEvents cmnuRemoveRecent As ToolStripMenuItem
    Friend WithEvents cmnuClearAllRecent As ToolStripMenuItem
    Friend WithEvents cmSamples As ContextMenuStrip
    Friend WithEvents cmnuSamplesOpen As ToolStripMenuItem
    Friend WithEvents BackLoadNews As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmVideos As ContextMenuStrip
    Friend WithEvents cmnuVideosPlay As ToolStripMenuItem
    Friend WithEvents rtfEula As RichTextBox
    Friend WithEvents TextLicense As TextBox
    Friend WithEvents wb As WebBrowser
    Friend WithEvents PanelSettings As Panel
    Friend WithEvents TabSettingsGroups As TabControl
    Friend WithEvents TabLibrariesBackup As TabPage
    Friend WithEvents TabErrorLog As TabPage
    Friend WithEvents TabSettingsFile As TabPage
    Friend WithEvents LabelSettingsFile As Label
    Friend WithEvents ButtonOpenSettings As Button
    Friend WithEvents picWarning As PictureBox
    Friend WithEvents LabelSettingsWarning As Label
    Friend WithEvents ButtonOpenSettingsFolder As Button
    Friend WithEvents buttonSaveLanguage As Button
    Friend WithEvents labelChangedLanguageMessage As Label
    Friend WithEvents picLanguageMessage As PictureBox
    Friend WithEvents pnlLanguage As Panel
    Friend WithEvents groupLanguage As GroupBox
    Friend WithEvents flowLanguages As FlowLayoutPanel
    Friend WithEvents optLangPrototype As RadioButton
    Friend WithEvents labelSymbolTranslationWarning As Label
    Friend WithEvents picTranslationWarning As PictureBox
    Friend WithEvents TabAdmin As TabPage
    Friend WithEvents ButtonDeleteLicense As Button
    Friend WithEvents LabelLoadingReleaseHistory As Label
    Friend WithEvents LabelHelpInfo As Label
    Friend WithEvents GroupLibrariesAllowEdit As GroupBox
    Friend WithEvents picAllowEditMessage As PictureBox
    Friend WithEvents labelChangedAllowEditMessage As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
End Class
