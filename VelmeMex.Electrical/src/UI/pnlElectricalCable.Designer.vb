Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlElectricalCable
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
        Me.GroupCableType = New System.Windows.Forms.GroupBox()
        Me.GroupInstallationMethodDescription = New System.Windows.Forms.GroupBox()
        Me.LabelCableDetails = New System.Windows.Forms.Label()
        Me.GroupInstallationMethodSchema = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GroupCableImage = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ButtonSelect = New System.Windows.Forms.Button()
        Me.GroupNYYDesignation = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CheckNYY_instead_E1VV = New System.Windows.Forms.CheckBox()
        Me.GroupNeutralConductor = New System.Windows.Forms.GroupBox()
        Me.PictureBox4b = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.optReducedNeutralPerCircuit = New System.Windows.Forms.RadioButton()
        Me.optReducedNeutralNoneCircuit = New System.Windows.Forms.RadioButton()
        Me.optReducedNeutralAllCircuits = New System.Windows.Forms.RadioButton()
        Me.CheckReducedPEN = New System.Windows.Forms.CheckBox()
        Me.PictureBox4a = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupCableType.SuspendLayout()
        Me.GroupInstallationMethodDescription.SuspendLayout()
        Me.GroupInstallationMethodSchema.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupCableImage.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupNYYDesignation.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupNeutralConductor.SuspendLayout()
        CType(Me.PictureBox4b, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4a, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupCableType
        '
        Me.GroupCableType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupCableType.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupCableType.Controls.Add(Me.GroupInstallationMethodDescription)
        Me.GroupCableType.Controls.Add(Me.GroupInstallationMethodSchema)
        Me.GroupCableType.Controls.Add(Me.GroupCableImage)
        Me.GroupCableType.Controls.Add(Me.ButtonSelect)
        Me.GroupCableType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableType.Location = New System.Drawing.Point(8, 8)
        Me.GroupCableType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupCableType.Name = "GroupCableType"
        Me.GroupCableType.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupCableType.Size = New System.Drawing.Size(1345, 352)
        Me.GroupCableType.TabIndex = 62
        Me.GroupCableType.TabStop = False
        Me.GroupCableType.Text = "Προκαθορισμένος τύπος καλωδίου και μέθοδος εγκατάστασης"
        '
        'GroupInstallationMethodDescription
        '
        Me.GroupInstallationMethodDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupInstallationMethodDescription.Controls.Add(Me.LabelCableDetails)
        Me.GroupInstallationMethodDescription.ForeColor = System.Drawing.Color.Blue
        Me.GroupInstallationMethodDescription.Location = New System.Drawing.Point(877, 86)
        Me.GroupInstallationMethodDescription.Name = "GroupInstallationMethodDescription"
        Me.GroupInstallationMethodDescription.Size = New System.Drawing.Size(444, 235)
        Me.GroupInstallationMethodDescription.TabIndex = 105
        Me.GroupInstallationMethodDescription.TabStop = False
        Me.GroupInstallationMethodDescription.Text = "Περιγραφή μεθόδου εγκατάστασης"
        '
        'LabelCableDetails
        '
        Me.LabelCableDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCableDetails.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelCableDetails.ForeColor = System.Drawing.Color.Black
        Me.LabelCableDetails.Location = New System.Drawing.Point(14, 31)
        Me.LabelCableDetails.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCableDetails.Name = "LabelCableDetails"
        Me.LabelCableDetails.Size = New System.Drawing.Size(423, 195)
        Me.LabelCableDetails.TabIndex = 3
        Me.LabelCableDetails.Text = "LabelCableDetails"
        '
        'GroupInstallationMethodSchema
        '
        Me.GroupInstallationMethodSchema.Controls.Add(Me.Label24)
        Me.GroupInstallationMethodSchema.Controls.Add(Me.PictureBox3)
        Me.GroupInstallationMethodSchema.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupInstallationMethodSchema.Location = New System.Drawing.Point(440, 86)
        Me.GroupInstallationMethodSchema.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupInstallationMethodSchema.Name = "GroupInstallationMethodSchema"
        Me.GroupInstallationMethodSchema.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupInstallationMethodSchema.Size = New System.Drawing.Size(430, 235)
        Me.GroupInstallationMethodSchema.TabIndex = 104
        Me.GroupInstallationMethodSchema.TabStop = False
        Me.GroupInstallationMethodSchema.Text = "Ενδεικτικό σχήμα μεθόδου εγκατάστασης"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(10, 25)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(412, 28)
        Me.Label24.TabIndex = 101
        Me.Label24.Tag = "table=Settings column=DefaultGrouping.ReferenceMethod"
        Me.Label24.Text = "Reference Method : ...."
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(10, 57)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(412, 169)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 100
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Tag = "table=Settings column=DefaultGrouping.InstallationTypeImage"
        '
        'GroupCableImage
        '
        Me.GroupCableImage.Controls.Add(Me.Label25)
        Me.GroupCableImage.Controls.Add(Me.PictureBox2)
        Me.GroupCableImage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupCableImage.Location = New System.Drawing.Point(9, 86)
        Me.GroupCableImage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupCableImage.Name = "GroupCableImage"
        Me.GroupCableImage.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupCableImage.Size = New System.Drawing.Size(423, 235)
        Me.GroupCableImage.TabIndex = 103
        Me.GroupCableImage.TabStop = False
        Me.GroupCableImage.Text = "Ενδεικτική εικόνα καλωδίου"
        '
        'Label25
        '
        Me.Label25.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(9, 25)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(406, 28)
        Me.Label25.TabIndex = 95
        Me.Label25.Tag = "table=Settings column=DefaultGrouping.CableType"
        Me.Label25.Text = "Cabletype..."
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(9, 57)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(403, 169)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 94
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Tag = "table=Settings column=DefaultGrouping.CableTypeImage"
        '
        'ButtonSelect
        '
        Me.ButtonSelect.ForeColor = System.Drawing.Color.Black
        Me.ButtonSelect.Location = New System.Drawing.Point(24, 29)
        Me.ButtonSelect.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonSelect.Name = "ButtonSelect"
        Me.ButtonSelect.Size = New System.Drawing.Size(534, 35)
        Me.ButtonSelect.TabIndex = 1
        Me.ButtonSelect.Text = "Επέλεξε Τύπο καλωδίου και Μέθοδο εγκατάστασης "
        Me.ButtonSelect.UseVisualStyleBackColor = True
        '
        'GroupNYYDesignation
        '
        Me.GroupNYYDesignation.Controls.Add(Me.PictureBox1)
        Me.GroupNYYDesignation.Controls.Add(Me.CheckNYY_instead_E1VV)
        Me.GroupNYYDesignation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupNYYDesignation.Location = New System.Drawing.Point(8, 391)
        Me.GroupNYYDesignation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupNYYDesignation.Name = "GroupNYYDesignation"
        Me.GroupNYYDesignation.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupNYYDesignation.Size = New System.Drawing.Size(432, 353)
        Me.GroupNYYDesignation.TabIndex = 65
        Me.GroupNYYDesignation.TabStop = False
        Me.GroupNYYDesignation.Text = "Χαρακτηρισμός καλωδίων"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(9, 69)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(412, 276)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 76
        Me.PictureBox1.TabStop = False
        '
        'CheckNYY_instead_E1VV
        '
        Me.CheckNYY_instead_E1VV.ForeColor = System.Drawing.Color.Black
        Me.CheckNYY_instead_E1VV.Location = New System.Drawing.Point(9, 29)
        Me.CheckNYY_instead_E1VV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckNYY_instead_E1VV.Name = "CheckNYY_instead_E1VV"
        Me.CheckNYY_instead_E1VV.Size = New System.Drawing.Size(414, 31)
        Me.CheckNYY_instead_E1VV.TabIndex = 1
        Me.CheckNYY_instead_E1VV.Tag = "table=Settings column=NYY_instead_E1VVCheck"
        Me.CheckNYY_instead_E1VV.Text = "NYY αντί E1VV"
        Me.CheckNYY_instead_E1VV.UseVisualStyleBackColor = True
        '
        'GroupNeutralConductor
        '
        Me.GroupNeutralConductor.Controls.Add(Me.Label1)
        Me.GroupNeutralConductor.Controls.Add(Me.PictureBox4b)
        Me.GroupNeutralConductor.Controls.Add(Me.Button1)
        Me.GroupNeutralConductor.Controls.Add(Me.optReducedNeutralPerCircuit)
        Me.GroupNeutralConductor.Controls.Add(Me.optReducedNeutralNoneCircuit)
        Me.GroupNeutralConductor.Controls.Add(Me.optReducedNeutralAllCircuits)
        Me.GroupNeutralConductor.Controls.Add(Me.CheckReducedPEN)
        Me.GroupNeutralConductor.Controls.Add(Me.PictureBox4a)
        Me.GroupNeutralConductor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupNeutralConductor.Location = New System.Drawing.Point(458, 391)
        Me.GroupNeutralConductor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupNeutralConductor.Name = "GroupNeutralConductor"
        Me.GroupNeutralConductor.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupNeutralConductor.Size = New System.Drawing.Size(895, 488)
        Me.GroupNeutralConductor.TabIndex = 67
        Me.GroupNeutralConductor.TabStop = False
        Me.GroupNeutralConductor.Text = "Διατομή ουδέτερου αγωγού στα τριφασικά κυκλώματα με διατομή αγωγού φάσης >16 mm2"
        '
        'PictureBox4b
        '
        Me.PictureBox4b.Location = New System.Drawing.Point(459, 57)
        Me.PictureBox4b.Name = "PictureBox4b"
        Me.PictureBox4b.Size = New System.Drawing.Size(405, 276)
        Me.PictureBox4b.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4b.TabIndex = 83
        Me.PictureBox4b.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(471, 441)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(406, 37)
        Me.Button1.TabIndex = 82
        Me.Button1.Text = "Προβολή καλωδίων Έργου με διατομή > 16 mm2"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'optReducedNeutralPerCircuit
        '
        Me.optReducedNeutralPerCircuit.ForeColor = System.Drawing.Color.Black
        Me.optReducedNeutralPerCircuit.Location = New System.Drawing.Point(9, 430)
        Me.optReducedNeutralPerCircuit.Name = "optReducedNeutralPerCircuit"
        Me.optReducedNeutralPerCircuit.Size = New System.Drawing.Size(461, 35)
        Me.optReducedNeutralPerCircuit.TabIndex = 79
        Me.optReducedNeutralPerCircuit.TabStop = True
        Me.optReducedNeutralPerCircuit.Tag = "table=Settings column=ReducedNeutralConductorIndex value=3"
        Me.optReducedNeutralPerCircuit.Text = "Προαιρετικό ανά κύκλωμα"
        Me.optReducedNeutralPerCircuit.UseVisualStyleBackColor = True
        '
        'optReducedNeutralNoneCircuit
        '
        Me.optReducedNeutralNoneCircuit.ForeColor = System.Drawing.Color.Black
        Me.optReducedNeutralNoneCircuit.Location = New System.Drawing.Point(9, 392)
        Me.optReducedNeutralNoneCircuit.Name = "optReducedNeutralNoneCircuit"
        Me.optReducedNeutralNoneCircuit.Size = New System.Drawing.Size(435, 26)
        Me.optReducedNeutralNoneCircuit.TabIndex = 81
        Me.optReducedNeutralNoneCircuit.TabStop = True
        Me.optReducedNeutralNoneCircuit.Tag = "table=Settings column=ReducedNeutralConductorIndex value=2"
        Me.optReducedNeutralNoneCircuit.Text = "Κανένα  κυκλώμα με μειωμένo τον αγωγό ουδετέρου"
        Me.optReducedNeutralNoneCircuit.UseVisualStyleBackColor = True
        '
        'optReducedNeutralAllCircuits
        '
        Me.optReducedNeutralAllCircuits.ForeColor = System.Drawing.Color.Black
        Me.optReducedNeutralAllCircuits.Location = New System.Drawing.Point(9, 348)
        Me.optReducedNeutralAllCircuits.Name = "optReducedNeutralAllCircuits"
        Me.optReducedNeutralAllCircuits.Size = New System.Drawing.Size(580, 27)
        Me.optReducedNeutralAllCircuits.TabIndex = 78
        Me.optReducedNeutralAllCircuits.TabStop = True
        Me.optReducedNeutralAllCircuits.Tag = "table=Settings column=ReducedNeutralConductorIndex value=1"
        Me.optReducedNeutralAllCircuits.Text = "Σε όλα τα κυκλώματα με επιτρεπτό τον μειωμένo αγωγό του ουδετέρου"
        Me.optReducedNeutralAllCircuits.UseVisualStyleBackColor = True
        '
        'CheckReducedPEN
        '
        Me.CheckReducedPEN.AutoSize = True
        Me.CheckReducedPEN.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CheckReducedPEN.ForeColor = System.Drawing.Color.Black
        Me.CheckReducedPEN.Location = New System.Drawing.Point(9, 27)
        Me.CheckReducedPEN.Name = "CheckReducedPEN"
        Me.CheckReducedPEN.Size = New System.Drawing.Size(497, 24)
        Me.CheckReducedPEN.TabIndex = 77
        Me.CheckReducedPEN.Tag = "table=Settings column=ReducedNeutralCheck"
        Me.CheckReducedPEN.Text = "Επιτρεπτή η ελαττωμένη διατομή στους αγωγούς ουδετέρου (N)"
        Me.CheckReducedPEN.UseVisualStyleBackColor = True
        Me.CheckReducedPEN.Visible = False
        '
        'PictureBox4a
        '
        Me.PictureBox4a.Location = New System.Drawing.Point(7, 57)
        Me.PictureBox4a.Name = "PictureBox4a"
        Me.PictureBox4a.Size = New System.Drawing.Size(405, 276)
        Me.PictureBox4a.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4a.TabIndex = 76
        Me.PictureBox4a.TabStop = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(469, 382)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(395, 56)
        Me.Label1.TabIndex = 84
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlElectricalCable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupNeutralConductor)
        Me.Controls.Add(Me.GroupNYYDesignation)
        Me.Controls.Add(Me.GroupCableType)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlElectricalCable"
        Me.Size = New System.Drawing.Size(1378, 895)
        Me.GroupCableType.ResumeLayout(False)
        Me.GroupInstallationMethodDescription.ResumeLayout(False)
        Me.GroupInstallationMethodSchema.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupCableImage.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupNYYDesignation.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupNeutralConductor.ResumeLayout(False)
        Me.GroupNeutralConductor.PerformLayout()
        CType(Me.PictureBox4b, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4a, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupCableType As Windows.Forms.GroupBox
    Friend WithEvents ButtonSelect As Windows.Forms.Button
    Friend WithEvents GroupNYYDesignation As Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As Windows.Forms.PictureBox
    Friend WithEvents CheckNYY_instead_E1VV As Windows.Forms.CheckBox
    Friend WithEvents GroupCableImage As Windows.Forms.GroupBox
    Friend WithEvents Label25 As Windows.Forms.Label
    Friend WithEvents PictureBox2 As Windows.Forms.PictureBox
    Friend WithEvents GroupInstallationMethodSchema As Windows.Forms.GroupBox
    Friend WithEvents Label24 As Windows.Forms.Label
    Friend WithEvents PictureBox3 As Windows.Forms.PictureBox
    Friend WithEvents GroupNeutralConductor As Windows.Forms.GroupBox
    Friend WithEvents CheckReducedPEN As Windows.Forms.CheckBox
    Friend WithEvents PictureBox4a As Windows.Forms.PictureBox
    Friend WithEvents GroupInstallationMethodDescription As Windows.Forms.GroupBox
    Friend WithEvents LabelCableDetails As Windows.Forms.Label
    Friend WithEvents optReducedNeutralPerCircuit As Windows.Forms.RadioButton
    Friend WithEvents optReducedNeutralNoneCircuit As Windows.Forms.RadioButton
    Friend WithEvents optReducedNeutralAllCircuits As Windows.Forms.RadioButton
    Friend WithEvents Button1 As Windows.Forms.Button
    Friend WithEvents PictureBox4b As Windows.Forms.PictureBox
    Friend WithEvents Label1 As Windows.Forms.Label
End Class
End Namespace
