Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlElectricalModels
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
        Me.GridModels = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmnuModels = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuCutModels = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopyModels = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPasteModels = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.GridModels, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridModels.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridModels.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridModels.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridModels.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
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
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridModels.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance12.TextHAlignAsString = "Left"
        Me.GridModels.DisplayLayout.Override.HeaderAppearance = Appearance12
        Me.GridModels.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridModels.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridModels.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridModels.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridModels.DisplayLayout.Override.TemplateAddRowAppearance = Appearance10
        Me.GridModels.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridModels.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridModels.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridModels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridModels.Location = New System.Drawing.Point(0, 0)
        Me.GridModels.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GridModels.Name = "GridModels"
        Me.GridModels.Size = New System.Drawing.Size(1356, 689)
        Me.GridModels.TabIndex = 44
        Me.GridModels.Text = "GridModels"
        Me.GridModels.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChange
        '
        'cmnuModels
        '
        Me.cmnuModels.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuModels.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuCutModels, Me.cmnuCopyModels, Me.cmnuPasteModels})
        Me.cmnuModels.Name = "cmnuModels"
        Me.cmnuModels.Size = New System.Drawing.Size(198, 76)
        '
        'cmnuCutModels
        '
        Me.cmnuCutModels.Name = "cmnuCutModels"
        Me.cmnuCutModels.Size = New System.Drawing.Size(197, 24)
        Me.cmnuCutModels.Text = "cmnuCutModels"
        '
        'cmnuCopyModels
        '
        Me.cmnuCopyModels.Name = "cmnuCopyModels"
        Me.cmnuCopyModels.Size = New System.Drawing.Size(197, 24)
        Me.cmnuCopyModels.Text = "cmnuCopyModels"
        '
        'cmnuPasteModels
        '
        Me.cmnuPasteModels.Name = "cmnuPasteModels"
        Me.cmnuPasteModels.Size = New System.Drawing.Size(197, 24)
        Me.cmnuPasteModels.Text = "cmnuPasteModels"
        '
        'pnlPlumbingModels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GridModels)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "pnlPlumbingModels"
        Me.Size = New System.Drawing.Size(1356, 689)
        CType(Me.GridModels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuModels.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GridModels As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuModels As ContextMenuStrip
    Friend WithEvents cmnuCutModels As ToolStripMenuItem
    Friend WithEvents cmnuCopyModels As ToolStripMenuItem
    Friend WithEvents cmnuPasteModels As ToolStripMenuItem
End Class
End Namespace
