Imports VelmeMex.WindowsForms.XControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlEngineers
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
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.GridEngineers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmEngineers = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAddFromLibrary = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAddToLibrary = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.GridEngineers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmEngineers.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridEngineers
        '
        Me.GridEngineers.ContextMenuStrip = Me.cmEngineers
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridEngineers.DisplayLayout.Appearance = Appearance19
        Me.GridEngineers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance20.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.GridEngineers.DisplayLayout.GroupByBox.Appearance = Appearance20
        Appearance11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridEngineers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance11
        Me.GridEngineers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridEngineers.DisplayLayout.GroupByBox.Hidden = True
        Appearance1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridEngineers.DisplayLayout.GroupByBox.PromptAppearance = Appearance1
        Me.GridEngineers.DisplayLayout.MaxColScrollRegions = 1
        Me.GridEngineers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridEngineers.DisplayLayout.Override.ActiveCellAppearance = Appearance2
        Appearance3.BackColor = System.Drawing.SystemColors.Highlight
        Appearance3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridEngineers.DisplayLayout.Override.ActiveRowAppearance = Appearance3
        Me.GridEngineers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridEngineers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Me.GridEngineers.DisplayLayout.Override.CardAreaAppearance = Appearance4
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridEngineers.DisplayLayout.Override.CellAppearance = Appearance5
        Me.GridEngineers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridEngineers.DisplayLayout.Override.CellPadding = 0
        Appearance6.BackColor = System.Drawing.SystemColors.Control
        Appearance6.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance6.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.BorderColor = System.Drawing.SystemColors.Window
        Me.GridEngineers.DisplayLayout.Override.GroupByRowAppearance = Appearance6
        Appearance7.TextHAlignAsString = "Left"
        Me.GridEngineers.DisplayLayout.Override.HeaderAppearance = Appearance7
        Me.GridEngineers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridEngineers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Me.GridEngineers.DisplayLayout.Override.RowAppearance = Appearance8
        Me.GridEngineers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance9.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridEngineers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance9
        Me.GridEngineers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridEngineers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridEngineers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridEngineers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEngineers.Location = New System.Drawing.Point(0, 0)
        Me.GridEngineers.Name = "GridEngineers"
        Me.GridEngineers.Size = New System.Drawing.Size(600, 369)
        Me.GridEngineers.TabIndex = 0
        Me.GridEngineers.Tag = ""
        Me.GridEngineers.Text = "UltraGrid1"
        '
        'cmEngineers
        '
        Me.cmEngineers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNew, Me.cmnuAddFromLibrary, Me.cmnuAddToLibrary, Me.cmnuDelete, Me.cmnuEdit})
        Me.cmEngineers.Name = "cmEngineers"
        Me.cmEngineers.Size = New System.Drawing.Size(162, 136)
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.Size = New System.Drawing.Size(161, 22)
        Me.cmnuNew.Text = "New"
        '
        'cmnuAddFromLibrary
        '
        Me.cmnuAddFromLibrary.Name = "cmnuAddFromLibrary"
        Me.cmnuAddFromLibrary.Size = New System.Drawing.Size(161, 22)
        Me.cmnuAddFromLibrary.Text = "Add from library"
        '
        'cmnuAddToLibrary
        '
        Me.cmnuAddToLibrary.Name = "cmnuAddToLibrary"
        Me.cmnuAddToLibrary.Size = New System.Drawing.Size(161, 22)
        Me.cmnuAddToLibrary.Text = "Add to library"
        '
        'cmnuDelete
        '
        Me.cmnuDelete.Name = "cmnuDelete"
        Me.cmnuDelete.Size = New System.Drawing.Size(161, 22)
        Me.cmnuDelete.Text = "Delete"
        '
        'cmnuEdit
        '
        Me.cmnuEdit.Name = "cmnuEdit"
        Me.cmnuEdit.Size = New System.Drawing.Size(161, 22)
        Me.cmnuEdit.Text = "Edit"
        '
        'pnlEngineers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GridEngineers)
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Name = "pnlEngineers"
        Me.Size = New System.Drawing.Size(600, 369)
        CType(Me.GridEngineers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmEngineers.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub
	#Region "frmProjects_EngineersPanel Methods"
    Protected WithEvents GridEngineers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmEngineers As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuNew As ToolStripMenuItem
    Friend WithEvents cmnuAddFromLibrary As ToolStripMenuItem
    Friend WithEvents cmnuAddToLibrary As ToolStripMenuItem
    Friend WithEvents cmnuDelete As ToolStripMenuItem
    Friend WithEvents cmnuEdit As ToolStripMenuItem
#End Region


End Class
