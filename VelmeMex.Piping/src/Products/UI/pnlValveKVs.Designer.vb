Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlValveKVs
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
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.pnlPumps = New System.Windows.Forms.Panel()
        Me.GroupDeveloper = New System.Windows.Forms.GroupBox()
        Me.ComboPDUnit = New System.Windows.Forms.ComboBox()
        Me.LabelSymbolPDUnit = New System.Windows.Forms.Label()
        Me.ComboGUnit = New System.Windows.Forms.ComboBox()
        Me.LabelSymbolGUnit = New System.Windows.Forms.Label()
        Me.ButtonPaste = New System.Windows.Forms.Button()
        Me.ButtonCopy = New System.Windows.Forms.Button()
        Me.groupKVs = New System.Windows.Forms.GroupBox()
        Me.NumericKVs = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolKVs = New System.Windows.Forms.Label()
        Me.GridKV = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.groupPressureAxis = New System.Windows.Forms.GroupBox()
        Me.textDpmax_mmWS = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolDPMax = New System.Windows.Forms.Label()
        Me.textDpmin_mmWS = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolDPmin = New System.Windows.Forms.Label()
        Me.groupFlowAxis = New System.Windows.Forms.GroupBox()
        Me.textQmax_lit_per_h = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolQMax = New System.Windows.Forms.Label()
        Me.textQmin_lit_per_h = New System.Windows.Forms.NumericUpDown()
        Me.labelSymbolQMin = New System.Windows.Forms.Label()
        Me.VDGraph = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.pnlPumps.SuspendLayout()
        Me.GroupDeveloper.SuspendLayout()
        Me.groupKVs.SuspendLayout()
        CType(Me.NumericKVs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridKV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupPressureAxis.SuspendLayout()
        CType(Me.textDpmax_mmWS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textDpmin_mmWS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupFlowAxis.SuspendLayout()
        CType(Me.textQmax_lit_per_h, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textQmin_lit_per_h, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer
        '
        Me.SplitContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.pnlPumps)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.VDGraph)
        Me.SplitContainer.Size = New System.Drawing.Size(715, 566)
        Me.SplitContainer.SplitterDistance = 249
        Me.SplitContainer.TabIndex = 1
        '
        'pnlPumps
        '
        Me.pnlPumps.Controls.Add(Me.GroupDeveloper)
        Me.pnlPumps.Controls.Add(Me.groupKVs)
        Me.pnlPumps.Controls.Add(Me.GridKV)
        Me.pnlPumps.Controls.Add(Me.groupPressureAxis)
        Me.pnlPumps.Controls.Add(Me.groupFlowAxis)
        Me.pnlPumps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPumps.Location = New System.Drawing.Point(0, 0)
        Me.pnlPumps.Name = "pnlPumps"
        Me.pnlPumps.Size = New System.Drawing.Size(713, 247)
        Me.pnlPumps.TabIndex = 68
        '
        'GroupDeveloper
        '
        Me.GroupDeveloper.Controls.Add(Me.ComboPDUnit)
        Me.GroupDeveloper.Controls.Add(Me.LabelSymbolPDUnit)
        Me.GroupDeveloper.Controls.Add(Me.ComboGUnit)
        Me.GroupDeveloper.Controls.Add(Me.LabelSymbolGUnit)
        Me.GroupDeveloper.Controls.Add(Me.ButtonPaste)
        Me.GroupDeveloper.Controls.Add(Me.ButtonCopy)
        Me.GroupDeveloper.Location = New System.Drawing.Point(502, 3)
        Me.GroupDeveloper.Name = "GroupDeveloper"
        Me.GroupDeveloper.Size = New System.Drawing.Size(212, 100)
        Me.GroupDeveloper.TabIndex = 69
        Me.GroupDeveloper.TabStop = False
        Me.GroupDeveloper.Text = "Developer"
        '
        'ComboPDUnit
        '
        Me.ComboPDUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPDUnit.FormattingEnabled = True
        Me.ComboPDUnit.Location = New System.Drawing.Point(62, 69)
        Me.ComboPDUnit.Name = "ComboPDUnit"
        Me.ComboPDUnit.Size = New System.Drawing.Size(146, 21)
        Me.ComboPDUnit.TabIndex = 55
        '
        'LabelSymbolPDUnit
        '
        Me.LabelSymbolPDUnit.Location = New System.Drawing.Point(6, 68)
        Me.LabelSymbolPDUnit.Name = "LabelSymbolPDUnit"
        Me.LabelSymbolPDUnit.Size = New System.Drawing.Size(50, 20)
        Me.LabelSymbolPDUnit.TabIndex = 54
        Me.LabelSymbolPDUnit.Tag = ""
        Me.LabelSymbolPDUnit.Text = "PD Unit"
        Me.LabelSymbolPDUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboGUnit
        '
        Me.ComboGUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGUnit.FormattingEnabled = True
        Me.ComboGUnit.Location = New System.Drawing.Point(62, 42)
        Me.ComboGUnit.Name = "ComboGUnit"
        Me.ComboGUnit.Size = New System.Drawing.Size(146, 21)
        Me.ComboGUnit.TabIndex = 53
        '
        'LabelSymbolGUnit
        '
        Me.LabelSymbolGUnit.Location = New System.Drawing.Point(6, 41)
        Me.LabelSymbolGUnit.Name = "LabelSymbolGUnit"
        Me.LabelSymbolGUnit.Size = New System.Drawing.Size(50, 20)
        Me.LabelSymbolGUnit.TabIndex = 51
        Me.LabelSymbolGUnit.Tag = ""
        Me.LabelSymbolGUnit.Text = "G Unit"
        Me.LabelSymbolGUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonPaste
        '
        Me.ButtonPaste.Location = New System.Drawing.Point(110, 13)
        Me.ButtonPaste.Name = "ButtonPaste"
        Me.ButtonPaste.Size = New System.Drawing.Size(98, 23)
        Me.ButtonPaste.TabIndex = 1
        Me.ButtonPaste.Text = "Paste"
        Me.ButtonPaste.UseVisualStyleBackColor = True
        '
        'ButtonCopy
        '
        Me.ButtonCopy.Location = New System.Drawing.Point(6, 13)
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.Size = New System.Drawing.Size(98, 23)
        Me.ButtonCopy.TabIndex = 0
        Me.ButtonCopy.Text = "Copy"
        Me.ButtonCopy.UseVisualStyleBackColor = True
        '
        'groupKVs
        '
        Me.groupKVs.Controls.Add(Me.NumericKVs)
        Me.groupKVs.Controls.Add(Me.LabelSymbolKVs)
        Me.groupKVs.Location = New System.Drawing.Point(3, 109)
        Me.groupKVs.Name = "groupKVs"
        Me.groupKVs.Size = New System.Drawing.Size(259, 46)
        Me.groupKVs.TabIndex = 70
        Me.groupKVs.TabStop = False
        Me.groupKVs.Text = "groupKVs"
        '
        'NumericKVs
        '
        Me.NumericKVs.Location = New System.Drawing.Point(66, 16)
        Me.NumericKVs.Name = "NumericKVs"
        Me.NumericKVs.Size = New System.Drawing.Size(57, 20)
        Me.NumericKVs.TabIndex = 49
        Me.NumericKVs.Tag = "object=ValveKVs property=KVs"
        '
        'LabelSymbolKVs
        '
        Me.LabelSymbolKVs.Location = New System.Drawing.Point(8, 16)
        Me.LabelSymbolKVs.Name = "LabelSymbolKVs"
        Me.LabelSymbolKVs.Size = New System.Drawing.Size(50, 20)
        Me.LabelSymbolKVs.TabIndex = 50
        Me.LabelSymbolKVs.Tag = ""
        Me.LabelSymbolKVs.Text = "KVs:"
        Me.LabelSymbolKVs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GridKV
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridKV.DisplayLayout.Appearance = Appearance1
        Me.GridKV.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridKV.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridKV.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridKV.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridKV.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridKV.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridKV.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridKV.DisplayLayout.MaxColScrollRegions = 1
        Me.GridKV.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridKV.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridKV.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridKV.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridKV.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridKV.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridKV.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridKV.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridKV.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridKV.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridKV.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridKV.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridKV.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridKV.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridKV.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridKV.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridKV.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridKV.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridKV.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridKV.Location = New System.Drawing.Point(268, 3)
        Me.GridKV.Name = "GridKV"
        Me.GridKV.Size = New System.Drawing.Size(228, 227)
        Me.GridKV.TabIndex = 70
        Me.GridKV.Text = "GridKV"
        Me.GridKV.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'groupPressureAxis
        '
        Me.groupPressureAxis.Controls.Add(Me.textDpmax_mmWS)
        Me.groupPressureAxis.Controls.Add(Me.labelSymbolDPMax)
        Me.groupPressureAxis.Controls.Add(Me.textDpmin_mmWS)
        Me.groupPressureAxis.Controls.Add(Me.labelSymbolDPmin)
        Me.groupPressureAxis.Location = New System.Drawing.Point(3, 57)
        Me.groupPressureAxis.Name = "groupPressureAxis"
        Me.groupPressureAxis.Size = New System.Drawing.Size(259, 46)
        Me.groupPressureAxis.TabIndex = 69
        Me.groupPressureAxis.TabStop = False
        Me.groupPressureAxis.Text = "groupPressureAxis"
        '
        'textDpmax_mmWS
        '
        Me.textDpmax_mmWS.Location = New System.Drawing.Point(189, 16)
        Me.textDpmax_mmWS.Maximum = New Decimal(New Integer() {1569325055, 23283064, 0, 0})
        Me.textDpmax_mmWS.Name = "textDpmax_mmWS"
        Me.textDpmax_mmWS.Size = New System.Drawing.Size(57, 20)
        Me.textDpmax_mmWS.TabIndex = 51
        Me.textDpmax_mmWS.Tag = "obj_ect=ValveKVs property=PDmax"
        '
        'labelSymbolDPMax
        '
        Me.labelSymbolDPMax.Location = New System.Drawing.Point(131, 16)
        Me.labelSymbolDPMax.Name = "labelSymbolDPMax"
        Me.labelSymbolDPMax.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolDPMax.TabIndex = 52
        Me.labelSymbolDPMax.Tag = ""
        Me.labelSymbolDPMax.Text = "Δpmax"
        Me.labelSymbolDPMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textDpmin_mmWS
        '
        Me.textDpmin_mmWS.Location = New System.Drawing.Point(66, 16)
        Me.textDpmin_mmWS.Maximum = New Decimal(New Integer() {1569325055, 23283064, 0, 0})
        Me.textDpmin_mmWS.Name = "textDpmin_mmWS"
        Me.textDpmin_mmWS.Size = New System.Drawing.Size(57, 20)
        Me.textDpmin_mmWS.TabIndex = 49
        Me.textDpmin_mmWS.Tag = "obj_ect=ValveKVs property=PDmin"
        '
        'labelSymbolDPmin
        '
        Me.labelSymbolDPmin.Location = New System.Drawing.Point(8, 16)
        Me.labelSymbolDPmin.Name = "labelSymbolDPmin"
        Me.labelSymbolDPmin.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolDPmin.TabIndex = 50
        Me.labelSymbolDPmin.Tag = ""
        Me.labelSymbolDPmin.Text = "Δpmin"
        Me.labelSymbolDPmin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupFlowAxis
        '
        Me.groupFlowAxis.Controls.Add(Me.textQmax_lit_per_h)
        Me.groupFlowAxis.Controls.Add(Me.labelSymbolQMax)
        Me.groupFlowAxis.Controls.Add(Me.textQmin_lit_per_h)
        Me.groupFlowAxis.Controls.Add(Me.labelSymbolQMin)
        Me.groupFlowAxis.Location = New System.Drawing.Point(3, 3)
        Me.groupFlowAxis.Name = "groupFlowAxis"
        Me.groupFlowAxis.Size = New System.Drawing.Size(259, 46)
        Me.groupFlowAxis.TabIndex = 68
        Me.groupFlowAxis.TabStop = False
        Me.groupFlowAxis.Text = "groupFlowAxis"
        '
        'textQmax_lit_per_h
        '
        Me.textQmax_lit_per_h.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.textQmax_lit_per_h.Location = New System.Drawing.Point(189, 16)
        Me.textQmax_lit_per_h.Maximum = New Decimal(New Integer() {1569325055, 23283064, 0, 0})
        Me.textQmax_lit_per_h.Name = "textQmax_lit_per_h"
        Me.textQmax_lit_per_h.Size = New System.Drawing.Size(57, 20)
        Me.textQmax_lit_per_h.TabIndex = 51
        Me.textQmax_lit_per_h.Tag = "obj_ect=ValveKVs property=Gmax"
        '
        'labelSymbolQMax
        '
        Me.labelSymbolQMax.Location = New System.Drawing.Point(131, 16)
        Me.labelSymbolQMax.Name = "labelSymbolQMax"
        Me.labelSymbolQMax.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolQMax.TabIndex = 52
        Me.labelSymbolQMax.Tag = ""
        Me.labelSymbolQMax.Text = "Gmax"
        Me.labelSymbolQMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textQmin_lit_per_h
        '
        Me.textQmin_lit_per_h.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.textQmin_lit_per_h.Location = New System.Drawing.Point(66, 16)
        Me.textQmin_lit_per_h.Maximum = New Decimal(New Integer() {1569325055, 23283064, 0, 0})
        Me.textQmin_lit_per_h.Name = "textQmin_lit_per_h"
        Me.textQmin_lit_per_h.Size = New System.Drawing.Size(57, 20)
        Me.textQmin_lit_per_h.TabIndex = 49
        Me.textQmin_lit_per_h.Tag = "obj_ect=ValveKVs property=Gmin"
        '
        'labelSymbolQMin
        '
        Me.labelSymbolQMin.Location = New System.Drawing.Point(8, 16)
        Me.labelSymbolQMin.Name = "labelSymbolQMin"
        Me.labelSymbolQMin.Size = New System.Drawing.Size(50, 20)
        Me.labelSymbolQMin.TabIndex = 50
        Me.labelSymbolQMin.Tag = ""
        Me.labelSymbolQMin.Text = "Gmin"
        Me.labelSymbolQMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VDGraph
        '
        Me.VDGraph.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.VDGraph.AllowDrop = True
        Me.VDGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.VDGraph.DisableVdrawDxf = False
        Me.VDGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VDGraph.EnableAutoGripOn = True
        Me.VDGraph.Location = New System.Drawing.Point(0, 0)
        Me.VDGraph.Name = "VDGraph"
        Me.VDGraph.Size = New System.Drawing.Size(713, 311)
        Me.VDGraph.TabIndex = 79
        '
        'pnlValveKVs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer)
        Me.Name = "pnlValveKVs"
        Me.Size = New System.Drawing.Size(715, 566)
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.pnlPumps.ResumeLayout(False)
        Me.GroupDeveloper.ResumeLayout(False)
        Me.groupKVs.ResumeLayout(False)
        CType(Me.NumericKVs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridKV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupPressureAxis.ResumeLayout(False)
        CType(Me.textDpmax_mmWS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textDpmin_mmWS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupFlowAxis.ResumeLayout(False)
        CType(Me.textQmax_lit_per_h, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textQmin_lit_per_h, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer As SplitContainer
    Friend WithEvents pnlPumps As Panel
    Friend WithEvents groupPressureAxis As GroupBox
    Friend WithEvents textDpmax_mmWS As NumericUpDown
    Friend WithEvents labelSymbolDPMax As Label
    Friend WithEvents textDpmin_mmWS As NumericUpDown
    Friend WithEvents labelSymbolDPmin As Label
    Friend WithEvents groupFlowAxis As GroupBox
    Friend WithEvents textQmax_lit_per_h As NumericUpDown
    Friend WithEvents labelSymbolQMax As Label
    Friend WithEvents textQmin_lit_per_h As NumericUpDown
    Friend WithEvents labelSymbolQMin As Label
    Friend WithEvents VDGraph As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents GridKV As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents groupKVs As GroupBox
    Friend WithEvents NumericKVs As NumericUpDown
    Friend WithEvents LabelSymbolKVs As Label
    Friend WithEvents GroupDeveloper As GroupBox
    Friend WithEvents ButtonPaste As Button
    Friend WithEvents ButtonCopy As Button
    Friend WithEvents ComboGUnit As ComboBox
    Friend WithEvents LabelSymbolGUnit As Label
    Friend WithEvents ComboPDUnit As ComboBox
    Friend WithEvents LabelSymbolPDUnit As Label
End Class
End Namespace
