Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSelectRadiatorTypeAndConnectionOptions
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
        Me.LabelRadiatorType = New System.Windows.Forms.Label()
        Me.ComboRadiatorType = New System.Windows.Forms.ComboBox()
        Me.LabelConnectionOptions = New System.Windows.Forms.Label()
        Me.ListConnectionOptions = New System.Windows.Forms.CheckedListBox()
        Me.PictureConnection = New System.Windows.Forms.PictureBox()
        Me.LabelDefaultOption = New System.Windows.Forms.Label()
        Me.ComboDefaultOption = New System.Windows.Forms.ComboBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.PictureConnection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelRadiatorType
        '
        Me.LabelRadiatorType.Location = New System.Drawing.Point(12, 15)
        Me.LabelRadiatorType.Name = "LabelRadiatorType"
        Me.LabelRadiatorType.Size = New System.Drawing.Size(190, 23)
        Me.LabelRadiatorType.TabIndex = 0
        '
        'ComboRadiatorType
        '
        Me.ComboRadiatorType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboRadiatorType.FormattingEnabled = True
        Me.ComboRadiatorType.Location = New System.Drawing.Point(212, 12)
        Me.ComboRadiatorType.Name = "ComboRadiatorType"
        Me.ComboRadiatorType.Size = New System.Drawing.Size(260, 23)
        Me.ComboRadiatorType.TabIndex = 1
        '
        'LabelConnectionOptions
        '
        Me.LabelConnectionOptions.Location = New System.Drawing.Point(12, 46)
        Me.LabelConnectionOptions.Name = "LabelConnectionOptions"
        Me.LabelConnectionOptions.Size = New System.Drawing.Size(190, 23)
        Me.LabelConnectionOptions.TabIndex = 2
        '
        'ListConnectionOptions
        '
        Me.ListConnectionOptions.CheckOnClick = True
        Me.ListConnectionOptions.FormattingEnabled = True
        Me.ListConnectionOptions.Location = New System.Drawing.Point(12, 72)
        Me.ListConnectionOptions.Name = "ListConnectionOptions"
        Me.ListConnectionOptions.Size = New System.Drawing.Size(190, 184)
        Me.ListConnectionOptions.TabIndex = 3
        '
        'PictureConnection
        '
        Me.PictureConnection.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureConnection.Location = New System.Drawing.Point(212, 72)
        Me.PictureConnection.Name = "PictureConnection"
        Me.PictureConnection.Size = New System.Drawing.Size(260, 184)
        Me.PictureConnection.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureConnection.TabIndex = 4
        Me.PictureConnection.TabStop = False
        '
        'LabelDefaultOption
        '
        Me.LabelDefaultOption.Location = New System.Drawing.Point(12, 269)
        Me.LabelDefaultOption.Name = "LabelDefaultOption"
        Me.LabelDefaultOption.Size = New System.Drawing.Size(190, 23)
        Me.LabelDefaultOption.TabIndex = 5
        '
        'ComboDefaultOption
        '
        Me.ComboDefaultOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDefaultOption.FormattingEnabled = True
        Me.ComboDefaultOption.Location = New System.Drawing.Point(212, 266)
        Me.ComboDefaultOption.Name = "ComboDefaultOption"
        Me.ComboDefaultOption.Size = New System.Drawing.Size(260, 23)
        Me.ComboDefaultOption.TabIndex = 6
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(316, 306)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 27)
        Me.ButtonOK.TabIndex = 7
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(397, 306)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 27)
        Me.ButtonCancel.TabIndex = 8
        '
        'frmSelectRadiatorTypeAndConnectionOptions
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(484, 345)
        Me.Controls.Add(Me.LabelRadiatorType)
        Me.Controls.Add(Me.ComboRadiatorType)
        Me.Controls.Add(Me.LabelConnectionOptions)
        Me.Controls.Add(Me.ListConnectionOptions)
        Me.Controls.Add(Me.PictureConnection)
        Me.Controls.Add(Me.LabelDefaultOption)
        Me.Controls.Add(Me.ComboDefaultOption)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectRadiatorTypeAndConnectionOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.PictureConnection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelRadiatorType As System.Windows.Forms.Label
    Friend WithEvents ComboRadiatorType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelConnectionOptions As System.Windows.Forms.Label
    Friend WithEvents ListConnectionOptions As System.Windows.Forms.CheckedListBox
    Friend WithEvents PictureConnection As System.Windows.Forms.PictureBox
    Friend WithEvents LabelDefaultOption As System.Windows.Forms.Label
    Friend WithEvents ComboDefaultOption As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
End Namespace
