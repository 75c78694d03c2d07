<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlViewPDF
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
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.LinkLabelMessage = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(27, 25)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(1428, 704)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.Visible = False
        '
        'LinkLabelMessage
        '
        Me.LinkLabelMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabelMessage.Location = New System.Drawing.Point(0, 0)
        Me.LinkLabelMessage.Name = "LinkLabelMessage"
        Me.LinkLabelMessage.Size = New System.Drawing.Size(1428, 704)
        Me.LinkLabelMessage.TabIndex = 2
        Me.LinkLabelMessage.TabStop = True
        Me.LinkLabelMessage.Text = "LinkLabel1"
        Me.LinkLabelMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlViewPDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LinkLabelMessage)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "pnlViewPDF"
        Me.Size = New System.Drawing.Size(1428, 704)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents LinkLabelMessage As System.Windows.Forms.LinkLabel

End Class
