Namespace UI.HeatLoad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmThermalBridgeInfo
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
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.TextLabel = New System.Windows.Forms.TextBox()
        Me.LabelAdjacentSpace = New System.Windows.Forms.Label()
        Me.TextAdjacentSpace = New System.Windows.Forms.TextBox()
        Me.TextAdditionalCoefficientExplanation = New System.Windows.Forms.TextBox()
        Me.LabelAdditionalCoefficient = New System.Windows.Forms.Label()
        Me.TextAdditionalCoefficient = New System.Windows.Forms.TextBox()
        Me.LabelPsi = New System.Windows.Forms.Label()
        Me.TextPsi = New System.Windows.Forms.TextBox()
        Me.LabelContact = New System.Windows.Forms.Label()
        Me.TextContact = New System.Windows.Forms.TextBox()
        Me.LabelLength = New System.Windows.Forms.Label()
        Me.TextLength = New System.Windows.Forms.TextBox()
        Me.LabelRoom = New System.Windows.Forms.Label()
        Me.TextRoom = New System.Windows.Forms.TextBox()
        Me.LabelLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(254, 301)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(100, 25)
        Me.ButtonClose.TabIndex = 0
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'TextLabel
        '
        Me.TextLabel.Enabled = False
        Me.TextLabel.Location = New System.Drawing.Point(142, 11)
        Me.TextLabel.Name = "TextLabel"
        Me.TextLabel.Size = New System.Drawing.Size(212, 20)
        Me.TextLabel.TabIndex = 2
        '
        'LabelAdjacentSpace
        '
        Me.LabelAdjacentSpace.AutoSize = True
        Me.LabelAdjacentSpace.Location = New System.Drawing.Point(9, 118)
        Me.LabelAdjacentSpace.Name = "LabelAdjacentSpace"
        Me.LabelAdjacentSpace.Size = New System.Drawing.Size(81, 13)
        Me.LabelAdjacentSpace.TabIndex = 25
        Me.LabelAdjacentSpace.Text = "Adjacent space"
        '
        'TextAdjacentSpace
        '
        Me.TextAdjacentSpace.Enabled = False
        Me.TextAdjacentSpace.Location = New System.Drawing.Point(142, 115)
        Me.TextAdjacentSpace.Name = "TextAdjacentSpace"
        Me.TextAdjacentSpace.Size = New System.Drawing.Size(212, 20)
        Me.TextAdjacentSpace.TabIndex = 24
        '
        'TextAdditionalCoefficientExplanation
        '
        Me.TextAdditionalCoefficientExplanation.Enabled = False
        Me.TextAdditionalCoefficientExplanation.Location = New System.Drawing.Point(12, 193)
        Me.TextAdditionalCoefficientExplanation.Multiline = True
        Me.TextAdditionalCoefficientExplanation.Name = "TextAdditionalCoefficientExplanation"
        Me.TextAdditionalCoefficientExplanation.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextAdditionalCoefficientExplanation.Size = New System.Drawing.Size(342, 95)
        Me.TextAdditionalCoefficientExplanation.TabIndex = 20
        '
        'LabelAdditionalCoefficient
        '
        Me.LabelAdditionalCoefficient.AutoSize = True
        Me.LabelAdditionalCoefficient.Location = New System.Drawing.Point(9, 170)
        Me.LabelAdditionalCoefficient.Name = "LabelAdditionalCoefficient"
        Me.LabelAdditionalCoefficient.Size = New System.Drawing.Size(105, 13)
        Me.LabelAdditionalCoefficient.TabIndex = 19
        Me.LabelAdditionalCoefficient.Text = "Additional coefficient"
        '
        'TextAdditionalCoefficient
        '
        Me.TextAdditionalCoefficient.Enabled = False
        Me.TextAdditionalCoefficient.Location = New System.Drawing.Point(142, 167)
        Me.TextAdditionalCoefficient.Name = "TextAdditionalCoefficient"
        Me.TextAdditionalCoefficient.Size = New System.Drawing.Size(212, 20)
        Me.TextAdditionalCoefficient.TabIndex = 18
        '
        'LabelPsi
        '
        Me.LabelPsi.AutoSize = True
        Me.LabelPsi.Location = New System.Drawing.Point(9, 66)
        Me.LabelPsi.Name = "LabelPsi"
        Me.LabelPsi.Size = New System.Drawing.Size(15, 13)
        Me.LabelPsi.TabIndex = 11
        Me.LabelPsi.Text = "Ψ"
        '
        'TextPsi
        '
        Me.TextPsi.Enabled = False
        Me.TextPsi.Location = New System.Drawing.Point(142, 63)
        Me.TextPsi.Name = "TextPsi"
        Me.TextPsi.Size = New System.Drawing.Size(212, 20)
        Me.TextPsi.TabIndex = 10
        '
        'LabelContact
        '
        Me.LabelContact.AutoSize = True
        Me.LabelContact.Location = New System.Drawing.Point(9, 144)
        Me.LabelContact.Name = "LabelContact"
        Me.LabelContact.Size = New System.Drawing.Size(77, 13)
        Me.LabelContact.TabIndex = 9
        Me.LabelContact.Text = "In contact with"
        '
        'TextContact
        '
        Me.TextContact.Enabled = False
        Me.TextContact.Location = New System.Drawing.Point(142, 141)
        Me.TextContact.Name = "TextContact"
        Me.TextContact.Size = New System.Drawing.Size(212, 20)
        Me.TextContact.TabIndex = 8
        '
        'LabelLength
        '
        Me.LabelLength.AutoSize = True
        Me.LabelLength.Location = New System.Drawing.Point(9, 92)
        Me.LabelLength.Name = "LabelLength"
        Me.LabelLength.Size = New System.Drawing.Size(40, 13)
        Me.LabelLength.TabIndex = 7
        Me.LabelLength.Text = "Length"
        '
        'TextLength
        '
        Me.TextLength.Enabled = False
        Me.TextLength.Location = New System.Drawing.Point(142, 89)
        Me.TextLength.Name = "TextLength"
        Me.TextLength.Size = New System.Drawing.Size(212, 20)
        Me.TextLength.TabIndex = 6
        '
        'LabelRoom
        '
        Me.LabelRoom.AutoSize = True
        Me.LabelRoom.Location = New System.Drawing.Point(9, 40)
        Me.LabelRoom.Name = "LabelRoom"
        Me.LabelRoom.Size = New System.Drawing.Size(35, 13)
        Me.LabelRoom.TabIndex = 5
        Me.LabelRoom.Text = "Room"
        '
        'TextRoom
        '
        Me.TextRoom.Enabled = False
        Me.TextRoom.Location = New System.Drawing.Point(142, 37)
        Me.TextRoom.Name = "TextRoom"
        Me.TextRoom.Size = New System.Drawing.Size(212, 20)
        Me.TextRoom.TabIndex = 4
        '
        'LabelLabel
        '
        Me.LabelLabel.AutoSize = True
        Me.LabelLabel.Location = New System.Drawing.Point(9, 14)
        Me.LabelLabel.Name = "LabelLabel"
        Me.LabelLabel.Size = New System.Drawing.Size(33, 13)
        Me.LabelLabel.TabIndex = 3
        Me.LabelLabel.Text = "Label"
        '
        'frmThermalBridgeInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 338)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelAdjacentSpace)
        Me.Controls.Add(Me.TextAdjacentSpace)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.TextAdditionalCoefficientExplanation)
        Me.Controls.Add(Me.LabelAdditionalCoefficient)
        Me.Controls.Add(Me.TextLabel)
        Me.Controls.Add(Me.TextAdditionalCoefficient)
        Me.Controls.Add(Me.LabelLabel)
        Me.Controls.Add(Me.LabelPsi)
        Me.Controls.Add(Me.TextRoom)
        Me.Controls.Add(Me.TextPsi)
        Me.Controls.Add(Me.LabelRoom)
        Me.Controls.Add(Me.LabelContact)
        Me.Controls.Add(Me.TextLength)
        Me.Controls.Add(Me.TextContact)
        Me.Controls.Add(Me.LabelLength)
        Me.Name = "frmThermalBridgeInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmThermalBridgeInfo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents LabelLength As System.Windows.Forms.Label
    Friend WithEvents TextLength As System.Windows.Forms.TextBox
    Friend WithEvents LabelRoom As System.Windows.Forms.Label
    Friend WithEvents TextRoom As System.Windows.Forms.TextBox
    Friend WithEvents LabelLabel As System.Windows.Forms.Label
    Friend WithEvents TextLabel As System.Windows.Forms.TextBox
    Friend WithEvents LabelPsi As System.Windows.Forms.Label
    Friend WithEvents TextPsi As System.Windows.Forms.TextBox
    Friend WithEvents LabelContact As System.Windows.Forms.Label
    Friend WithEvents TextContact As System.Windows.Forms.TextBox
    Friend WithEvents TextAdditionalCoefficientExplanation As System.Windows.Forms.TextBox
    Friend WithEvents LabelAdditionalCoefficient As System.Windows.Forms.Label
    Friend WithEvents TextAdditionalCoefficient As System.Windows.Forms.TextBox
    Friend WithEvents LabelAdjacentSpace As System.Windows.Forms.Label
    Friend WithEvents TextAdjacentSpace As System.Windows.Forms.TextBox
End Class
End Namespace
