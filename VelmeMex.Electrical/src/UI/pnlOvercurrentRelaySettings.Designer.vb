Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlOvercurrentRelaySettings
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
        Me.GroupI3 = New System.Windows.Forms.GroupBox()
        Me.cbt3Increment = New System.Windows.Forms.ComboBox()
        Me.CheckSymbolI3 = New System.Windows.Forms.CheckBox()
        Me.cbI3Increment = New System.Windows.Forms.ComboBox()
        Me.LabelSymbolT4 = New System.Windows.Forms.Label()
        Me.LabelSymbolI3 = New System.Windows.Forms.Label()
        Me.NumericT3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericI3 = New System.Windows.Forms.NumericUpDown()
        Me.GroupI2 = New System.Windows.Forms.GroupBox()
        Me.cbt2Increment = New System.Windows.Forms.ComboBox()
        Me.CheckSymbolI2 = New System.Windows.Forms.CheckBox()
        Me.cbI2Increment = New System.Windows.Forms.ComboBox()
        Me.LabelSymbolT2 = New System.Windows.Forms.Label()
        Me.NumericT2 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolI2 = New System.Windows.Forms.Label()
        Me.NumericI2 = New System.Windows.Forms.NumericUpDown()
        Me.GroupI1 = New System.Windows.Forms.GroupBox()
        Me.cbt1Increment = New System.Windows.Forms.ComboBox()
        Me.CheckSymbolI1 = New System.Windows.Forms.CheckBox()
        Me.cbI1Increment = New System.Windows.Forms.ComboBox()
        Me.LabelSymbolT1 = New System.Windows.Forms.Label()
        Me.NumericT1 = New System.Windows.Forms.NumericUpDown()
        Me.LabelSymbolI1 = New System.Windows.Forms.Label()
        Me.NumericI1 = New System.Windows.Forms.NumericUpDown()
        Me.GrouORProperties = New System.Windows.Forms.GroupBox()
        Me.LabelTrafoRatio = New System.Windows.Forms.Label()
        Me.LabelTR = New System.Windows.Forms.Label()
        Me.LabelLowVoltage = New System.Windows.Forms.Label()
        Me.LabelLV = New System.Windows.Forms.Label()
        Me.lblMediumVoltage = New System.Windows.Forms.Label()
        Me.LabelMV = New System.Windows.Forms.Label()
        Me.GroupI3.SuspendLayout()
        CType(Me.NumericT3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericI3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupI2.SuspendLayout()
        CType(Me.NumericT2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericI2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupI1.SuspendLayout()
        CType(Me.NumericT1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericI1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrouORProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupI3
        '
        Me.GroupI3.Controls.Add(Me.cbt3Increment)
        Me.GroupI3.Controls.Add(Me.CheckSymbolI3)
        Me.GroupI3.Controls.Add(Me.cbI3Increment)
        Me.GroupI3.Controls.Add(Me.LabelSymbolT4)
        Me.GroupI3.Controls.Add(Me.LabelSymbolI3)
        Me.GroupI3.Controls.Add(Me.NumericT3)
        Me.GroupI3.Controls.Add(Me.NumericI3)
        Me.GroupI3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupI3.Location = New System.Drawing.Point(229, 104)
        Me.GroupI3.Name = "GroupI3"
        Me.GroupI3.Size = New System.Drawing.Size(223, 102)
        Me.GroupI3.TabIndex = 65
        Me.GroupI3.TabStop = False
        Me.GroupI3.Text = "Λειτουργία 3"
        '
        'cbt3Increment
        '
        Me.cbt3Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbt3Increment.FormattingEnabled = True
        Me.cbt3Increment.Location = New System.Drawing.Point(148, 70)
        Me.cbt3Increment.Name = "cbt3Increment"
        Me.cbt3Increment.Size = New System.Drawing.Size(68, 21)
        Me.cbt3Increment.TabIndex = 82
        '
        'CheckSymbolI3
        '
        Me.CheckSymbolI3.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbolI3.Location = New System.Drawing.Point(6, 19)
        Me.CheckSymbolI3.Name = "CheckSymbolI3"
        Me.CheckSymbolI3.Size = New System.Drawing.Size(157, 20)
        Me.CheckSymbolI3.TabIndex = 79
        Me.CheckSymbolI3.Tag = "table=OvRelaySettings column=Adjustable_I3"
        Me.CheckSymbolI3.Text = "I >>>  ON"
        Me.CheckSymbolI3.UseVisualStyleBackColor = True
        '
        'cbI3Increment
        '
        Me.cbI3Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbI3Increment.FormattingEnabled = True
        Me.cbI3Increment.Location = New System.Drawing.Point(148, 43)
        Me.cbI3Increment.Name = "cbI3Increment"
        Me.cbI3Increment.Size = New System.Drawing.Size(68, 21)
        Me.cbI3Increment.TabIndex = 77
        '
        'LabelSymbolT4
        '
        Me.LabelSymbolT4.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolT4.Location = New System.Drawing.Point(6, 71)
        Me.LabelSymbolT4.Name = "LabelSymbolT4"
        Me.LabelSymbolT4.Size = New System.Drawing.Size(64, 18)
        Me.LabelSymbolT4.TabIndex = 74
        Me.LabelSymbolT4.Text = "t >>> [s]"
        Me.LabelSymbolT4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelSymbolI3
        '
        Me.LabelSymbolI3.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolI3.Location = New System.Drawing.Point(6, 44)
        Me.LabelSymbolI3.Name = "LabelSymbolI3"
        Me.LabelSymbolI3.Size = New System.Drawing.Size(64, 18)
        Me.LabelSymbolI3.TabIndex = 72
        Me.LabelSymbolI3.Text = "I >>> [A]"
        Me.LabelSymbolI3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericT3
        '
        Me.NumericT3.Location = New System.Drawing.Point(76, 71)
        Me.NumericT3.Name = "NumericT3"
        Me.NumericT3.Size = New System.Drawing.Size(68, 20)
        Me.NumericT3.TabIndex = 73
        Me.NumericT3.Tag = "table=OvRelaySettings column=t3"
        '
        'NumericI3
        '
        Me.NumericI3.Location = New System.Drawing.Point(76, 44)
        Me.NumericI3.Name = "NumericI3"
        Me.NumericI3.Size = New System.Drawing.Size(68, 20)
        Me.NumericI3.TabIndex = 71
        Me.NumericI3.Tag = "table=OvRelaySettings column=I3"
        '
        'GroupI2
        '
        Me.GroupI2.Controls.Add(Me.cbt2Increment)
        Me.GroupI2.Controls.Add(Me.CheckSymbolI2)
        Me.GroupI2.Controls.Add(Me.cbI2Increment)
        Me.GroupI2.Controls.Add(Me.LabelSymbolT2)
        Me.GroupI2.Controls.Add(Me.NumericT2)
        Me.GroupI2.Controls.Add(Me.LabelSymbolI2)
        Me.GroupI2.Controls.Add(Me.NumericI2)
        Me.GroupI2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupI2.Location = New System.Drawing.Point(229, 0)
        Me.GroupI2.Name = "GroupI2"
        Me.GroupI2.Size = New System.Drawing.Size(223, 99)
        Me.GroupI2.TabIndex = 57
        Me.GroupI2.TabStop = False
        Me.GroupI2.Text = "Λειτουργία 2"
        '
        'cbt2Increment
        '
        Me.cbt2Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbt2Increment.FormattingEnabled = True
        Me.cbt2Increment.Location = New System.Drawing.Point(148, 70)
        Me.cbt2Increment.Name = "cbt2Increment"
        Me.cbt2Increment.Size = New System.Drawing.Size(68, 21)
        Me.cbt2Increment.TabIndex = 81
        '
        'CheckSymbolI2
        '
        Me.CheckSymbolI2.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbolI2.Location = New System.Drawing.Point(6, 19)
        Me.CheckSymbolI2.Name = "CheckSymbolI2"
        Me.CheckSymbolI2.Size = New System.Drawing.Size(157, 20)
        Me.CheckSymbolI2.TabIndex = 80
        Me.CheckSymbolI2.Tag = "table=OvRelaySettings column=Adjustable_I2"
        Me.CheckSymbolI2.Text = "I >>  ON"
        Me.CheckSymbolI2.UseVisualStyleBackColor = True
        '
        'cbI2Increment
        '
        Me.cbI2Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbI2Increment.FormattingEnabled = True
        Me.cbI2Increment.Location = New System.Drawing.Point(148, 44)
        Me.cbI2Increment.Name = "cbI2Increment"
        Me.cbI2Increment.Size = New System.Drawing.Size(68, 21)
        Me.cbI2Increment.TabIndex = 75
        '
        'LabelSymbolT2
        '
        Me.LabelSymbolT2.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolT2.Location = New System.Drawing.Point(6, 71)
        Me.LabelSymbolT2.Name = "LabelSymbolT2"
        Me.LabelSymbolT2.Size = New System.Drawing.Size(64, 18)
        Me.LabelSymbolT2.TabIndex = 74
        Me.LabelSymbolT2.Text = "t >> [s]"
        Me.LabelSymbolT2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericT2
        '
        Me.NumericT2.Location = New System.Drawing.Point(76, 71)
        Me.NumericT2.Name = "NumericT2"
        Me.NumericT2.Size = New System.Drawing.Size(68, 20)
        Me.NumericT2.TabIndex = 73
        Me.NumericT2.Tag = "table=OvRelaySettings column=t2"
        '
        'LabelSymbolI2
        '
        Me.LabelSymbolI2.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolI2.Location = New System.Drawing.Point(6, 45)
        Me.LabelSymbolI2.Name = "LabelSymbolI2"
        Me.LabelSymbolI2.Size = New System.Drawing.Size(64, 18)
        Me.LabelSymbolI2.TabIndex = 74
        Me.LabelSymbolI2.Text = "I >> [A]"
        Me.LabelSymbolI2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericI2
        '
        Me.NumericI2.Location = New System.Drawing.Point(76, 45)
        Me.NumericI2.Name = "NumericI2"
        Me.NumericI2.Size = New System.Drawing.Size(68, 20)
        Me.NumericI2.TabIndex = 73
        Me.NumericI2.Tag = "table=OvRelaySettings column=I2"
        '
        'GroupI1
        '
        Me.GroupI1.Controls.Add(Me.cbt1Increment)
        Me.GroupI1.Controls.Add(Me.CheckSymbolI1)
        Me.GroupI1.Controls.Add(Me.cbI1Increment)
        Me.GroupI1.Controls.Add(Me.LabelSymbolT1)
        Me.GroupI1.Controls.Add(Me.NumericT1)
        Me.GroupI1.Controls.Add(Me.LabelSymbolI1)
        Me.GroupI1.Controls.Add(Me.NumericI1)
        Me.GroupI1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupI1.Location = New System.Drawing.Point(0, 104)
        Me.GroupI1.Name = "GroupI1"
        Me.GroupI1.Size = New System.Drawing.Size(223, 102)
        Me.GroupI1.TabIndex = 49
        Me.GroupI1.TabStop = False
        Me.GroupI1.Text = "Function I  >"
        '
        'cbt1Increment
        '
        Me.cbt1Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbt1Increment.FormattingEnabled = True
        Me.cbt1Increment.Location = New System.Drawing.Point(148, 72)
        Me.cbt1Increment.Name = "cbt1Increment"
        Me.cbt1Increment.Size = New System.Drawing.Size(68, 21)
        Me.cbt1Increment.TabIndex = 79
        '
        'CheckSymbolI1
        '
        Me.CheckSymbolI1.ForeColor = System.Drawing.Color.Black
        Me.CheckSymbolI1.Location = New System.Drawing.Point(6, 19)
        Me.CheckSymbolI1.Name = "CheckSymbolI1"
        Me.CheckSymbolI1.Size = New System.Drawing.Size(157, 20)
        Me.CheckSymbolI1.TabIndex = 78
        Me.CheckSymbolI1.Tag = "table=OvRelaySettings column=Adjustable_I1"
        Me.CheckSymbolI1.Text = "I >  ON"
        Me.CheckSymbolI1.UseVisualStyleBackColor = True
        '
        'cbI1Increment
        '
        Me.cbI1Increment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbI1Increment.FormattingEnabled = True
        Me.cbI1Increment.Location = New System.Drawing.Point(148, 46)
        Me.cbI1Increment.Name = "cbI1Increment"
        Me.cbI1Increment.Size = New System.Drawing.Size(68, 21)
        Me.cbI1Increment.TabIndex = 76
        '
        'LabelSymbolT1
        '
        Me.LabelSymbolT1.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolT1.Location = New System.Drawing.Point(4, 72)
        Me.LabelSymbolT1.Name = "LabelSymbolT1"
        Me.LabelSymbolT1.Size = New System.Drawing.Size(66, 18)
        Me.LabelSymbolT1.TabIndex = 72
        Me.LabelSymbolT1.Text = "t > [s]"
        Me.LabelSymbolT1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericT1
        '
        Me.NumericT1.Location = New System.Drawing.Point(76, 72)
        Me.NumericT1.Name = "NumericT1"
        Me.NumericT1.Size = New System.Drawing.Size(68, 20)
        Me.NumericT1.TabIndex = 71
        Me.NumericT1.Tag = "table=OvRelaySettings column=t1"
        '
        'LabelSymbolI1
        '
        Me.LabelSymbolI1.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbolI1.Location = New System.Drawing.Point(4, 46)
        Me.LabelSymbolI1.Name = "LabelSymbolI1"
        Me.LabelSymbolI1.Size = New System.Drawing.Size(66, 18)
        Me.LabelSymbolI1.TabIndex = 70
        Me.LabelSymbolI1.Text = "I > [A]"
        Me.LabelSymbolI1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericI1
        '
        Me.NumericI1.Location = New System.Drawing.Point(76, 46)
        Me.NumericI1.Name = "NumericI1"
        Me.NumericI1.Size = New System.Drawing.Size(68, 20)
        Me.NumericI1.TabIndex = 70
        Me.NumericI1.Tag = "table=OvRelaySettings column=I1"
        '
        'GrouORProperties
        '
        Me.GrouORProperties.Controls.Add(Me.LabelTrafoRatio)
        Me.GrouORProperties.Controls.Add(Me.LabelTR)
        Me.GrouORProperties.Controls.Add(Me.LabelLowVoltage)
        Me.GrouORProperties.Controls.Add(Me.LabelLV)
        Me.GrouORProperties.Controls.Add(Me.lblMediumVoltage)
        Me.GrouORProperties.Controls.Add(Me.LabelMV)
        Me.GrouORProperties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GrouORProperties.Location = New System.Drawing.Point(0, 0)
        Me.GrouORProperties.Name = "GrouORProperties"
        Me.GrouORProperties.Size = New System.Drawing.Size(223, 99)
        Me.GrouORProperties.TabIndex = 58
        Me.GrouORProperties.TabStop = False
        Me.GrouORProperties.Text = "Ιδιότητες Relay"
        '
        'LabelTrafoRatio
        '
        Me.LabelTrafoRatio.ForeColor = System.Drawing.Color.Black
        Me.LabelTrafoRatio.Location = New System.Drawing.Point(4, 63)
        Me.LabelTrafoRatio.Name = "LabelTrafoRatio"
        Me.LabelTrafoRatio.Size = New System.Drawing.Size(146, 30)
        Me.LabelTrafoRatio.TabIndex = 45
        Me.LabelTrafoRatio.Text = "Λόγος μετασχηματιστή"
        Me.LabelTrafoRatio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTR
        '
        Me.LabelTR.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelTR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTR.ForeColor = System.Drawing.Color.Black
        Me.LabelTR.Location = New System.Drawing.Point(155, 70)
        Me.LabelTR.Name = "LabelTR"
        Me.LabelTR.Size = New System.Drawing.Size(62, 18)
        Me.LabelTR.TabIndex = 46
        Me.LabelTR.Tag = "ta ble=OvRelaySettings column=ProtectiveDevice.ProtectiveDeviceIn merge=In=@A"
        Me.LabelTR.Text = "In="
        Me.LabelTR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelLowVoltage
        '
        Me.LabelLowVoltage.ForeColor = System.Drawing.Color.Black
        Me.LabelLowVoltage.Location = New System.Drawing.Point(4, 40)
        Me.LabelLowVoltage.Name = "LabelLowVoltage"
        Me.LabelLowVoltage.Size = New System.Drawing.Size(146, 18)
        Me.LabelLowVoltage.TabIndex = 43
        Me.LabelLowVoltage.Text = "Χαμηλή τάση [V]"
        Me.LabelLowVoltage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelLV
        '
        Me.LabelLV.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelLV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLV.ForeColor = System.Drawing.Color.Black
        Me.LabelLV.Location = New System.Drawing.Point(155, 40)
        Me.LabelLV.Name = "LabelLV"
        Me.LabelLV.Size = New System.Drawing.Size(62, 18)
        Me.LabelLV.TabIndex = 44
        Me.LabelLV.Tag = "ta ble=OvRelaySettings column=ProtectiveDevice.ProtectiveDeviceIn merge=In=@A"
        Me.LabelLV.Text = "In="
        Me.LabelLV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMediumVoltage
        '
        Me.lblMediumVoltage.ForeColor = System.Drawing.Color.Black
        Me.lblMediumVoltage.Location = New System.Drawing.Point(4, 16)
        Me.lblMediumVoltage.Name = "lblMediumVoltage"
        Me.lblMediumVoltage.Size = New System.Drawing.Size(146, 18)
        Me.lblMediumVoltage.TabIndex = 23
        Me.lblMediumVoltage.Text = "Μέση τάση [kV]"
        Me.lblMediumVoltage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMV
        '
        Me.LabelMV.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelMV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMV.ForeColor = System.Drawing.Color.Black
        Me.LabelMV.Location = New System.Drawing.Point(155, 16)
        Me.LabelMV.Name = "LabelMV"
        Me.LabelMV.Size = New System.Drawing.Size(62, 18)
        Me.LabelMV.TabIndex = 42
        Me.LabelMV.Tag = "t_able=OvRelaySettings column=ProtectiveDevice.ProtectiveDeviceIn merge=In=@A"
        Me.LabelMV.Text = "In="
        Me.LabelMV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlOvercurrentRelaySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrouORProperties)
        Me.Controls.Add(Me.GroupI1)
        Me.Controls.Add(Me.GroupI2)
        Me.Controls.Add(Me.GroupI3)
        Me.Name = "pnlOvercurrentRelaySettings"
        Me.Size = New System.Drawing.Size(459, 484)
        Me.GroupI3.ResumeLayout(False)
        CType(Me.NumericT3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericI3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupI2.ResumeLayout(False)
        CType(Me.NumericT2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericI2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupI1.ResumeLayout(False)
        CType(Me.NumericT1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericI1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrouORProperties.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupI2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupI1 As System.Windows.Forms.GroupBox
    Friend WithEvents GrouORProperties As System.Windows.Forms.GroupBox
    Friend WithEvents lblMediumVoltage As System.Windows.Forms.Label
    Friend WithEvents LabelMV As System.Windows.Forms.Label
    Friend WithEvents GroupI3 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSymbolI1 As System.Windows.Forms.Label
    Friend WithEvents NumericI1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolT4 As System.Windows.Forms.Label
    Friend WithEvents LabelSymbolI3 As System.Windows.Forms.Label
    Friend WithEvents NumericT3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericI3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolT2 As System.Windows.Forms.Label
    Friend WithEvents NumericT2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolI2 As System.Windows.Forms.Label
    Friend WithEvents NumericI2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSymbolT1 As System.Windows.Forms.Label
    Friend WithEvents NumericT1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbI2Increment As System.Windows.Forms.ComboBox
    Friend WithEvents cbI3Increment As System.Windows.Forms.ComboBox
    Friend WithEvents cbI1Increment As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTrafoRatio As System.Windows.Forms.Label
    Friend WithEvents LabelTR As System.Windows.Forms.Label
    Friend WithEvents LabelLowVoltage As System.Windows.Forms.Label
    Friend WithEvents LabelLV As System.Windows.Forms.Label
    Friend WithEvents CheckSymbolI1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbolI3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSymbolI2 As System.Windows.Forms.CheckBox
    Friend WithEvents cbt3Increment As System.Windows.Forms.ComboBox
    Friend WithEvents cbt2Increment As System.Windows.Forms.ComboBox
    Friend WithEvents cbt1Increment As System.Windows.Forms.ComboBox

End Class
End Namespace
