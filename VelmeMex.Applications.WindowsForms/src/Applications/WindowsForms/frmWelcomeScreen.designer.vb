Namespace Applications.WindowsForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelcomeScreen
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
        Me.ButtonActivate = New System.Windows.Forms.Button()
        Me.ButtonVideos = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ButtonNewProject = New System.Windows.Forms.Button()
        Me.ButtonSamples = New System.Windows.Forms.Button()
        Me.LabelInfo = New System.Windows.Forms.Label()
        Me.PicInfo = New System.Windows.Forms.PictureBox()
        Me.CheckShowOnStartup = New System.Windows.Forms.CheckBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ButtonOpenProject = New System.Windows.Forms.Button()
        Me.ButtonRenew = New System.Windows.Forms.Button()
        CType(Me.PicInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonActivate
        '
        Me.ButtonActivate.BackColor = System.Drawing.Color.White
        Me.ButtonActivate.FlatAppearance.BorderSize = 0
        Me.ButtonActivate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonActivate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonActivate.Location = New System.Drawing.Point(0, 0)
        Me.ButtonActivate.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonActivate.Name = "ButtonActivate"
        Me.ButtonActivate.Padding = New System.Windows.Forms.Padding(10)
        Me.ButtonActivate.Size = New System.Drawing.Size(431, 86)
        Me.ButtonActivate.TabIndex = 1
        Me.ButtonActivate.Text = "Button1"
        Me.ButtonActivate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonActivate.UseVisualStyleBackColor = False
        '
        'ButtonVideos
        '
        Me.ButtonVideos.FlatAppearance.BorderSize = 0
        Me.ButtonVideos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonVideos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonVideos.Location = New System.Drawing.Point(0, 258)
        Me.ButtonVideos.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonVideos.Name = "ButtonVideos"
        Me.ButtonVideos.Padding = New System.Windows.Forms.Padding(10)
        Me.ButtonVideos.Size = New System.Drawing.Size(431, 86)
        Me.ButtonVideos.TabIndex = 2
        Me.ButtonVideos.Text = "Videos"
        Me.ButtonVideos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonVideos.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Location = New System.Drawing.Point(651, 449)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(100, 25)
        Me.ButtonClose.TabIndex = 3
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'ButtonNewProject
        '
        Me.ButtonNewProject.FlatAppearance.BorderSize = 0
        Me.ButtonNewProject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonNewProject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonNewProject.Location = New System.Drawing.Point(0, 86)
        Me.ButtonNewProject.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonNewProject.Name = "ButtonNewProject"
        Me.ButtonNewProject.Padding = New System.Windows.Forms.Padding(10)
        Me.ButtonNewProject.Size = New System.Drawing.Size(431, 86)
        Me.ButtonNewProject.TabIndex = 4
        Me.ButtonNewProject.Text = "Νέο έργο"
        Me.ButtonNewProject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonNewProject.UseVisualStyleBackColor = True
        '
        'ButtonSamples
        '
        Me.ButtonSamples.FlatAppearance.BorderSize = 0
        Me.ButtonSamples.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSamples.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSamples.Location = New System.Drawing.Point(0, 172)
        Me.ButtonSamples.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonSamples.Name = "ButtonSamples"
        Me.ButtonSamples.Padding = New System.Windows.Forms.Padding(10)
        Me.ButtonSamples.Size = New System.Drawing.Size(431, 86)
        Me.ButtonSamples.TabIndex = 5
        Me.ButtonSamples.Text = "sample projects"
        Me.ButtonSamples.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSamples.UseVisualStyleBackColor = True
        '
        'LabelInfo
        '
        Me.LabelInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelInfo.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelInfo.ForeColor = System.Drawing.Color.Gray
        Me.LabelInfo.Location = New System.Drawing.Point(479, 297)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(256, 129)
        Me.LabelInfo.TabIndex = 7
        Me.LabelInfo.Text = "Καλωσήλθατε στο ElectricalDesign!"
        '
        'PicInfo
        '
        Me.PicInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicInfo.Location = New System.Drawing.Point(479, 29)
        Me.PicInfo.Name = "PicInfo"
        Me.PicInfo.Size = New System.Drawing.Size(256, 256)
        Me.PicInfo.TabIndex = 8
        Me.PicInfo.TabStop = False
        '
        'CheckShowOnStartup
        '
        Me.CheckShowOnStartup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckShowOnStartup.AutoSize = True
        Me.CheckShowOnStartup.Checked = True
        Me.CheckShowOnStartup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckShowOnStartup.Location = New System.Drawing.Point(12, 457)
        Me.CheckShowOnStartup.Name = "CheckShowOnStartup"
        Me.CheckShowOnStartup.Size = New System.Drawing.Size(149, 17)
        Me.CheckShowOnStartup.TabIndex = 9
        Me.CheckShowOnStartup.Text = "Δείξε κατά την εκκίνηση"
        Me.CheckShowOnStartup.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonActivate)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonNewProject)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonSamples)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonVideos)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonOpenProject)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonRenew)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(443, 414)
        Me.FlowLayoutPanel1.TabIndex = 10
        '
        'ButtonOpenProject
        '
        Me.ButtonOpenProject.FlatAppearance.BorderSize = 0
        Me.ButtonOpenProject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOpenProject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOpenProject.Location = New System.Drawing.Point(0, 344)
        Me.ButtonOpenProject.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonOpenProject.Name = "ButtonOpenProject"
        Me.ButtonOpenProject.Padding = New System.Windows.Forms.Padding(10)
        Me.ButtonOpenProject.Size = New System.Drawing.Size(431, 86)
        Me.ButtonOpenProject.TabIndex = 6
        Me.ButtonOpenProject.Text = "open project"
        Me.ButtonOpenProject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOpenProject.UseVisualStyleBackColor = True
        '
        'ButtonRenew
        '
        Me.ButtonRenew.BackColor = System.Drawing.Color.White
        Me.ButtonRenew.FlatAppearance.BorderSize = 0
        Me.ButtonRenew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonRenew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonRenew.Location = New System.Drawing.Point(0, 430)
        Me.ButtonRenew.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonRenew.Name = "ButtonRenew"
        Me.ButtonRenew.Padding = New System.Windows.Forms.Padding(10)
        Me.ButtonRenew.Size = New System.Drawing.Size(431, 86)
        Me.ButtonRenew.TabIndex = 7
        Me.ButtonRenew.Text = "Button1"
        Me.ButtonRenew.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonRenew.UseVisualStyleBackColor = False
        '
        'frmWelcomeScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(763, 486)
        Me.ControlBox = False
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.CheckShowOnStartup)
        Me.Controls.Add(Me.PicInfo)
        Me.Controls.Add(Me.LabelInfo)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelcomeScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Καλθωσήλθατε στο ElectricalDesign"
        CType(Me.PicInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonActivate As System.Windows.Forms.Button
    Friend WithEvents ButtonVideos As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ButtonNewProject As System.Windows.Forms.Button
    Friend WithEvents ButtonSamples As System.Windows.Forms.Button
    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    Friend WithEvents PicInfo As System.Windows.Forms.PictureBox
    Friend WithEvents CheckShowOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ButtonOpenProject As System.Windows.Forms.Button
    Friend WithEvents ButtonRenew As System.Windows.Forms.Button
End Class
End Namespace
