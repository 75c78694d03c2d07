Namespace UI.CoolingLoad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlViewCoolingLoadProfiles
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
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.TopAndBottomGrids = New System.Windows.Forms.SplitContainer()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GridLoadProfiles = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridZonePeakAnalysis = New Infragistics.Win.UltraWinGrid.UltraGrid()
        CType(Me.TopAndBottomGrids, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopAndBottomGrids.Panel1.SuspendLayout()
        Me.TopAndBottomGrids.Panel2.SuspendLayout()
        Me.TopAndBottomGrids.SuspendLayout()
        CType(Me.GridLoadProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridZonePeakAnalysis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TopAndBottomGrids
        '
        Me.TopAndBottomGrids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TopAndBottomGrids.Location = New System.Drawing.Point(0, 0)
        Me.TopAndBottomGrids.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TopAndBottomGrids.Name = "TopAndBottomGrids"
        Me.TopAndBottomGrids.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'TopAndBottomGrids.Panel1
        '
        Me.TopAndBottomGrids.Panel1.Controls.Add(Me.Label2)
        Me.TopAndBottomGrids.Panel1.Controls.Add(Me.GridLoadProfiles)
        '
        'TopAndBottomGrids.Panel2
        '
        Me.TopAndBottomGrids.Panel2.Controls.Add(Me.GridZonePeakAnalysis)
        Me.TopAndBottomGrids.Size = New System.Drawing.Size(1522, 1202)
        Me.TopAndBottomGrids.SplitterDistance = 344
        Me.TopAndBottomGrids.SplitterWidth = 6
        Me.TopAndBottomGrids.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightSalmon
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Location = New System.Drawing.Point(0, 292)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1522, 52)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Label2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GridLoadProfiles
        '
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridLoadProfiles.DisplayLayout.Appearance = Appearance7
        Me.GridLoadProfiles.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance8.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLoadProfiles.DisplayLayout.GroupByBox.Appearance = Appearance8
        Appearance9.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLoadProfiles.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance9
        Me.GridLoadProfiles.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLoadProfiles.DisplayLayout.GroupByBox.Hidden = True
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance10.BackColor2 = System.Drawing.SystemColors.Control
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLoadProfiles.DisplayLayout.GroupByBox.PromptAppearance = Appearance10
        Me.GridLoadProfiles.DisplayLayout.MaxColScrollRegions = 1
        Me.GridLoadProfiles.DisplayLayout.MaxRowScrollRegions = 1
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridLoadProfiles.DisplayLayout.Override.ActiveCellAppearance = Appearance11
        Appearance1.BackColor = System.Drawing.SystemColors.Highlight
        Appearance1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridLoadProfiles.DisplayLayout.Override.ActiveRowAppearance = Appearance1
        Me.GridLoadProfiles.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridLoadProfiles.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Me.GridLoadProfiles.DisplayLayout.Override.CardAreaAppearance = Appearance2
        Appearance3.BorderColor = System.Drawing.Color.Silver
        Appearance3.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridLoadProfiles.DisplayLayout.Override.CellAppearance = Appearance3
        Me.GridLoadProfiles.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridLoadProfiles.DisplayLayout.Override.CellPadding = 0
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLoadProfiles.DisplayLayout.Override.GroupByRowAppearance = Appearance4
        Appearance5.TextHAlignAsString = "Left"
        Me.GridLoadProfiles.DisplayLayout.Override.HeaderAppearance = Appearance5
        Me.GridLoadProfiles.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridLoadProfiles.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Me.GridLoadProfiles.DisplayLayout.Override.RowAppearance = Appearance6
        Me.GridLoadProfiles.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridLoadProfiles.DisplayLayout.Override.TemplateAddRowAppearance = Appearance28
        Me.GridLoadProfiles.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridLoadProfiles.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridLoadProfiles.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridLoadProfiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridLoadProfiles.Location = New System.Drawing.Point(0, 0)
        Me.GridLoadProfiles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridLoadProfiles.Name = "GridLoadProfiles"
        Me.GridLoadProfiles.Size = New System.Drawing.Size(1522, 344)
        Me.GridLoadProfiles.TabIndex = 15
        Me.GridLoadProfiles.Text = "Load profile"
        Me.GridLoadProfiles.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnRowChangeOrLostFocus
        '
        'GridZonePeakAnalysis
        '
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridZonePeakAnalysis.DisplayLayout.Appearance = Appearance19
        Me.GridZonePeakAnalysis.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance20.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.GridZonePeakAnalysis.DisplayLayout.GroupByBox.Appearance = Appearance20
        Appearance21.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridZonePeakAnalysis.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance21
        Me.GridZonePeakAnalysis.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridZonePeakAnalysis.DisplayLayout.GroupByBox.Hidden = True
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance22.BackColor2 = System.Drawing.SystemColors.Control
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridZonePeakAnalysis.DisplayLayout.GroupByBox.PromptAppearance = Appearance22
        Me.GridZonePeakAnalysis.DisplayLayout.MaxColScrollRegions = 1
        Me.GridZonePeakAnalysis.DisplayLayout.MaxRowScrollRegions = 1
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridZonePeakAnalysis.DisplayLayout.Override.ActiveCellAppearance = Appearance23
        Appearance24.BackColor = System.Drawing.SystemColors.Highlight
        Appearance24.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridZonePeakAnalysis.DisplayLayout.Override.ActiveRowAppearance = Appearance24
        Me.GridZonePeakAnalysis.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridZonePeakAnalysis.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Me.GridZonePeakAnalysis.DisplayLayout.Override.CardAreaAppearance = Appearance25
        Appearance26.BorderColor = System.Drawing.Color.Silver
        Appearance26.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridZonePeakAnalysis.DisplayLayout.Override.CellAppearance = Appearance26
        Me.GridZonePeakAnalysis.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridZonePeakAnalysis.DisplayLayout.Override.CellPadding = 0
        Appearance27.BackColor = System.Drawing.SystemColors.Control
        Appearance27.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance27.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance27.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance27.BorderColor = System.Drawing.SystemColors.Window
        Me.GridZonePeakAnalysis.DisplayLayout.Override.GroupByRowAppearance = Appearance27
        Appearance29.TextHAlignAsString = "Left"
        Me.GridZonePeakAnalysis.DisplayLayout.Override.HeaderAppearance = Appearance29
        Me.GridZonePeakAnalysis.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridZonePeakAnalysis.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Appearance30.BorderColor = System.Drawing.Color.Silver
        Me.GridZonePeakAnalysis.DisplayLayout.Override.RowAppearance = Appearance30
        Me.GridZonePeakAnalysis.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance31.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridZonePeakAnalysis.DisplayLayout.Override.TemplateAddRowAppearance = Appearance31
        Me.GridZonePeakAnalysis.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridZonePeakAnalysis.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridZonePeakAnalysis.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridZonePeakAnalysis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridZonePeakAnalysis.Location = New System.Drawing.Point(0, 0)
        Me.GridZonePeakAnalysis.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridZonePeakAnalysis.Name = "GridZonePeakAnalysis"
        Me.GridZonePeakAnalysis.Size = New System.Drawing.Size(1522, 852)
        Me.GridZonePeakAnalysis.TabIndex = 15
        Me.GridZonePeakAnalysis.Text = "Zone peak analysis"
        Me.GridZonePeakAnalysis.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnRowChangeOrLostFocus
        '
        'pnlViewCoolingLoadProfiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TopAndBottomGrids)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlViewCoolingLoadProfiles"
        Me.Size = New System.Drawing.Size(1522, 1202)
        Me.TopAndBottomGrids.Panel1.ResumeLayout(False)
        Me.TopAndBottomGrids.Panel2.ResumeLayout(False)
        CType(Me.TopAndBottomGrids, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopAndBottomGrids.ResumeLayout(False)
        CType(Me.GridLoadProfiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridZonePeakAnalysis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TopAndBottomGrids As SplitContainer
    Friend WithEvents GridLoadProfiles As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GridZonePeakAnalysis As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Label2 As Label
End Class
End Namespace
