Namespace Installations.Reports
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DeddheModificationRequestTables
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        GridRequestedSupplies = New Infragistics.Win.UltraWinGrid.UltraGrid()
        GrideQuipmentDetails = New Infragistics.Win.UltraWinGrid.UltraGrid()
        GridEquipmentSummary = New Infragistics.Win.UltraWinGrid.UltraGrid()
        CType(GridRequestedSupplies, ComponentModel.ISupportInitialize).BeginInit()
        CType(GrideQuipmentDetails, ComponentModel.ISupportInitialize).BeginInit()
        CType(GridEquipmentSummary, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' GridRequestedSupplies
        ' 
        GridRequestedSupplies.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Appearance10.BackColor = SystemColors.Window
        Appearance10.BorderColor = SystemColors.InactiveCaption
        GridRequestedSupplies.DisplayLayout.Appearance = Appearance10
        GridRequestedSupplies.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        GridRequestedSupplies.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
        Appearance11.BackColor = SystemColors.ActiveBorder
        Appearance11.BackColor2 = SystemColors.ControlDark
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance11.BorderColor = SystemColors.Window
        GridRequestedSupplies.DisplayLayout.GroupByBox.Appearance = Appearance11
        Appearance12.ForeColor = SystemColors.GrayText
        GridRequestedSupplies.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance12
        GridRequestedSupplies.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        GridRequestedSupplies.DisplayLayout.GroupByBox.Hidden = True
        Appearance13.BackColor = SystemColors.ControlLightLight
        Appearance13.BackColor2 = SystemColors.Control
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance13.ForeColor = SystemColors.GrayText
        GridRequestedSupplies.DisplayLayout.GroupByBox.PromptAppearance = Appearance13
        GridRequestedSupplies.DisplayLayout.MaxColScrollRegions = 1
        GridRequestedSupplies.DisplayLayout.MaxRowScrollRegions = 1
        Appearance14.BackColor = SystemColors.Window
        Appearance14.ForeColor = SystemColors.ControlText
        GridRequestedSupplies.DisplayLayout.Override.ActiveCellAppearance = Appearance14
        Appearance15.BackColor = SystemColors.Highlight
        Appearance15.ForeColor = SystemColors.HighlightText
        GridRequestedSupplies.DisplayLayout.Override.ActiveRowAppearance = Appearance15
        GridRequestedSupplies.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        GridRequestedSupplies.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance16.BackColor = SystemColors.Window
        GridRequestedSupplies.DisplayLayout.Override.CardAreaAppearance = Appearance16
        Appearance17.BorderColor = Color.Silver
        Appearance17.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        GridRequestedSupplies.DisplayLayout.Override.CellAppearance = Appearance17
        GridRequestedSupplies.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        GridRequestedSupplies.DisplayLayout.Override.CellPadding = 0
        Appearance18.BackColor = SystemColors.Control
        Appearance18.BackColor2 = SystemColors.ControlDark
        Appearance18.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance18.BorderColor = SystemColors.Window
        GridRequestedSupplies.DisplayLayout.Override.GroupByRowAppearance = Appearance18
        Appearance19.TextHAlignAsString = "Left"
        GridRequestedSupplies.DisplayLayout.Override.HeaderAppearance = Appearance19
        GridRequestedSupplies.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        GridRequestedSupplies.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance20.BackColor = SystemColors.Window
        Appearance20.BorderColor = Color.Silver
        GridRequestedSupplies.DisplayLayout.Override.RowAppearance = Appearance20
        GridRequestedSupplies.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance21.BackColor = SystemColors.ControlLight
        GridRequestedSupplies.DisplayLayout.Override.TemplateAddRowAppearance = Appearance21
        GridRequestedSupplies.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        GridRequestedSupplies.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        GridRequestedSupplies.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        GridRequestedSupplies.Location = New Point(3, 3)
        GridRequestedSupplies.Name = "GridRequestedSupplies"
        GridRequestedSupplies.Size = New Size(1483, 197)
        GridRequestedSupplies.TabIndex = 4
        GridRequestedSupplies.Text = "Αιτούμενες παροχές"
        ' 
        ' GrideQuipmentDetails
        ' 
        GrideQuipmentDetails.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Appearance22.BackColor = SystemColors.Window
        Appearance22.BorderColor = SystemColors.InactiveCaption
        GrideQuipmentDetails.DisplayLayout.Appearance = Appearance22
        GrideQuipmentDetails.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        GrideQuipmentDetails.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
        Appearance23.BackColor = SystemColors.ActiveBorder
        Appearance23.BackColor2 = SystemColors.ControlDark
        Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance23.BorderColor = SystemColors.Window
        GrideQuipmentDetails.DisplayLayout.GroupByBox.Appearance = Appearance23
        Appearance24.ForeColor = SystemColors.GrayText
        GrideQuipmentDetails.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance24
        GrideQuipmentDetails.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        GrideQuipmentDetails.DisplayLayout.GroupByBox.Hidden = True
        Appearance25.BackColor = SystemColors.ControlLightLight
        Appearance25.BackColor2 = SystemColors.Control
        Appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance25.ForeColor = SystemColors.GrayText
        GrideQuipmentDetails.DisplayLayout.GroupByBox.PromptAppearance = Appearance25
        GrideQuipmentDetails.DisplayLayout.MaxColScrollRegions = 1
        GrideQuipmentDetails.DisplayLayout.MaxRowScrollRegions = 1
        Appearance26.BackColor = SystemColors.Window
        Appearance26.ForeColor = SystemColors.ControlText
        GrideQuipmentDetails.DisplayLayout.Override.ActiveCellAppearance = Appearance26
        Appearance27.BackColor = SystemColors.Highlight
        Appearance27.ForeColor = SystemColors.HighlightText
        GrideQuipmentDetails.DisplayLayout.Override.ActiveRowAppearance = Appearance27
        GrideQuipmentDetails.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        GrideQuipmentDetails.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance28.BackColor = SystemColors.Window
        GrideQuipmentDetails.DisplayLayout.Override.CardAreaAppearance = Appearance28
        Appearance29.BorderColor = Color.Silver
        Appearance29.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        GrideQuipmentDetails.DisplayLayout.Override.CellAppearance = Appearance29
        GrideQuipmentDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        GrideQuipmentDetails.DisplayLayout.Override.CellPadding = 0
        Appearance30.BackColor = SystemColors.Control
        Appearance30.BackColor2 = SystemColors.ControlDark
        Appearance30.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance30.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance30.BorderColor = SystemColors.Window
        GrideQuipmentDetails.DisplayLayout.Override.GroupByRowAppearance = Appearance30
        Appearance31.TextHAlignAsString = "Left"
        GrideQuipmentDetails.DisplayLayout.Override.HeaderAppearance = Appearance31
        GrideQuipmentDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        GrideQuipmentDetails.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance32.BackColor = SystemColors.Window
        Appearance32.BorderColor = Color.Silver
        GrideQuipmentDetails.DisplayLayout.Override.RowAppearance = Appearance32
        GrideQuipmentDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance33.BackColor = SystemColors.ControlLight
        GrideQuipmentDetails.DisplayLayout.Override.TemplateAddRowAppearance = Appearance33
        GrideQuipmentDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        GrideQuipmentDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        GrideQuipmentDetails.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        GrideQuipmentDetails.Location = New Point(3, 517)
        GrideQuipmentDetails.Name = "GrideQuipmentDetails"
        GrideQuipmentDetails.Size = New Size(1483, 259)
        GrideQuipmentDetails.TabIndex = 5
        GrideQuipmentDetails.Text = "Αναλυτικά στοιχεία συσκευών και μηχανημάτων παροχής"
        ' 
        ' GridEquipmentSummary
        ' 
        GridEquipmentSummary.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Appearance34.BackColor = SystemColors.Window
        Appearance34.BorderColor = SystemColors.InactiveCaption
        GridEquipmentSummary.DisplayLayout.Appearance = Appearance34
        GridEquipmentSummary.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        GridEquipmentSummary.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
        Appearance35.BackColor = SystemColors.ActiveBorder
        Appearance35.BackColor2 = SystemColors.ControlDark
        Appearance35.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance35.BorderColor = SystemColors.Window
        GridEquipmentSummary.DisplayLayout.GroupByBox.Appearance = Appearance35
        Appearance36.ForeColor = SystemColors.GrayText
        GridEquipmentSummary.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance36
        GridEquipmentSummary.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        GridEquipmentSummary.DisplayLayout.GroupByBox.Hidden = True
        Appearance37.BackColor = SystemColors.ControlLightLight
        Appearance37.BackColor2 = SystemColors.Control
        Appearance37.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance37.ForeColor = SystemColors.GrayText
        GridEquipmentSummary.DisplayLayout.GroupByBox.PromptAppearance = Appearance37
        GridEquipmentSummary.DisplayLayout.MaxColScrollRegions = 1
        GridEquipmentSummary.DisplayLayout.MaxRowScrollRegions = 1
        Appearance38.BackColor = SystemColors.Window
        Appearance38.ForeColor = SystemColors.ControlText
        GridEquipmentSummary.DisplayLayout.Override.ActiveCellAppearance = Appearance38
        Appearance39.BackColor = SystemColors.Highlight
        Appearance39.ForeColor = SystemColors.HighlightText
        GridEquipmentSummary.DisplayLayout.Override.ActiveRowAppearance = Appearance39
        GridEquipmentSummary.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        GridEquipmentSummary.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance40.BackColor = SystemColors.Window
        GridEquipmentSummary.DisplayLayout.Override.CardAreaAppearance = Appearance40
        Appearance41.BorderColor = Color.Silver
        Appearance41.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        GridEquipmentSummary.DisplayLayout.Override.CellAppearance = Appearance41
        GridEquipmentSummary.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        GridEquipmentSummary.DisplayLayout.Override.CellPadding = 0
        Appearance42.BackColor = SystemColors.Control
        Appearance42.BackColor2 = SystemColors.ControlDark
        Appearance42.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance42.BorderColor = SystemColors.Window
        GridEquipmentSummary.DisplayLayout.Override.GroupByRowAppearance = Appearance42
        Appearance43.TextHAlignAsString = "Left"
        GridEquipmentSummary.DisplayLayout.Override.HeaderAppearance = Appearance43
        GridEquipmentSummary.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        GridEquipmentSummary.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance44.BackColor = SystemColors.Window
        Appearance44.BorderColor = Color.Silver
        GridEquipmentSummary.DisplayLayout.Override.RowAppearance = Appearance44
        GridEquipmentSummary.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance45.BackColor = SystemColors.ControlLight
        GridEquipmentSummary.DisplayLayout.Override.TemplateAddRowAppearance = Appearance45
        GridEquipmentSummary.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        GridEquipmentSummary.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        GridEquipmentSummary.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        GridEquipmentSummary.Location = New Point(3, 206)
        GridEquipmentSummary.Name = "GridEquipmentSummary"
        GridEquipmentSummary.Size = New Size(1480, 305)
        GridEquipmentSummary.TabIndex = 6
        GridEquipmentSummary.Text = "Συγκεντρωτικά στοιχεία συσκευών και μηχανημάτων παροχής"
        ' 
        ' DeddheInitialConnectionTables
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        BackColor = SystemColors.Control
        Controls.Add(GridEquipmentSummary)
        Controls.Add(GrideQuipmentDetails)
        Controls.Add(GridRequestedSupplies)
        Name = "DeddheInitialConnectionTables"
        Size = New Size(1486, 785)
        CType(GridRequestedSupplies, ComponentModel.ISupportInitialize).EndInit()
        CType(GrideQuipmentDetails, ComponentModel.ISupportInitialize).EndInit()
        CType(GridEquipmentSummary, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents GridRequestedSupplies As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GrideQuipmentDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridEquipmentSummary As Infragistics.Win.UltraWinGrid.UltraGrid
End Class
End Namespace
