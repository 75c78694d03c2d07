Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlAirDiffuserModelSpecific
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlHeatPumps = New System.Windows.Forms.Panel()
        Me.GridConnections = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.LabelSource = New System.Windows.Forms.LinkLabel()
        Me.GridTechnicalData = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.pnlVD3DModel = New System.Windows.Forms.Panel()
        Me.VD3DToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.VD3DModel = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.pnlVDGraph = New System.Windows.Forms.Panel()
        Me.vdToolstrip1 = New System.Windows.Forms.ToolStrip()
        Me.VDGraph = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlHeatPumps.SuspendLayout()
        CType(Me.GridConnections, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridTechnicalData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlVD3DModel.SuspendLayout()
        Me.pnlVDGraph.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlHeatPumps)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlVD3DModel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlVDGraph)
        Me.SplitContainer1.Size = New System.Drawing.Size(1119, 777)
        Me.SplitContainer1.SplitterDistance = 358
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 1
        '
        'pnlHeatPumps
        '
        Me.pnlHeatPumps.Controls.Add(Me.GridConnections)
        Me.pnlHeatPumps.Controls.Add(Me.LabelSource)
        Me.pnlHeatPumps.Controls.Add(Me.GridTechnicalData)
        Me.pnlHeatPumps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeatPumps.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeatPumps.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlHeatPumps.Name = "pnlHeatPumps"
        Me.pnlHeatPumps.Size = New System.Drawing.Size(1117, 356)
        Me.pnlHeatPumps.TabIndex = 74
        '
        'GridConnections
        '
        Me.GridConnections.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridConnections.DisplayLayout.Appearance = Appearance1
        Me.GridConnections.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridConnections.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridConnections.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridConnections.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridConnections.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridConnections.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridConnections.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridConnections.DisplayLayout.MaxColScrollRegions = 1
        Me.GridConnections.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridConnections.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridConnections.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridConnections.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridConnections.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridConnections.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridConnections.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridConnections.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridConnections.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridConnections.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridConnections.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridConnections.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridConnections.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridConnections.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridConnections.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridConnections.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridConnections.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridConnections.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridConnections.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridConnections.Location = New System.Drawing.Point(0, -1)
        Me.GridConnections.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridConnections.Name = "GridConnections"
        Me.GridConnections.Size = New System.Drawing.Size(1117, 312)
        Me.GridConnections.TabIndex = 46
        Me.GridConnections.Text = "Πινακας με μέγιστες θερμικές ισχείς"
        Me.GridConnections.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'LabelSource
        '
        Me.LabelSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSource.Location = New System.Drawing.Point(6, 320)
        Me.LabelSource.Name = "LabelSource"
        Me.LabelSource.Size = New System.Drawing.Size(1102, 25)
        Me.LabelSource.TabIndex = 45
        Me.LabelSource.TabStop = True
        Me.LabelSource.Text = "LinkLabel1"
        '
        'GridTechnicalData
        '
        Me.GridTechnicalData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridTechnicalData.DisplayLayout.Appearance = Appearance13
        Me.GridTechnicalData.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridTechnicalData.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.GridTechnicalData.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridTechnicalData.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.GridTechnicalData.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridTechnicalData.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridTechnicalData.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.GridTechnicalData.DisplayLayout.MaxColScrollRegions = 1
        Me.GridTechnicalData.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridTechnicalData.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridTechnicalData.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.GridTechnicalData.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridTechnicalData.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.GridTechnicalData.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridTechnicalData.DisplayLayout.Override.CellAppearance = Appearance20
        Me.GridTechnicalData.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridTechnicalData.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.GridTechnicalData.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.GridTechnicalData.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.GridTechnicalData.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridTechnicalData.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.GridTechnicalData.DisplayLayout.Override.RowAppearance = Appearance23
        Me.GridTechnicalData.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridTechnicalData.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.GridTechnicalData.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridTechnicalData.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridTechnicalData.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridTechnicalData.Location = New System.Drawing.Point(0, 0)
        Me.GridTechnicalData.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridTechnicalData.Name = "GridTechnicalData"
        Me.GridTechnicalData.Size = New System.Drawing.Size(1117, 311)
        Me.GridTechnicalData.TabIndex = 44
        Me.GridTechnicalData.Text = "Πινακας με μέγιστες θερμικές ισχείς"
        Me.GridTechnicalData.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'pnlVD3DModel
        '
        Me.pnlVD3DModel.Controls.Add(Me.VD3DToolStrip2)
        Me.pnlVD3DModel.Controls.Add(Me.VD3DModel)
        Me.pnlVD3DModel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVD3DModel.Location = New System.Drawing.Point(0, 0)
        Me.pnlVD3DModel.Name = "pnlVD3DModel"
        Me.pnlVD3DModel.Size = New System.Drawing.Size(1117, 411)
        Me.pnlVD3DModel.TabIndex = 84
        '
        'VD3DToolStrip2
        '
        Me.VD3DToolStrip2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.VD3DToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.VD3DToolStrip2.Name = "VD3DToolStrip2"
        Me.VD3DToolStrip2.Size = New System.Drawing.Size(1117, 28)
        Me.VD3DToolStrip2.TabIndex = 84
        Me.VD3DToolStrip2.Text = "ToolStrip1"
        '
        'VD3DModel
        '
        Me.VD3DModel.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.VD3DModel.AllowDrop = True
        Me.VD3DModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.VD3DModel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VD3DModel.Location = New System.Drawing.Point(0, 0)
        Me.VD3DModel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VD3DModel.Name = "VD3DModel"
        Me.VD3DModel.Size = New System.Drawing.Size(1117, 411)
        Me.VD3DModel.TabIndex = 82
        '
        'pnlVDGraph
        '
        Me.pnlVDGraph.Controls.Add(Me.vdToolstrip1)
        Me.pnlVDGraph.Controls.Add(Me.VDGraph)
        Me.pnlVDGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVDGraph.Location = New System.Drawing.Point(0, 0)
        Me.pnlVDGraph.Name = "pnlVDGraph"
        Me.pnlVDGraph.Size = New System.Drawing.Size(1117, 411)
        Me.pnlVDGraph.TabIndex = 83
        '
        'vdToolstrip1
        '
        Me.vdToolstrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.vdToolstrip1.Location = New System.Drawing.Point(0, 0)
        Me.vdToolstrip1.Name = "vdToolstrip1"
        Me.vdToolstrip1.Size = New System.Drawing.Size(1117, 25)
        Me.vdToolstrip1.TabIndex = 83
        Me.vdToolstrip1.Text = "ToolStrip1"
        '
        'VDGraph
        '
        Me.VDGraph.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.VDGraph.AllowDrop = True
        Me.VDGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.VDGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VDGraph.Location = New System.Drawing.Point(0, 0)
        Me.VDGraph.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VDGraph.Name = "VDGraph"
        Me.VDGraph.Size = New System.Drawing.Size(1117, 411)
        Me.VDGraph.TabIndex = 81
        '
        'pnlAirDiffuserModelSpecific
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlAirDiffuserModelSpecific"
        Me.Size = New System.Drawing.Size(1119, 777)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlHeatPumps.ResumeLayout(False)
        CType(Me.GridConnections, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridTechnicalData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlVD3DModel.ResumeLayout(False)
        Me.pnlVD3DModel.PerformLayout()
        Me.pnlVDGraph.ResumeLayout(False)
        Me.pnlVDGraph.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents pnlHeatPumps As Panel
    Friend WithEvents GridTechnicalData As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents LabelSource As LinkLabel
    Friend WithEvents GridConnections As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlVD3DModel As Panel
    Friend WithEvents VD3DModel As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents pnlVDGraph As Panel
    Friend WithEvents VDGraph As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents vdToolstrip1 As ToolStrip
    Friend WithEvents VD3DToolStrip2 As ToolStrip
End Class
End Namespace
