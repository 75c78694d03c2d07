Namespace ErrorReporting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrorInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmErrorInfo))
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.TextInfo = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelOccured = New System.Windows.Forms.Label()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.LabelTimestamp = New System.Windows.Forms.Label()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.LabelFile = New System.Windows.Forms.Label()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabDetails = New System.Windows.Forms.TabPage()
        Me.TabProject = New System.Windows.Forms.TabPage()
        Me.ButtonOpenProject = New System.Windows.Forms.Button()
        Me.TextProject = New System.Windows.Forms.TextBox()
        Me.TabScreen = New System.Windows.Forms.TabPage()
        Me.ButtonOpenImage = New System.Windows.Forms.Button()
        Me.picScreen = New System.Windows.Forms.PictureBox()
        Me.LinkCopy = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.TextInfo2 = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabDetails.SuspendLayout()
        Me.TabProject.SuspendLayout()
        Me.TabScreen.SuspendLayout()
        CType(Me.picScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Location = New System.Drawing.Point(936, 572)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(67, 23)
        Me.ButtonClose.TabIndex = 0
        Me.ButtonClose.Text = "Κλείσιμο"
        '
        'TextInfo
        '
        Me.TextInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextInfo.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TextInfo.Location = New System.Drawing.Point(3, 3)
        Me.TextInfo.Multiline = True
        Me.TextInfo.Name = "TextInfo"
        Me.TextInfo.ReadOnly = True
        Me.TextInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextInfo.Size = New System.Drawing.Size(977, 398)
        Me.TextInfo.TabIndex = 2
        Me.TextInfo.WordWrap = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(68, 68)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'LabelOccured
        '
        Me.LabelOccured.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelOccured.Location = New System.Drawing.Point(86, 38)
        Me.LabelOccured.Name = "LabelOccured"
        Me.LabelOccured.Size = New System.Drawing.Size(86, 25)
        Me.LabelOccured.TabIndex = 4
        Me.LabelOccured.Text = "Συνέβη στις:"
        '
        'LabelTitle
        '
        Me.LabelTitle.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelTitle.Location = New System.Drawing.Point(86, 60)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(86, 25)
        Me.LabelTitle.TabIndex = 5
        Me.LabelTitle.Text = "Μήνυμα:"
        '
        'LabelTimestamp
        '
        Me.LabelTimestamp.Location = New System.Drawing.Point(178, 38)
        Me.LabelTimestamp.Name = "LabelTimestamp"
        Me.LabelTimestamp.Size = New System.Drawing.Size(501, 25)
        Me.LabelTimestamp.TabIndex = 6
        Me.LabelTimestamp.Text = "Label1"
        '
        'LabelMessage
        '
        Me.LabelMessage.Location = New System.Drawing.Point(178, 60)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(818, 20)
        Me.LabelMessage.TabIndex = 7
        Me.LabelMessage.Text = "Label2"
        '
        'LabelFile
        '
        Me.LabelFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFile.Location = New System.Drawing.Point(178, 13)
        Me.LabelFile.Name = "LabelFile"
        Me.LabelFile.Size = New System.Drawing.Size(818, 25)
        Me.LabelFile.TabIndex = 10
        Me.LabelFile.Text = "Label1"
        '
        'lblFile
        '
        Me.lblFile.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblFile.Location = New System.Drawing.Point(86, 13)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(86, 25)
        Me.lblFile.TabIndex = 9
        Me.lblFile.Text = "Αρχείο:"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabDetails)
        Me.TabControl1.Controls.Add(Me.TabProject)
        Me.TabControl1.Controls.Add(Me.TabScreen)
        Me.TabControl1.Location = New System.Drawing.Point(12, 136)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(991, 430)
        Me.TabControl1.TabIndex = 11
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.TextInfo)
        Me.TabDetails.Location = New System.Drawing.Point(4, 22)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDetails.Size = New System.Drawing.Size(983, 404)
        Me.TabDetails.TabIndex = 0
        Me.TabDetails.Text = "Λεπτομέρειες"
        Me.TabDetails.UseVisualStyleBackColor = True
        '
        'TabProject
        '
        Me.TabProject.Controls.Add(Me.ButtonOpenProject)
        Me.TabProject.Controls.Add(Me.TextProject)
        Me.TabProject.Location = New System.Drawing.Point(4, 22)
        Me.TabProject.Name = "TabProject"
        Me.TabProject.Padding = New System.Windows.Forms.Padding(3)
        Me.TabProject.Size = New System.Drawing.Size(983, 404)
        Me.TabProject.TabIndex = 1
        Me.TabProject.Text = "Έργο"
        Me.TabProject.UseVisualStyleBackColor = True
        '
        'ButtonOpenProject
        '
        Me.ButtonOpenProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonOpenProject.Location = New System.Drawing.Point(3, 377)
        Me.ButtonOpenProject.Name = "ButtonOpenProject"
        Me.ButtonOpenProject.Size = New System.Drawing.Size(146, 24)
        Me.ButtonOpenProject.TabIndex = 4
        Me.ButtonOpenProject.Text = "Open project"
        Me.ButtonOpenProject.UseVisualStyleBackColor = True
        '
        'TextProject
        '
        Me.TextProject.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextProject.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TextProject.Location = New System.Drawing.Point(3, 3)
        Me.TextProject.Multiline = True
        Me.TextProject.Name = "TextProject"
        Me.TextProject.ReadOnly = True
        Me.TextProject.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextProject.Size = New System.Drawing.Size(977, 368)
        Me.TextProject.TabIndex = 3
        '
        'TabScreen
        '
        Me.TabScreen.Controls.Add(Me.ButtonOpenImage)
        Me.TabScreen.Controls.Add(Me.picScreen)
        Me.TabScreen.Location = New System.Drawing.Point(4, 22)
        Me.TabScreen.Name = "TabScreen"
        Me.TabScreen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabScreen.Size = New System.Drawing.Size(983, 404)
        Me.TabScreen.TabIndex = 2
        Me.TabScreen.Text = "Εικόνα"
        Me.TabScreen.UseVisualStyleBackColor = True
        '
        'ButtonOpenImage
        '
        Me.ButtonOpenImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonOpenImage.Location = New System.Drawing.Point(3, 374)
        Me.ButtonOpenImage.Name = "ButtonOpenImage"
        Me.ButtonOpenImage.Size = New System.Drawing.Size(146, 24)
        Me.ButtonOpenImage.TabIndex = 5
        Me.ButtonOpenImage.Text = "Open image"
        Me.ButtonOpenImage.UseVisualStyleBackColor = True
        '
        'picScreen
        '
        Me.picScreen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picScreen.Location = New System.Drawing.Point(3, 3)
        Me.picScreen.Name = "picScreen"
        Me.picScreen.Size = New System.Drawing.Size(977, 365)
        Me.picScreen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picScreen.TabIndex = 0
        Me.picScreen.TabStop = False
        '
        'LinkCopy
        '
        Me.LinkCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkCopy.AutoSize = True
        Me.LinkCopy.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LinkCopy.Location = New System.Drawing.Point(34, 575)
        Me.LinkCopy.Name = "LinkCopy"
        Me.LinkCopy.Size = New System.Drawing.Size(138, 13)
        Me.LinkCopy.TabIndex = 14
        Me.LinkCopy.TabStop = True
        Me.LinkCopy.Text = "Αντιγραφή στο πρόχειρο"
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(12, 572)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.TabIndex = 15
        Me.PictureBox2.TabStop = False
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(86, 85)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(86, 25)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Text = "Κατάσταση:"
        '
        'LabelStatus
        '
        Me.LabelStatus.Location = New System.Drawing.Point(179, 85)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(818, 20)
        Me.LabelStatus.TabIndex = 17
        Me.LabelStatus.Text = "Label2"
        '
        'TextInfo2
        '
        Me.TextInfo2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextInfo2.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TextInfo2.Location = New System.Drawing.Point(13, 130)
        Me.TextInfo2.Multiline = True
        Me.TextInfo2.Name = "TextInfo2"
        Me.TextInfo2.ReadOnly = True
        Me.TextInfo2.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextInfo2.Size = New System.Drawing.Size(990, 436)
        Me.TextInfo2.TabIndex = 19
        '
        'frmErrorInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(1015, 607)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.LinkCopy)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.LabelFile)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.LabelMessage)
        Me.Controls.Add(Me.LabelTimestamp)
        Me.Controls.Add(Me.LabelTitle)
        Me.Controls.Add(Me.LabelOccured)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.TextInfo2)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmErrorInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Λεπτομέρειες σφάλματος"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabDetails.ResumeLayout(False)
        Me.TabDetails.PerformLayout()
        Me.TabProject.ResumeLayout(False)
        Me.TabProject.PerformLayout()
        Me.TabScreen.ResumeLayout(False)
        CType(Me.picScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ButtonClose As Button
    Friend WithEvents TextInfo As TextBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents LabelOccured As Label
    Friend WithEvents LabelTitle As Label
    Friend WithEvents LabelTimestamp As Label
    Friend WithEvents LabelMessage As Label
    Friend WithEvents LabelFile As Label
    Friend WithEvents lblFile As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabDetails As TabPage
    Friend WithEvents TabProject As TabPage
    Friend WithEvents TextProject As TextBox
    Friend WithEvents TabScreen As TabPage
    Friend WithEvents picScreen As PictureBox
    Friend WithEvents ButtonOpenProject As Button
    Friend WithEvents ButtonOpenImage As Button
    Friend WithEvents LinkCopy As LinkLabel
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents lblStatus As Label
    Friend WithEvents LabelStatus As Label
    Friend WithEvents TextInfo2 As TextBox
End Class
End Namespace
