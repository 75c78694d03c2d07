Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculateAndCheckProject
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
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.tabCalculations = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.LabelCurvesInfo = New System.Windows.Forms.Label()
        Me.picCurvesInfo = New System.Windows.Forms.PictureBox()
        Me.GridCalculations = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabErrors = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridErrors = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabWarnings = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GridWarnings = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Start_Button = New System.Windows.Forms.Button()
        Me.Close_Button = New System.Windows.Forms.Button()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.LabelInfo = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LabelPinakas = New System.Windows.Forms.Label()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.LabelUnitPanelName = New System.Windows.Forms.Label()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabCalculations.SuspendLayout()
        CType(Me.picCurvesInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridCalculations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabErrors.SuspendLayout()
        CType(Me.GridErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWarnings.SuspendLayout()
        CType(Me.GridWarnings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabCalculations
        '
        Me.tabCalculations.Controls.Add(Me.LabelCurvesInfo)
        Me.tabCalculations.Controls.Add(Me.picCurvesInfo)
        Me.tabCalculations.Controls.Add(Me.GridCalculations)
        Me.tabCalculations.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabCalculations.Name = "tabCalculations"
        Me.tabCalculations.Size = New System.Drawing.Size(771, 320)
        '
        'LabelCurvesInfo
        '
        Me.LabelCurvesInfo.AllowDrop = True
        Me.LabelCurvesInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCurvesInfo.BackColor = System.Drawing.Color.White
        Me.LabelCurvesInfo.Location = New System.Drawing.Point(-98, 48)
        Me.LabelCurvesInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCurvesInfo.Name = "LabelCurvesInfo"
        Me.LabelCurvesInfo.Padding = New System.Windows.Forms.Padding(8)
        Me.LabelCurvesInfo.Size = New System.Drawing.Size(967, 83)
        Me.LabelCurvesInfo.TabIndex = 68
        Me.LabelCurvesInfo.Text = "Label1"
        Me.LabelCurvesInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'picCurvesInfo
        '
        Me.picCurvesInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picCurvesInfo.BackColor = System.Drawing.Color.White
        Me.picCurvesInfo.Location = New System.Drawing.Point(-101, 62)
        Me.picCurvesInfo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picCurvesInfo.Name = "picCurvesInfo"
        Me.picCurvesInfo.Size = New System.Drawing.Size(972, 54)
        Me.picCurvesInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picCurvesInfo.TabIndex = 67
        Me.picCurvesInfo.TabStop = False
        '
        'GridCalculations
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCalculations.DisplayLayout.Appearance = Appearance1
        Me.GridCalculations.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCalculations.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCalculations.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridCalculations.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCalculations.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCalculations.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridCalculations.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCalculations.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCalculations.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCalculations.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridCalculations.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCalculations.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridCalculations.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCalculations.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridCalculations.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.GridCalculations.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCalculations.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridCalculations.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridCalculations.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCalculations.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridCalculations.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridCalculations.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCalculations.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridCalculations.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCalculations.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCalculations.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCalculations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridCalculations.Location = New System.Drawing.Point(0, 0)
        Me.GridCalculations.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.GridCalculations.Name = "GridCalculations"
        Me.GridCalculations.Size = New System.Drawing.Size(771, 320)
        Me.GridCalculations.TabIndex = 66
        Me.GridCalculations.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'tabErrors
        '
        Me.tabErrors.Controls.Add(Me.GridErrors)
        Me.tabErrors.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabErrors.Name = "tabErrors"
        Me.tabErrors.Size = New System.Drawing.Size(771, 320)
        '
        'GridErrors
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridErrors.DisplayLayout.Appearance = Appearance13
        Me.GridErrors.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.GridErrors.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridErrors.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.GridErrors.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridErrors.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridErrors.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.GridErrors.DisplayLayout.MaxColScrollRegions = 1
        Me.GridErrors.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridErrors.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridErrors.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.GridErrors.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridErrors.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.GridErrors.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridErrors.DisplayLayout.Override.CellAppearance = Appearance20
        Me.GridErrors.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.GridErrors.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.GridErrors.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.GridErrors.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.GridErrors.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridErrors.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.GridErrors.DisplayLayout.Override.RowAppearance = Appearance23
        Me.GridErrors.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridErrors.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.GridErrors.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridErrors.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridErrors.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridErrors.Location = New System.Drawing.Point(0, 0)
        Me.GridErrors.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.GridErrors.Name = "GridErrors"
        Me.GridErrors.Size = New System.Drawing.Size(771, 320)
        Me.GridErrors.TabIndex = 66
        Me.GridErrors.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'tabWarnings
        '
        Me.tabWarnings.Controls.Add(Me.GridWarnings)
        Me.tabWarnings.Location = New System.Drawing.Point(1, 28)
        Me.tabWarnings.Name = "tabWarnings"
        Me.tabWarnings.Size = New System.Drawing.Size(771, 320)
        '
        'GridWarnings
        '
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridWarnings.DisplayLayout.Appearance = Appearance25
        Me.GridWarnings.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.GridWarnings.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridWarnings.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.GridWarnings.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridWarnings.DisplayLayout.GroupByBox.Hidden = True
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridWarnings.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.GridWarnings.DisplayLayout.MaxColScrollRegions = 1
        Me.GridWarnings.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridWarnings.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridWarnings.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.GridWarnings.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridWarnings.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.GridWarnings.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridWarnings.DisplayLayout.Override.CellAppearance = Appearance32
        Me.GridWarnings.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.GridWarnings.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.GridWarnings.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance34.TextHAlignAsString = "Left"
        Me.GridWarnings.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.GridWarnings.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridWarnings.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.GridWarnings.DisplayLayout.Override.RowAppearance = Appearance35
        Me.GridWarnings.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridWarnings.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.GridWarnings.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridWarnings.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridWarnings.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridWarnings.Location = New System.Drawing.Point(0, 0)
        Me.GridWarnings.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.GridWarnings.Name = "GridWarnings"
        Me.GridWarnings.Size = New System.Drawing.Size(771, 320)
        Me.GridWarnings.TabIndex = 65
        Me.GridWarnings.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Start_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Close_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(570, 528)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(219, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Start_Button
        '
        Me.Start_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Start_Button.Location = New System.Drawing.Point(4, 5)
        Me.Start_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Start_Button.Name = "Start_Button"
        Me.Start_Button.Size = New System.Drawing.Size(100, 35)
        Me.Start_Button.TabIndex = 0
        Me.Start_Button.Text = "Έναρξη"
        '
        'Close_Button
        '
        Me.Close_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Close_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Button.Location = New System.Drawing.Point(114, 5)
        Me.Close_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Close_Button.Name = "Close_Button"
        Me.Close_Button.Size = New System.Drawing.Size(100, 35)
        Me.Close_Button.TabIndex = 1
        Me.Close_Button.Text = "Κλείσιμο"
        '
        'LabelMessage
        '
        Me.LabelMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMessage.Location = New System.Drawing.Point(162, 92)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(628, 29)
        Me.LabelMessage.TabIndex = 5
        '
        'LabelInfo
        '
        Me.LabelInfo.Location = New System.Drawing.Point(16, 14)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(174, 29)
        Me.LabelInfo.TabIndex = 4
        Me.LabelInfo.Text = "Υπολογισμός έργου"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 46)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(774, 29)
        Me.ProgressBar1.TabIndex = 3
        '
        'LabelPinakas
        '
        Me.LabelPinakas.Location = New System.Drawing.Point(16, 137)
        Me.LabelPinakas.Name = "LabelPinakas"
        Me.LabelPinakas.Size = New System.Drawing.Size(140, 29)
        Me.LabelPinakas.TabIndex = 67
        Me.LabelPinakas.Text = "Πίνακας: "
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar2.Location = New System.Drawing.Point(16, 92)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(774, 29)
        Me.ProgressBar2.TabIndex = 69
        '
        'LabelUnitPanelName
        '
        Me.LabelUnitPanelName.Location = New System.Drawing.Point(164, 137)
        Me.LabelUnitPanelName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUnitPanelName.Name = "LabelUnitPanelName"
        Me.LabelUnitPanelName.Size = New System.Drawing.Size(626, 29)
        Me.LabelUnitPanelName.TabIndex = 70
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.tabCalculations)
        Me.UltraTabControl1.Controls.Add(Me.tabErrors)
        Me.UltraTabControl1.Controls.Add(Me.tabWarnings)
        Me.UltraTabControl1.Location = New System.Drawing.Point(20, 169)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(775, 351)
        Me.UltraTabControl1.TabIndex = 71
        UltraTab1.TabPage = Me.tabCalculations
        UltraTab1.Text = "tabCalculations"
        UltraTab2.TabPage = Me.tabErrors
        UltraTab2.Text = "tabErrors"
        UltraTab3.TabPage = Me.tabWarnings
        UltraTab3.Text = "tabWarnings"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(771, 320)
        '
        'frmCalculateAndCheckProject
        '
        Me.AcceptButton = Me.Start_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Button
        Me.ClientSize = New System.Drawing.Size(807, 591)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me.LabelUnitPanelName)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.LabelPinakas)
        Me.Controls.Add(Me.LabelMessage)
        Me.Controls.Add(Me.LabelInfo)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCalculateAndCheckProject"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Υπολογισμός και έλεγχος έργου"
        Me.tabCalculations.ResumeLayout(False)
        CType(Me.picCurvesInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridCalculations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabErrors.ResumeLayout(False)
        CType(Me.GridErrors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWarnings.ResumeLayout(False)
        CType(Me.GridWarnings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Start_Button As System.Windows.Forms.Button
    Friend WithEvents Close_Button As System.Windows.Forms.Button
    Friend WithEvents LabelMessage As System.Windows.Forms.Label
    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelPinakas As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelUnitPanelName As System.Windows.Forms.Label
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabCalculations As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabErrors As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabWarnings As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents LabelCurvesInfo As System.Windows.Forms.Label
    Friend WithEvents picCurvesInfo As System.Windows.Forms.PictureBox
    Protected WithEvents GridCalculations As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridErrors As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridWarnings As Infragistics.Win.UltraWinGrid.UltraGrid
End Class
End Namespace
