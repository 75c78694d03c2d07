Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmElevatePipe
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
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.groupNewElevation = New System.Windows.Forms.GroupBox()
        Me.optDifference = New System.Windows.Forms.RadioButton()
        Me.optElevation = New System.Windows.Forms.RadioButton()
        Me.checkDoublePipes = New System.Windows.Forms.CheckBox()
        Me.textNewElevation = New System.Windows.Forms.NumericUpDown()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.groupNewElevation.SuspendLayout()
        CType(Me.textNewElevation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOK)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 137)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(334, 34)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(256, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 27)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(175, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 27)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'groupNewElevation
        '
        Me.groupNewElevation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupNewElevation.Controls.Add(Me.optDifference)
        Me.groupNewElevation.Controls.Add(Me.optElevation)
        Me.groupNewElevation.Location = New System.Drawing.Point(12, 12)
        Me.groupNewElevation.Name = "groupNewElevation"
        Me.groupNewElevation.Size = New System.Drawing.Size(314, 48)
        Me.groupNewElevation.TabIndex = 9
        Me.groupNewElevation.TabStop = False
        Me.groupNewElevation.Text = "Νέο υψόμετρο:"
        '
        'optDifference
        '
        Me.optDifference.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optDifference.Checked = True
        Me.optDifference.Location = New System.Drawing.Point(6, 19)
        Me.optDifference.Name = "optDifference"
        Me.optDifference.Size = New System.Drawing.Size(144, 24)
        Me.optDifference.TabIndex = 10
        Me.optDifference.TabStop = True
        Me.optDifference.Tag = "object=Parameters property=ElevationMode value=1"
        Me.optDifference.Text = "Διαφορά"
        Me.optDifference.UseVisualStyleBackColor = True
        '
        'optElevation
        '
        Me.optElevation.Location = New System.Drawing.Point(156, 19)
        Me.optElevation.Name = "optElevation"
        Me.optElevation.Size = New System.Drawing.Size(152, 24)
        Me.optElevation.TabIndex = 9
        Me.optElevation.Tag = "object=Parameters property=ElevationMode value=0"
        Me.optElevation.Text = "Υψόμετρο"
        Me.optElevation.UseVisualStyleBackColor = True
        '
        'checkDoublePipes
        '
        Me.checkDoublePipes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.checkDoublePipes.Checked = True
        Me.checkDoublePipes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkDoublePipes.Location = New System.Drawing.Point(12, 66)
        Me.checkDoublePipes.Name = "checkDoublePipes"
        Me.checkDoublePipes.Size = New System.Drawing.Size(314, 24)
        Me.checkDoublePipes.TabIndex = 10
        Me.checkDoublePipes.Tag = "object=Parameters property=DoublePipe"
        Me.checkDoublePipes.Text = "Αμφότερες σωλήνες"
        Me.checkDoublePipes.UseVisualStyleBackColor = True
        '
        'textNewElevation
        '
        Me.textNewElevation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textNewElevation.DecimalPlaces = 3
        Me.textNewElevation.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.textNewElevation.Location = New System.Drawing.Point(115, 9)
        Me.textNewElevation.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.textNewElevation.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.textNewElevation.Name = "textNewElevation"
        Me.textNewElevation.Size = New System.Drawing.Size(205, 20)
        Me.textNewElevation.TabIndex = 11
        Me.textNewElevation.Tag = "object=Parameters property=NewElevation"
        '
        'frmElevatePipe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 171)
        Me.Controls.Add(Me.textNewElevation)
        Me.Controls.Add(Me.checkDoublePipes)
        Me.Controls.Add(Me.groupNewElevation)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmElevatePipe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmElevatePipe"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.groupNewElevation.ResumeLayout(False)
        CType(Me.textNewElevation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents groupNewElevation As System.Windows.Forms.GroupBox
    Friend WithEvents optDifference As System.Windows.Forms.RadioButton
    Friend WithEvents optElevation As System.Windows.Forms.RadioButton
    Friend WithEvents checkDoublePipes As System.Windows.Forms.CheckBox
    Friend WithEvents textNewElevation As System.Windows.Forms.NumericUpDown
End Class
End Namespace
