Namespace Applications.WindowsForms.Drawings
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditModificationHistory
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditModificationHistory))
        Me.fsw = New System.IO.FileSystemWatcher()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.GridModifications = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ButtonNew = New System.Windows.Forms.ToolStripButton()
        Me.ButtonDelete = New System.Windows.Forms.ToolStripButton()
        Me.LabelWarning = New System.Windows.Forms.Label()
        Me.dtCreated = New System.Windows.Forms.DateTimePicker()
        Me.LabelCreated = New System.Windows.Forms.Label()
        Me.LabelModified = New System.Windows.Forms.Label()
        Me.dtModified = New System.Windows.Forms.DateTimePicker()
        CType(Me.fsw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridModifications, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fsw
        '
        Me.fsw.EnableRaisingEvents = True
        Me.fsw.SynchronizingObject = Me
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(607, 362)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'GridModifications
        '
        Me.GridModifications.ContextMenuStrip = Me.ContextMenuStrip1
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridModifications.DisplayLayout.Appearance = Appearance14
        Me.GridModifications.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridModifications.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
        Appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.GridModifications.DisplayLayout.GroupByBox.Appearance = Appearance15
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridModifications.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance16
        Me.GridModifications.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridModifications.DisplayLayout.GroupByBox.Hidden = True
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance17.BackColor2 = System.Drawing.SystemColors.Control
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridModifications.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
        Me.GridModifications.DisplayLayout.MaxColScrollRegions = 1
        Me.GridModifications.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridModifications.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance8.BackColor = System.Drawing.SystemColors.Highlight
        Appearance8.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridModifications.DisplayLayout.Override.ActiveRowAppearance = Appearance8
        Me.GridModifications.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridModifications.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Me.GridModifications.DisplayLayout.Override.CardAreaAppearance = Appearance9
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridModifications.DisplayLayout.Override.CellAppearance = Appearance10
        Me.GridModifications.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridModifications.DisplayLayout.Override.CellPadding = 0
        Appearance11.BackColor = System.Drawing.SystemColors.Control
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.GridModifications.DisplayLayout.Override.GroupByRowAppearance = Appearance11
        Appearance18.TextHAlignAsString = "Left"
        Me.GridModifications.DisplayLayout.Override.HeaderAppearance = Appearance18
        Me.GridModifications.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridModifications.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.GridModifications.DisplayLayout.Override.RowAppearance = Appearance12
        Me.GridModifications.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridModifications.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
        Me.GridModifications.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridModifications.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridModifications.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridModifications.Location = New System.Drawing.Point(10, 28)
        Me.GridModifications.Name = "GridModifications"
        Me.GridModifications.Size = New System.Drawing.Size(697, 239)
        Me.GridModifications.TabIndex = 2
        Me.GridModifications.Text = "UltraGrid1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNew, Me.cmnuDelete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(108, 48)
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.Size = New System.Drawing.Size(107, 22)
        Me.cmnuNew.Text = "New"
        '
        'cmnuDelete
        '
        Me.cmnuDelete.Name = "cmnuDelete"
        Me.cmnuDelete.Size = New System.Drawing.Size(107, 22)
        Me.cmnuDelete.Text = "Delete"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonNew, Me.ButtonDelete})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(720, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ButtonNew
        '
        Me.ButtonNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonNew.Name = "ButtonNew"
        Me.ButtonNew.Size = New System.Drawing.Size(23, 22)
        Me.ButtonNew.Text = "ToolStripButton1"
        '
        'ButtonDelete
        '
        Me.ButtonDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(23, 22)
        Me.ButtonDelete.Text = "ToolStripButton2"
        '
        'LabelWarning
        '
        Me.LabelWarning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelWarning.Location = New System.Drawing.Point(12, 270)
        Me.LabelWarning.Name = "LabelWarning"
        Me.LabelWarning.Size = New System.Drawing.Size(695, 25)
        Me.LabelWarning.TabIndex = 5
        Me.LabelWarning.Text = "Label1"
        Me.LabelWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtCreated
        '
        Me.dtCreated.Location = New System.Drawing.Point(119, 307)
        Me.dtCreated.Name = "dtCreated"
        Me.dtCreated.Size = New System.Drawing.Size(240, 20)
        Me.dtCreated.TabIndex = 6
        '
        'LabelCreated
        '
        Me.LabelCreated.AutoSize = True
        Me.LabelCreated.Location = New System.Drawing.Point(12, 311)
        Me.LabelCreated.Name = "LabelCreated"
        Me.LabelCreated.Size = New System.Drawing.Size(39, 13)
        Me.LabelCreated.TabIndex = 7
        Me.LabelCreated.Text = "Label1"
        '
        'LabelModified
        '
        Me.LabelModified.AutoSize = True
        Me.LabelModified.Location = New System.Drawing.Point(12, 337)
        Me.LabelModified.Name = "LabelModified"
        Me.LabelModified.Size = New System.Drawing.Size(39, 13)
        Me.LabelModified.TabIndex = 9
        Me.LabelModified.Text = "Label1"
        '
        'dtModified
        '
        Me.dtModified.Location = New System.Drawing.Point(119, 333)
        Me.dtModified.Name = "dtModified"
        Me.dtModified.Size = New System.Drawing.Size(240, 20)
        Me.dtModified.TabIndex = 8
        '
        'frmEditModificationHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 399)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelModified)
        Me.Controls.Add(Me.dtModified)
        Me.Controls.Add(Me.LabelCreated)
        Me.Controls.Add(Me.dtCreated)
        Me.Controls.Add(Me.LabelWarning)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.GridModifications)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmEditModificationHistory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Debug drawings"
        CType(Me.fsw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridModifications, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fsw As System.IO.FileSystemWatcher
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents GridModifications As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ButtonNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelWarning As Label
    Friend WithEvents LabelCreated As Label
    Friend WithEvents dtCreated As DateTimePicker
    Friend WithEvents LabelModified As Label
    Friend WithEvents dtModified As DateTimePicker
End Class
End Namespace
