Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlInstallationsElectrician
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbForeas = New System.Windows.Forms.ComboBox
        Me.cbEidikotita = New System.Windows.Forms.ComboBox
        Me.LabelADA = New System.Windows.Forms.Label
        Me.TextBox45 = New System.Windows.Forms.TextBox
        Me.Label71 = New System.Windows.Forms.Label
        Me.TextBox65 = New System.Windows.Forms.TextBox
        Me.Label64 = New System.Windows.Forms.Label
        Me.TextBox61 = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.TextBox41 = New System.Windows.Forms.TextBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1001 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cbLicenceCategory = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cbInstrumentName1 = New System.Windows.Forms.ComboBox
        Me.btnRemoveImage1 = New System.Windows.Forms.Button
        Me.textImage1 = New System.Windows.Forms.TextBox
        Me.btnBrowse1 = New System.Windows.Forms.Button
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cbInstrumentName2 = New System.Windows.Forms.ComboBox
        Me.Image2 = New System.Windows.Forms.PictureBox
        Me.btnRemoveImage2 = New System.Windows.Forms.Button
        Me.textImage2 = New System.Windows.Forms.TextBox
        Me.btnBrowse2 = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbForeas)
        Me.GroupBox1.Controls.Add(Me.cbEidikotita)
        Me.GroupBox1.Controls.Add(Me.LabelADA)
        Me.GroupBox1.Controls.Add(Me.TextBox45)
        Me.GroupBox1.Controls.Add(Me.Label71)
        Me.GroupBox1.Controls.Add(Me.TextBox65)
        Me.GroupBox1.Controls.Add(Me.Label64)
        Me.GroupBox1.Controls.Add(Me.TextBox61)
        Me.GroupBox1.Controls.Add(Me.Label45)
        Me.GroupBox1.Controls.Add(Me.TextBox41)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TextBox9)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TextBox10)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TextBox8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TextBox7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1001)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(3, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(853, 227)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Σφραγίδα εγκαταστάτη"
        '
        'cbForeas
        '
        Me.cbForeas.FormattingEnabled = True
        Me.cbForeas.Location = New System.Drawing.Point(575, 81)
        Me.cbForeas.Name = "cbForeas"
        Me.cbForeas.Size = New System.Drawing.Size(270, 21)
        Me.cbForeas.TabIndex = 109
        Me.cbForeas.Tag = "table=Electrician column=Foreas"
        '
        'cbEidikotita
        '
        Me.cbEidikotita.FormattingEnabled = True
        Me.cbEidikotita.Location = New System.Drawing.Point(114, 49)
        Me.cbEidikotita.Name = "cbEidikotita"
        Me.cbEidikotita.Size = New System.Drawing.Size(313, 21)
        Me.cbEidikotita.TabIndex = 110
        Me.cbEidikotita.Tag = "table=Electrician column=Eidikotita"
        '
        'LabelADA
        '
        Me.LabelADA.ForeColor = System.Drawing.Color.Black
        Me.LabelADA.Location = New System.Drawing.Point(495, 200)
        Me.LabelADA.Name = "LabelADA"
        Me.LabelADA.Size = New System.Drawing.Size(91, 20)
        Me.LabelADA.TabIndex = 73
        Me.LabelADA.Text = "ΑΔA (Δι@ύγεια)"
        Me.LabelADA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox45
        '
        Me.TextBox45.Location = New System.Drawing.Point(592, 200)
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(153, 20)
        Me.TextBox45.TabIndex = 72
        Me.TextBox45.Tag = "table=Electrician column=ADA"
        Me.TextBox45.Text = "TextBox45"
        '
        'Label71
        '
        Me.Label71.ForeColor = System.Drawing.Color.Black
        Me.Label71.Location = New System.Drawing.Point(536, 168)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(50, 20)
        Me.Label71.TabIndex = 71
        Me.Label71.Text = "ΑΔΤ"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox65
        '
        Me.TextBox65.Location = New System.Drawing.Point(592, 168)
        Me.TextBox65.Name = "TextBox65"
        Me.TextBox65.Size = New System.Drawing.Size(153, 20)
        Me.TextBox65.TabIndex = 70
        Me.TextBox65.Tag = "table=Electrician column=ADT"
        Me.TextBox65.Text = "TextBox65"
        '
        'Label64
        '
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(441, 49)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(91, 20)
        Me.Label64.TabIndex = 69
        Me.Label64.Text = "Εκδούσα Αρχή"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox61
        '
        Me.TextBox61.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox61.Location = New System.Drawing.Point(538, 51)
        Me.TextBox61.Name = "TextBox61"
        Me.TextBox61.Size = New System.Drawing.Size(309, 20)
        Me.TextBox61.TabIndex = 68
        Me.TextBox61.Tag = "table=Electrician column=EkdoysaArxi"
        Me.TextBox61.Text = "TextBox61"
        '
        'Label45
        '
        Me.Label45.ForeColor = System.Drawing.Color.Black
        Me.Label45.Location = New System.Drawing.Point(536, 138)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(50, 20)
        Me.Label45.TabIndex = 67
        Me.Label45.Text = "email"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox41
        '
        Me.TextBox41.Location = New System.Drawing.Point(592, 138)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(153, 20)
        Me.TextBox41.TabIndex = 66
        Me.TextBox41.Tag = "table=Electrician column=email"
        Me.TextBox41.Text = "TextBox41"
        '
        'CheckBox1
        '
        Me.CheckBox1.ForeColor = System.Drawing.Color.Black
        Me.CheckBox1.Location = New System.Drawing.Point(12, 196)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(462, 20)
        Me.CheckBox1.TabIndex = 65
        Me.CheckBox1.Tag = "table=YDE column=StampCheck"
        Me.CheckBox1.Text = "Βάλε σφραγίδα σε όλα τα έντυπα"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(292, 167)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 20)
        Me.Label9.TabIndex = 64
        Me.Label9.Text = "Δ.Ο.Υ."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(348, 167)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(153, 20)
        Me.TextBox9.TabIndex = 63
        Me.TextBox9.Tag = "table=Electrician column=DOY"
        Me.TextBox9.Text = "TextBox9"
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(292, 138)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 20)
        Me.Label10.TabIndex = 62
        Me.Label10.Text = "Κινητό"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(348, 138)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(153, 20)
        Me.TextBox10.TabIndex = 61
        Me.TextBox10.Tag = "table=Electrician column=Mobile"
        Me.TextBox10.Text = "TextBox10"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(7, 167)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 20)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Α.Φ.Μ."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(112, 167)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(153, 20)
        Me.TextBox8.TabIndex = 59
        Me.TextBox8.Tag = "table=Electrician column=AFM"
        Me.TextBox8.Text = "TextBox8"
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(7, 138)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 20)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "Τηλέφωνο"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(112, 138)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(153, 20)
        Me.TextBox7.TabIndex = 57
        Me.TextBox7.Tag = "table=Electrician column=Phone"
        Me.TextBox7.Text = "TextBox7"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(7, 109)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 20)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "Διεύθυνση"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox6
        '
        Me.TextBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox6.Location = New System.Drawing.Point(112, 109)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(733, 20)
        Me.TextBox6.TabIndex = 55
        Me.TextBox6.Tag = "table=Electrician column=Address"
        Me.TextBox6.Text = "TextBox6"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(507, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 20)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "Φορέας"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(279, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 20)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Α.Μ. φορέα"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(384, 80)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(117, 20)
        Me.TextBox4.TabIndex = 51
        Me.TextBox4.Tag = "table=Electrician column=NoForea"
        Me.TextBox4.Text = "TextBox4"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(9, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 20)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "Αρ. άδειας"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(114, 80)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(153, 20)
        Me.TextBox3.TabIndex = 49
        Me.TextBox3.Tag = "table=Electrician column=License"
        Me.TextBox3.Text = "TextBox3"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(9, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 20)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Ειδικότητα"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1001
        '
        Me.Label1001.ForeColor = System.Drawing.Color.Black
        Me.Label1001.Location = New System.Drawing.Point(9, 22)
        Me.Label1001.Name = "Label1001"
        Me.Label1001.Size = New System.Drawing.Size(99, 20)
        Me.Label1001.TabIndex = 46
        Me.Label1001.Text = "Όνοματεπώνυμο"
        Me.Label1001.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(114, 22)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(733, 20)
        Me.TextBox1.TabIndex = 45
        Me.TextBox1.Tag = "table=Electrician column=Name"
        Me.TextBox1.Text = "TextBox1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbLicenceCategory)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.TextBox11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.TextBox13)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.TextBox14)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(3, 233)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(853, 83)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Στοιχεία άδειας ηλεκτρολόγου"
        '
        'cbLicenceCategory
        '
        Me.cbLicenceCategory.FormattingEnabled = True
        Me.cbLicenceCategory.Location = New System.Drawing.Point(428, 22)
        Me.cbLicenceCategory.Name = "cbLicenceCategory"
        Me.cbLicenceCategory.Size = New System.Drawing.Size(267, 21)
        Me.cbLicenceCategory.TabIndex = 108
        Me.cbLicenceCategory.Tag = "table=Electrician column=Category"
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(294, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 20)
        Me.Label11.TabIndex = 72
        Me.Label11.Text = "Όριο ισχύος σε kW"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(428, 51)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(267, 20)
        Me.TextBox11.TabIndex = 71
        Me.TextBox11.Tag = "table=Electrician column=LicensekW"
        Me.TextBox11.Text = "TextBox11"
        '
        'Label12
        '
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(294, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(99, 20)
        Me.Label12.TabIndex = 70
        Me.Label12.Text = "Κατηγορία"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(9, 51)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 20)
        Me.Label13.TabIndex = 68
        Me.Label13.Text = "Ημ. λήξης"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(114, 51)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(153, 20)
        Me.TextBox13.TabIndex = 67
        Me.TextBox13.Tag = "table=Electrician column=LicenseExpireDate"
        Me.TextBox13.Text = "TextBox13"
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(9, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(99, 20)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "Ημ.έκδοσης"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(114, 22)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(153, 20)
        Me.TextBox14.TabIndex = 65
        Me.TextBox14.Tag = "table=Electrician column=LicenseIssueDate"
        Me.TextBox14.Text = "TextBox14"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbInstrumentName1)
        Me.GroupBox3.Controls.Add(Me.btnRemoveImage1)
        Me.GroupBox3.Controls.Add(Me.textImage1)
        Me.GroupBox3.Controls.Add(Me.btnBrowse1)
        Me.GroupBox3.Controls.Add(Me.Image1)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.TextBox15)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.TextBox16)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(3, 333)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(561, 334)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Όργανο μέτρησης 1"
        '
        'cbInstrumentName1
        '
        Me.cbInstrumentName1.FormattingEnabled = True
        Me.cbInstrumentName1.Location = New System.Drawing.Point(56, 24)
        Me.cbInstrumentName1.Name = "cbInstrumentName1"
        Me.cbInstrumentName1.Size = New System.Drawing.Size(162, 21)
        Me.cbInstrumentName1.TabIndex = 107
        Me.cbInstrumentName1.Tag = "table=Electrician column=InstrumentName_1"
        '
        'btnRemoveImage1
        '
        Me.btnRemoveImage1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveImage1.FlatAppearance.BorderColor = System.Drawing.SystemColors.WindowText
        Me.btnRemoveImage1.FlatAppearance.BorderSize = 0
        Me.btnRemoveImage1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.btnRemoveImage1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.btnRemoveImage1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveImage1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRemoveImage1.Location = New System.Drawing.Point(397, 305)
        Me.btnRemoveImage1.Name = "btnRemoveImage1"
        Me.btnRemoveImage1.Size = New System.Drawing.Size(25, 25)
        Me.btnRemoveImage1.TabIndex = 106
        Me.btnRemoveImage1.UseVisualStyleBackColor = True
        '
        'textImage1
        '
        Me.textImage1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textImage1.Location = New System.Drawing.Point(6, 305)
        Me.textImage1.Name = "textImage1"
        Me.textImage1.ReadOnly = True
        Me.textImage1.Size = New System.Drawing.Size(387, 20)
        Me.textImage1.TabIndex = 103
        Me.textImage1.Tag = "table=Electrician column=InstrumentPhoto_1"
        '
        'btnBrowse1
        '
        Me.btnBrowse1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowse1.Location = New System.Drawing.Point(442, 303)
        Me.btnBrowse1.Name = "btnBrowse1"
        Me.btnBrowse1.Size = New System.Drawing.Size(108, 25)
        Me.btnBrowse1.TabIndex = 104
        Me.btnBrowse1.Text = "Αναζήτηση"
        Me.btnBrowse1.UseVisualStyleBackColor = True
        '
        'Image1
        '
        Me.Image1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Image1.Location = New System.Drawing.Point(6, 55)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(544, 242)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image1.TabIndex = 105
        Me.Image1.TabStop = False
        Me.Image1.Tag = "table=Electrician column=InstrumentPhoto_1"
        '
        'Label15
        '
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(377, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(30, 20)
        Me.Label15.TabIndex = 72
        Me.Label15.Text = "S/N"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(413, 22)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(137, 20)
        Me.TextBox15.TabIndex = 71
        Me.TextBox15.Tag = "table=Electrician column=InstrumentSerial_1"
        Me.TextBox15.Text = "TextBox15"
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(224, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(55, 20)
        Me.Label16.TabIndex = 70
        Me.Label16.Text = "Τύπος"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(279, 22)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(87, 20)
        Me.TextBox16.TabIndex = 69
        Me.TextBox16.Tag = "table=Electrician column=InstrumentType_1"
        Me.TextBox16.Text = "TextBox16"
        '
        'Label18
        '
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(9, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(51, 20)
        Me.Label18.TabIndex = 66
        Me.Label18.Text = "Όνομα"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cbInstrumentName2)
        Me.GroupBox4.Controls.Add(Me.Image2)
        Me.GroupBox4.Controls.Add(Me.btnRemoveImage2)
        Me.GroupBox4.Controls.Add(Me.textImage2)
        Me.GroupBox4.Controls.Add(Me.btnBrowse2)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.TextBox17)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.TextBox19)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Black
        Me.GroupBox4.Location = New System.Drawing.Point(578, 333)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(551, 334)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Όργανο μέτρησης 2"
        '
        'cbInstrumentName2
        '
        Me.cbInstrumentName2.FormattingEnabled = True
        Me.cbInstrumentName2.Location = New System.Drawing.Point(66, 23)
        Me.cbInstrumentName2.Name = "cbInstrumentName2"
        Me.cbInstrumentName2.Size = New System.Drawing.Size(143, 21)
        Me.cbInstrumentName2.TabIndex = 111
        Me.cbInstrumentName2.Tag = "table=Electrician column=InstrumentName_2"
        '
        'Image2
        '
        Me.Image2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Image2.Location = New System.Drawing.Point(6, 55)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(544, 241)
        Me.Image2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image2.TabIndex = 109
        Me.Image2.TabStop = False
        Me.Image2.Tag = "table=Electrician column=InstrumentPhoto_2"
        '
        'btnRemoveImage2
        '
        Me.btnRemoveImage2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveImage2.FlatAppearance.BorderColor = System.Drawing.SystemColors.WindowText
        Me.btnRemoveImage2.FlatAppearance.BorderSize = 0
        Me.btnRemoveImage2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.btnRemoveImage2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.btnRemoveImage2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveImage2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRemoveImage2.Location = New System.Drawing.Point(397, 304)
        Me.btnRemoveImage2.Name = "btnRemoveImage2"
        Me.btnRemoveImage2.Size = New System.Drawing.Size(25, 25)
        Me.btnRemoveImage2.TabIndex = 110
        Me.btnRemoveImage2.UseVisualStyleBackColor = True
        '
        'textImage2
        '
        Me.textImage2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textImage2.Location = New System.Drawing.Point(6, 304)
        Me.textImage2.Name = "textImage2"
        Me.textImage2.ReadOnly = True
        Me.textImage2.Size = New System.Drawing.Size(387, 20)
        Me.textImage2.TabIndex = 107
        Me.textImage2.Tag = "table=Electrician column=InstrumentPhoto_2"
        '
        'btnBrowse2
        '
        Me.btnBrowse2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowse2.Location = New System.Drawing.Point(442, 302)
        Me.btnBrowse2.Name = "btnBrowse2"
        Me.btnBrowse2.Size = New System.Drawing.Size(108, 25)
        Me.btnBrowse2.TabIndex = 108
        Me.btnBrowse2.Text = "Αναζήτηση"
        Me.btnBrowse2.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(377, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(30, 20)
        Me.Label17.TabIndex = 72
        Me.Label17.Text = "S/N"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(413, 22)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(137, 20)
        Me.TextBox17.TabIndex = 71
        Me.TextBox17.Tag = "table=Electrician column=InstrumentSerial_2"
        Me.TextBox17.Text = "TextBox17"
        '
        'Label19
        '
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(224, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(55, 20)
        Me.Label19.TabIndex = 70
        Me.Label19.Text = "Τύπος"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(284, 22)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(87, 20)
        Me.TextBox19.TabIndex = 69
        Me.TextBox19.Tag = "table=Electrician column=InstrumentType_2"
        Me.TextBox19.Text = "TextBox19"
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(9, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(51, 20)
        Me.Label20.TabIndex = 66
        Me.Label20.Text = "Όνομα"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlInstallationsElectrician
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "pnlInstallationsElectrician"
        Me.Size = New System.Drawing.Size(1384, 947)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbForeas As System.Windows.Forms.ComboBox
    Friend WithEvents cbEidikotita As System.Windows.Forms.ComboBox
    Friend WithEvents LabelADA As System.Windows.Forms.Label
    Friend WithEvents TextBox45 As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents TextBox65 As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents TextBox61 As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1001 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbLicenceCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbInstrumentName1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnRemoveImage1 As System.Windows.Forms.Button
    Friend WithEvents textImage1 As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse1 As System.Windows.Forms.Button
    Friend WithEvents Image1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbInstrumentName2 As System.Windows.Forms.ComboBox
    Friend WithEvents Image2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnRemoveImage2 As System.Windows.Forms.Button
    Friend WithEvents textImage2 As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse2 As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
End Class
End Namespace
