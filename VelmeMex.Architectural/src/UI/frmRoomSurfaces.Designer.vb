Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRoomSurfaces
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
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRoomSurfaces))
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.vd = New vdControls.vdFramedControl()
        Me.GridSurfaces = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ButtonRotate3D = New System.Windows.Forms.ToolStripButton()
        Me.ButtonRecalc = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tbExterior = New System.Windows.Forms.ToolStripButton()
        Me.tbUnheated = New System.Windows.Forms.ToolStripButton()
        Me.tbHeated = New System.Windows.Forms.ToolStripButton()
        Me.tbHeatedDiff = New System.Windows.Forms.ToolStripButton()
        Me.tbGround = New System.Windows.Forms.ToolStripButton()
        Me.tbOther = New System.Windows.Forms.ToolStripButton()
        Me.GridBridges = New Infragistics.Win.UltraWinGrid.UltraGrid()
        CType(Me.GridSurfaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.GridBridges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.vd.DisplayPolarCoord = False
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.HistoryLines = CType(1, UInteger)
        Me.vd.Location = New System.Drawing.Point(0, 0)
        Me.vd.Name = "vd"
        Me.vd.PropertyGridWidth = CType(300, UInteger)
        Me.vd.Size = New System.Drawing.Size(398, 642)
        Me.vd.TabIndex = 4
        '
        'GridSurfaces
        '
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridSurfaces.DisplayLayout.Appearance = Appearance15
        Me.GridSurfaces.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridSurfaces.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance8.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSurfaces.DisplayLayout.GroupByBox.Appearance = Appearance8
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSurfaces.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance16
        Me.GridSurfaces.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridSurfaces.DisplayLayout.GroupByBox.Hidden = True
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance10.BackColor2 = System.Drawing.SystemColors.Control
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSurfaces.DisplayLayout.GroupByBox.PromptAppearance = Appearance10
        Me.GridSurfaces.DisplayLayout.MaxColScrollRegions = 1
        Me.GridSurfaces.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridSurfaces.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridSurfaces.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.GridSurfaces.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridSurfaces.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Me.GridSurfaces.DisplayLayout.Override.CardAreaAppearance = Appearance11
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Appearance12.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridSurfaces.DisplayLayout.Override.CellAppearance = Appearance12
        Me.GridSurfaces.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridSurfaces.DisplayLayout.Override.CellPadding = 0
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSurfaces.DisplayLayout.Override.GroupByRowAppearance = Appearance13
        Appearance6.TextHAlignAsString = "Left"
        Me.GridSurfaces.DisplayLayout.Override.HeaderAppearance = Appearance6
        Me.GridSurfaces.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridSurfaces.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Me.GridSurfaces.DisplayLayout.Override.RowAppearance = Appearance20
        Me.GridSurfaces.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance19.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridSurfaces.DisplayLayout.Override.TemplateAddRowAppearance = Appearance19
        Me.GridSurfaces.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridSurfaces.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridSurfaces.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridSurfaces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSurfaces.Location = New System.Drawing.Point(0, 0)
        Me.GridSurfaces.Name = "GridSurfaces"
        Me.GridSurfaces.Size = New System.Drawing.Size(782, 326)
        Me.GridSurfaces.TabIndex = 9
        Me.GridSurfaces.Text = "GridSurfaces"
        Me.GridSurfaces.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.vd)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1184, 642)
        Me.SplitContainer1.SplitterDistance = 398
        Me.SplitContainer1.TabIndex = 10
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowItemReorder = True
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonRotate3D, Me.ButtonRecalc})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(398, 25)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ButtonRotate3D
        '
        Me.ButtonRotate3D.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonRotate3D.Name = "ButtonRotate3D"
        Me.ButtonRotate3D.Size = New System.Drawing.Size(59, 22)
        Me.ButtonRotate3D.Text = "3D rotate"
        '
        'ButtonRecalc
        '
        Me.ButtonRecalc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonRecalc.Name = "ButtonRecalc"
        Me.ButtonRecalc.Size = New System.Drawing.Size(117, 22)
        Me.ButtonRecalc.Text = "Recalculate surfaces"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.GridSurfaces)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GridBridges)
        Me.SplitContainer2.Size = New System.Drawing.Size(782, 642)
        Me.SplitContainer2.SplitterDistance = 326
        Me.SplitContainer2.TabIndex = 10
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tbExterior, Me.tbUnheated, Me.tbHeated, Me.tbHeatedDiff, Me.tbGround, Me.tbOther})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(782, 25)
        Me.ToolStrip2.TabIndex = 10
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripLabel1.Text = "Surfaces in contact with: "
        '
        'tbExterior
        '
        Me.tbExterior.Checked = True
        Me.tbExterior.CheckOnClick = True
        Me.tbExterior.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbExterior.Image = CType(resources.GetObject("tbExterior.Image"), System.Drawing.Image)
        Me.tbExterior.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbExterior.Name = "tbExterior"
        Me.tbExterior.Size = New System.Drawing.Size(66, 22)
        Me.tbExterior.Text = "Exterior"
        '
        'tbUnheated
        '
        Me.tbUnheated.Checked = True
        Me.tbUnheated.CheckOnClick = True
        Me.tbUnheated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbUnheated.Image = CType(resources.GetObject("tbUnheated.Image"), System.Drawing.Image)
        Me.tbUnheated.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbUnheated.Name = "tbUnheated"
        Me.tbUnheated.RightToLeftAutoMirrorImage = True
        Me.tbUnheated.Size = New System.Drawing.Size(78, 22)
        Me.tbUnheated.Text = "Unheated"
        '
        'tbHeated
        '
        Me.tbHeated.Checked = True
        Me.tbHeated.CheckOnClick = True
        Me.tbHeated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbHeated.Image = CType(resources.GetObject("tbHeated.Image"), System.Drawing.Image)
        Me.tbHeated.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbHeated.Name = "tbHeated"
        Me.tbHeated.Size = New System.Drawing.Size(65, 22)
        Me.tbHeated.Text = "Heated"
        '
        'tbHeatedDiff
        '
        Me.tbHeatedDiff.Checked = True
        Me.tbHeatedDiff.CheckOnClick = True
        Me.tbHeatedDiff.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbHeatedDiff.Image = CType(resources.GetObject("tbHeatedDiff.Image"), System.Drawing.Image)
        Me.tbHeatedDiff.ImageTransparentColor = System.Drawing.Color.White
        Me.tbHeatedDiff.Name = "tbHeatedDiff"
        Me.tbHeatedDiff.Size = New System.Drawing.Size(195, 22)
        Me.tbHeatedDiff.Text = "Heated to different temperature"
        '
        'tbGround
        '
        Me.tbGround.Checked = True
        Me.tbGround.CheckOnClick = True
        Me.tbGround.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbGround.Image = CType(resources.GetObject("tbGround.Image"), System.Drawing.Image)
        Me.tbGround.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbGround.Name = "tbGround"
        Me.tbGround.Size = New System.Drawing.Size(67, 22)
        Me.tbGround.Text = "Ground"
        '
        'tbOther
        '
        Me.tbOther.Checked = True
        Me.tbOther.CheckOnClick = True
        Me.tbOther.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbOther.Image = CType(resources.GetObject("tbOther.Image"), System.Drawing.Image)
        Me.tbOther.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOther.Name = "tbOther"
        Me.tbOther.Size = New System.Drawing.Size(57, 22)
        Me.tbOther.Text = "Other"
        '
        'GridBridges
        '
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridBridges.DisplayLayout.Appearance = Appearance14
        Me.GridBridges.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridBridges.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance9.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridBridges.DisplayLayout.GroupByBox.Appearance = Appearance9
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridBridges.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance1
        Me.GridBridges.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridBridges.DisplayLayout.GroupByBox.Hidden = True
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridBridges.DisplayLayout.GroupByBox.PromptAppearance = Appearance2
        Me.GridBridges.DisplayLayout.MaxColScrollRegions = 1
        Me.GridBridges.DisplayLayout.MaxRowScrollRegions = 1
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridBridges.DisplayLayout.Override.ActiveCellAppearance = Appearance3
        Appearance4.BackColor = System.Drawing.SystemColors.Highlight
        Appearance4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridBridges.DisplayLayout.Override.ActiveRowAppearance = Appearance4
        Me.GridBridges.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridBridges.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.GridBridges.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance7.BorderColor = System.Drawing.Color.Silver
        Appearance7.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridBridges.DisplayLayout.Override.CellAppearance = Appearance7
        Me.GridBridges.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridBridges.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.GridBridges.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.GridBridges.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.GridBridges.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridBridges.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.GridBridges.DisplayLayout.Override.RowAppearance = Appearance23
        Me.GridBridges.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridBridges.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.GridBridges.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridBridges.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridBridges.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridBridges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridBridges.Location = New System.Drawing.Point(0, 0)
        Me.GridBridges.Name = "GridBridges"
        Me.GridBridges.Size = New System.Drawing.Size(782, 312)
        Me.GridBridges.TabIndex = 10
        Me.GridBridges.Text = "GridBridges"
        Me.GridBridges.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'frmRoomSurfaces
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 642)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "frmRoomSurfaces"
        Me.ShowInTaskbar = False
        Me.Text = "frmPreviewFloorPlan"
        CType(Me.GridSurfaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.GridBridges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents vd As vdControls.vdFramedControl
    Friend WithEvents GridSurfaces As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents GridBridges As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ButtonRotate3D As ToolStripButton
    Friend WithEvents ButtonRecalc As ToolStripButton
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents tbExterior As ToolStripButton
    Friend WithEvents tbUnheated As ToolStripButton
    Friend WithEvents tbHeatedDiff As ToolStripButton
    Friend WithEvents tbGround As ToolStripButton
    Friend WithEvents tbHeated As ToolStripButton
    Friend WithEvents tbOther As ToolStripButton
End Class
End Namespace
