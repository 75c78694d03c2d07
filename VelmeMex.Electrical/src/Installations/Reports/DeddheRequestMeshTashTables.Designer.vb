Namespace Installations.Reports
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeddheRequestMeshTashTables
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
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.GridExistingTransformerData = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridEquipmentSummary = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridNewTransformerData = New Infragistics.Win.UltraWinGrid.UltraGrid()
        CType(Me.GridExistingTransformerData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEquipmentSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridNewTransformerData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridExistingTransformerData
        '
        Me.GridExistingTransformerData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Appearance30.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridExistingTransformerData.DisplayLayout.Appearance = Appearance30
        Me.GridExistingTransformerData.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridExistingTransformerData.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance5.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.SystemColors.Window
        Me.GridExistingTransformerData.DisplayLayout.GroupByBox.Appearance = Appearance5
        Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridExistingTransformerData.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance8
        Me.GridExistingTransformerData.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridExistingTransformerData.DisplayLayout.GroupByBox.Hidden = True
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance18.BackColor2 = System.Drawing.SystemColors.Control
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance18.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridExistingTransformerData.DisplayLayout.GroupByBox.PromptAppearance = Appearance18
        Me.GridExistingTransformerData.DisplayLayout.MaxColScrollRegions = 1
        Me.GridExistingTransformerData.DisplayLayout.MaxRowScrollRegions = 1
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridExistingTransformerData.DisplayLayout.Override.ActiveCellAppearance = Appearance2
        Appearance11.BackColor = System.Drawing.SystemColors.Highlight
        Appearance11.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridExistingTransformerData.DisplayLayout.Override.ActiveRowAppearance = Appearance11
        Me.GridExistingTransformerData.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridExistingTransformerData.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Me.GridExistingTransformerData.DisplayLayout.Override.CardAreaAppearance = Appearance13
        Appearance15.BorderColor = System.Drawing.Color.Silver
        Appearance15.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridExistingTransformerData.DisplayLayout.Override.CellAppearance = Appearance15
        Me.GridExistingTransformerData.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridExistingTransformerData.DisplayLayout.Override.CellPadding = 0
        Appearance3.BackColor = System.Drawing.SystemColors.Control
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.GridExistingTransformerData.DisplayLayout.Override.GroupByRowAppearance = Appearance3
        Appearance6.TextHAlignAsString = "Left"
        Me.GridExistingTransformerData.DisplayLayout.Override.HeaderAppearance = Appearance6
        Me.GridExistingTransformerData.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridExistingTransformerData.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Me.GridExistingTransformerData.DisplayLayout.Override.RowAppearance = Appearance9
        Me.GridExistingTransformerData.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance19.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridExistingTransformerData.DisplayLayout.Override.TemplateAddRowAppearance = Appearance19
        Me.GridExistingTransformerData.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridExistingTransformerData.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridExistingTransformerData.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridExistingTransformerData.Location = New System.Drawing.Point(0, 0)
        Me.GridExistingTransformerData.Name = "GridExistingTransformerData"
        Me.GridExistingTransformerData.Size = New System.Drawing.Size(1486, 252)
        Me.GridExistingTransformerData.TabIndex = 4
        Me.GridExistingTransformerData.Text = "Στοιχεία υφιστάμενων μετασχηματιστών"
        '
        'GridEquipmentSummary
        '
        Me.GridEquipmentSummary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Appearance31.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridEquipmentSummary.DisplayLayout.Appearance = Appearance31
        Me.GridEquipmentSummary.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridEquipmentSummary.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance32.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance32.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance32.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance32.BorderColor = System.Drawing.SystemColors.Window
        Me.GridEquipmentSummary.DisplayLayout.GroupByBox.Appearance = Appearance32
        Appearance33.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridEquipmentSummary.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance33
        Me.GridEquipmentSummary.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridEquipmentSummary.DisplayLayout.GroupByBox.Hidden = True
        Appearance34.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance34.BackColor2 = System.Drawing.SystemColors.Control
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance34.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridEquipmentSummary.DisplayLayout.GroupByBox.PromptAppearance = Appearance34
        Me.GridEquipmentSummary.DisplayLayout.MaxColScrollRegions = 1
        Me.GridEquipmentSummary.DisplayLayout.MaxRowScrollRegions = 1
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridEquipmentSummary.DisplayLayout.Override.ActiveCellAppearance = Appearance35
        Appearance36.BackColor = System.Drawing.SystemColors.Highlight
        Appearance36.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridEquipmentSummary.DisplayLayout.Override.ActiveRowAppearance = Appearance36
        Me.GridEquipmentSummary.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridEquipmentSummary.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Me.GridEquipmentSummary.DisplayLayout.Override.CardAreaAppearance = Appearance4
        Appearance7.BorderColor = System.Drawing.Color.Silver
        Appearance7.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridEquipmentSummary.DisplayLayout.Override.CellAppearance = Appearance7
        Me.GridEquipmentSummary.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridEquipmentSummary.DisplayLayout.Override.CellPadding = 0
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.GridEquipmentSummary.DisplayLayout.Override.GroupByRowAppearance = Appearance10
        Appearance20.TextHAlignAsString = "Left"
        Me.GridEquipmentSummary.DisplayLayout.Override.HeaderAppearance = Appearance20
        Me.GridEquipmentSummary.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridEquipmentSummary.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.Color.Silver
        Me.GridEquipmentSummary.DisplayLayout.Override.RowAppearance = Appearance21
        Me.GridEquipmentSummary.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridEquipmentSummary.DisplayLayout.Override.TemplateAddRowAppearance = Appearance22
        Me.GridEquipmentSummary.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridEquipmentSummary.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridEquipmentSummary.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridEquipmentSummary.Location = New System.Drawing.Point(0, 508)
        Me.GridEquipmentSummary.Name = "GridEquipmentSummary"
        Me.GridEquipmentSummary.Size = New System.Drawing.Size(1486, 279)
        Me.GridEquipmentSummary.TabIndex = 6
        Me.GridEquipmentSummary.Text = "Στοιχεία συσκευών"
        '
        'GridNewTransformerData
        '
        Me.GridNewTransformerData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridNewTransformerData.DisplayLayout.Appearance = Appearance23
        Me.GridNewTransformerData.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridNewTransformerData.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance24.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance24.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance24.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance24.BorderColor = System.Drawing.SystemColors.Window
        Me.GridNewTransformerData.DisplayLayout.GroupByBox.Appearance = Appearance24
        Appearance25.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridNewTransformerData.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance25
        Me.GridNewTransformerData.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridNewTransformerData.DisplayLayout.GroupByBox.Hidden = True
        Appearance26.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance26.BackColor2 = System.Drawing.SystemColors.Control
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance26.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridNewTransformerData.DisplayLayout.GroupByBox.PromptAppearance = Appearance26
        Me.GridNewTransformerData.DisplayLayout.MaxColScrollRegions = 1
        Me.GridNewTransformerData.DisplayLayout.MaxRowScrollRegions = 1
        Appearance27.BackColor = System.Drawing.SystemColors.Window
        Appearance27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridNewTransformerData.DisplayLayout.Override.ActiveCellAppearance = Appearance27
        Appearance28.BackColor = System.Drawing.SystemColors.Highlight
        Appearance28.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridNewTransformerData.DisplayLayout.Override.ActiveRowAppearance = Appearance28
        Me.GridNewTransformerData.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridNewTransformerData.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Me.GridNewTransformerData.DisplayLayout.Override.CardAreaAppearance = Appearance29
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Appearance1.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridNewTransformerData.DisplayLayout.Override.CellAppearance = Appearance1
        Me.GridNewTransformerData.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridNewTransformerData.DisplayLayout.Override.CellPadding = 0
        Appearance12.BackColor = System.Drawing.SystemColors.Control
        Appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance12.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance12.BorderColor = System.Drawing.SystemColors.Window
        Me.GridNewTransformerData.DisplayLayout.Override.GroupByRowAppearance = Appearance12
        Appearance14.TextHAlignAsString = "Left"
        Me.GridNewTransformerData.DisplayLayout.Override.HeaderAppearance = Appearance14
        Me.GridNewTransformerData.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridNewTransformerData.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance16.BackColor = System.Drawing.SystemColors.Window
        Appearance16.BorderColor = System.Drawing.Color.Silver
        Me.GridNewTransformerData.DisplayLayout.Override.RowAppearance = Appearance16
        Me.GridNewTransformerData.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridNewTransformerData.DisplayLayout.Override.TemplateAddRowAppearance = Appearance17
        Me.GridNewTransformerData.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridNewTransformerData.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridNewTransformerData.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridNewTransformerData.Location = New System.Drawing.Point(0, 249)
        Me.GridNewTransformerData.Name = "GridNewTransformerData"
        Me.GridNewTransformerData.Size = New System.Drawing.Size(1489, 261)
        Me.GridNewTransformerData.TabIndex = 7
        Me.GridNewTransformerData.Text = "Αναλυτικά στοιχεία νέων μετασχηματιστών"
        '
        'DeddheRequestMeshTashTables
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.GridNewTransformerData)
        Me.Controls.Add(Me.GridEquipmentSummary)
        Me.Controls.Add(Me.GridExistingTransformerData)
        Me.Name = "DeddheRequestMeshTashTables"
        Me.Size = New System.Drawing.Size(1486, 787)
        CType(Me.GridExistingTransformerData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEquipmentSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridNewTransformerData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridExistingTransformerData As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridEquipmentSummary As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridNewTransformerData As Infragistics.Win.UltraWinGrid.UltraGrid

End Class
End Namespace
