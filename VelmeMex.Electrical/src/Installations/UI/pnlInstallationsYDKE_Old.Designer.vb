Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlInstallationsYDKE_Old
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
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.TextBox54 = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TextBox55 = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TextBox53 = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.TextBox47 = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TextBox48 = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TextBox50 = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TextBox51 = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.TextBox52 = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.TextBox57 = New System.Windows.Forms.TextBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.CheckBox22 = New System.Windows.Forms.CheckBox()
        Me.CheckBox23 = New System.Windows.Forms.CheckBox()
        Me.CheckBox20 = New System.Windows.Forms.CheckBox()
        Me.CheckBox21 = New System.Windows.Forms.CheckBox()
        Me.CheckBox18 = New System.Windows.Forms.CheckBox()
        Me.CheckBox19 = New System.Windows.Forms.CheckBox()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.TextBox64 = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.TextBox63 = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.TextBox62 = New System.Windows.Forms.TextBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox49 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.TextBox58 = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TextBox56 = New System.Windows.Forms.TextBox()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox16
        '
        Me.GroupBox16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox16.Controls.Add(Me.GroupBox18)
        Me.GroupBox16.Controls.Add(Me.Label51)
        Me.GroupBox16.Controls.Add(Me.TextBox47)
        Me.GroupBox16.Controls.Add(Me.Label52)
        Me.GroupBox16.Controls.Add(Me.TextBox48)
        Me.GroupBox16.Controls.Add(Me.Label54)
        Me.GroupBox16.Controls.Add(Me.TextBox50)
        Me.GroupBox16.Controls.Add(Me.Label55)
        Me.GroupBox16.Controls.Add(Me.TextBox51)
        Me.GroupBox16.Controls.Add(Me.Label56)
        Me.GroupBox16.Controls.Add(Me.TextBox52)
        Me.GroupBox16.Controls.Add(Me.Label61)
        Me.GroupBox16.Controls.Add(Me.TextBox57)
        Me.GroupBox16.ForeColor = System.Drawing.Color.Black
        Me.GroupBox16.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(940, 214)
        Me.GroupBox16.TabIndex = 5
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Στοιχεία Μελετητή"
        '
        'GroupBox18
        '
        Me.GroupBox18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox18.Controls.Add(Me.Label57)
        Me.GroupBox18.Controls.Add(Me.TextBox54)
        Me.GroupBox18.Controls.Add(Me.Label58)
        Me.GroupBox18.Controls.Add(Me.TextBox55)
        Me.GroupBox18.Controls.Add(Me.Label53)
        Me.GroupBox18.Controls.Add(Me.TextBox53)
        Me.GroupBox18.ForeColor = System.Drawing.Color.Black
        Me.GroupBox18.Location = New System.Drawing.Point(10, 133)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(922, 78)
        Me.GroupBox18.TabIndex = 68
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Στοιχεία επαγγελματικής άδειας"
        '
        'Label57
        '
        Me.Label57.ForeColor = System.Drawing.Color.Black
        Me.Label57.Location = New System.Drawing.Point(440, 52)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(102, 20)
        Me.Label57.TabIndex = 68
        Me.Label57.Text = "Επιμελητήριο"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox54
        '
        Me.TextBox54.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox54.Location = New System.Drawing.Point(548, 51)
        Me.TextBox54.Name = "TextBox54"
        Me.TextBox54.Size = New System.Drawing.Size(366, 20)
        Me.TextBox54.TabIndex = 67
        Me.TextBox54.Tag = "table=YDKE column=DesignerForeas"
        Me.TextBox54.Text = "TextBox54"
        '
        'Label58
        '
        Me.Label58.ForeColor = System.Drawing.Color.Black
        Me.Label58.Location = New System.Drawing.Point(7, 52)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(99, 20)
        Me.Label58.TabIndex = 66
        Me.Label58.Text = "Αρ. μητρώου"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox55
        '
        Me.TextBox55.Location = New System.Drawing.Point(112, 51)
        Me.TextBox55.Name = "TextBox55"
        Me.TextBox55.Size = New System.Drawing.Size(153, 20)
        Me.TextBox55.TabIndex = 65
        Me.TextBox55.Tag = "table=YDKE column=DesignerNoForea"
        Me.TextBox55.Text = "TextBox55"
        '
        'Label53
        '
        Me.Label53.ForeColor = System.Drawing.Color.Black
        Me.Label53.Location = New System.Drawing.Point(6, 23)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(99, 20)
        Me.Label53.TabIndex = 48
        Me.Label53.Text = "Ειδικότητα"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox53
        '
        Me.TextBox53.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox53.Location = New System.Drawing.Point(111, 23)
        Me.TextBox53.Name = "TextBox53"
        Me.TextBox53.Size = New System.Drawing.Size(803, 20)
        Me.TextBox53.TabIndex = 47
        Me.TextBox53.Tag = "table=YDKE column=DesignerEidikotita"
        Me.TextBox53.Text = "TextBox53"
        '
        'Label51
        '
        Me.Label51.ForeColor = System.Drawing.Color.Black
        Me.Label51.Location = New System.Drawing.Point(493, 104)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(54, 20)
        Me.Label51.TabIndex = 67
        Me.Label51.Text = "email"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox47
        '
        Me.TextBox47.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox47.Location = New System.Drawing.Point(549, 104)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(383, 20)
        Me.TextBox47.TabIndex = 66
        Me.TextBox47.Tag = "table=YDKE column=DesignerEmail"
        Me.TextBox47.Text = "TextBox47"
        '
        'Label52
        '
        Me.Label52.ForeColor = System.Drawing.Color.Black
        Me.Label52.Location = New System.Drawing.Point(492, 76)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(50, 20)
        Me.Label52.TabIndex = 64
        Me.Label52.Text = "Δ.Ο.Υ."
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox48
        '
        Me.TextBox48.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox48.Location = New System.Drawing.Point(548, 76)
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.Size = New System.Drawing.Size(384, 20)
        Me.TextBox48.TabIndex = 63
        Me.TextBox48.Tag = "table=YDKE column=DesignerDOY"
        Me.TextBox48.Text = "TextBox48"
        '
        'Label54
        '
        Me.Label54.ForeColor = System.Drawing.Color.Black
        Me.Label54.Location = New System.Drawing.Point(7, 76)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(99, 20)
        Me.Label54.TabIndex = 60
        Me.Label54.Text = "Α.Φ.Μ."
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox50
        '
        Me.TextBox50.Location = New System.Drawing.Point(112, 76)
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(153, 20)
        Me.TextBox50.TabIndex = 59
        Me.TextBox50.Tag = "table=YDKE column=DesignerAFM"
        Me.TextBox50.Text = "TextBox50"
        '
        'Label55
        '
        Me.Label55.ForeColor = System.Drawing.Color.Black
        Me.Label55.Location = New System.Drawing.Point(7, 104)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(99, 20)
        Me.Label55.TabIndex = 58
        Me.Label55.Text = "Τηλ./Fax"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox51
        '
        Me.TextBox51.Location = New System.Drawing.Point(112, 104)
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(315, 20)
        Me.TextBox51.TabIndex = 57
        Me.TextBox51.Tag = "table=YDKE column=DesignerTel"
        Me.TextBox51.Text = "TextBox51"
        '
        'Label56
        '
        Me.Label56.ForeColor = System.Drawing.Color.Black
        Me.Label56.Location = New System.Drawing.Point(7, 50)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(99, 20)
        Me.Label56.TabIndex = 56
        Me.Label56.Text = "Διεύθυνση έδρας"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox52
        '
        Me.TextBox52.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox52.Location = New System.Drawing.Point(112, 50)
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.Size = New System.Drawing.Size(820, 20)
        Me.TextBox52.TabIndex = 55
        Me.TextBox52.Tag = "table=YDKE column=DesignerAddress"
        Me.TextBox52.Text = "TextBox52"
        '
        'Label61
        '
        Me.Label61.ForeColor = System.Drawing.Color.Black
        Me.Label61.Location = New System.Drawing.Point(9, 22)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(99, 20)
        Me.Label61.TabIndex = 46
        Me.Label61.Text = "Όνομα"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox57
        '
        Me.TextBox57.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox57.Location = New System.Drawing.Point(114, 22)
        Me.TextBox57.Name = "TextBox57"
        Me.TextBox57.Size = New System.Drawing.Size(818, 20)
        Me.TextBox57.TabIndex = 45
        Me.TextBox57.Tag = "table=YDKE column=DesignerName"
        Me.TextBox57.Text = "TextBox57"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.CheckBox22)
        Me.GroupBox13.Controls.Add(Me.CheckBox23)
        Me.GroupBox13.Controls.Add(Me.CheckBox20)
        Me.GroupBox13.Controls.Add(Me.CheckBox21)
        Me.GroupBox13.Controls.Add(Me.CheckBox18)
        Me.GroupBox13.Controls.Add(Me.CheckBox19)
        Me.GroupBox13.ForeColor = System.Drawing.Color.Black
        Me.GroupBox13.Location = New System.Drawing.Point(5, 315)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(537, 185)
        Me.GroupBox13.TabIndex = 6
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Kανονισμοί και πρότυπα εκτέλεσης εσωτερικής ηλεκτρικής εγκατάστασης"
        '
        'CheckBox22
        '
        Me.CheckBox22.ForeColor = System.Drawing.Color.Black
        Me.CheckBox22.Location = New System.Drawing.Point(12, 156)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(519, 20)
        Me.CheckBox22.TabIndex = 76
        Me.CheckBox22.Tag = "table=YDKE column=StandardsCheck6"
        Me.CheckBox22.Text = "Άλλο/α"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox23
        '
        Me.CheckBox23.ForeColor = System.Drawing.Color.Black
        Me.CheckBox23.Location = New System.Drawing.Point(12, 131)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(512, 20)
        Me.CheckBox23.TabIndex = 75
        Me.CheckBox23.Tag = "table=YDKE column=StandardsCheck5"
        Me.CheckBox23.Text = "Κ.Ε.Η.Ε"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        Me.CheckBox20.ForeColor = System.Drawing.Color.Black
        Me.CheckBox20.Location = New System.Drawing.Point(12, 105)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(506, 20)
        Me.CheckBox20.TabIndex = 74
        Me.CheckBox20.Tag = "table=YDKE column=StandardsCheck4"
        Me.CheckBox20.Text = "ΚΥΑ - 4120/819/2012 (ΦΕΚ Β΄2776/2012) «Κανονισμός ΕΔΗΕ»"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'CheckBox21
        '
        Me.CheckBox21.ForeColor = System.Drawing.Color.Black
        Me.CheckBox21.Location = New System.Drawing.Point(12, 80)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(506, 20)
        Me.CheckBox21.TabIndex = 73
        Me.CheckBox21.Tag = "table=YDKE column=StandardsCheck3"
        Me.CheckBox21.Text = "ΥΑ-Φ50/503/168/2011 (ΦΕΚ Β΄ 844/2011) «Νέα ΥΔΕ»"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'CheckBox18
        '
        Me.CheckBox18.ForeColor = System.Drawing.Color.Black
        Me.CheckBox18.Location = New System.Drawing.Point(12, 52)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(506, 20)
        Me.CheckBox18.TabIndex = 72
        Me.CheckBox18.Tag = "table=YDKE column=StandardsCheck2"
        Me.CheckBox18.Text = "ΚΥΑ-ΦΑ 50/12081/642/2006 (ΦΕΚ Β΄1222/2006) «Ρελέ Θεμελιακή»"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'CheckBox19
        '
        Me.CheckBox19.ForeColor = System.Drawing.Color.Black
        Me.CheckBox19.Location = New System.Drawing.Point(12, 27)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(512, 20)
        Me.CheckBox19.TabIndex = 71
        Me.CheckBox19.Tag = "table=YDKE column=StandardsCheck1"
        Me.CheckBox19.Text = "ΥΑ-Φ7.5/1816/88/2004 (ΦΕΚ Β΄470/2004) «Πρότυπο ΕΛΟΤ HD 384 && χρόνοι επανελέγχου" &
    " ΕΗΕ»"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.Label67)
        Me.GroupBox19.Controls.Add(Me.TextBox64)
        Me.GroupBox19.Controls.Add(Me.Label66)
        Me.GroupBox19.Controls.Add(Me.TextBox63)
        Me.GroupBox19.Controls.Add(Me.Label65)
        Me.GroupBox19.Controls.Add(Me.TextBox62)
        Me.GroupBox19.Location = New System.Drawing.Point(556, 315)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(381, 124)
        Me.GroupBox19.TabIndex = 54
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Αριθμός πρωτοκόλλου καταχώρησης ΥΔΚΕ "
        '
        'Label67
        '
        Me.Label67.ForeColor = System.Drawing.Color.Black
        Me.Label67.Location = New System.Drawing.Point(18, 68)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(69, 20)
        Me.Label67.TabIndex = 73
        Me.Label67.Text = "Ημερομηνία"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox64
        '
        Me.TextBox64.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox64.Location = New System.Drawing.Point(91, 68)
        Me.TextBox64.Name = "TextBox64"
        Me.TextBox64.Size = New System.Drawing.Size(284, 20)
        Me.TextBox64.TabIndex = 72
        Me.TextBox64.Tag = "table=YDKE column=Date1"
        Me.TextBox64.Text = "TextBox64"
        '
        'Label66
        '
        Me.Label66.ForeColor = System.Drawing.Color.Black
        Me.Label66.Location = New System.Drawing.Point(18, 42)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(69, 20)
        Me.Label66.TabIndex = 71
        Me.Label66.Text = "Τοπος"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox63
        '
        Me.TextBox63.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox63.Location = New System.Drawing.Point(91, 42)
        Me.TextBox63.Name = "TextBox63"
        Me.TextBox63.Size = New System.Drawing.Size(284, 20)
        Me.TextBox63.TabIndex = 70
        Me.TextBox63.Tag = "table=YDKE column=Location1"
        Me.TextBox63.Text = "TextBox63"
        '
        'Label65
        '
        Me.Label65.ForeColor = System.Drawing.Color.Black
        Me.Label65.Location = New System.Drawing.Point(18, 19)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(69, 20)
        Me.Label65.TabIndex = 69
        Me.Label65.Text = "No YDKE"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox62
        '
        Me.TextBox62.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox62.Location = New System.Drawing.Point(91, 19)
        Me.TextBox62.Name = "TextBox62"
        Me.TextBox62.Size = New System.Drawing.Size(284, 20)
        Me.TextBox62.TabIndex = 68
        Me.TextBox62.Tag = "table=YDKE column=No"
        Me.TextBox62.Text = "TextBox62"
        '
        'GroupBox17
        '
        Me.GroupBox17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox17.Controls.Add(Me.Button1)
        Me.GroupBox17.Controls.Add(Me.TextBox49)
        Me.GroupBox17.Controls.Add(Me.Button2)
        Me.GroupBox17.Controls.Add(Me.PictureBox1)
        Me.GroupBox17.ForeColor = System.Drawing.Color.Black
        Me.GroupBox17.Location = New System.Drawing.Point(8, 521)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(937, 131)
        Me.GroupBox17.TabIndex = 55
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Λογότυπο συνδέσμου"
        '
        'Button1
        '
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.SystemColors.WindowText
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(773, 95)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 25)
        Me.Button1.TabIndex = 106
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox49
        '
        Me.TextBox49.Location = New System.Drawing.Point(4, 98)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.ReadOnly = True
        Me.TextBox49.Size = New System.Drawing.Size(763, 20)
        Me.TextBox49.TabIndex = 103
        Me.TextBox49.Tag = "table=YDKE column=LogoFileName"
        '
        'Button2
        '
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button2.Location = New System.Drawing.Point(818, 96)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(108, 25)
        Me.Button2.TabIndex = 104
        Me.Button2.Text = "Αναζήτηση"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Location = New System.Drawing.Point(4, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(927, 75)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 105
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Tag = "table=YDKE column=LogoFileName"
        '
        'Label60
        '
        Me.Label60.ForeColor = System.Drawing.Color.Black
        Me.Label60.Location = New System.Drawing.Point(11, 277)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(141, 20)
        Me.Label60.TabIndex = 59
        Me.Label60.Text = "Ασφαλιστική Εταιρεία"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox58
        '
        Me.TextBox58.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox58.Location = New System.Drawing.Point(157, 277)
        Me.TextBox58.Name = "TextBox58"
        Me.TextBox58.Size = New System.Drawing.Size(788, 20)
        Me.TextBox58.TabIndex = 58
        Me.TextBox58.Tag = "table=YDKE column=InsuranceCompany"
        Me.TextBox58.Text = "TextBox58"
        '
        'Label59
        '
        Me.Label59.ForeColor = System.Drawing.Color.Black
        Me.Label59.Location = New System.Drawing.Point(11, 245)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(121, 20)
        Me.Label59.TabIndex = 57
        Me.Label59.Text = "Προδιαγραφές"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox56
        '
        Me.TextBox56.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox56.Location = New System.Drawing.Point(158, 245)
        Me.TextBox56.Name = "TextBox56"
        Me.TextBox56.Size = New System.Drawing.Size(787, 20)
        Me.TextBox56.TabIndex = 56
        Me.TextBox56.Tag = "table=YDKE column=Specifications"
        Me.TextBox56.Text = "TextBox56"
        '
        'pnlInstallationsYDKE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.Label60)
        Me.Controls.Add(Me.TextBox58)
        Me.Controls.Add(Me.Label59)
        Me.Controls.Add(Me.TextBox56)
        Me.Controls.Add(Me.GroupBox17)
        Me.Controls.Add(Me.GroupBox19)
        Me.Controls.Add(Me.GroupBox13)
        Me.Controls.Add(Me.GroupBox16)
        Me.Name = "pnlInstallationsYDKE"
        Me.Size = New System.Drawing.Size(1384, 947)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents TextBox54 As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents TextBox55 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TextBox53 As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents TextBox47 As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TextBox48 As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents TextBox50 As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TextBox51 As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents TextBox52 As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents TextBox57 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox20 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox18 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox19 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents TextBox64 As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents TextBox63 As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents TextBox62 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox49 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents TextBox58 As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents TextBox56 As System.Windows.Forms.TextBox

End Class
End Namespace
