Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreviewFloorPlanPDF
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
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.vd = New vdControls.vdFramedControl()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.ButtonSetScale = New System.Windows.Forms.Button()
        Me.ButtonSetPointZero = New System.Windows.Forms.Button()
        Me.GridLayers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ButtonPreviewsPage = New System.Windows.Forms.Button()
        Me.ButtonNextPage = New System.Windows.Forms.Button()
        Me.LabelPage = New System.Windows.Forms.Label()
        Me.LabelPageNo = New System.Windows.Forms.Label()
        Me.LabelCoordinates = New System.Windows.Forms.Label()
        CType(Me.GridLayers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(1012, 759)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(1118, 759)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.vd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vd.DisplayPolarCoord = False
        Me.vd.HistoryLines = CType(1, UInteger)
        Me.vd.LoadCommandstxt = True
        Me.vd.LoadMenutxt = True
        Me.vd.Location = New System.Drawing.Point(380, 76)
        Me.vd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.vd.Name = "vd"
        Me.vd.PropertyGridWidth = CType(300, UInteger)
        Me.vd.Size = New System.Drawing.Size(838, 650)
        Me.vd.TabIndex = 4
        '
        'LabelNote
        '
        Me.LabelNote.AutoSize = True
        Me.LabelNote.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelNote.Location = New System.Drawing.Point(14, 45)
        Me.LabelNote.Margin = New System.Windows.Forms.Padding(5)
        Me.LabelNote.Name = "LabelNote"
        Me.LabelNote.Padding = New System.Windows.Forms.Padding(5)
        Me.LabelNote.Size = New System.Drawing.Size(62, 33)
        Me.LabelNote.TabIndex = 6
        Me.LabelNote.Text = "Note:"
        Me.LabelNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSetScale
        '
        Me.ButtonSetScale.Location = New System.Drawing.Point(12, 12)
        Me.ButtonSetScale.Name = "ButtonSetScale"
        Me.ButtonSetScale.Size = New System.Drawing.Size(173, 25)
        Me.ButtonSetScale.TabIndex = 5
        Me.ButtonSetScale.Text = "Ορισμός κλίμακας..."
        Me.ButtonSetScale.UseVisualStyleBackColor = True
        '
        'ButtonSetPointZero
        '
        Me.ButtonSetPointZero.Location = New System.Drawing.Point(191, 11)
        Me.ButtonSetPointZero.Name = "ButtonSetPointZero"
        Me.ButtonSetPointZero.Size = New System.Drawing.Size(194, 26)
        Me.ButtonSetPointZero.TabIndex = 7
        Me.ButtonSetPointZero.Text = "Επιλογή σημείου 0,0"
        Me.ButtonSetPointZero.UseVisualStyleBackColor = True
        '
        'GridLayers
        '
        Me.GridLayers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance36.BackColor = System.Drawing.SystemColors.Window
        Appearance36.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridLayers.DisplayLayout.Appearance = Appearance36
        Me.GridLayers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLayers.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance37.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance37.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance37.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance37.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLayers.DisplayLayout.GroupByBox.Appearance = Appearance37
        Appearance38.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLayers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance38
        Me.GridLayers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLayers.DisplayLayout.GroupByBox.Hidden = True
        Appearance39.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance39.BackColor2 = System.Drawing.SystemColors.Control
        Appearance39.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance39.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLayers.DisplayLayout.GroupByBox.PromptAppearance = Appearance39
        Me.GridLayers.DisplayLayout.MaxColScrollRegions = 1
        Me.GridLayers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance40.BackColor = System.Drawing.SystemColors.Window
        Appearance40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridLayers.DisplayLayout.Override.ActiveCellAppearance = Appearance40
        Appearance41.BackColor = System.Drawing.SystemColors.Highlight
        Appearance41.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridLayers.DisplayLayout.Override.ActiveRowAppearance = Appearance41
        Me.GridLayers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridLayers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance42.BackColor = System.Drawing.SystemColors.Window
        Me.GridLayers.DisplayLayout.Override.CardAreaAppearance = Appearance42
        Appearance43.BorderColor = System.Drawing.Color.Silver
        Appearance43.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridLayers.DisplayLayout.Override.CellAppearance = Appearance43
        Me.GridLayers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridLayers.DisplayLayout.Override.CellPadding = 0
        Appearance44.BackColor = System.Drawing.SystemColors.Control
        Appearance44.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance44.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance44.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance44.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLayers.DisplayLayout.Override.GroupByRowAppearance = Appearance44
        Appearance45.TextHAlignAsString = "Left"
        Me.GridLayers.DisplayLayout.Override.HeaderAppearance = Appearance45
        Me.GridLayers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridLayers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance46.BackColor = System.Drawing.SystemColors.Window
        Appearance46.BorderColor = System.Drawing.Color.Silver
        Me.GridLayers.DisplayLayout.Override.RowAppearance = Appearance46
        Me.GridLayers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance47.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridLayers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance47
        Me.GridLayers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridLayers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridLayers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridLayers.Location = New System.Drawing.Point(15, 76)
        Me.GridLayers.Name = "GridLayers"
        Me.GridLayers.Size = New System.Drawing.Size(355, 677)
        Me.GridLayers.TabIndex = 10
        Me.GridLayers.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnRowChangeOrLostFocus
        '
        'ButtonPreviewsPage
        '
        Me.ButtonPreviewsPage.Location = New System.Drawing.Point(1106, 17)
        Me.ButtonPreviewsPage.Name = "ButtonPreviewsPage"
        Me.ButtonPreviewsPage.Size = New System.Drawing.Size(29, 23)
        Me.ButtonPreviewsPage.TabIndex = 11
        Me.ButtonPreviewsPage.Text = "<"
        Me.ButtonPreviewsPage.UseVisualStyleBackColor = True
        '
        'ButtonNextPage
        '
        Me.ButtonNextPage.Location = New System.Drawing.Point(1170, 17)
        Me.ButtonNextPage.Name = "ButtonNextPage"
        Me.ButtonNextPage.Size = New System.Drawing.Size(29, 23)
        Me.ButtonNextPage.TabIndex = 12
        Me.ButtonNextPage.Text = ">"
        Me.ButtonNextPage.UseVisualStyleBackColor = True
        '
        'LabelPage
        '
        Me.LabelPage.AutoSize = True
        Me.LabelPage.Location = New System.Drawing.Point(1141, 22)
        Me.LabelPage.Name = "LabelPage"
        Me.LabelPage.Size = New System.Drawing.Size(35, 23)
        Me.LabelPage.TabIndex = 13
        Me.LabelPage.Text = "1/1"
        Me.LabelPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelPageNo
        '
        Me.LabelPageNo.AutoSize = True
        Me.LabelPageNo.Location = New System.Drawing.Point(1051, 22)
        Me.LabelPageNo.Name = "LabelPageNo"
        Me.LabelPageNo.Size = New System.Drawing.Size(59, 23)
        Me.LabelPageNo.TabIndex = 14
        Me.LabelPageNo.Text = "Σελίδα"
        '
        'LabelCoordinates
        '
        Me.LabelCoordinates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelCoordinates.AutoSize = True
        Me.LabelCoordinates.Location = New System.Drawing.Point(384, 738)
        Me.LabelCoordinates.Name = "LabelCoordinates"
        Me.LabelCoordinates.Size = New System.Drawing.Size(46, 23)
        Me.LabelCoordinates.TabIndex = 15
        Me.LabelCoordinates.Text = "X:, Y:"
        '
        'frmPreviewFloorPlanPDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1230, 796)
        Me.Controls.Add(Me.ButtonSetScale)
        Me.Controls.Add(Me.LabelNote)
        Me.Controls.Add(Me.LabelCoordinates)
        Me.Controls.Add(Me.ButtonSetPointZero)
        Me.Controls.Add(Me.LabelPageNo)
        Me.Controls.Add(Me.LabelPage)
        Me.Controls.Add(Me.ButtonNextPage)
        Me.Controls.Add(Me.ButtonPreviewsPage)
        Me.Controls.Add(Me.GridLayers)
        Me.Controls.Add(Me.vd)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "frmPreviewFloorPlanPDF"
        Me.Text = "frmPreviewFloorPlan"
        CType(Me.GridLayers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub

    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents vd As vdControls.vdFramedControl
    Friend WithEvents LabelNote As Label
    Friend WithEvents ButtonSetScale As Button
    Friend WithEvents GridLayers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ButtonPreviewsPage As Button
    Friend WithEvents ButtonNextPage As Button
    Friend WithEvents LabelPage As Label
    Friend WithEvents LabelPageNo As Label
    Friend WithEvents ButtonSetPointZero As Button
    Friend WithEvents LabelCoordinates As Label
End Class
End Namespace
