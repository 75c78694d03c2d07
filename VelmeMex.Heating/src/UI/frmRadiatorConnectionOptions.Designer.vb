Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRadiatorConnectionOptions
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
        Me.LabelModelTable = New System.Windows.Forms.Label()
        Me.ComboModelTable = New System.Windows.Forms.ComboBox()
        Me.LabelConnectionOption = New System.Windows.Forms.Label()
        Me.ComboConnectionOption = New System.Windows.Forms.ComboBox()
        Me.LabelConnectionMode = New System.Windows.Forms.Label()
        Me.ComboConnectionMode = New System.Windows.Forms.ComboBox()
        Me.CheckThermostaticHead = New System.Windows.Forms.CheckBox()
        Me.LabelThermostaticHeadPosition = New System.Windows.Forms.Label()
        Me.ComboThermostaticHeadPosition = New System.Windows.Forms.ComboBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelModelTable
        '
        Me.LabelModelTable.AutoSize = True
        Me.LabelModelTable.Location = New System.Drawing.Point(12, 16)
        Me.LabelModelTable.Name = "LabelModelTable"
        Me.LabelModelTable.Size = New System.Drawing.Size(190, 23)
        Me.LabelModelTable.TabIndex = 0
        '
        'ComboModelTable
        '
        Me.ComboModelTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboModelTable.Location = New System.Drawing.Point(212, 12)
        Me.ComboModelTable.Name = "ComboModelTable"
        Me.ComboModelTable.Size = New System.Drawing.Size(190, 23)
        Me.ComboModelTable.TabIndex = 1
        '
        'LabelConnectionOption
        '
        Me.LabelConnectionOption.AutoSize = True
        Me.LabelConnectionOption.Location = New System.Drawing.Point(12, 46)
        Me.LabelConnectionOption.Name = "LabelConnectionOption"
        Me.LabelConnectionOption.Size = New System.Drawing.Size(190, 23)
        Me.LabelConnectionOption.TabIndex = 2
        '
        'ComboConnectionOption
        '
        Me.ComboConnectionOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboConnectionOption.Location = New System.Drawing.Point(212, 42)
        Me.ComboConnectionOption.Name = "ComboConnectionOption"
        Me.ComboConnectionOption.Size = New System.Drawing.Size(190, 23)
        Me.ComboConnectionOption.TabIndex = 3
        '
        'LabelConnectionMode
        '
        Me.LabelConnectionMode.AutoSize = True
        Me.LabelConnectionMode.Location = New System.Drawing.Point(12, 76)
        Me.LabelConnectionMode.Name = "LabelConnectionMode"
        Me.LabelConnectionMode.Size = New System.Drawing.Size(190, 23)
        Me.LabelConnectionMode.TabIndex = 4
        '
        'ComboConnectionMode
        '
        Me.ComboConnectionMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboConnectionMode.Location = New System.Drawing.Point(212, 72)
        Me.ComboConnectionMode.Name = "ComboConnectionMode"
        Me.ComboConnectionMode.Size = New System.Drawing.Size(190, 23)
        Me.ComboConnectionMode.TabIndex = 5
        '
        'CheckThermostaticHead
        '
        Me.CheckThermostaticHead.Location = New System.Drawing.Point(12, 102)
        Me.CheckThermostaticHead.Name = "CheckThermostaticHead"
        Me.CheckThermostaticHead.Size = New System.Drawing.Size(190, 23)
        Me.CheckThermostaticHead.TabIndex = 6
        '
        'LabelThermostaticHeadPosition
        '
        Me.LabelThermostaticHeadPosition.AutoSize = True
        Me.LabelThermostaticHeadPosition.Location = New System.Drawing.Point(12, 136)
        Me.LabelThermostaticHeadPosition.Name = "LabelThermostaticHeadPosition"
        Me.LabelThermostaticHeadPosition.Size = New System.Drawing.Size(190, 23)
        Me.LabelThermostaticHeadPosition.TabIndex = 7
        '
        'ComboThermostaticHeadPosition
        '
        Me.ComboThermostaticHeadPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboThermostaticHeadPosition.Location = New System.Drawing.Point(212, 132)
        Me.ComboThermostaticHeadPosition.Name = "ComboThermostaticHeadPosition"
        Me.ComboThermostaticHeadPosition.Size = New System.Drawing.Size(190, 23)
        Me.ComboThermostaticHeadPosition.TabIndex = 8
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(212, 172)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(90, 23)
        Me.ButtonOK.TabIndex = 9
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(312, 172)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(90, 23)
        Me.ButtonCancel.TabIndex = 10
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'frmRadiatorConnectionOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 252)
        Me.Controls.Add(Me.LabelModelTable)
        Me.Controls.Add(Me.ComboModelTable)
        Me.Controls.Add(Me.LabelConnectionOption)
        Me.Controls.Add(Me.ComboConnectionOption)
        Me.Controls.Add(Me.LabelConnectionMode)
        Me.Controls.Add(Me.ComboConnectionMode)
        Me.Controls.Add(Me.CheckThermostaticHead)
        Me.Controls.Add(Me.LabelThermostaticHeadPosition)
        Me.Controls.Add(Me.ComboThermostaticHeadPosition)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRadiatorConnectionOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelModelTable As System.Windows.Forms.Label
    Friend WithEvents ComboModelTable As System.Windows.Forms.ComboBox
    Friend WithEvents LabelConnectionOption As System.Windows.Forms.Label
    Friend WithEvents ComboConnectionOption As System.Windows.Forms.ComboBox
    Friend WithEvents LabelConnectionMode As System.Windows.Forms.Label
    Friend WithEvents ComboConnectionMode As System.Windows.Forms.ComboBox
    Friend WithEvents CheckThermostaticHead As System.Windows.Forms.CheckBox
    Friend WithEvents LabelThermostaticHeadPosition As System.Windows.Forms.Label
    Friend WithEvents ComboThermostaticHeadPosition As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
End Namespace
