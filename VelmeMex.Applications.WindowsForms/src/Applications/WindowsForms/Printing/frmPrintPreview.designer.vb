Namespace Applications.WindowsForms.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintPreview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintPreview))
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.PanelContainer = New System.Windows.Forms.Panel()
        Me.ButtonOnlySaveSettings = New System.Windows.Forms.Button()
        Me.ButtonAdvanced = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(919, 591)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(97, 25)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(1022, 591)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(97, 25)
        Me.ButtonCancel.TabIndex = 13
        Me.ButtonCancel.Text = "Άκυρο"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'PanelContainer
        '
        Me.PanelContainer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelContainer.Location = New System.Drawing.Point(14, 2)
        Me.PanelContainer.Name = "PanelContainer"
        Me.PanelContainer.Size = New System.Drawing.Size(1104, 583)
        Me.PanelContainer.TabIndex = 18
        '
        'ButtonOnlySaveSettings
        '
        Me.ButtonOnlySaveSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOnlySaveSettings.Location = New System.Drawing.Point(402, 591)
        Me.ButtonOnlySaveSettings.Name = "ButtonOnlySaveSettings"
        Me.ButtonOnlySaveSettings.Size = New System.Drawing.Size(452, 25)
        Me.ButtonOnlySaveSettings.TabIndex = 19
        Me.ButtonOnlySaveSettings.Text = "OK"
        Me.ButtonOnlySaveSettings.UseVisualStyleBackColor = True
        '
        'ButtonAdvanced
        '
        Me.ButtonAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAdvanced.Location = New System.Drawing.Point(92, 591)
        Me.ButtonAdvanced.Name = "ButtonAdvanced"
        Me.ButtonAdvanced.Size = New System.Drawing.Size(304, 25)
        Me.ButtonAdvanced.TabIndex = 20
        Me.ButtonAdvanced.Text = "Advanced print dialog"
        Me.ButtonAdvanced.UseVisualStyleBackColor = True
        '
        'frmPrintPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1131, 622)
        Me.Controls.Add(Me.ButtonAdvanced)
        Me.Controls.Add(Me.ButtonOnlySaveSettings)
        Me.Controls.Add(Me.PanelContainer)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "frmPrintPreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Προεπισκόπηση εκτύπωσης"
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents PanelContainer As System.Windows.Forms.Panel
    Friend WithEvents ButtonOnlySaveSettings As System.Windows.Forms.Button
    Friend WithEvents ButtonAdvanced As System.Windows.Forms.Button
End Class
End Namespace
