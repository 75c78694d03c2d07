Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRadiatorSelectPercent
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.opt0 = New System.Windows.Forms.RadioButton()
        Me.opt4 = New System.Windows.Forms.RadioButton()
        Me.opt1 = New System.Windows.Forms.RadioButton()
        Me.opt8 = New System.Windows.Forms.RadioButton()
        Me.opt15 = New System.Windows.Forms.RadioButton()
        Me.opt10 = New System.Windows.Forms.RadioButton()
        Me.picRadiatorPercnt = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.picRadiatorPercnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(92, 209)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(172, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.Location = New System.Drawing.Point(3, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(90, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(78, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'opt0
        '
        Me.opt0.AutoSize = True
        Me.opt0.Checked = True
        Me.opt0.Location = New System.Drawing.Point(12, 12)
        Me.opt0.Name = "opt0"
        Me.opt0.Size = New System.Drawing.Size(39, 17)
        Me.opt0.TabIndex = 0
        Me.opt0.TabStop = True
        Me.opt0.Tag = "0"
        Me.opt0.Text = "0%"
        Me.opt0.UseVisualStyleBackColor = True
        '
        'opt4
        '
        Me.opt4.AutoSize = True
        Me.opt4.Location = New System.Drawing.Point(12, 74)
        Me.opt4.Name = "opt4"
        Me.opt4.Size = New System.Drawing.Size(39, 17)
        Me.opt4.TabIndex = 2
        Me.opt4.Tag = "4"
        Me.opt4.Text = "4%"
        Me.opt4.UseVisualStyleBackColor = True
        '
        'opt1
        '
        Me.opt1.AutoSize = True
        Me.opt1.Location = New System.Drawing.Point(12, 43)
        Me.opt1.Name = "opt1"
        Me.opt1.Size = New System.Drawing.Size(39, 17)
        Me.opt1.TabIndex = 1
        Me.opt1.Tag = "1"
        Me.opt1.Text = "1%"
        Me.opt1.UseVisualStyleBackColor = True
        '
        'opt8
        '
        Me.opt8.AutoSize = True
        Me.opt8.Location = New System.Drawing.Point(12, 105)
        Me.opt8.Name = "opt8"
        Me.opt8.Size = New System.Drawing.Size(39, 17)
        Me.opt8.TabIndex = 3
        Me.opt8.Tag = "8"
        Me.opt8.Text = "8%"
        Me.opt8.UseVisualStyleBackColor = True
        '
        'opt15
        '
        Me.opt15.AutoSize = True
        Me.opt15.Location = New System.Drawing.Point(12, 167)
        Me.opt15.Name = "opt15"
        Me.opt15.Size = New System.Drawing.Size(45, 17)
        Me.opt15.TabIndex = 5
        Me.opt15.Tag = "15"
        Me.opt15.Text = "15%"
        Me.opt15.UseVisualStyleBackColor = True
        '
        'opt10
        '
        Me.opt10.AutoSize = True
        Me.opt10.Location = New System.Drawing.Point(12, 136)
        Me.opt10.Name = "opt10"
        Me.opt10.Size = New System.Drawing.Size(45, 17)
        Me.opt10.TabIndex = 4
        Me.opt10.Tag = "10"
        Me.opt10.Text = "10%"
        Me.opt10.UseVisualStyleBackColor = True
        '
        'picRadiatorPercnt
        '
        Me.picRadiatorPercnt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picRadiatorPercnt.Location = New System.Drawing.Point(118, 10)
        Me.picRadiatorPercnt.Name = "picRadiatorPercnt"
        Me.picRadiatorPercnt.Size = New System.Drawing.Size(146, 185)
        Me.picRadiatorPercnt.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picRadiatorPercnt.TabIndex = 7
        Me.picRadiatorPercnt.TabStop = False
        '
        'frmRadiatorSelectPercent
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(276, 250)
        Me.Controls.Add(Me.picRadiatorPercnt)
        Me.Controls.Add(Me.opt10)
        Me.Controls.Add(Me.opt15)
        Me.Controls.Add(Me.opt8)
        Me.Controls.Add(Me.opt1)
        Me.Controls.Add(Me.opt4)
        Me.Controls.Add(Me.opt0)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRadiatorSelectPercent"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmRadiatorSelectPercent"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.picRadiatorPercnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents opt0 As RadioButton
    Friend WithEvents opt4 As RadioButton
    Friend WithEvents opt1 As RadioButton
    Friend WithEvents opt8 As RadioButton
    Friend WithEvents opt15 As RadioButton
    Friend WithEvents opt10 As RadioButton
    Friend WithEvents picRadiatorPercnt As PictureBox
End Class
End Namespace
