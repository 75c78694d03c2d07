Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlInstallationsConsumer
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
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label74a = New System.Windows.Forms.Label()
        Me.TextBox68 = New System.Windows.Forms.TextBox()
        Me.Label75a = New System.Windows.Forms.Label()
        Me.TextBox69 = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.TextBox66 = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.TextBox67 = New System.Windows.Forms.TextBox()
        Me.CheckBox3a = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label23a = New System.Windows.Forms.Label()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TextBox43 = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TextBox44 = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBox42 = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LabelRegion = New System.Windows.Forms.Label()
        Me.TextBoxRegion = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.TextBox60 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label74a)
        Me.GroupBox5.Controls.Add(Me.TextBox68)
        Me.GroupBox5.Controls.Add(Me.Label75a)
        Me.GroupBox5.Controls.Add(Me.TextBox69)
        Me.GroupBox5.Controls.Add(Me.Label72)
        Me.GroupBox5.Controls.Add(Me.TextBox66)
        Me.GroupBox5.Controls.Add(Me.Label73)
        Me.GroupBox5.Controls.Add(Me.TextBox67)
        Me.GroupBox5.Controls.Add(Me.CheckBox3a)
        Me.GroupBox5.Controls.Add(Me.CheckBox2)
        Me.GroupBox5.Controls.Add(Me.Label23a)
        Me.GroupBox5.Controls.Add(Me.TextBox23)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.TextBox24)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Black
        Me.GroupBox5.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(853, 172)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Στοιχεία καταναλωτή"
        '
        'Label74a
        '
        Me.Label74a.ForeColor = System.Drawing.Color.Black
        Me.Label74a.Location = New System.Drawing.Point(281, 109)
        Me.Label74a.Name = "Label74a"
        Me.Label74a.Size = New System.Drawing.Size(105, 20)
        Me.Label74a.TabIndex = 90
        Me.Label74a.Text = "Email καταναλωτή"
        Me.Label74a.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox68
        '
        Me.TextBox68.Location = New System.Drawing.Point(394, 109)
        Me.TextBox68.Name = "TextBox68"
        Me.TextBox68.Size = New System.Drawing.Size(153, 20)
        Me.TextBox68.TabIndex = 89
        Me.TextBox68.Tag = "table=YDE column=UserEmail"
        Me.TextBox68.Text = "TextBox68"
        '
        'Label75a
        '
        Me.Label75a.ForeColor = System.Drawing.Color.Black
        Me.Label75a.Location = New System.Drawing.Point(7, 109)
        Me.Label75a.Name = "Label75a"
        Me.Label75a.Size = New System.Drawing.Size(99, 20)
        Me.Label75a.TabIndex = 88
        Me.Label75a.Text = "Τηλ. Καταναλωτή"
        Me.Label75a.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox69
        '
        Me.TextBox69.Location = New System.Drawing.Point(139, 109)
        Me.TextBox69.Name = "TextBox69"
        Me.TextBox69.Size = New System.Drawing.Size(128, 20)
        Me.TextBox69.TabIndex = 87
        Me.TextBox69.Tag = "table=YDE column=UserTel"
        Me.TextBox69.Text = "TextBox69"
        '
        'Label72
        '
        Me.Label72.ForeColor = System.Drawing.Color.Black
        Me.Label72.Location = New System.Drawing.Point(281, 48)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(105, 20)
        Me.Label72.TabIndex = 86
        Me.Label72.Text = "Email ιδιοκτήτη"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox66
        '
        Me.TextBox66.Location = New System.Drawing.Point(394, 48)
        Me.TextBox66.Name = "TextBox66"
        Me.TextBox66.Size = New System.Drawing.Size(153, 20)
        Me.TextBox66.TabIndex = 85
        Me.TextBox66.Tag = "table=YDE column=OwnerEmail"
        Me.TextBox66.Text = "TextBox66"
        '
        'Label73
        '
        Me.Label73.ForeColor = System.Drawing.Color.Black
        Me.Label73.Location = New System.Drawing.Point(7, 48)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(99, 20)
        Me.Label73.TabIndex = 84
        Me.Label73.Text = "Τηλ. Ιδιοκτήτη"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox67
        '
        Me.TextBox67.Location = New System.Drawing.Point(139, 48)
        Me.TextBox67.Name = "TextBox67"
        Me.TextBox67.Size = New System.Drawing.Size(128, 20)
        Me.TextBox67.TabIndex = 83
        Me.TextBox67.Tag = "table=YDE column=OwnerTel"
        Me.TextBox67.Text = "TextBox67"
        '
        'CheckBox3a
        '
        Me.CheckBox3a.ForeColor = System.Drawing.Color.Black
        Me.CheckBox3a.Location = New System.Drawing.Point(194, 146)
        Me.CheckBox3a.Name = "CheckBox3a"
        Me.CheckBox3a.Size = New System.Drawing.Size(273, 20)
        Me.CheckBox3a.TabIndex = 72
        Me.CheckBox3a.Tag = "table=YDE column=UserCheck"
        Me.CheckBox3a.Text = "Καταναλωτής"
        Me.CheckBox3a.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.ForeColor = System.Drawing.Color.Black
        Me.CheckBox2.Location = New System.Drawing.Point(14, 143)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(153, 20)
        Me.CheckBox2.TabIndex = 71
        Me.CheckBox2.Tag = "table=YDE column=OwnerCheck"
        Me.CheckBox2.Text = "Ιδιοκτήτης"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label23a
        '
        Me.Label23a.ForeColor = System.Drawing.Color.Black
        Me.Label23a.Location = New System.Drawing.Point(9, 84)
        Me.Label23a.Name = "Label23a"
        Me.Label23a.Size = New System.Drawing.Size(128, 20)
        Me.Label23a.TabIndex = 68
        Me.Label23a.Text = "Ονομα καταναλωτή"
        Me.Label23a.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(139, 84)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(708, 20)
        Me.TextBox23.TabIndex = 67
        Me.TextBox23.Tag = "table=YDE column=UserName"
        Me.TextBox23.Text = "TextBox23"
        '
        'Label24
        '
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(9, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(124, 20)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "Ονομα ιδιοκτήτη"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(139, 22)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(708, 20)
        Me.TextBox24.TabIndex = 65
        Me.TextBox24.Tag = "table=YDE column=OwnerName"
        Me.TextBox24.Text = "TextBox24"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label47)
        Me.GroupBox12.Controls.Add(Me.TextBox43)
        Me.GroupBox12.Controls.Add(Me.Label48)
        Me.GroupBox12.Controls.Add(Me.TextBox44)
        Me.GroupBox12.Controls.Add(Me.Label46)
        Me.GroupBox12.Controls.Add(Me.TextBox42)
        Me.GroupBox12.ForeColor = System.Drawing.Color.Black
        Me.GroupBox12.Location = New System.Drawing.Point(5, 183)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(855, 121)
        Me.GroupBox12.TabIndex = 5
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Στοιχεία ιδιοκτήτη/χρήστη για την ΥΔΚΕ"
        '
        'Label47
        '
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(335, 58)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(69, 20)
        Me.Label47.TabIndex = 78
        Me.Label47.Text = "ΔΟΥ"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox43
        '
        Me.TextBox43.Location = New System.Drawing.Point(412, 58)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(153, 20)
        Me.TextBox43.TabIndex = 77
        Me.TextBox43.Tag = "table=YDE column=OwnerDOY"
        Me.TextBox43.Text = "TextBox43"
        '
        'Label48
        '
        Me.Label48.ForeColor = System.Drawing.Color.Black
        Me.Label48.Location = New System.Drawing.Point(25, 58)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(99, 20)
        Me.Label48.TabIndex = 76
        Me.Label48.Text = "ΑΦΜ"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox44
        '
        Me.TextBox44.Location = New System.Drawing.Point(157, 58)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(128, 20)
        Me.TextBox44.TabIndex = 75
        Me.TextBox44.Tag = "table=YDE column=OwnerAFM"
        Me.TextBox44.Text = "TextBox44"
        '
        'Label46
        '
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Location = New System.Drawing.Point(8, 29)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(143, 20)
        Me.Label46.TabIndex = 68
        Me.Label46.Text = "Διεύθυνση κατοικίας"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox42
        '
        Me.TextBox42.Location = New System.Drawing.Point(157, 29)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(689, 20)
        Me.TextBox42.TabIndex = 67
        Me.TextBox42.Tag = "table=YDE column=OwnerAddress"
        Me.TextBox42.Text = "TextBox42"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.TextBox1)
        Me.GroupBox6.Controls.Add(Me.LabelRegion)
        Me.GroupBox6.Controls.Add(Me.TextBoxRegion)
        Me.GroupBox6.Controls.Add(Me.Label63)
        Me.GroupBox6.Controls.Add(Me.TextBox60)
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.TextBox29)
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Controls.Add(Me.TextBox28)
        Me.GroupBox6.Controls.Add(Me.Label27)
        Me.GroupBox6.Controls.Add(Me.TextBox27)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.TextBox21)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.TextBox25)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Controls.Add(Me.TextBox26)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Black
        Me.GroupBox6.Location = New System.Drawing.Point(5, 310)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(853, 227)
        Me.GroupBox6.TabIndex = 6
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Τοποθεσία εγκατάστασης"
        '
        'LabelRegion
        '
        Me.LabelRegion.ForeColor = System.Drawing.Color.Black
        Me.LabelRegion.Location = New System.Drawing.Point(11, 50)
        Me.LabelRegion.Name = "LabelRegion"
        Me.LabelRegion.Size = New System.Drawing.Size(124, 20)
        Me.LabelRegion.TabIndex = 80
        Me.LabelRegion.Text = "Περιφέρεια"
        Me.LabelRegion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxRegion
        '
        Me.TextBoxRegion.Location = New System.Drawing.Point(138, 50)
        Me.TextBoxRegion.Name = "TextBoxRegion"
        Me.TextBoxRegion.Size = New System.Drawing.Size(708, 20)
        Me.TextBoxRegion.TabIndex = 79
        Me.TextBoxRegion.Tag = "table=YDE column=Region"
        Me.TextBoxRegion.Text = "TextBoxRegion"
        '
        'Label63
        '
        Me.Label63.ForeColor = System.Drawing.Color.Black
        Me.Label63.Location = New System.Drawing.Point(10, 21)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(124, 20)
        Me.Label63.TabIndex = 78
        Me.Label63.Text = "Έργο - Οικοδομή"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox60
        '
        Me.TextBox60.Location = New System.Drawing.Point(139, 21)
        Me.TextBox60.Name = "TextBox60"
        Me.TextBox60.Size = New System.Drawing.Size(708, 20)
        Me.TextBox60.TabIndex = 77
        Me.TextBox60.Tag = "table=Project column=Name"
        Me.TextBox60.Text = "TextBox60"
        '
        'Label29
        '
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(586, 201)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(72, 20)
        Me.Label29.TabIndex = 76
        Me.Label29.Text = "Διαμέρισμα"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(666, 201)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(180, 20)
        Me.TextBox29.TabIndex = 75
        Me.TextBox29.Tag = "table=YDE column=FlatNo"
        Me.TextBox29.Text = "TextBox29"
        '
        'Label28
        '
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(317, 201)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(69, 20)
        Me.Label28.TabIndex = 74
        Me.Label28.Text = "Όροφος"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(394, 201)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(153, 20)
        Me.TextBox28.TabIndex = 73
        Me.TextBox28.Tag = "table=YDE column=Level"
        Me.TextBox28.Text = "TextBox28"
        '
        'Label27
        '
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(7, 201)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(99, 20)
        Me.Label27.TabIndex = 72
        Me.Label27.Text = "ΤΚ"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(138, 202)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(128, 20)
        Me.TextBox27.TabIndex = 71
        Me.TextBox27.Tag = "table=YDE column=Zip"
        Me.TextBox27.Text = "TextBox27"
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(7, 141)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(126, 20)
        Me.Label21.TabIndex = 70
        Me.Label21.Text = "Οδός "
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(138, 142)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(708, 20)
        Me.TextBox21.TabIndex = 69
        Me.TextBox21.Tag = "table=YDE column=Street"
        Me.TextBox21.Text = "TextBox21"
        '
        'Label25
        '
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(9, 112)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(124, 20)
        Me.Label25.TabIndex = 68
        Me.Label25.Text = "Περιοχή"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(138, 112)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(708, 20)
        Me.TextBox25.TabIndex = 67
        Me.TextBox25.Tag = "table=YDE column=Location"
        Me.TextBox25.Text = "TextBox25"
        '
        'Label26
        '
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(10, 82)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(124, 20)
        Me.Label26.TabIndex = 66
        Me.Label26.Text = "Δήμος ή κοινότητα"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(138, 82)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(708, 20)
        Me.TextBox26.TabIndex = 65
        Me.TextBox26.Tag = "table=YDE column=Municipality"
        Me.TextBox26.Text = "TextBox26"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 170)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(126, 20)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "Αριθμός"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(137, 171)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(708, 20)
        Me.TextBox1.TabIndex = 81
        Me.TextBox1.Tag = "table=YDE column=ApartmentNumber"
        Me.TextBox1.Text = "TextBox1"
        '
        'pnlInstallationsConsumer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.GroupBox5)
        Me.Name = "pnlInstallationsConsumer"
        Me.Size = New System.Drawing.Size(1384, 947)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label74a As System.Windows.Forms.Label
    Friend WithEvents TextBox68 As System.Windows.Forms.TextBox
    Friend WithEvents Label75a As System.Windows.Forms.Label
    Friend WithEvents TextBox69 As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents TextBox66 As System.Windows.Forms.TextBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents TextBox67 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox3a As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label23a As System.Windows.Forms.Label
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents TextBox60 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents LabelRegion As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegion As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
End Namespace
