Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmElementsList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmElementsList))
        Me.GridElements = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFocusIn2D = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFocusin3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.CheckAutoFocus2D = New System.Windows.Forms.CheckBox()
        Me.CheckAutoFocus3D = New System.Windows.Forms.CheckBox()
        Me.CheckAutoSelect = New System.Windows.Forms.CheckBox()
        Me.TextNameFilter = New System.Windows.Forms.TextBox()
        Me.LabelNameFilter = New System.Windows.Forms.Label()
        CType(Me.GridElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridElements
        '
        Me.GridElements.AllowDrop = True
        Me.GridElements.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GridElements.ContextMenuStrip = Me.ContextMenuStrip1
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridElements.DisplayLayout.Appearance = Appearance1
        Me.GridElements.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridElements.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridElements.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridElements.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance14
        Me.GridElements.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridElements.DisplayLayout.GroupByBox.Hidden = True
        Appearance15.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance15.BackColor2 = System.Drawing.SystemColors.Control
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridElements.DisplayLayout.GroupByBox.PromptAppearance = Appearance15
        Me.GridElements.DisplayLayout.MaxColScrollRegions = 1
        Me.GridElements.DisplayLayout.MaxRowScrollRegions = 1
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridElements.DisplayLayout.Override.ActiveCellAppearance = Appearance3
        Appearance4.BackColor = System.Drawing.SystemColors.Highlight
        Appearance4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridElements.DisplayLayout.Override.ActiveRowAppearance = Appearance4
        Me.GridElements.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridElements.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.GridElements.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridElements.DisplayLayout.Override.CellAppearance = Appearance6
        Me.GridElements.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridElements.DisplayLayout.Override.CellPadding = 0
        Appearance7.BackColor = System.Drawing.SystemColors.Control
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.GridElements.DisplayLayout.Override.GroupByRowAppearance = Appearance7
        Appearance8.TextHAlignAsString = "Left"
        Me.GridElements.DisplayLayout.Override.HeaderAppearance = Appearance8
        Me.GridElements.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridElements.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Me.GridElements.DisplayLayout.Override.RowAppearance = Appearance9
        Me.GridElements.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridElements.DisplayLayout.Override.TemplateAddRowAppearance = Appearance16
        Me.GridElements.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridElements.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridElements.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridElements.Location = New System.Drawing.Point(12, 61)
        Me.GridElements.Name = "GridElements"
        Me.GridElements.Size = New System.Drawing.Size(675, 583)
        Me.GridElements.TabIndex = 11
        Me.GridElements.Text = "Elements"
        Me.GridElements.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnRowChangeOrLostFocus
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSelect, Me.cmnuFocusIn2D, Me.cmnuFocusin3D})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(136, 70)
        '
        'cmnuSelect
        '
        Me.cmnuSelect.Name = "cmnuSelect"
        Me.cmnuSelect.Size = New System.Drawing.Size(135, 22)
        Me.cmnuSelect.Text = "Select"
        '
        'cmnuFocusIn2D
        '
        Me.cmnuFocusIn2D.Name = "cmnuFocusIn2D"
        Me.cmnuFocusIn2D.Size = New System.Drawing.Size(135, 22)
        Me.cmnuFocusIn2D.Text = "Focus in 2D"
        '
        'cmnuFocusin3D
        '
        Me.cmnuFocusin3D.Name = "cmnuFocusin3D"
        Me.cmnuFocusin3D.Size = New System.Drawing.Size(135, 22)
        Me.cmnuFocusin3D.Text = "Focus in 3D"
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(587, 650)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(100, 25)
        Me.ButtonClose.TabIndex = 12
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'CheckAutoFocus2D
        '
        Me.CheckAutoFocus2D.AutoSize = True
        Me.CheckAutoFocus2D.Location = New System.Drawing.Point(204, 12)
        Me.CheckAutoFocus2D.Name = "CheckAutoFocus2D"
        Me.CheckAutoFocus2D.Size = New System.Drawing.Size(105, 17)
        Me.CheckAutoFocus2D.TabIndex = 13
        Me.CheckAutoFocus2D.Text = "Auto focus in 2D"
        Me.CheckAutoFocus2D.UseVisualStyleBackColor = True
        '
        'CheckAutoFocus3D
        '
        Me.CheckAutoFocus3D.AutoSize = True
        Me.CheckAutoFocus3D.Location = New System.Drawing.Point(416, 12)
        Me.CheckAutoFocus3D.Name = "CheckAutoFocus3D"
        Me.CheckAutoFocus3D.Size = New System.Drawing.Size(105, 17)
        Me.CheckAutoFocus3D.TabIndex = 14
        Me.CheckAutoFocus3D.Text = "Auto focus in 3D"
        Me.CheckAutoFocus3D.UseVisualStyleBackColor = True
        '
        'CheckAutoSelect
        '
        Me.CheckAutoSelect.AutoSize = True
        Me.CheckAutoSelect.Location = New System.Drawing.Point(12, 12)
        Me.CheckAutoSelect.Name = "CheckAutoSelect"
        Me.CheckAutoSelect.Size = New System.Drawing.Size(79, 17)
        Me.CheckAutoSelect.TabIndex = 15
        Me.CheckAutoSelect.Text = "Auto select"
        Me.CheckAutoSelect.UseVisualStyleBackColor = True
        '
        'TextNameFilter
        '
        Me.TextNameFilter.Location = New System.Drawing.Point(110, 35)
        Me.TextNameFilter.Name = "TextNameFilter"
        Me.TextNameFilter.Size = New System.Drawing.Size(199, 20)
        Me.TextNameFilter.TabIndex = 16
        '
        'LabelNameFilter
        '
        Me.LabelNameFilter.AutoSize = True
        Me.LabelNameFilter.Location = New System.Drawing.Point(14, 38)
        Me.LabelNameFilter.Name = "LabelNameFilter"
        Me.LabelNameFilter.Size = New System.Drawing.Size(60, 13)
        Me.LabelNameFilter.TabIndex = 17
        Me.LabelNameFilter.Text = "Name filter:"
        '
        'frmElementsList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(699, 687)
        Me.Controls.Add(Me.LabelNameFilter)
        Me.Controls.Add(Me.TextNameFilter)
        Me.Controls.Add(Me.CheckAutoSelect)
        Me.Controls.Add(Me.CheckAutoFocus3D)
        Me.Controls.Add(Me.CheckAutoFocus2D)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.GridElements)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmElementsList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmElementsList"
        CType(Me.GridElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridElements As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ButtonClose As Button
    Friend WithEvents CheckAutoFocus2D As CheckBox
    Friend WithEvents CheckAutoFocus3D As CheckBox
    Friend WithEvents CheckAutoSelect As CheckBox
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents cmnuSelect As ToolStripMenuItem
    Friend WithEvents cmnuFocusIn2D As ToolStripMenuItem
    Friend WithEvents cmnuFocusin3D As ToolStripMenuItem
    Friend WithEvents TextNameFilter As TextBox
    Friend WithEvents LabelNameFilter As Label
End Class
End Namespace
