Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSlabOverlaps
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.rMoveUp = New System.Windows.Forms.RadioButton()
        Me.rCut = New System.Windows.Forms.RadioButton()
        Me.rNothing = New System.Windows.Forms.RadioButton()
        Me.rCancel = New System.Windows.Forms.RadioButton()
        Me.LabelWhatToDo = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(400, 272)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 25)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'LabelMessage
        '
        Me.LabelMessage.Location = New System.Drawing.Point(37, 9)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(434, 37)
        Me.LabelMessage.TabIndex = 1
        Me.LabelMessage.Text = "Label1"
        '
        'rMoveUp
        '
        Me.rMoveUp.AutoSize = True
        Me.rMoveUp.Checked = True
        Me.rMoveUp.Location = New System.Drawing.Point(40, 160)
        Me.rMoveUp.Name = "rMoveUp"
        Me.rMoveUp.Size = New System.Drawing.Size(243, 17)
        Me.rMoveUp.TabIndex = 2
        Me.rMoveUp.TabStop = True
        Me.rMoveUp.Text = "Μετακίνησε τα αντικείμενα προς τα πάνω "
        Me.rMoveUp.UseVisualStyleBackColor = True
        '
        'rCut
        '
        Me.rCut.AutoSize = True
        Me.rCut.Location = New System.Drawing.Point(40, 183)
        Me.rCut.Name = "rCut"
        Me.rCut.Size = New System.Drawing.Size(130, 17)
        Me.rCut.TabIndex = 3
        Me.rCut.Text = "Κόψε τα αντικείμενα"
        Me.rCut.UseVisualStyleBackColor = True
        '
        'rNothing
        '
        Me.rNothing.AutoSize = True
        Me.rNothing.Location = New System.Drawing.Point(40, 206)
        Me.rNothing.Name = "rNothing"
        Me.rNothing.Size = New System.Drawing.Size(198, 17)
        Me.rNothing.TabIndex = 4
        Me.rNothing.Text = "Τίποτα, άσε τα να επικαλύπτονται"
        Me.rNothing.UseVisualStyleBackColor = True
        '
        'rCancel
        '
        Me.rCancel.AutoSize = True
        Me.rCancel.Location = New System.Drawing.Point(40, 229)
        Me.rCancel.Name = "rCancel"
        Me.rCancel.Size = New System.Drawing.Size(212, 17)
        Me.rCancel.TabIndex = 5
        Me.rCancel.Text = "Ακύρωσε τη δημιουργία της πλάκας"
        Me.rCancel.UseVisualStyleBackColor = True
        '
        'LabelWhatToDo
        '
        Me.LabelWhatToDo.AutoSize = True
        Me.LabelWhatToDo.Location = New System.Drawing.Point(37, 139)
        Me.LabelWhatToDo.Name = "LabelWhatToDo"
        Me.LabelWhatToDo.Size = New System.Drawing.Size(109, 13)
        Me.LabelWhatToDo.TabIndex = 7
        Me.LabelWhatToDo.Text = "Τι να κάνω με αυτά;"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(41, 35)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(430, 95)
        Me.ListBox1.TabIndex = 8
        '
        'frmSlabOverlaps
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(512, 309)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.LabelWhatToDo)
        Me.Controls.Add(Me.rCancel)
        Me.Controls.Add(Me.rNothing)
        Me.Controls.Add(Me.rCut)
        Me.Controls.Add(Me.rMoveUp)
        Me.Controls.Add(Me.LabelMessage)
        Me.Controls.Add(Me.OK_Button)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSlabOverlaps"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Επικάλυψη αντικειμένων από την πλάκα"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents LabelMessage As System.Windows.Forms.Label
    Friend WithEvents rMoveUp As RadioButton
    Friend WithEvents rCut As RadioButton
    Friend WithEvents rNothing As RadioButton
    Friend WithEvents rCancel As RadioButton
    Friend WithEvents LabelWhatToDo As Label
    Friend WithEvents ListBox1 As ListBox
End Class
End Namespace
