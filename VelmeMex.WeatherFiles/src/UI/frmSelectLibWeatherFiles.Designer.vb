Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectLibWeatherFiles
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.splitTree = New System.Windows.Forms.SplitContainer()
        Me.splitSelect = New System.Windows.Forms.SplitContainer()
        Me.GridLocations = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.groupSelectWhatToCopyFromTheCity = New System.Windows.Forms.GroupBox()
        Me.checkMonthlyMeanThemperatures = New System.Windows.Forms.CheckBox()
        Me.checkMonthlyMeanRadiations = New System.Windows.Forms.CheckBox()
        Me.checkSummerDesignConditions = New System.Windows.Forms.CheckBox()
        Me.checkWeatherFile = New System.Windows.Forms.CheckBox()
        Me.checkWinterDesignConditions = New System.Windows.Forms.CheckBox()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.splitTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitTree.Panel1.SuspendLayout()
        Me.splitTree.Panel2.SuspendLayout()
        Me.splitTree.SuspendLayout()
        CType(Me.splitSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitSelect.Panel1.SuspendLayout()
        Me.splitSelect.Panel2.SuspendLayout()
        Me.splitSelect.SuspendLayout()
        CType(Me.GridLocations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupSelectWhatToCopyFromTheCity.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOK)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 479)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(872, 35)
        Me.FlowLayoutPanel1.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(769, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 25)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(663, 4)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 25)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'splitTree
        '
        Me.splitTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTree.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitTree.Location = New System.Drawing.Point(0, 0)
        Me.splitTree.Name = "splitTree"
        '
        'splitTree.Panel1
        '
        Me.splitTree.Panel1.Controls.Add(Me.MyTree)
        '
        'splitTree.Panel2
        '
        Me.splitTree.Panel2.Controls.Add(Me.splitSelect)
        Me.splitTree.Size = New System.Drawing.Size(872, 479)
        Me.splitTree.SplitterDistance = 228
        Me.splitTree.TabIndex = 4
        '
        'splitSelect
        '
        Me.splitSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitSelect.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitSelect.IsSplitterFixed = True
        Me.splitSelect.Location = New System.Drawing.Point(0, 0)
        Me.splitSelect.Name = "splitSelect"
        Me.splitSelect.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitSelect.Panel1
        '
        Me.splitSelect.Panel1.Controls.Add(Me.GridLocations)
        '
        'splitSelect.Panel2
        '
        Me.splitSelect.Panel2.Controls.Add(Me.groupSelectWhatToCopyFromTheCity)
        Me.splitSelect.Size = New System.Drawing.Size(640, 479)
        Me.splitSelect.SplitterDistance = 367
        Me.splitSelect.TabIndex = 84
        '
        'GridLocations
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridLocations.DisplayLayout.Appearance = Appearance1
        Me.GridLocations.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLocations.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLocations.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridLocations.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridLocations.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridLocations.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridLocations.DisplayLayout.MaxColScrollRegions = 1
        Me.GridLocations.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridLocations.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridLocations.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridLocations.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
        Me.GridLocations.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridLocations.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Me.GridLocations.DisplayLayout.Override.CardAreaAppearance = Appearance17
        Appearance18.BorderColor = System.Drawing.Color.Silver
        Appearance18.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridLocations.DisplayLayout.Override.CellAppearance = Appearance18
        Me.GridLocations.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridLocations.DisplayLayout.Override.CellPadding = 0
        Appearance19.BackColor = System.Drawing.SystemColors.Control
        Appearance19.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance19.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance19.BorderColor = System.Drawing.SystemColors.Window
        Me.GridLocations.DisplayLayout.Override.GroupByRowAppearance = Appearance19
        Appearance20.TextHAlignAsString = "Left"
        Me.GridLocations.DisplayLayout.Override.HeaderAppearance = Appearance20
        Me.GridLocations.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridLocations.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.Color.Silver
        Me.GridLocations.DisplayLayout.Override.RowAppearance = Appearance21
        Me.GridLocations.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.GridLocations.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsAndCells
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridLocations.DisplayLayout.Override.TemplateAddRowAppearance = Appearance22
        Me.GridLocations.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridLocations.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridLocations.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridLocations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridLocations.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.GridLocations.Location = New System.Drawing.Point(0, 0)
        Me.GridLocations.Name = "GridLocations"
        Me.GridLocations.Size = New System.Drawing.Size(640, 367)
        Me.GridLocations.TabIndex = 82
        Me.GridLocations.Text = "GridLocations"
        Me.GridLocations.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'groupSelectWhatToCopyFromTheCity
        '
        Me.groupSelectWhatToCopyFromTheCity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.groupSelectWhatToCopyFromTheCity.Controls.Add(Me.checkMonthlyMeanThemperatures)
        Me.groupSelectWhatToCopyFromTheCity.Controls.Add(Me.checkMonthlyMeanRadiations)
        Me.groupSelectWhatToCopyFromTheCity.Controls.Add(Me.checkSummerDesignConditions)
        Me.groupSelectWhatToCopyFromTheCity.Controls.Add(Me.checkWeatherFile)
        Me.groupSelectWhatToCopyFromTheCity.Controls.Add(Me.checkWinterDesignConditions)
        Me.groupSelectWhatToCopyFromTheCity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupSelectWhatToCopyFromTheCity.Location = New System.Drawing.Point(3, 3)
        Me.groupSelectWhatToCopyFromTheCity.Name = "groupSelectWhatToCopyFromTheCity"
        Me.groupSelectWhatToCopyFromTheCity.Size = New System.Drawing.Size(634, 99)
        Me.groupSelectWhatToCopyFromTheCity.TabIndex = 0
        Me.groupSelectWhatToCopyFromTheCity.TabStop = False
        Me.groupSelectWhatToCopyFromTheCity.Text = "groupSelectWhatToCopyFromTheCity"
        '
        'checkMonthlyMeanThemperatures
        '
        Me.checkMonthlyMeanThemperatures.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkMonthlyMeanThemperatures.Location = New System.Drawing.Point(251, 18)
        Me.checkMonthlyMeanThemperatures.Name = "checkMonthlyMeanThemperatures"
        Me.checkMonthlyMeanThemperatures.Size = New System.Drawing.Size(239, 18)
        Me.checkMonthlyMeanThemperatures.TabIndex = 6
        Me.checkMonthlyMeanThemperatures.Tag = " "
        Me.checkMonthlyMeanThemperatures.Text = "checkMonthlyMeanThemperatures"
        Me.checkMonthlyMeanThemperatures.UseVisualStyleBackColor = True
        '
        'checkMonthlyMeanRadiations
        '
        Me.checkMonthlyMeanRadiations.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkMonthlyMeanRadiations.Location = New System.Drawing.Point(251, 42)
        Me.checkMonthlyMeanRadiations.Name = "checkMonthlyMeanRadiations"
        Me.checkMonthlyMeanRadiations.Size = New System.Drawing.Size(239, 18)
        Me.checkMonthlyMeanRadiations.TabIndex = 5
        Me.checkMonthlyMeanRadiations.Tag = " "
        Me.checkMonthlyMeanRadiations.Text = "checkMonthlyMeanRadiations"
        Me.checkMonthlyMeanRadiations.UseVisualStyleBackColor = True
        '
        'checkSummerDesignConditions
        '
        Me.checkSummerDesignConditions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkSummerDesignConditions.Location = New System.Drawing.Point(6, 18)
        Me.checkSummerDesignConditions.Name = "checkSummerDesignConditions"
        Me.checkSummerDesignConditions.Size = New System.Drawing.Size(239, 18)
        Me.checkSummerDesignConditions.TabIndex = 4
        Me.checkSummerDesignConditions.Tag = " "
        Me.checkSummerDesignConditions.Text = "checkSummerDesignConditions"
        Me.checkSummerDesignConditions.UseVisualStyleBackColor = True
        '
        'checkWeatherFile
        '
        Me.checkWeatherFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkWeatherFile.Location = New System.Drawing.Point(6, 66)
        Me.checkWeatherFile.Name = "checkWeatherFile"
        Me.checkWeatherFile.Size = New System.Drawing.Size(239, 18)
        Me.checkWeatherFile.TabIndex = 3
        Me.checkWeatherFile.Tag = " "
        Me.checkWeatherFile.Text = "checkWeatherFile"
        Me.checkWeatherFile.UseVisualStyleBackColor = True
        '
        'checkWinterDesignConditions
        '
        Me.checkWinterDesignConditions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkWinterDesignConditions.Location = New System.Drawing.Point(6, 42)
        Me.checkWinterDesignConditions.Name = "checkWinterDesignConditions"
        Me.checkWinterDesignConditions.Size = New System.Drawing.Size(239, 18)
        Me.checkWinterDesignConditions.TabIndex = 2
        Me.checkWinterDesignConditions.Tag = " "
        Me.checkWinterDesignConditions.Text = "checkWinterDesignConditions"
        Me.checkWinterDesignConditions.UseVisualStyleBackColor = True
        '
        'MyTree
        '
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(228, 479)
        Me.MyTree.TabIndex = 5
        '
        'frmSelectLibWeatherFiles
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(872, 514)
        Me.Controls.Add(Me.splitTree)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "frmSelectLibWeatherFiles"
        Me.Text = "frmSelectLibWeatherFiles"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.splitTree.Panel1.ResumeLayout(False)
        Me.splitTree.Panel2.ResumeLayout(False)
        CType(Me.splitTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitTree.ResumeLayout(False)
        Me.splitSelect.Panel1.ResumeLayout(False)
        Me.splitSelect.Panel2.ResumeLayout(False)
        CType(Me.splitSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitSelect.ResumeLayout(False)
        CType(Me.GridLocations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupSelectWhatToCopyFromTheCity.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents splitTree As SplitContainer
    Friend WithEvents splitSelect As SplitContainer
    Friend WithEvents GridLocations As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents groupSelectWhatToCopyFromTheCity As GroupBox
    Friend WithEvents checkMonthlyMeanThemperatures As CheckBox
    Friend WithEvents checkMonthlyMeanRadiations As CheckBox
    Friend WithEvents checkSummerDesignConditions As CheckBox
    Friend WithEvents checkWeatherFile As CheckBox
    Friend WithEvents checkWinterDesignConditions As CheckBox
    Friend WithEvents MyTree As TreeView
End Class
End Namespace
