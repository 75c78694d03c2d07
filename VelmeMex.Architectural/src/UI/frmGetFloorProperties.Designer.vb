Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetFloorProperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetFloorProperties))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TextFloorName = New System.Windows.Forms.TextBox()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.nmElevation = New System.Windows.Forms.NumericUpDown()
        Me.LabelElevation = New System.Windows.Forms.Label()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.nmHeight = New System.Windows.Forms.NumericUpDown()
        Me.PictureBox_HelpTopic = New System.Windows.Forms.PictureBox()
        Me.LabelNetHeight = New System.Windows.Forms.Label()
        Me.nmNetHeight = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nmElevation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_HelpTopic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmNetHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(201, 120)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'TextFloorName
        '
        Me.TextFloorName.Location = New System.Drawing.Point(104, 17)
        Me.TextFloorName.Name = "TextFloorName"
        Me.TextFloorName.Size = New System.Drawing.Size(206, 22)
        Me.TextFloorName.TabIndex = 0
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.Location = New System.Drawing.Point(12, 20)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(46, 13)
        Me.LabelName.TabIndex = 2
        Me.LabelName.Text = "Όνομα:"
        '
        'nmElevation
        '
        Me.nmElevation.DecimalPlaces = 2
        Me.nmElevation.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nmElevation.Location = New System.Drawing.Point(104, 45)
        Me.nmElevation.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nmElevation.Minimum = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.nmElevation.Name = "nmElevation"
        Me.nmElevation.Size = New System.Drawing.Size(75, 22)
        Me.nmElevation.TabIndex = 1
        '
        'LabelElevation
        '
        Me.LabelElevation.AutoSize = True
        Me.LabelElevation.Location = New System.Drawing.Point(12, 49)
        Me.LabelElevation.Name = "LabelElevation"
        Me.LabelElevation.Size = New System.Drawing.Size(62, 13)
        Me.LabelElevation.TabIndex = 4
        Me.LabelElevation.Text = "Υψόμετρο:"
        '
        'LabelHeight
        '
        Me.LabelHeight.AutoSize = True
        Me.LabelHeight.Location = New System.Drawing.Point(12, 77)
        Me.LabelHeight.Name = "LabelHeight"
        Me.LabelHeight.Size = New System.Drawing.Size(38, 13)
        Me.LabelHeight.TabIndex = 6
        Me.LabelHeight.Text = "Ύψος:"
        '
        'nmHeight
        '
        Me.nmHeight.DecimalPlaces = 2
        Me.nmHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nmHeight.Location = New System.Drawing.Point(104, 73)
        Me.nmHeight.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nmHeight.Name = "nmHeight"
        Me.nmHeight.Size = New System.Drawing.Size(75, 22)
        Me.nmHeight.TabIndex = 5
        '
        'PictureBox_HelpTopic
        '
        Me.PictureBox_HelpTopic.Image = CType(resources.GetObject("PictureBox_HelpTopic.Image"), System.Drawing.Image)
        Me.PictureBox_HelpTopic.Location = New System.Drawing.Point(317, 20)
        Me.PictureBox_HelpTopic.Name = "PictureBox_HelpTopic"
        Me.PictureBox_HelpTopic.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox_HelpTopic.TabIndex = 7
        Me.PictureBox_HelpTopic.TabStop = False
        '
        'LabelNetHeight
        '
        Me.LabelNetHeight.AutoSize = True
        Me.LabelNetHeight.Location = New System.Drawing.Point(12, 105)
        Me.LabelNetHeight.Name = "LabelNetHeight"
        Me.LabelNetHeight.Size = New System.Drawing.Size(82, 13)
        Me.LabelNetHeight.TabIndex = 9
        Me.LabelNetHeight.Text = "Καθαρό ύψος:"
        '
        'nmNetHeight
        '
        Me.nmNetHeight.DecimalPlaces = 2
        Me.nmNetHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nmNetHeight.Location = New System.Drawing.Point(104, 101)
        Me.nmNetHeight.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nmNetHeight.Name = "nmNetHeight"
        Me.nmNetHeight.Size = New System.Drawing.Size(75, 22)
        Me.nmNetHeight.TabIndex = 8
        '
        'frmGetFloorProperties
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(359, 161)
        Me.Controls.Add(Me.LabelNetHeight)
        Me.Controls.Add(Me.nmNetHeight)
        Me.Controls.Add(Me.PictureBox_HelpTopic)
        Me.Controls.Add(Me.LabelHeight)
        Me.Controls.Add(Me.nmHeight)
        Me.Controls.Add(Me.LabelElevation)
        Me.Controls.Add(Me.nmElevation)
        Me.Controls.Add(Me.LabelName)
        Me.Controls.Add(Me.TextFloorName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGetFloorProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmGetFloorProperties"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.nmElevation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_HelpTopic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmNetHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TextFloorName As System.Windows.Forms.TextBox
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents nmElevation As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelElevation As System.Windows.Forms.Label
    Friend WithEvents LabelHeight As System.Windows.Forms.Label
    Friend WithEvents nmHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBox_HelpTopic As System.Windows.Forms.PictureBox
    Friend WithEvents LabelNetHeight As Label
    Friend WithEvents nmNetHeight As NumericUpDown
End Class
End Namespace
