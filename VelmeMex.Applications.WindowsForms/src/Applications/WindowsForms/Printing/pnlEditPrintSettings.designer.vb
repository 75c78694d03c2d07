Namespace Applications.WindowsForms.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlEditPrintSettings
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
        Me.CheckAutoFit = New System.Windows.Forms.CheckBox()
        Me.LabelPaper = New System.Windows.Forms.Label()
        Me.ComboPaper = New System.Windows.Forms.ComboBox()
        Me.ButtonManageEmbeds = New System.Windows.Forms.Button()
        Me.checkLegend = New System.Windows.Forms.CheckBox()
        Me.LabelForm = New System.Windows.Forms.Label()
        Me.ComboForm = New System.Windows.Forms.ComboBox()
        Me.LabelScale = New System.Windows.Forms.Label()
        Me.nmScale = New System.Windows.Forms.NumericUpDown()
        Me.PanelBack = New System.Windows.Forms.Panel()
        Me.vd = New vdControls.vdFramedControl()
        Me.PanelScale = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.nmScale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelBack.SuspendLayout()
        Me.PanelScale.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckAutoFit
        '
        Me.CheckAutoFit.AutoSize = True
        Me.CheckAutoFit.Checked = True
        Me.CheckAutoFit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckAutoFit.Location = New System.Drawing.Point(375, 3)
        Me.CheckAutoFit.Name = "CheckAutoFit"
        Me.CheckAutoFit.Padding = New System.Windows.Forms.Padding(3)
        Me.CheckAutoFit.Size = New System.Drawing.Size(57, 23)
        Me.CheckAutoFit.TabIndex = 22
        Me.CheckAutoFit.Text = "Auto"
        Me.CheckAutoFit.UseVisualStyleBackColor = True
        '
        'LabelPaper
        '
        Me.LabelPaper.AutoSize = True
        Me.LabelPaper.Location = New System.Drawing.Point(3, 0)
        Me.LabelPaper.Name = "LabelPaper"
        Me.LabelPaper.Padding = New System.Windows.Forms.Padding(5)
        Me.LabelPaper.Size = New System.Drawing.Size(49, 23)
        Me.LabelPaper.TabIndex = 21
        Me.LabelPaper.Text = "Paper:"
        '
        'ComboPaper
        '
        Me.ComboPaper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPaper.FormattingEnabled = True
        Me.ComboPaper.Location = New System.Drawing.Point(58, 3)
        Me.ComboPaper.Name = "ComboPaper"
        Me.ComboPaper.Size = New System.Drawing.Size(153, 21)
        Me.ComboPaper.TabIndex = 20
        '
        'ButtonManageEmbeds
        '
        Me.ButtonManageEmbeds.Location = New System.Drawing.Point(898, 3)
        Me.ButtonManageEmbeds.Name = "ButtonManageEmbeds"
        Me.ButtonManageEmbeds.Size = New System.Drawing.Size(117, 25)
        Me.ButtonManageEmbeds.TabIndex = 19
        Me.ButtonManageEmbeds.Text = "Manage embeds"
        Me.ButtonManageEmbeds.UseVisualStyleBackColor = True
        '
        'checkLegend
        '
        Me.checkLegend.AutoSize = True
        Me.checkLegend.Location = New System.Drawing.Point(438, 3)
        Me.checkLegend.Name = "checkLegend"
        Me.checkLegend.Padding = New System.Windows.Forms.Padding(15, 3, 3, 3)
        Me.checkLegend.Size = New System.Drawing.Size(97, 23)
        Me.checkLegend.TabIndex = 14
        Me.checkLegend.Text = "Υπόμνημα"
        Me.checkLegend.UseVisualStyleBackColor = True
        '
        'LabelForm
        '
        Me.LabelForm.AutoSize = True
        Me.LabelForm.Location = New System.Drawing.Point(541, 0)
        Me.LabelForm.Name = "LabelForm"
        Me.LabelForm.Padding = New System.Windows.Forms.Padding(20, 5, 5, 5)
        Me.LabelForm.Size = New System.Drawing.Size(61, 23)
        Me.LabelForm.TabIndex = 18
        Me.LabelForm.Text = "Form:"
        '
        'ComboForm
        '
        Me.ComboForm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboForm.FormattingEnabled = True
        Me.ComboForm.Location = New System.Drawing.Point(608, 3)
        Me.ComboForm.Name = "ComboForm"
        Me.ComboForm.Size = New System.Drawing.Size(284, 21)
        Me.ComboForm.TabIndex = 2
        '
        'LabelScale
        '
        Me.LabelScale.AutoSize = True
        Me.LabelScale.Location = New System.Drawing.Point(217, 0)
        Me.LabelScale.Name = "LabelScale"
        Me.LabelScale.Padding = New System.Windows.Forms.Padding(20, 5, 5, 5)
        Me.LabelScale.Size = New System.Drawing.Size(89, 23)
        Me.LabelScale.TabIndex = 11
        Me.LabelScale.Text = "Κλίμακα: 1/"
        Me.LabelScale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nmScale
        '
        Me.nmScale.Location = New System.Drawing.Point(312, 3)
        Me.nmScale.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nmScale.Minimum = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.nmScale.Name = "nmScale"
        Me.nmScale.Size = New System.Drawing.Size(57, 22)
        Me.nmScale.TabIndex = 10
        Me.nmScale.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PanelBack
        '
        Me.PanelBack.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PanelBack.Controls.Add(Me.vd)
        Me.PanelBack.Location = New System.Drawing.Point(0, 30)
        Me.PanelBack.Name = "PanelBack"
        Me.PanelBack.Size = New System.Drawing.Size(1086, 520)
        Me.PanelBack.TabIndex = 17
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.vd.DisplayPolarCoord = False
        Me.vd.HistoryLines = CType(3UI, UInteger)
        Me.vd.Location = New System.Drawing.Point(295, 96)
        Me.vd.Name = "vd"
        Me.vd.PropertyGridWidth = CType(300UI, UInteger)
        Me.vd.Size = New System.Drawing.Size(491, 344)
        Me.vd.TabIndex = 0
        '
        'PanelScale
        '
        Me.PanelScale.BackColor = System.Drawing.SystemColors.Control
        Me.PanelScale.Controls.Add(Me.LabelPaper)
        Me.PanelScale.Controls.Add(Me.ComboPaper)
        Me.PanelScale.Controls.Add(Me.LabelScale)
        Me.PanelScale.Controls.Add(Me.nmScale)
        Me.PanelScale.Controls.Add(Me.CheckAutoFit)
        Me.PanelScale.Controls.Add(Me.checkLegend)
        Me.PanelScale.Controls.Add(Me.LabelForm)
        Me.PanelScale.Controls.Add(Me.ComboForm)
        Me.PanelScale.Controls.Add(Me.ButtonManageEmbeds)
        Me.PanelScale.Location = New System.Drawing.Point(2, 0)
        Me.PanelScale.Name = "PanelScale"
        Me.PanelScale.Size = New System.Drawing.Size(1055, 30)
        Me.PanelScale.TabIndex = 1
        '
        'pnlEditPrintSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelScale)
        Me.Controls.Add(Me.PanelBack)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "pnlEditPrintSettings"
        Me.Size = New System.Drawing.Size(1086, 551)
        CType(Me.nmScale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelBack.ResumeLayout(False)
        Me.PanelScale.ResumeLayout(False)
        Me.PanelScale.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelScale As System.Windows.Forms.Label
    Friend WithEvents checkLegend As System.Windows.Forms.CheckBox
    Friend WithEvents ComboForm As System.Windows.Forms.ComboBox
    Friend WithEvents nmScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents PanelBack As System.Windows.Forms.Panel
    Friend WithEvents vd As vdControls.vdFramedControl
    Friend WithEvents LabelForm As System.Windows.Forms.Label
    Friend WithEvents ButtonManageEmbeds As System.Windows.Forms.Button
    Friend WithEvents LabelPaper As System.Windows.Forms.Label
    Friend WithEvents ComboPaper As System.Windows.Forms.ComboBox
    Friend WithEvents CheckAutoFit As System.Windows.Forms.CheckBox
    Friend WithEvents PanelScale As System.Windows.Forms.FlowLayoutPanel
End Class
End Namespace
