Namespace SurfaceDiscovery
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSurfaceDebugger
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
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.vd2 = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.gridFirstPassSurfaces = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.vd1 = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.vd3 = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.gridFinalSurfaces = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gridFirstPassSurfaces, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gridFinalSurfaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.vd1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(2064, 888)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(690, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.vd2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gridFirstPassSurfaces)
        Me.SplitContainer2.Size = New System.Drawing.Size(682, 862)
        Me.SplitContainer2.SplitterDistance = 400
        Me.SplitContainer2.TabIndex = 71
        '
        'vd2
        '
        Me.vd2.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd2.AllowDrop = True
        Me.vd2.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd2.Location = New System.Drawing.Point(0, 0)
        Me.vd2.Name = "vd2"
        Me.vd2.Size = New System.Drawing.Size(682, 400)
        Me.vd2.TabIndex = 69
        '
        'gridFirstPassSurfaces
        '
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridFirstPassSurfaces.DisplayLayout.Appearance = Appearance25
        Me.gridFirstPassSurfaces.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridFirstPassSurfaces.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.gridFirstPassSurfaces.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridFirstPassSurfaces.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.gridFirstPassSurfaces.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridFirstPassSurfaces.DisplayLayout.GroupByBox.Hidden = True
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance18.BackColor2 = System.Drawing.SystemColors.Control
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance18.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridFirstPassSurfaces.DisplayLayout.GroupByBox.PromptAppearance = Appearance18
        Me.gridFirstPassSurfaces.DisplayLayout.MaxColScrollRegions = 1
        Me.gridFirstPassSurfaces.DisplayLayout.MaxRowScrollRegions = 1
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gridFirstPassSurfaces.DisplayLayout.Override.ActiveCellAppearance = Appearance19
        Appearance20.BackColor = System.Drawing.SystemColors.Highlight
        Appearance20.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridFirstPassSurfaces.DisplayLayout.Override.ActiveRowAppearance = Appearance20
        Me.gridFirstPassSurfaces.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridFirstPassSurfaces.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Me.gridFirstPassSurfaces.DisplayLayout.Override.CardAreaAppearance = Appearance21
        Appearance22.BorderColor = System.Drawing.Color.Silver
        Appearance22.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridFirstPassSurfaces.DisplayLayout.Override.CellAppearance = Appearance22
        Me.gridFirstPassSurfaces.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridFirstPassSurfaces.DisplayLayout.Override.CellPadding = 0
        Appearance23.BackColor = System.Drawing.SystemColors.Control
        Appearance23.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance23.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance23.BorderColor = System.Drawing.SystemColors.Window
        Me.gridFirstPassSurfaces.DisplayLayout.Override.GroupByRowAppearance = Appearance23
        Appearance24.TextHAlignAsString = "Left"
        Me.gridFirstPassSurfaces.DisplayLayout.Override.HeaderAppearance = Appearance24
        Me.gridFirstPassSurfaces.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridFirstPassSurfaces.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance28.BackColor = System.Drawing.SystemColors.Window
        Appearance28.BorderColor = System.Drawing.Color.Silver
        Me.gridFirstPassSurfaces.DisplayLayout.Override.RowAppearance = Appearance28
        Me.gridFirstPassSurfaces.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance29.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridFirstPassSurfaces.DisplayLayout.Override.TemplateAddRowAppearance = Appearance29
        Me.gridFirstPassSurfaces.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridFirstPassSurfaces.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridFirstPassSurfaces.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gridFirstPassSurfaces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridFirstPassSurfaces.Location = New System.Drawing.Point(0, 0)
        Me.gridFirstPassSurfaces.Name = "gridFirstPassSurfaces"
        Me.gridFirstPassSurfaces.Size = New System.Drawing.Size(682, 458)
        Me.gridFirstPassSurfaces.TabIndex = 70
        Me.gridFirstPassSurfaces.Text = "UltraGrid2"
        Me.gridFirstPassSurfaces.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'vd1
        '
        Me.vd1.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd1.AllowDrop = True
        Me.vd1.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd1.Location = New System.Drawing.Point(3, 3)
        Me.vd1.Name = "vd1"
        Me.vd1.Size = New System.Drawing.Size(681, 862)
        Me.vd1.TabIndex = 68
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(1378, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.vd3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gridFinalSurfaces)
        Me.SplitContainer1.Size = New System.Drawing.Size(683, 862)
        Me.SplitContainer1.SplitterDistance = 400
        Me.SplitContainer1.TabIndex = 70
        '
        'vd3
        '
        Me.vd3.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd3.AllowDrop = True
        Me.vd3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd3.Location = New System.Drawing.Point(0, 0)
        Me.vd3.Name = "vd3"
        Me.vd3.Size = New System.Drawing.Size(683, 400)
        Me.vd3.TabIndex = 69
        '
        'gridFinalSurfaces
        '
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Appearance30.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridFinalSurfaces.DisplayLayout.Appearance = Appearance30
        Me.gridFinalSurfaces.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridFinalSurfaces.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance31.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance31.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance31.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance31.BorderColor = System.Drawing.SystemColors.Window
        Me.gridFinalSurfaces.DisplayLayout.GroupByBox.Appearance = Appearance31
        Appearance32.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridFinalSurfaces.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance32
        Me.gridFinalSurfaces.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridFinalSurfaces.DisplayLayout.GroupByBox.Hidden = True
        Appearance33.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance33.BackColor2 = System.Drawing.SystemColors.Control
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridFinalSurfaces.DisplayLayout.GroupByBox.PromptAppearance = Appearance33
        Me.gridFinalSurfaces.DisplayLayout.MaxColScrollRegions = 1
        Me.gridFinalSurfaces.DisplayLayout.MaxRowScrollRegions = 1
        Appearance34.BackColor = System.Drawing.SystemColors.Window
        Appearance34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gridFinalSurfaces.DisplayLayout.Override.ActiveCellAppearance = Appearance34
        Appearance35.BackColor = System.Drawing.SystemColors.Highlight
        Appearance35.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridFinalSurfaces.DisplayLayout.Override.ActiveRowAppearance = Appearance35
        Me.gridFinalSurfaces.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridFinalSurfaces.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance36.BackColor = System.Drawing.SystemColors.Window
        Me.gridFinalSurfaces.DisplayLayout.Override.CardAreaAppearance = Appearance36
        Appearance37.BorderColor = System.Drawing.Color.Silver
        Appearance37.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridFinalSurfaces.DisplayLayout.Override.CellAppearance = Appearance37
        Me.gridFinalSurfaces.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridFinalSurfaces.DisplayLayout.Override.CellPadding = 0
        Appearance38.BackColor = System.Drawing.SystemColors.Control
        Appearance38.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance38.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance38.BorderColor = System.Drawing.SystemColors.Window
        Me.gridFinalSurfaces.DisplayLayout.Override.GroupByRowAppearance = Appearance38
        Appearance39.TextHAlignAsString = "Left"
        Me.gridFinalSurfaces.DisplayLayout.Override.HeaderAppearance = Appearance39
        Me.gridFinalSurfaces.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridFinalSurfaces.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance40.BackColor = System.Drawing.SystemColors.Window
        Appearance40.BorderColor = System.Drawing.Color.Silver
        Me.gridFinalSurfaces.DisplayLayout.Override.RowAppearance = Appearance40
        Me.gridFinalSurfaces.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance41.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridFinalSurfaces.DisplayLayout.Override.TemplateAddRowAppearance = Appearance41
        Me.gridFinalSurfaces.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridFinalSurfaces.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridFinalSurfaces.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gridFinalSurfaces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridFinalSurfaces.Location = New System.Drawing.Point(0, 0)
        Me.gridFinalSurfaces.Name = "gridFinalSurfaces"
        Me.gridFinalSurfaces.Size = New System.Drawing.Size(683, 458)
        Me.gridFinalSurfaces.TabIndex = 70
        Me.gridFinalSurfaces.Text = "UltraGrid1"
        Me.gridFinalSurfaces.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'frmSurfaceViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2064, 888)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.KeyPreview = True
        Me.Name = "frmSurfaceViewer"
        Me.Text = "frmSurfaceViewer"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gridFirstPassSurfaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gridFinalSurfaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents vd1 As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents vd2 As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents gridFirstPassSurfaces As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents vd3 As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents gridFinalSurfaces As Infragistics.Win.UltraWinGrid.UltraGrid
End Class
End Namespace
