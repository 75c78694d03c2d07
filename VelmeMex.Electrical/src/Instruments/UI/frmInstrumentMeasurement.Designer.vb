Namespace Instruments.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstrumentMeasurement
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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInstrumentMeasurement))
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.TextFilename = New System.Windows.Forms.TextBox()
        Me.ButtonSelect = New System.Windows.Forms.Button()
        Me.GridMeasurements = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.CheckShowExtraData = New System.Windows.Forms.CheckBox()
        CType(Me.GridMeasurements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Enabled = False
        Me.ButtonOK.Location = New System.Drawing.Point(438, 523)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(544, 523)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'TextFilename
        '
        Me.TextFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFilename.Location = New System.Drawing.Point(12, 12)
        Me.TextFilename.Name = "TextFilename"
        Me.TextFilename.Size = New System.Drawing.Size(588, 22)
        Me.TextFilename.TabIndex = 3
        '
        'ButtonSelect
        '
        Me.ButtonSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelect.Location = New System.Drawing.Point(606, 10)
        Me.ButtonSelect.Name = "ButtonSelect"
        Me.ButtonSelect.Size = New System.Drawing.Size(38, 25)
        Me.ButtonSelect.TabIndex = 4
        Me.ButtonSelect.Text = "..."
        Me.ButtonSelect.UseVisualStyleBackColor = True
        '
        'GridMeasurements
        '
        Me.GridMeasurements.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridMeasurements.DisplayLayout.Appearance = Appearance3
        Me.GridMeasurements.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridMeasurements.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance8.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.GridMeasurements.DisplayLayout.GroupByBox.Appearance = Appearance8
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridMeasurements.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance12
        Me.GridMeasurements.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridMeasurements.DisplayLayout.GroupByBox.Hidden = True
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance10.BackColor2 = System.Drawing.SystemColors.Control
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridMeasurements.DisplayLayout.GroupByBox.PromptAppearance = Appearance10
        Me.GridMeasurements.DisplayLayout.MaxColScrollRegions = 1
        Me.GridMeasurements.DisplayLayout.MaxRowScrollRegions = 1
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridMeasurements.DisplayLayout.Override.ActiveCellAppearance = Appearance1
        Appearance11.BackColor = System.Drawing.SystemColors.Highlight
        Appearance11.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridMeasurements.DisplayLayout.Override.ActiveRowAppearance = Appearance11
        Me.GridMeasurements.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridMeasurements.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.GridMeasurements.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance4.BorderColor = System.Drawing.Color.Silver
        Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridMeasurements.DisplayLayout.Override.CellAppearance = Appearance4
        Me.GridMeasurements.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.GridMeasurements.DisplayLayout.Override.CellPadding = 0
        Appearance7.BackColor = System.Drawing.SystemColors.Control
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.GridMeasurements.DisplayLayout.Override.GroupByRowAppearance = Appearance7
        Appearance2.TextHAlignAsString = "Left"
        Me.GridMeasurements.DisplayLayout.Override.HeaderAppearance = Appearance2
        Me.GridMeasurements.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridMeasurements.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.Color.Silver
        Me.GridMeasurements.DisplayLayout.Override.RowAppearance = Appearance13
        Me.GridMeasurements.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridMeasurements.DisplayLayout.Override.TemplateAddRowAppearance = Appearance6
        Me.GridMeasurements.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridMeasurements.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridMeasurements.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridMeasurements.Location = New System.Drawing.Point(12, 72)
        Me.GridMeasurements.Name = "GridMeasurements"
        Me.GridMeasurements.Size = New System.Drawing.Size(632, 433)
        Me.GridMeasurements.TabIndex = 6
        Me.GridMeasurements.Text = "UltraGrid1"
        Me.GridMeasurements.Visible = False
        '
        'LabelMessage
        '
        Me.LabelMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMessage.Location = New System.Drawing.Point(22, 106)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(609, 336)
        Me.LabelMessage.TabIndex = 7
        Me.LabelMessage.Text = "Κάντε κλικ στο κουμπί '...' και επιλέξτε το αρχείο μετρήσεων."
        Me.LabelMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckShowExtraData
        '
        Me.CheckShowExtraData.AutoSize = True
        Me.CheckShowExtraData.Location = New System.Drawing.Point(12, 40)
        Me.CheckShowExtraData.Name = "CheckShowExtraData"
        Me.CheckShowExtraData.Size = New System.Drawing.Size(347, 17)
        Me.CheckShowExtraData.TabIndex = 8
        Me.CheckShowExtraData.Text = "Εμφάνισε ημερομηνία και βοηθητικά στοιχεία (αν υπάρχουν)."
        Me.CheckShowExtraData.UseVisualStyleBackColor = True
        '
        'frmInstrumentMeasurement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 560)
        Me.Controls.Add(Me.CheckShowExtraData)
        Me.Controls.Add(Me.LabelMessage)
        Me.Controls.Add(Me.GridMeasurements)
        Me.Controls.Add(Me.ButtonSelect)
        Me.Controls.Add(Me.TextFilename)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInstrumentMeasurement"
        Me.Text = "Διάβασμα αρχείου μετρήσεων"
        CType(Me.GridMeasurements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents TextFilename As TextBox
    Friend WithEvents ButtonSelect As Button
    Friend WithEvents GridMeasurements As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents LabelMessage As Label
    Friend WithEvents CheckShowExtraData As CheckBox
End Class
End Namespace
