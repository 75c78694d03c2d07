Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreviewFloorPlanImage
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.vd = New vdControls.vdFramedControl()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.ButtonSetScale = New System.Windows.Forms.Button()
        Me.FlowEmbed = New System.Windows.Forms.FlowLayoutPanel()
        Me.RadioLink = New System.Windows.Forms.RadioButton()
        Me.RadioEmbed = New System.Windows.Forms.RadioButton()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ButtonSetPointZero = New System.Windows.Forms.Button()
        Me.FlowEmbed.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(1012, 577)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 25)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(1118, 577)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 25)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.vd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vd.DisplayPolarCoord = False
        Me.vd.HistoryLines = CType(1UI, UInteger)
        Me.vd.LoadCommandstxt = True
        Me.vd.LoadMenutxt = True
        Me.vd.Location = New System.Drawing.Point(12, 80)
        Me.vd.Name = "vd"
        Me.vd.PropertyGridWidth = CType(300UI, UInteger)
        Me.vd.Size = New System.Drawing.Size(1206, 488)
        Me.vd.TabIndex = 4
        '
        'LabelNote
        '
        Me.LabelNote.AutoSize = True
        Me.LabelNote.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelNote.Location = New System.Drawing.Point(5, 5)
        Me.LabelNote.Margin = New System.Windows.Forms.Padding(5)
        Me.LabelNote.Name = "LabelNote"
        Me.LabelNote.Padding = New System.Windows.Forms.Padding(5)
        Me.LabelNote.Size = New System.Drawing.Size(121, 23)
        Me.LabelNote.TabIndex = 6
        Me.LabelNote.Text = "blah blah blah blah "
        Me.LabelNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSetScale
        '
        Me.ButtonSetScale.Location = New System.Drawing.Point(134, 3)
        Me.ButtonSetScale.Name = "ButtonSetScale"
        Me.ButtonSetScale.Size = New System.Drawing.Size(224, 25)
        Me.ButtonSetScale.TabIndex = 5
        Me.ButtonSetScale.Text = "Ορισμός κλίμακας..."
        Me.ButtonSetScale.UseVisualStyleBackColor = True
        Me.ButtonSetScale.Visible = False
        '
        'FlowEmbed
        '
        Me.FlowEmbed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowEmbed.AutoScroll = True
        Me.FlowEmbed.Controls.Add(Me.RadioLink)
        Me.FlowEmbed.Controls.Add(Me.RadioEmbed)
        Me.FlowEmbed.Location = New System.Drawing.Point(12, 12)
        Me.FlowEmbed.Name = "FlowEmbed"
        Me.FlowEmbed.Size = New System.Drawing.Size(329, 26)
        Me.FlowEmbed.TabIndex = 7
        '
        'RadioLink
        '
        Me.RadioLink.AutoSize = True
        Me.RadioLink.Checked = True
        Me.RadioLink.Location = New System.Drawing.Point(3, 3)
        Me.RadioLink.Name = "RadioLink"
        Me.RadioLink.Size = New System.Drawing.Size(79, 17)
        Me.RadioLink.TabIndex = 6
        Me.RadioLink.TabStop = True
        Me.RadioLink.Text = "Link to file"
        Me.RadioLink.UseVisualStyleBackColor = True
        '
        'RadioEmbed
        '
        Me.RadioEmbed.AutoSize = True
        Me.RadioEmbed.Location = New System.Drawing.Point(88, 3)
        Me.RadioEmbed.Name = "RadioEmbed"
        Me.RadioEmbed.Size = New System.Drawing.Size(112, 17)
        Me.RadioEmbed.TabIndex = 5
        Me.RadioEmbed.Text = "Embed in project"
        Me.RadioEmbed.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.LabelNote)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonSetScale)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonSetPointZero)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 44)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(940, 32)
        Me.FlowLayoutPanel1.TabIndex = 8
        '
        'ButtonSetPointZero
        '
        Me.ButtonSetPointZero.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonSetPointZero.Location = New System.Drawing.Point(364, 5)
        Me.ButtonSetPointZero.Name = "ButtonSetPointZero"
        Me.ButtonSetPointZero.Size = New System.Drawing.Size(215, 25)
        Me.ButtonSetPointZero.TabIndex = 13
        Me.ButtonSetPointZero.Text = "Επιλογή σημείου 0,0"
        Me.ButtonSetPointZero.UseVisualStyleBackColor = True
        '
        'frmPreviewFloorPlanImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1230, 614)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.FlowEmbed)
        Me.Controls.Add(Me.vd)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "frmPreviewFloorPlanImage"
        Me.Text = "frmPreviewFloorPlan"
        Me.FlowEmbed.ResumeLayout(False)
        Me.FlowEmbed.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents vd As vdControls.vdFramedControl
    Friend WithEvents LabelNote As Label
    Friend WithEvents ButtonSetScale As Button
    Friend WithEvents FlowEmbed As FlowLayoutPanel
    Friend WithEvents RadioLink As RadioButton
    Friend WithEvents RadioEmbed As RadioButton
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents ButtonSetPointZero As Button
End Class
End Namespace
