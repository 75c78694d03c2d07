Namespace ErrorReporting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlErrorLog
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ButtonReport = New System.Windows.Forms.Button()
        Me.ButtonClear = New System.Windows.Forms.Button()
        Me.GridErrors = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ButtonOpenFolder = New System.Windows.Forms.Button()
        Me.pnlLoadErrorReports = New System.Windows.Forms.Panel()
        Me.btnLoadErrorReports = New System.Windows.Forms.Button()
        CType(Me.GridErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLoadErrorReports.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonReport
        '
        Me.ButtonReport.Location = New System.Drawing.Point(3, 3)
        Me.ButtonReport.Name = "ButtonReport"
        Me.ButtonReport.Size = New System.Drawing.Size(135, 25)
        Me.ButtonReport.TabIndex = 39
        Me.ButtonReport.Text = "Report"
        Me.ButtonReport.UseVisualStyleBackColor = True
        '
        'ButtonClear
        '
        Me.ButtonClear.Location = New System.Drawing.Point(144, 3)
        Me.ButtonClear.Name = "ButtonClear"
        Me.ButtonClear.Size = New System.Drawing.Size(135, 25)
        Me.ButtonClear.TabIndex = 38
        Me.ButtonClear.Text = "Clear"
        Me.ButtonClear.UseVisualStyleBackColor = True
        '
        'GridErrors
        '
        Me.GridErrors.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridErrors.DisplayLayout.Appearance = Appearance1
        Me.GridErrors.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.GridErrors.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance25.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance25.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance25.BorderColor = System.Drawing.SystemColors.Window
        Me.GridErrors.DisplayLayout.GroupByBox.Appearance = Appearance25
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridErrors.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance14
        Me.GridErrors.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridErrors.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridErrors.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.GridErrors.DisplayLayout.MaxColScrollRegions = 1
        Me.GridErrors.DisplayLayout.MaxRowScrollRegions = 1
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridErrors.DisplayLayout.Override.ActiveCellAppearance = Appearance23
        Appearance2.BackColor = System.Drawing.SystemColors.Highlight
        Appearance2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridErrors.DisplayLayout.Override.ActiveRowAppearance = Appearance2
        Me.GridErrors.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridErrors.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.GridErrors.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance4.BorderColor = System.Drawing.Color.Silver
        Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridErrors.DisplayLayout.Override.CellAppearance = Appearance4
        Me.GridErrors.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridErrors.DisplayLayout.Override.CellPadding = 0
        Appearance3.BackColor = System.Drawing.SystemColors.Control
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.GridErrors.DisplayLayout.Override.GroupByRowAppearance = Appearance3
        Appearance8.TextHAlignAsString = "Left"
        Me.GridErrors.DisplayLayout.Override.HeaderAppearance = Appearance8
        Me.GridErrors.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridErrors.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.GridErrors.DisplayLayout.Override.RowAppearance = Appearance12
        Me.GridErrors.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridErrors.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.GridErrors.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridErrors.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridErrors.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridErrors.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GridErrors.Location = New System.Drawing.Point(3, 34)
        Me.GridErrors.Name = "GridErrors"
        Me.GridErrors.Size = New System.Drawing.Size(846, 408)
        Me.GridErrors.TabIndex = 37
        Me.GridErrors.Text = "UltraGrid1"
        '
        'ButtonOpenFolder
        '
        Me.ButtonOpenFolder.Location = New System.Drawing.Point(285, 3)
        Me.ButtonOpenFolder.Name = "ButtonOpenFolder"
        Me.ButtonOpenFolder.Size = New System.Drawing.Size(135, 25)
        Me.ButtonOpenFolder.TabIndex = 41
        Me.ButtonOpenFolder.Text = "Open folder"
        Me.ButtonOpenFolder.UseVisualStyleBackColor = True
        '
        'pnlLoadErrorReports
        '
        Me.pnlLoadErrorReports.Controls.Add(Me.btnLoadErrorReports)
        Me.pnlLoadErrorReports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLoadErrorReports.Location = New System.Drawing.Point(0, 0)
        Me.pnlLoadErrorReports.Name = "pnlLoadErrorReports"
        Me.pnlLoadErrorReports.Size = New System.Drawing.Size(852, 445)
        Me.pnlLoadErrorReports.TabIndex = 42
        '
        'btnLoadErrorReports
        '
        Me.btnLoadErrorReports.Location = New System.Drawing.Point(276, 208)
        Me.btnLoadErrorReports.Name = "btnLoadErrorReports"
        Me.btnLoadErrorReports.Size = New System.Drawing.Size(303, 29)
        Me.btnLoadErrorReports.TabIndex = 0
        Me.btnLoadErrorReports.Text = "Load Error Reports"
        Me.btnLoadErrorReports.UseVisualStyleBackColor = True
        '
        'pnlErrorLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlLoadErrorReports)
        Me.Controls.Add(Me.ButtonOpenFolder)
        Me.Controls.Add(Me.ButtonReport)
        Me.Controls.Add(Me.ButtonClear)
        Me.Controls.Add(Me.GridErrors)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "pnlErrorLog"
        Me.Size = New System.Drawing.Size(852, 445)
        CType(Me.GridErrors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLoadErrorReports.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonReport As Button
    Friend WithEvents ButtonClear As Button
    Friend WithEvents GridErrors As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ButtonOpenFolder As Button
    Friend WithEvents pnlLoadErrorReports As Panel
    Friend WithEvents btnLoadErrorReports As Button
End Class
End Namespace
