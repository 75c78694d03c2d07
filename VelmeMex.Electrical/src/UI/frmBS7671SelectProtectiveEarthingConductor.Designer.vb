Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBS7671SelectProtectiveEarthingConductor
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
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.CbCableTypes = New System.Windows.Forms.ComboBox()
        Me.PictureCableImage = New System.Windows.Forms.PictureBox()
        Me.GridCables = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupCableType = New System.Windows.Forms.GroupBox()
        Me.LabelLibCable = New System.Windows.Forms.Label()
        Me.GroupConductorSizing = New System.Windows.Forms.GroupBox()
        Me.RadioAutomatically = New System.Windows.Forms.RadioButton()
        Me.RadioFixedByUser = New System.Windows.Forms.RadioButton()
        Me.GroupMinSection = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelSymbolt = New System.Windows.Forms.Label()
        Me.LabelSymbolIk = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Text1 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupCableType.SuspendLayout()
        Me.GroupConductorSizing.SuspendLayout()
        Me.GroupMinSection.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(741, 626)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(219, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 5)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 35)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(114, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'CbCableTypes
        '
        Me.CbCableTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbCableTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbCableTypes.FormattingEnabled = True
        Me.CbCableTypes.Location = New System.Drawing.Point(9, 23)
        Me.CbCableTypes.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CbCableTypes.Name = "CbCableTypes"
        Me.CbCableTypes.Size = New System.Drawing.Size(438, 28)
        Me.CbCableTypes.TabIndex = 12
        Me.CbCableTypes.Tag = "T_able=Grouping C_olumn=libCablePENByUser"
        '
        'PictureCableImage
        '
        Me.PictureCableImage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureCableImage.Location = New System.Drawing.Point(9, 63)
        Me.PictureCableImage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureCableImage.Name = "PictureCableImage"
        Me.PictureCableImage.Size = New System.Drawing.Size(441, 369)
        Me.PictureCableImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureCableImage.TabIndex = 11
        Me.PictureCableImage.TabStop = False
        '
        'GridCables
        '
        Me.GridCables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCables.DisplayLayout.Appearance = Appearance1
        Me.GridCables.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridCables.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCables.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCables.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridCables.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCables.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCables.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCables.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridCables.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCables.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCables.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridCables.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCables.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCables.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridCables.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridCables.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCables.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridCables.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridCables.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCables.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridCables.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCables.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCables.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCables.Location = New System.Drawing.Point(474, 178)
        Me.GridCables.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridCables.Name = "GridCables"
        Me.GridCables.Size = New System.Drawing.Size(482, 442)
        Me.GridCables.TabIndex = 13
        Me.GridCables.Text = "Protective conductor cross-section area"
        '
        'GroupCableType
        '
        Me.GroupCableType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupCableType.Controls.Add(Me.CbCableTypes)
        Me.GroupCableType.Controls.Add(Me.PictureCableImage)
        Me.GroupCableType.Location = New System.Drawing.Point(6, 178)
        Me.GroupCableType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupCableType.Name = "GroupCableType"
        Me.GroupCableType.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupCableType.Size = New System.Drawing.Size(459, 443)
        Me.GroupCableType.TabIndex = 14
        Me.GroupCableType.TabStop = False
        Me.GroupCableType.Text = "Cable type"
        '
        'LabelLibCable
        '
        Me.LabelLibCable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLibCable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLibCable.ForeColor = System.Drawing.Color.Black
        Me.LabelLibCable.Location = New System.Drawing.Point(6, 629)
        Me.LabelLibCable.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLibCable.Name = "LabelLibCable"
        Me.LabelLibCable.Size = New System.Drawing.Size(726, 38)
        Me.LabelLibCable.TabIndex = 19
        Me.LabelLibCable.Tag = "T_able=Grouping C_olumn=ElotForm"
        Me.LabelLibCable.Text = "Χειροκίνητα επιλεγμένο καλώδιο"
        Me.LabelLibCable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupConductorSizing
        '
        Me.GroupConductorSizing.Controls.Add(Me.RadioAutomatically)
        Me.GroupConductorSizing.Controls.Add(Me.RadioFixedByUser)
        Me.GroupConductorSizing.Location = New System.Drawing.Point(15, 6)
        Me.GroupConductorSizing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupConductorSizing.Name = "GroupConductorSizing"
        Me.GroupConductorSizing.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupConductorSizing.Size = New System.Drawing.Size(368, 120)
        Me.GroupConductorSizing.TabIndex = 75
        Me.GroupConductorSizing.TabStop = False
        Me.GroupConductorSizing.Text = "Διαστασιολόγηση αγωγού PE"
        '
        'RadioAutomatically
        '
        Me.RadioAutomatically.ForeColor = System.Drawing.Color.Black
        Me.RadioAutomatically.Location = New System.Drawing.Point(14, 29)
        Me.RadioAutomatically.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioAutomatically.Name = "RadioAutomatically"
        Me.RadioAutomatically.Size = New System.Drawing.Size(159, 31)
        Me.RadioAutomatically.TabIndex = 74
        Me.RadioAutomatically.TabStop = True
        Me.RadioAutomatically.Tag = "table=Grouping column=PESeparateConductorOptionIndex value=0"
        Me.RadioAutomatically.Text = "Αυτόματα"
        Me.RadioAutomatically.UseVisualStyleBackColor = True
        '
        'RadioFixedByUser
        '
        Me.RadioFixedByUser.ForeColor = System.Drawing.Color.Black
        Me.RadioFixedByUser.Location = New System.Drawing.Point(14, 69)
        Me.RadioFixedByUser.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioFixedByUser.Name = "RadioFixedByUser"
        Me.RadioFixedByUser.Size = New System.Drawing.Size(220, 31)
        Me.RadioFixedByUser.TabIndex = 73
        Me.RadioFixedByUser.TabStop = True
        Me.RadioFixedByUser.Tag = "table=Grouping column=PESeparateConductorOptionIndex value=1"
        Me.RadioFixedByUser.Text = "Σταθερό από χρήστη"
        Me.RadioFixedByUser.UseVisualStyleBackColor = True
        '
        'GroupMinSection
        '
        Me.GroupMinSection.Controls.Add(Me.Label2)
        Me.GroupMinSection.Controls.Add(Me.Label1)
        Me.GroupMinSection.Controls.Add(Me.LabelSymbolt)
        Me.GroupMinSection.Controls.Add(Me.LabelSymbolIk)
        Me.GroupMinSection.Controls.Add(Me.NumericUpDown1)
        Me.GroupMinSection.Controls.Add(Me.Text1)
        Me.GroupMinSection.Location = New System.Drawing.Point(392, 8)
        Me.GroupMinSection.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMinSection.Name = "GroupMinSection"
        Me.GroupMinSection.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupMinSection.Size = New System.Drawing.Size(562, 148)
        Me.GroupMinSection.TabIndex = 76
        Me.GroupMinSection.TabStop = False
        Me.GroupMinSection.Text = "Min. διατομή αγωγού προστασίας ($543.1.2)"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(316, 68)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(238, 31)
        Me.Label2.TabIndex = 53
        Me.Label2.Tag = "table=Grouping column=smin merge=Smin=@ mm2"
        Me.Label2.Text = "Smin=@ mm2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(58, 112)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 31)
        Me.Label1.TabIndex = 52
        Me.Label1.Tag = "table=Grouping column=k merge=k=@ A/mm2"
        Me.Label1.Text = "k=@ A/mm2"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbolt
        '
        Me.LabelSymbolt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolt.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolt.Location = New System.Drawing.Point(58, 68)
        Me.LabelSymbolt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolt.Name = "LabelSymbolt"
        Me.LabelSymbolt.Size = New System.Drawing.Size(130, 31)
        Me.LabelSymbolt.TabIndex = 51
        Me.LabelSymbolt.Tag = ""
        Me.LabelSymbolt.Text = "t (s)"
        Me.LabelSymbolt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSymbolIk
        '
        Me.LabelSymbolIk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbolIk.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolIk.Location = New System.Drawing.Point(58, 31)
        Me.LabelSymbolIk.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSymbolIk.Name = "LabelSymbolIk"
        Me.LabelSymbolIk.Size = New System.Drawing.Size(130, 31)
        Me.LabelSymbolIk.TabIndex = 50
        Me.LabelSymbolIk.Tag = ""
        Me.LabelSymbolIk.Text = "I (A)"
        Me.LabelSymbolIk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.DecimalPlaces = 2
        Me.NumericUpDown1.Location = New System.Drawing.Point(200, 68)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(106, 26)
        Me.NumericUpDown1.TabIndex = 49
        Me.NumericUpDown1.Tag = "table=Grouping column=tUser"
        '
        'Text1
        '
        Me.Text1.DecimalPlaces = 2
        Me.Text1.Location = New System.Drawing.Point(200, 31)
        Me.Text1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(106, 26)
        Me.Text1.TabIndex = 48
        Me.Text1.Tag = "table=Grouping column=IkUser"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(16, 137)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(205, 31)
        Me.Label3.TabIndex = 78
        Me.Label3.Tag = ""
        Me.Label3.Text = "Αριθμός καλωδίων"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.DecimalPlaces = 2
        Me.NumericUpDown2.Location = New System.Drawing.Point(231, 137)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(6)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(106, 26)
        Me.NumericUpDown2.TabIndex = 77
        Me.NumericUpDown2.Tag = "table=Grouping column=NumberOfPENCables"
        '
        'frmBS7671SelectProtectiveEarthingConductor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(964, 686)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.GroupMinSection)
        Me.Controls.Add(Me.GroupConductorSizing)
        Me.Controls.Add(Me.LabelLibCable)
        Me.Controls.Add(Me.GroupCableType)
        Me.Controls.Add(Me.GridCables)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBS7671SelectProtectiveEarthingConductor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmBS7671SelectProtectionConductor"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureCableImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridCables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupCableType.ResumeLayout(False)
        Me.GroupConductorSizing.ResumeLayout(False)
        Me.GroupMinSection.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Text1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents CbCableTypes As ComboBox
    Friend WithEvents PictureCableImage As PictureBox
    Protected WithEvents GridCables As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GroupCableType As GroupBox
    Friend WithEvents LabelLibCable As Label
    Friend WithEvents GroupConductorSizing As GroupBox
    Friend WithEvents RadioAutomatically As RadioButton
    Friend WithEvents RadioFixedByUser As RadioButton
    Friend WithEvents GroupMinSection As GroupBox
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents Text1 As NumericUpDown
    Friend WithEvents LabelSymbolt As Label
    Friend WithEvents LabelSymbolIk As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents NumericUpDown2 As NumericUpDown
End Class
End Namespace
