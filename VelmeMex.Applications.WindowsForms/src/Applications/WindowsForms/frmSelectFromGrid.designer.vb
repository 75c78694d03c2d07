Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports VelmeMex.WindowsForms.Infragistics
Namespace Applications.WindowsForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSelectFromGrid
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim Appearance33 As Appearance = New Appearance()
        Dim Appearance34 As Appearance = New Appearance()
        Dim Appearance44 As Appearance = New Appearance()
        Dim Appearance19 As Appearance = New Appearance()
        Dim Appearance15 As Appearance = New Appearance()
        Dim Appearance37 As Appearance = New Appearance()
        Dim Appearance27 As Appearance = New Appearance()
        Dim Appearance35 As Appearance = New Appearance()
        Dim Appearance41 As Appearance = New Appearance()
        Dim Appearance4 As Appearance = New Appearance()
        Dim Appearance5 As Appearance = New Appearance()
        Dim Appearance3 As Appearance = New Appearance()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.DBGridSelect = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.DBGridSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOK)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 357)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(684, 35)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(581, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 25)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(475, 4)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 25)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'DBGridSelect
        '
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Appearance33.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridSelect.DisplayLayout.Appearance = Appearance33
        Me.DBGridSelect.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridSelect.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance34.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance34.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance34.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridSelect.DisplayLayout.GroupByBox.Appearance = Appearance34
        Appearance44.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridSelect.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance44
        Me.DBGridSelect.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridSelect.DisplayLayout.GroupByBox.Hidden = True
        Appearance19.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance19.BackColor2 = System.Drawing.SystemColors.Control
        Appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance19.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridSelect.DisplayLayout.GroupByBox.PromptAppearance = Appearance19
        Me.DBGridSelect.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridSelect.DisplayLayout.MaxRowScrollRegions = 1
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridSelect.DisplayLayout.Override.ActiveCellAppearance = Appearance15
        Appearance37.BackColor = System.Drawing.SystemColors.Highlight
        Appearance37.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridSelect.DisplayLayout.Override.ActiveRowAppearance = Appearance37
        Me.DBGridSelect.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DBGridSelect.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance27.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridSelect.DisplayLayout.Override.CardAreaAppearance = Appearance27
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Appearance35.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridSelect.DisplayLayout.Override.CellAppearance = Appearance35
        Me.DBGridSelect.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridSelect.DisplayLayout.Override.CellPadding = 0
        Appearance41.BackColor = System.Drawing.SystemColors.Control
        Appearance41.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance41.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance41.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance41.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridSelect.DisplayLayout.Override.GroupByRowAppearance = Appearance41
        Appearance4.TextHAlignAsString = "Left"
        Me.DBGridSelect.DisplayLayout.Override.HeaderAppearance = Appearance4
        Me.DBGridSelect.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridSelect.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Me.DBGridSelect.DisplayLayout.Override.RowAppearance = Appearance5
        Me.DBGridSelect.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridSelect.DisplayLayout.Override.TemplateAddRowAppearance = Appearance3
        Me.DBGridSelect.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridSelect.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridSelect.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridSelect.Location = New System.Drawing.Point(0, 0)
        Me.DBGridSelect.Name = "DBGridSelect"
        Me.DBGridSelect.Size = New System.Drawing.Size(684, 357)
        Me.DBGridSelect.TabIndex = 9
        Me.DBGridSelect.Text = "DBGridSelect"
        Me.DBGridSelect.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'frmSelectFromGrid
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(684, 392)
        Me.Controls.Add(Me.DBGridSelect)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectFromGrid"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmSelectFromList"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.DBGridSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Public WithEvents btnOK As Button
    Public WithEvents btnCancel As Button
    Public WithEvents DBGridSelect As UltraGrid
End Class
End Namespace
