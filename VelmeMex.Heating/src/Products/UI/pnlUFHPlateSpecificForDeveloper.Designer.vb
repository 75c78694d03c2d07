Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlUFHPlateSpecificForDeveloper
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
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
        Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.GridPaths = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.vdToolstrip = New System.Windows.Forms.ToolStrip()
        Me.LabelPathIndex = New System.Windows.Forms.Label()
        Me.ButtonPreviousPath = New System.Windows.Forms.Button()
        Me.ButtonNextPath = New System.Windows.Forms.Button()
        Me.GridEntryPoints = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridJunctions = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridInnerSnaps = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ButtonEditMode = New System.Windows.Forms.Button()
        Me.PanelEditControls = New System.Windows.Forms.Panel()
        Me.LabelPatternPath = New System.Windows.Forms.Label()
        Me.ButtonTogglePattern = New System.Windows.Forms.Button()
        Me.LabelBackgroundPattern = New System.Windows.Forms.Label()
        Me.ButtonBrowsePattern = New System.Windows.Forms.Button()
        Me.ButtonClearPlate = New System.Windows.Forms.Button()
        Me.ButtonUpdateJunctions = New System.Windows.Forms.Button()
        Me.ButtonNextModel = New System.Windows.Forms.Button()
        Me.ButtonPreviousModel = New System.Windows.Forms.Button()
        Me.LabelModelIndex = New System.Windows.Forms.Label()
        CType(Me.GridPaths, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.GridEntryPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridJunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridInnerSnaps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEditControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd.AllowDrop = True
        Me.vd.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.Location = New System.Drawing.Point(0, 28)
        Me.vd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.vd.Name = "vd"
        Me.vd.Size = New System.Drawing.Size(1478, 498)
        Me.vd.TabIndex = 80
        '
        'GridPaths
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridPaths.DisplayLayout.Appearance = Appearance1
        Me.GridPaths.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridPaths.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPaths.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPaths.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridPaths.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridPaths.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridPaths.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridPaths.DisplayLayout.MaxColScrollRegions = 1
        Me.GridPaths.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridPaths.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridPaths.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridPaths.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridPaths.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridPaths.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridPaths.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridPaths.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridPaths.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridPaths.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridPaths.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridPaths.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridPaths.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridPaths.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridPaths.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridPaths.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridPaths.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridPaths.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridPaths.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridPaths.Location = New System.Drawing.Point(-4, 0)
        Me.GridPaths.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridPaths.Name = "GridPaths"
        Me.GridPaths.Size = New System.Drawing.Size(327, 152)
        Me.GridPaths.TabIndex = 81
        Me.GridPaths.Text = "Paths"
        Me.GridPaths.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.vd)
        Me.Panel1.Controls.Add(Me.vdToolstrip)
        Me.Panel1.Location = New System.Drawing.Point(0, 223)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1478, 526)
        Me.Panel1.TabIndex = 86
        '
        'vdToolstrip
        '
        Me.vdToolstrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.vdToolstrip.Location = New System.Drawing.Point(0, 0)
        Me.vdToolstrip.Name = "vdToolstrip"
        Me.vdToolstrip.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.vdToolstrip.Size = New System.Drawing.Size(1478, 28)
        Me.vdToolstrip.TabIndex = 86
        Me.vdToolstrip.Text = "ToolStrip1"
        '
        'LabelPathIndex
        '
        Me.LabelPathIndex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelPathIndex.Location = New System.Drawing.Point(42, 157)
        Me.LabelPathIndex.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPathIndex.Name = "LabelPathIndex"
        Me.LabelPathIndex.Size = New System.Drawing.Size(222, 35)
        Me.LabelPathIndex.TabIndex = 87
        Me.LabelPathIndex.Text = "Path 1/10"
        Me.LabelPathIndex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonPreviousPath
        '
        Me.ButtonPreviousPath.Location = New System.Drawing.Point(-4, 155)
        Me.ButtonPreviousPath.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonPreviousPath.Name = "ButtonPreviousPath"
        Me.ButtonPreviousPath.Size = New System.Drawing.Size(36, 37)
        Me.ButtonPreviousPath.TabIndex = 88
        Me.ButtonPreviousPath.Text = "<"
        Me.ButtonPreviousPath.UseVisualStyleBackColor = True
        '
        'ButtonNextPath
        '
        Me.ButtonNextPath.Location = New System.Drawing.Point(287, 155)
        Me.ButtonNextPath.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonNextPath.Name = "ButtonNextPath"
        Me.ButtonNextPath.Size = New System.Drawing.Size(36, 37)
        Me.ButtonNextPath.TabIndex = 90
        Me.ButtonNextPath.Text = ">"
        Me.ButtonNextPath.UseVisualStyleBackColor = True
        '
        'GridEntryPoints
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridEntryPoints.DisplayLayout.Appearance = Appearance13
        Me.GridEntryPoints.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridEntryPoints.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.GridEntryPoints.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridEntryPoints.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.GridEntryPoints.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridEntryPoints.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridEntryPoints.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.GridEntryPoints.DisplayLayout.MaxColScrollRegions = 1
        Me.GridEntryPoints.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridEntryPoints.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridEntryPoints.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.GridEntryPoints.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridEntryPoints.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.GridEntryPoints.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridEntryPoints.DisplayLayout.Override.CellAppearance = Appearance20
        Me.GridEntryPoints.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridEntryPoints.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.GridEntryPoints.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.GridEntryPoints.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.GridEntryPoints.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridEntryPoints.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.GridEntryPoints.DisplayLayout.Override.RowAppearance = Appearance23
        Me.GridEntryPoints.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridEntryPoints.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.GridEntryPoints.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridEntryPoints.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridEntryPoints.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridEntryPoints.Location = New System.Drawing.Point(331, 0)
        Me.GridEntryPoints.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridEntryPoints.Name = "GridEntryPoints"
        Me.GridEntryPoints.Size = New System.Drawing.Size(218, 152)
        Me.GridEntryPoints.TabIndex = 96
        Me.GridEntryPoints.Text = "EntryPoints"
        Me.GridEntryPoints.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'GridJunctions
        '
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridJunctions.DisplayLayout.Appearance = Appearance25
        Me.GridJunctions.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridJunctions.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.GridJunctions.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridJunctions.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.GridJunctions.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridJunctions.DisplayLayout.GroupByBox.Hidden = True
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridJunctions.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.GridJunctions.DisplayLayout.MaxColScrollRegions = 1
        Me.GridJunctions.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridJunctions.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridJunctions.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.GridJunctions.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridJunctions.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.GridJunctions.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridJunctions.DisplayLayout.Override.CellAppearance = Appearance32
        Me.GridJunctions.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridJunctions.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.GridJunctions.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance34.TextHAlignAsString = "Left"
        Me.GridJunctions.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.GridJunctions.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridJunctions.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.GridJunctions.DisplayLayout.Override.RowAppearance = Appearance35
        Me.GridJunctions.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridJunctions.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.GridJunctions.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridJunctions.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridJunctions.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridJunctions.Location = New System.Drawing.Point(557, 0)
        Me.GridJunctions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridJunctions.Name = "GridJunctions"
        Me.GridJunctions.Size = New System.Drawing.Size(221, 152)
        Me.GridJunctions.TabIndex = 97
        Me.GridJunctions.Text = "Junctions"
        Me.GridJunctions.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'GridInnerSnaps
        '
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridInnerSnaps.DisplayLayout.Appearance = Appearance37
        Me.GridInnerSnaps.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridInnerSnaps.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance38.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance38.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance38.BorderColor = System.Drawing.SystemColors.Window
        Me.GridInnerSnaps.DisplayLayout.GroupByBox.Appearance = Appearance38
        Appearance39.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridInnerSnaps.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance39
        Me.GridInnerSnaps.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridInnerSnaps.DisplayLayout.GroupByBox.Hidden = True
        Appearance40.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance40.BackColor2 = System.Drawing.SystemColors.Control
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance40.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridInnerSnaps.DisplayLayout.GroupByBox.PromptAppearance = Appearance40
        Me.GridInnerSnaps.DisplayLayout.MaxColScrollRegions = 1
        Me.GridInnerSnaps.DisplayLayout.MaxRowScrollRegions = 1
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Appearance41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridInnerSnaps.DisplayLayout.Override.ActiveCellAppearance = Appearance41
        Appearance42.BackColor = System.Drawing.SystemColors.Highlight
        Appearance42.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridInnerSnaps.DisplayLayout.Override.ActiveRowAppearance = Appearance42
        Me.GridInnerSnaps.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridInnerSnaps.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Me.GridInnerSnaps.DisplayLayout.Override.CardAreaAppearance = Appearance43
        Appearance44.BorderColor = System.Drawing.Color.Silver
        Appearance44.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridInnerSnaps.DisplayLayout.Override.CellAppearance = Appearance44
        Me.GridInnerSnaps.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridInnerSnaps.DisplayLayout.Override.CellPadding = 0
        Appearance45.BackColor = System.Drawing.SystemColors.Control
        Appearance45.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance45.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance45.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance45.BorderColor = System.Drawing.SystemColors.Window
        Me.GridInnerSnaps.DisplayLayout.Override.GroupByRowAppearance = Appearance45
        Appearance46.TextHAlignAsString = "Left"
        Me.GridInnerSnaps.DisplayLayout.Override.HeaderAppearance = Appearance46
        Me.GridInnerSnaps.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridInnerSnaps.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance47.BackColor = System.Drawing.SystemColors.Window
        Appearance47.BorderColor = System.Drawing.Color.Silver
        Me.GridInnerSnaps.DisplayLayout.Override.RowAppearance = Appearance47
        Me.GridInnerSnaps.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance48.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridInnerSnaps.DisplayLayout.Override.TemplateAddRowAppearance = Appearance48
        Me.GridInnerSnaps.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridInnerSnaps.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridInnerSnaps.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridInnerSnaps.Location = New System.Drawing.Point(786, 0)
        Me.GridInnerSnaps.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridInnerSnaps.Name = "GridInnerSnaps"
        Me.GridInnerSnaps.Size = New System.Drawing.Size(226, 152)
        Me.GridInnerSnaps.TabIndex = 98
        Me.GridInnerSnaps.Text = "InnerSnaps"
        Me.GridInnerSnaps.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'ButtonEditMode
        '
        Me.ButtonEditMode.Location = New System.Drawing.Point(1024, 5)
        Me.ButtonEditMode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonEditMode.Name = "ButtonEditMode"
        Me.ButtonEditMode.Size = New System.Drawing.Size(192, 37)
        Me.ButtonEditMode.TabIndex = 99
        Me.ButtonEditMode.Text = "Developer Edit mode"
        Me.ButtonEditMode.UseVisualStyleBackColor = True
        '
        'PanelEditControls
        '
        Me.PanelEditControls.Controls.Add(Me.LabelPatternPath)
        Me.PanelEditControls.Controls.Add(Me.ButtonTogglePattern)
        Me.PanelEditControls.Controls.Add(Me.LabelBackgroundPattern)
        Me.PanelEditControls.Controls.Add(Me.ButtonBrowsePattern)
        Me.PanelEditControls.Controls.Add(Me.ButtonClearPlate)
        Me.PanelEditControls.Controls.Add(Me.ButtonUpdateJunctions)
        Me.PanelEditControls.Location = New System.Drawing.Point(1024, 39)
        Me.PanelEditControls.Name = "PanelEditControls"
        Me.PanelEditControls.Size = New System.Drawing.Size(478, 125)
        Me.PanelEditControls.TabIndex = 100
        '
        'LabelPatternPath
        '
        Me.LabelPatternPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelPatternPath.Location = New System.Drawing.Point(16, 44)
        Me.LabelPatternPath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPatternPath.Name = "LabelPatternPath"
        Me.LabelPatternPath.Size = New System.Drawing.Size(450, 31)
        Me.LabelPatternPath.TabIndex = 101
        Me.LabelPatternPath.Text = "C:\"
        Me.LabelPatternPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonTogglePattern
        '
        Me.ButtonTogglePattern.Location = New System.Drawing.Point(223, 3)
        Me.ButtonTogglePattern.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonTogglePattern.Name = "ButtonTogglePattern"
        Me.ButtonTogglePattern.Size = New System.Drawing.Size(117, 37)
        Me.ButtonTogglePattern.TabIndex = 100
        Me.ButtonTogglePattern.Text = "Show/Hide"
        Me.ButtonTogglePattern.UseVisualStyleBackColor = True
        '
        'LabelBackgroundPattern
        '
        Me.LabelBackgroundPattern.Location = New System.Drawing.Point(12, 6)
        Me.LabelBackgroundPattern.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBackgroundPattern.Name = "LabelBackgroundPattern"
        Me.LabelBackgroundPattern.Size = New System.Drawing.Size(180, 31)
        Me.LabelBackgroundPattern.TabIndex = 99
        Me.LabelBackgroundPattern.Text = "Background pattern"
        Me.LabelBackgroundPattern.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonBrowsePattern
        '
        Me.ButtonBrowsePattern.Location = New System.Drawing.Point(354, 2)
        Me.ButtonBrowsePattern.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonBrowsePattern.Name = "ButtonBrowsePattern"
        Me.ButtonBrowsePattern.Size = New System.Drawing.Size(117, 37)
        Me.ButtonBrowsePattern.TabIndex = 98
        Me.ButtonBrowsePattern.Text = "Browse"
        Me.ButtonBrowsePattern.UseVisualStyleBackColor = True
        '
        'ButtonClearPlate
        '
        Me.ButtonClearPlate.Location = New System.Drawing.Point(232, 80)
        Me.ButtonClearPlate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonClearPlate.Name = "ButtonClearPlate"
        Me.ButtonClearPlate.Size = New System.Drawing.Size(234, 37)
        Me.ButtonClearPlate.TabIndex = 97
        Me.ButtonClearPlate.Text = "Clear all paths"
        Me.ButtonClearPlate.UseVisualStyleBackColor = True
        '
        'ButtonUpdateJunctions
        '
        Me.ButtonUpdateJunctions.Location = New System.Drawing.Point(16, 80)
        Me.ButtonUpdateJunctions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonUpdateJunctions.Name = "ButtonUpdateJunctions"
        Me.ButtonUpdateJunctions.Size = New System.Drawing.Size(208, 37)
        Me.ButtonUpdateJunctions.TabIndex = 96
        Me.ButtonUpdateJunctions.Text = "Calculate Junctions"
        Me.ButtonUpdateJunctions.UseVisualStyleBackColor = True
        '
        'ButtonNextModel
        '
        Me.ButtonNextModel.Location = New System.Drawing.Point(1431, 4)
        Me.ButtonNextModel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonNextModel.Name = "ButtonNextModel"
        Me.ButtonNextModel.Size = New System.Drawing.Size(36, 37)
        Me.ButtonNextModel.TabIndex = 103
        Me.ButtonNextModel.Text = ">"
        Me.ButtonNextModel.UseVisualStyleBackColor = True
        '
        'ButtonPreviousModel
        '
        Me.ButtonPreviousModel.Location = New System.Drawing.Point(1224, 4)
        Me.ButtonPreviousModel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonPreviousModel.Name = "ButtonPreviousModel"
        Me.ButtonPreviousModel.Size = New System.Drawing.Size(36, 37)
        Me.ButtonPreviousModel.TabIndex = 102
        Me.ButtonPreviousModel.Text = "<"
        Me.ButtonPreviousModel.UseVisualStyleBackColor = True
        '
        'LabelModelIndex
        '
        Me.LabelModelIndex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelModelIndex.Location = New System.Drawing.Point(1256, 6)
        Me.LabelModelIndex.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelModelIndex.Name = "LabelModelIndex"
        Me.LabelModelIndex.Size = New System.Drawing.Size(167, 35)
        Me.LabelModelIndex.TabIndex = 101
        Me.LabelModelIndex.Text = "Path 1/10"
        Me.LabelModelIndex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlUFHPlateGeometry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonNextModel)
        Me.Controls.Add(Me.ButtonPreviousModel)
        Me.Controls.Add(Me.LabelModelIndex)
        Me.Controls.Add(Me.PanelEditControls)
        Me.Controls.Add(Me.ButtonEditMode)
        Me.Controls.Add(Me.GridInnerSnaps)
        Me.Controls.Add(Me.GridJunctions)
        Me.Controls.Add(Me.GridEntryPoints)
        Me.Controls.Add(Me.ButtonNextPath)
        Me.Controls.Add(Me.ButtonPreviousPath)
        Me.Controls.Add(Me.LabelPathIndex)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GridPaths)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlUFHPlateGeometry"
        Me.Size = New System.Drawing.Size(1478, 749)
        CType(Me.GridPaths, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.GridEntryPoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridJunctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridInnerSnaps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEditControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents vd As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents GridPaths As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents vdToolstrip As System.Windows.Forms.ToolStrip
    Friend WithEvents LabelPathIndex As System.Windows.Forms.Label
    Friend WithEvents ButtonPreviousPath As System.Windows.Forms.Button
    Friend WithEvents ButtonNextPath As System.Windows.Forms.Button
    Friend WithEvents GridEntryPoints As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridJunctions As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridInnerSnaps As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ButtonEditMode As System.Windows.Forms.Button
    Friend WithEvents PanelEditControls As System.Windows.Forms.Panel
    Friend WithEvents LabelPatternPath As System.Windows.Forms.Label
    Friend WithEvents ButtonTogglePattern As System.Windows.Forms.Button
    Friend WithEvents LabelBackgroundPattern As System.Windows.Forms.Label
    Friend WithEvents ButtonBrowsePattern As System.Windows.Forms.Button
    Friend WithEvents ButtonClearPlate As System.Windows.Forms.Button
    Friend WithEvents ButtonUpdateJunctions As System.Windows.Forms.Button
    Friend WithEvents ButtonNextModel As System.Windows.Forms.Button
    Friend WithEvents ButtonPreviousModel As System.Windows.Forms.Button
    Friend WithEvents LabelModelIndex As System.Windows.Forms.Label
End Class
End Namespace
