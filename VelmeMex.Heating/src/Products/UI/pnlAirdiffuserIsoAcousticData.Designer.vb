Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAirdiffuserIsoAcousticData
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
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.GridAcousticData = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.LabelSoundLevel = New System.Windows.Forms.Label()
        Me.NumericSoundLevel = New System.Windows.Forms.NumericUpDown()
        Me.AddNewRow = New System.Windows.Forms.Button()
        Me.RemoveRowButton = New System.Windows.Forms.Button()
        CType(Me.GridAcousticData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericSoundLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridAcousticData
        '
        Me.GridAcousticData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridAcousticData.DisplayLayout.Appearance = Appearance1
        Me.GridAcousticData.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridAcousticData.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridAcousticData.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridAcousticData.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridAcousticData.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridAcousticData.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridAcousticData.DisplayLayout.MaxColScrollRegions = 1
        Me.GridAcousticData.DisplayLayout.MaxRowScrollRegions = 1
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridAcousticData.DisplayLayout.Override.ActiveCellAppearance = Appearance8
        Appearance5.BackColor = System.Drawing.SystemColors.Highlight
        Appearance5.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridAcousticData.DisplayLayout.Override.ActiveRowAppearance = Appearance5
        Me.GridAcousticData.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridAcousticData.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Me.GridAcousticData.DisplayLayout.Override.CardAreaAppearance = Appearance13
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridAcousticData.DisplayLayout.Override.CellAppearance = Appearance6
        Me.GridAcousticData.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridAcousticData.DisplayLayout.Override.CellPadding = 0
        Appearance7.BackColor = System.Drawing.SystemColors.Control
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.GridAcousticData.DisplayLayout.Override.GroupByRowAppearance = Appearance7
        Appearance9.TextHAlignAsString = "Left"
        Me.GridAcousticData.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.GridAcousticData.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridAcousticData.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Me.GridAcousticData.DisplayLayout.Override.RowAppearance = Appearance10
        Me.GridAcousticData.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridAcousticData.DisplayLayout.Override.TemplateAddRowAppearance = Appearance11
        Me.GridAcousticData.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridAcousticData.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridAcousticData.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridAcousticData.Location = New System.Drawing.Point(0, 38)
        Me.GridAcousticData.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridAcousticData.Name = "GridAcousticData"
        Me.GridAcousticData.Size = New System.Drawing.Size(435, 241)
        Me.GridAcousticData.TabIndex = 67
        Me.GridAcousticData.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnRowChange
        '
        'LabelSoundLevel
        '
        Me.LabelSoundLevel.AutoSize = True
        Me.LabelSoundLevel.Location = New System.Drawing.Point(5, 13)
        Me.LabelSoundLevel.Name = "LabelSoundLevel"
        Me.LabelSoundLevel.Size = New System.Drawing.Size(131, 13)
        Me.LabelSoundLevel.TabIndex = 68
        Me.LabelSoundLevel.Text = "Sound level (Lwa) in db(A)"
        '
        'NumericSoundLevel
        '
        Me.NumericSoundLevel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NumericSoundLevel.Location = New System.Drawing.Point(141, 10)
        Me.NumericSoundLevel.Name = "NumericSoundLevel"
        Me.NumericSoundLevel.Size = New System.Drawing.Size(93, 20)
        Me.NumericSoundLevel.TabIndex = 69
        Me.NumericSoundLevel.Tag = "dbValue"
        '
        'AddNewRow
        '
        Me.AddNewRow.Location = New System.Drawing.Point(243, 8)
        Me.AddNewRow.Name = "AddNewRow"
        Me.AddNewRow.Size = New System.Drawing.Size(75, 23)
        Me.AddNewRow.TabIndex = 70
        Me.AddNewRow.Text = "Add"
        Me.AddNewRow.UseVisualStyleBackColor = True
        '
        'RemoveRowButton
        '
        Me.RemoveRowButton.Location = New System.Drawing.Point(324, 8)
        Me.RemoveRowButton.Name = "RemoveRowButton"
        Me.RemoveRowButton.Size = New System.Drawing.Size(75, 23)
        Me.RemoveRowButton.TabIndex = 71
        Me.RemoveRowButton.Text = "Remove"
        Me.RemoveRowButton.UseVisualStyleBackColor = True
        '
        'pnlAirdiffuserIsoAcousticData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RemoveRowButton)
        Me.Controls.Add(Me.AddNewRow)
        Me.Controls.Add(Me.NumericSoundLevel)
        Me.Controls.Add(Me.LabelSoundLevel)
        Me.Controls.Add(Me.GridAcousticData)
        Me.Name = "pnlAirdiffuserIsoAcousticData"
        Me.Size = New System.Drawing.Size(435, 279)
        CType(Me.GridAcousticData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericSoundLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents GridAcousticData As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents LabelSoundLevel As System.Windows.Forms.Label
    Friend WithEvents NumericSoundLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents AddNewRow As System.Windows.Forms.Button
    Friend WithEvents RemoveRowButton As System.Windows.Forms.Button

End Class
End Namespace
