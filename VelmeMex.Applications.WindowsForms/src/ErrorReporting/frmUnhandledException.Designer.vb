Namespace ErrorReporting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnhandledException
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnhandledException))
        Me.ButtonDoNotSend = New System.Windows.Forms.Button()
        Me.ButtonSend = New System.Windows.Forms.Button()
        Me.LabelUnkownError = New System.Windows.Forms.Label()
        Me.LinkLabelDetails = New System.Windows.Forms.LinkLabel()
        Me.LabelPleaseReport = New System.Windows.Forms.Label()
        Me.LabelReportCreated = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonDoNotSend
        '
        Me.ButtonDoNotSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDoNotSend.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonDoNotSend.Location = New System.Drawing.Point(427, 182)
        Me.ButtonDoNotSend.Name = "ButtonDoNotSend"
        Me.ButtonDoNotSend.Size = New System.Drawing.Size(100, 25)
        Me.ButtonDoNotSend.TabIndex = 2
        Me.ButtonDoNotSend.Text = "Don't send"
        Me.ButtonDoNotSend.UseVisualStyleBackColor = True
        '
        'ButtonSend
        '
        Me.ButtonSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSend.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ButtonSend.Location = New System.Drawing.Point(264, 182)
        Me.ButtonSend.Name = "ButtonSend"
        Me.ButtonSend.Size = New System.Drawing.Size(157, 25)
        Me.ButtonSend.TabIndex = 0
        Me.ButtonSend.Text = "Send error report"
        Me.ButtonSend.UseVisualStyleBackColor = True
        '
        'LabelUnkownError
        '
        Me.LabelUnkownError.Location = New System.Drawing.Point(12, 9)
        Me.LabelUnkownError.Name = "LabelUnkownError"
        Me.LabelUnkownError.Size = New System.Drawing.Size(515, 42)
        Me.LabelUnkownError.TabIndex = 4
        Me.LabelUnkownError.Text = "Error message..."
        '
        'LinkLabelDetails
        '
        Me.LinkLabelDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelDetails.AutoSize = True
        Me.LinkLabelDetails.Location = New System.Drawing.Point(13, 136)
        Me.LinkLabelDetails.Name = "LinkLabelDetails"
        Me.LinkLabelDetails.Size = New System.Drawing.Size(42, 13)
        Me.LinkLabelDetails.TabIndex = 5
        Me.LinkLabelDetails.TabStop = True
        Me.LinkLabelDetails.Text = "Details"
        '
        'LabelPleaseReport
        '
        Me.LabelPleaseReport.AutoSize = True
        Me.LabelPleaseReport.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelPleaseReport.Location = New System.Drawing.Point(12, 55)
        Me.LabelPleaseReport.Name = "LabelPleaseReport"
        Me.LabelPleaseReport.Size = New System.Drawing.Size(89, 13)
        Me.LabelPleaseReport.TabIndex = 7
        Me.LabelPleaseReport.Text = "Error message..."
        '
        'LabelReportCreated
        '
        Me.LabelReportCreated.Location = New System.Drawing.Point(13, 75)
        Me.LabelReportCreated.Name = "LabelReportCreated"
        Me.LabelReportCreated.Size = New System.Drawing.Size(514, 55)
        Me.LabelReportCreated.TabIndex = 8
        Me.LabelReportCreated.Text = "Error message..."
        '
        'frmUnhandledException
        '
        Me.AcceptButton = Me.ButtonSend
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.ButtonDoNotSend
        Me.ClientSize = New System.Drawing.Size(539, 219)
        Me.Controls.Add(Me.LabelReportCreated)
        Me.Controls.Add(Me.LabelPleaseReport)
        Me.Controls.Add(Me.LinkLabelDetails)
        Me.Controls.Add(Me.LabelUnkownError)
        Me.Controls.Add(Me.ButtonDoNotSend)
        Me.Controls.Add(Me.ButtonSend)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUnhandledException"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Title"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonSend As System.Windows.Forms.Button
    Friend WithEvents ButtonDoNotSend As System.Windows.Forms.Button
    Friend WithEvents LabelUnkownError As System.Windows.Forms.Label
    Friend WithEvents LinkLabelDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelPleaseReport As System.Windows.Forms.Label
    Friend WithEvents LabelReportCreated As System.Windows.Forms.Label

End Class
End Namespace
