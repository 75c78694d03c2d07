Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlRadiatorModels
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
        Me.GridModels = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.DBGrid2Aux = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.cmnuModels = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuCutModels = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopyModels = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPasteModels = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.GridModels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DBGrid2Aux, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuModels.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridModels
        '
        Me.GridModels.ContextMenuStrip = Me.cmnuModels
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridModels.DisplayLayout.Appearance = Appearance1
        Me.GridModels.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridModels.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridModels.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridModels.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridModels.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridModels.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridModels.DisplayLayout.MaxColScrollRegions = 1
        Me.GridModels.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridModels.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridModels.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridModels.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridModels.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridModels.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridModels.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridModels.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridModels.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridModels.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridModels.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridModels.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.GridModels.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridModels.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridModels.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridModels.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridModels.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridModels.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridModels.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridModels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridModels.Location = New System.Drawing.Point(0, 0)
        Me.GridModels.Name = "GridModels"
        Me.GridModels.Size = New System.Drawing.Size(1017, 560)
        Me.GridModels.TabIndex = 44
        Me.GridModels.Text = "GridModels"
        Me.GridModels.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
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
        Me.DBGrid2Aux.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.DBGrid2Aux.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.DBGrid2Aux.DisplayLayout.Override.RowAppearance = Appearance23
        Me.DBGrid2Aux.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGrid2Aux.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.DBGrid2Aux.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGrid2Aux.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGrid2Aux.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGrid2Aux.Location = New System.Drawing.Point(415, 203)
        Me.DBGrid2Aux.Name = "DBGrid2Aux"
        Me.DBGrid2Aux.PreferredDropDownSize = New System.Drawing.Size(0, 0)
        Me.DBGrid2Aux.Size = New System.Drawing.Size(187, 154)
        Me.DBGrid2Aux.TabIndex = 64
        Me.DBGrid2Aux.Visible = False
        '
        'cmnuModels
        '
        Me.cmnuModels.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuCutModels, Me.cmnuCopyModels, Me.cmnuPasteModels})
        Me.cmnuModels.Name = "cmnuModels"
        Me.cmnuModels.Size = New System.Drawing.Size(173, 92)
        '
        'cmnuCutModels
        '
        Me.cmnuCutModels.Name = "cmnuCutModels"
        Me.cmnuCutModels.Size = New System.Drawing.Size(172, 22)
        Me.cmnuCutModels.Text = "cmnuCutModels"
        '
        'cmnuCopyModels
        '
        Me.cmnuCopyModels.Name = "cmnuCopyModels"
        Me.cmnuCopyModels.Size = New System.Drawing.Size(172, 22)
        Me.cmnuCopyModels.Text = "cmnuCopyModels"
        '
        'cmnuPasteModels
        '
        Me.cmnuPasteModels.Name = "cmnuPasteModels"
        Me.cmnuPasteModels.Size = New System.Drawing.Size(172, 22)
        Me.cmnuPasteModels.Text = "cmnuPasteModels"
        '
        'pnlRadiatorModels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DBGrid2Aux)
        Me.Controls.Add(Me.GridModels)
        Me.Name = "pnlRadiatorModels"
        Me.Size = New System.Drawing.Size(1017, 560)
        CType(Me.GridModels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DBGrid2Aux, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuModels.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridModels As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents DBGrid2Aux As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents cmnuModels As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuCutModels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopyModels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuPasteModels As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
