Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlInstallationsProtocol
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
        Me.GroupBox23b = New System.Windows.Forms.GroupBox()
        Me.InspectionProtocolLabelWarning = New System.Windows.Forms.Label()
        Me.LabelRegularInspectionYears = New System.Windows.Forms.Label()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.TextBoxTimePeriodJustification = New System.Windows.Forms.TextBox()
        Me.LabelTimePeriodJustification = New System.Windows.Forms.Label()
        Me.LabelWrongDate = New System.Windows.Forms.Label()
        Me.ReInspectionDateCalculated = New System.Windows.Forms.Label()
        Me.ReInspectionManualDate = New System.Windows.Forms.DateTimePicker()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.LabelPasteDate2 = New System.Windows.Forms.Label()
        Me.ButtonSelectYdeInstallationCategory = New System.Windows.Forms.Button()
        Me.LabelYdeRegularInspectionYears = New System.Windows.Forms.Label()
        Me.LabelYdeInstallationSubCategory = New System.Windows.Forms.Label()
        Me.LabelYdeInstallationCategory = New System.Windows.Forms.Label()
        Me.GroupBox23a = New System.Windows.Forms.GroupBox()
        Me.TextLABEL_PASTE_DATE = New System.Windows.Forms.TextBox()
        Me.LabelPasteDate = New System.Windows.Forms.Label()
        Me.GroupNextCheckDate = New System.Windows.Forms.GroupBox()
        Me.LabelNextCheckDateCalculated = New System.Windows.Forms.Label()
        Me.TextNEXT_CHECK_DATE = New System.Windows.Forms.TextBox()
        Me.RadioAutomatically = New System.Windows.Forms.RadioButton()
        Me.RadioFixedByUser = New System.Windows.Forms.RadioButton()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.cbCategory = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox23b.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox23a.SuspendLayout()
        Me.GroupNextCheckDate.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox23b
        '
        Me.GroupBox23b.BackColor = System.Drawing.Color.MistyRose
        Me.GroupBox23b.Controls.Add(Me.CheckBox1)
        Me.GroupBox23b.Controls.Add(Me.InspectionProtocolLabelWarning)
        Me.GroupBox23b.Controls.Add(Me.LabelRegularInspectionYears)
        Me.GroupBox23b.Controls.Add(Me.GroupBox24)
        Me.GroupBox23b.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox23b.Controls.Add(Me.LabelPasteDate2)
        Me.GroupBox23b.Controls.Add(Me.ButtonSelectYdeInstallationCategory)
        Me.GroupBox23b.Controls.Add(Me.LabelYdeRegularInspectionYears)
        Me.GroupBox23b.Controls.Add(Me.LabelYdeInstallationSubCategory)
        Me.GroupBox23b.Controls.Add(Me.LabelYdeInstallationCategory)
        Me.GroupBox23b.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox23b.Name = "GroupBox23b"
        Me.GroupBox23b.Size = New System.Drawing.Size(626, 293)
        Me.GroupBox23b.TabIndex = 106
        Me.GroupBox23b.TabStop = False
        Me.GroupBox23b.Tag = ""
        Me.GroupBox23b.Text = "Νέα ΥΔΕ, Κατηγορία ΕΗΕ και ημερομηνία επανελέγχου ( ΦΕΚ Β'4654/08.10.2021)"
        '
        'InspectionProtocolLabelWarning
        '
        Me.InspectionProtocolLabelWarning.BackColor = System.Drawing.Color.Yellow
        Me.InspectionProtocolLabelWarning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InspectionProtocolLabelWarning.ForeColor = System.Drawing.Color.Red
        Me.InspectionProtocolLabelWarning.Location = New System.Drawing.Point(11, 260)
        Me.InspectionProtocolLabelWarning.Name = "InspectionProtocolLabelWarning"
        Me.InspectionProtocolLabelWarning.Size = New System.Drawing.Size(602, 20)
        Me.InspectionProtocolLabelWarning.TabIndex = 141
        Me.InspectionProtocolLabelWarning.Tag = ""
        Me.InspectionProtocolLabelWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelRegularInspectionYears
        '
        Me.LabelRegularInspectionYears.ForeColor = System.Drawing.Color.Black
        Me.LabelRegularInspectionYears.Location = New System.Drawing.Point(6, 79)
        Me.LabelRegularInspectionYears.Name = "LabelRegularInspectionYears"
        Me.LabelRegularInspectionYears.Size = New System.Drawing.Size(257, 20)
        Me.LabelRegularInspectionYears.TabIndex = 137
        Me.LabelRegularInspectionYears.Text = "Μέγιστο διάστημα τακτικού επανελέγχου"
        Me.LabelRegularInspectionYears.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.TextBoxTimePeriodJustification)
        Me.GroupBox24.Controls.Add(Me.LabelTimePeriodJustification)
        Me.GroupBox24.Controls.Add(Me.LabelWrongDate)
        Me.GroupBox24.Controls.Add(Me.ReInspectionDateCalculated)
        Me.GroupBox24.Controls.Add(Me.ReInspectionManualDate)
        Me.GroupBox24.Controls.Add(Me.RadioButton5)
        Me.GroupBox24.Controls.Add(Me.RadioButton6)
        Me.GroupBox24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox24.Location = New System.Drawing.Point(14, 153)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(606, 104)
        Me.GroupBox24.TabIndex = 136
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Ημερομηνία επανελέγχου"
        '
        'TextBoxTimePeriodJustification
        '
        Me.TextBoxTimePeriodJustification.Location = New System.Drawing.Point(212, 78)
        Me.TextBoxTimePeriodJustification.Name = "TextBoxTimePeriodJustification"
        Me.TextBoxTimePeriodJustification.Size = New System.Drawing.Size(388, 20)
        Me.TextBoxTimePeriodJustification.TabIndex = 147
        Me.TextBoxTimePeriodJustification.Tag = "table=YDE column=TimePeriodJustification"
        '
        'LabelTimePeriodJustification
        '
        Me.LabelTimePeriodJustification.AutoSize = True
        Me.LabelTimePeriodJustification.ForeColor = System.Drawing.Color.Black
        Me.LabelTimePeriodJustification.Location = New System.Drawing.Point(6, 81)
        Me.LabelTimePeriodJustification.Name = "LabelTimePeriodJustification"
        Me.LabelTimePeriodJustification.Size = New System.Drawing.Size(184, 13)
        Me.LabelTimePeriodJustification.TabIndex = 146
        Me.LabelTimePeriodJustification.Text = "Αιτιολόγηση χρονικού διαστήματος"
        '
        'LabelWrongDate
        '
        Me.LabelWrongDate.BackColor = System.Drawing.Color.Yellow
        Me.LabelWrongDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelWrongDate.ForeColor = System.Drawing.Color.Red
        Me.LabelWrongDate.Location = New System.Drawing.Point(351, 18)
        Me.LabelWrongDate.Name = "LabelWrongDate"
        Me.LabelWrongDate.Size = New System.Drawing.Size(249, 49)
        Me.LabelWrongDate.TabIndex = 140
        Me.LabelWrongDate.Tag = "table=InspectionProtocol  column=WrongReinspectionDate"
        Me.LabelWrongDate.Text = "@ χρόνια"
        Me.LabelWrongDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ReInspectionDateCalculated
        '
        Me.ReInspectionDateCalculated.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ReInspectionDateCalculated.ForeColor = System.Drawing.Color.Black
        Me.ReInspectionDateCalculated.Location = New System.Drawing.Point(145, 19)
        Me.ReInspectionDateCalculated.Name = "ReInspectionDateCalculated"
        Me.ReInspectionDateCalculated.Size = New System.Drawing.Size(200, 20)
        Me.ReInspectionDateCalculated.TabIndex = 139
        Me.ReInspectionDateCalculated.Tag = "Table=InspectionProtocol column=ReInspectionAutoDateToString"
        Me.ReInspectionDateCalculated.Text = "dd-mm-yyyy"
        Me.ReInspectionDateCalculated.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReInspectionManualDate
        '
        Me.ReInspectionManualDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ReInspectionManualDate.Location = New System.Drawing.Point(145, 49)
        Me.ReInspectionManualDate.Name = "ReInspectionManualDate"
        Me.ReInspectionManualDate.Size = New System.Drawing.Size(200, 20)
        Me.ReInspectionManualDate.TabIndex = 137
        Me.ReInspectionManualDate.Tag = "Table=InspectionProtocol column=ReInspectionManualDate"
        '
        'RadioButton5
        '
        Me.RadioButton5.ForeColor = System.Drawing.Color.Black
        Me.RadioButton5.Location = New System.Drawing.Point(9, 19)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(116, 20)
        Me.RadioButton5.TabIndex = 74
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Tag = "table=InspectionProtocol  column=ReInspectionManualOptionIndex value=0"
        Me.RadioButton5.Text = "Αυτόματα"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.ForeColor = System.Drawing.Color.Black
        Me.RadioButton6.Location = New System.Drawing.Point(9, 49)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(125, 20)
        Me.RadioButton6.TabIndex = 73
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.Tag = "table=InspectionProtocol  column=ReInspectionManualOptionIndex value=1"
        Me.RadioButton6.Text = "Χειροκίνητα"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(248, 124)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(169, 20)
        Me.DateTimePicker1.TabIndex = 135
        Me.DateTimePicker1.Tag = "Table=InspectionProtocol column=LabelingDate"
        '
        'LabelPasteDate2
        '
        Me.LabelPasteDate2.ForeColor = System.Drawing.Color.Black
        Me.LabelPasteDate2.Location = New System.Drawing.Point(7, 124)
        Me.LabelPasteDate2.Name = "LabelPasteDate2"
        Me.LabelPasteDate2.Size = New System.Drawing.Size(235, 20)
        Me.LabelPasteDate2.TabIndex = 134
        Me.LabelPasteDate2.Text = "Ημερομηνία επικόλλησης ετικέτας ελέγχου"
        Me.LabelPasteDate2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSelectYdeInstallationCategory
        '
        Me.ButtonSelectYdeInstallationCategory.Location = New System.Drawing.Point(448, 78)
        Me.ButtonSelectYdeInstallationCategory.Name = "ButtonSelectYdeInstallationCategory"
        Me.ButtonSelectYdeInstallationCategory.Size = New System.Drawing.Size(172, 23)
        Me.ButtonSelectYdeInstallationCategory.TabIndex = 131
        Me.ButtonSelectYdeInstallationCategory.Text = "Επιλογή κατηγορίας ΕΗΕ"
        Me.ButtonSelectYdeInstallationCategory.UseVisualStyleBackColor = True
        '
        'LabelYdeRegularInspectionYears
        '
        Me.LabelYdeRegularInspectionYears.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelYdeRegularInspectionYears.ForeColor = System.Drawing.Color.Black
        Me.LabelYdeRegularInspectionYears.Location = New System.Drawing.Point(270, 79)
        Me.LabelYdeRegularInspectionYears.Name = "LabelYdeRegularInspectionYears"
        Me.LabelYdeRegularInspectionYears.Size = New System.Drawing.Size(172, 20)
        Me.LabelYdeRegularInspectionYears.TabIndex = 130
        Me.LabelYdeRegularInspectionYears.Tag = "table=YDE column=EHERegularInspectionPeriod  merge=@ χρόνια"
        Me.LabelYdeRegularInspectionYears.Text = "@ χρόνια"
        Me.LabelYdeRegularInspectionYears.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelYdeInstallationSubCategory
        '
        Me.LabelYdeInstallationSubCategory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelYdeInstallationSubCategory.ForeColor = System.Drawing.Color.Black
        Me.LabelYdeInstallationSubCategory.Location = New System.Drawing.Point(8, 51)
        Me.LabelYdeInstallationSubCategory.Name = "LabelYdeInstallationSubCategory"
        Me.LabelYdeInstallationSubCategory.Size = New System.Drawing.Size(612, 20)
        Me.LabelYdeInstallationSubCategory.TabIndex = 129
        Me.LabelYdeInstallationSubCategory.Tag = "table=YDE column=EHESubCategoryname"
        Me.LabelYdeInstallationSubCategory.Text = "Υποκατηγορία εγκατάστασης"
        Me.LabelYdeInstallationSubCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelYdeInstallationCategory
        '
        Me.LabelYdeInstallationCategory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelYdeInstallationCategory.ForeColor = System.Drawing.Color.Black
        Me.LabelYdeInstallationCategory.Location = New System.Drawing.Point(11, 21)
        Me.LabelYdeInstallationCategory.Name = "LabelYdeInstallationCategory"
        Me.LabelYdeInstallationCategory.Size = New System.Drawing.Size(609, 20)
        Me.LabelYdeInstallationCategory.TabIndex = 128
        Me.LabelYdeInstallationCategory.Tag = "table=YDE column=EHECategoryShortName"
        Me.LabelYdeInstallationCategory.Text = "Κατηγορία εγκατάστασης"
        Me.LabelYdeInstallationCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox23a
        '
        Me.GroupBox23a.BackColor = System.Drawing.Color.Cyan
        Me.GroupBox23a.Controls.Add(Me.TextLABEL_PASTE_DATE)
        Me.GroupBox23a.Controls.Add(Me.LabelPasteDate)
        Me.GroupBox23a.Controls.Add(Me.GroupNextCheckDate)
        Me.GroupBox23a.Controls.Add(Me.TextBox22)
        Me.GroupBox23a.Controls.Add(Me.cbCategory)
        Me.GroupBox23a.Controls.Add(Me.Label22)
        Me.GroupBox23a.ForeColor = System.Drawing.Color.Black
        Me.GroupBox23a.Location = New System.Drawing.Point(3, 302)
        Me.GroupBox23a.Name = "GroupBox23a"
        Me.GroupBox23a.Size = New System.Drawing.Size(625, 223)
        Me.GroupBox23a.TabIndex = 107
        Me.GroupBox23a.TabStop = False
        Me.GroupBox23a.Text = "Παλαιά ΥΔΕ, Κατηγορία ΕΗΕ και ημερομηνία επανελέγχου ( ΦΕΚ Β'470/05.03.2004)"
        '
        'TextLABEL_PASTE_DATE
        '
        Me.TextLABEL_PASTE_DATE.Location = New System.Drawing.Point(180, 98)
        Me.TextLABEL_PASTE_DATE.Name = "TextLABEL_PASTE_DATE"
        Me.TextLABEL_PASTE_DATE.Size = New System.Drawing.Size(409, 20)
        Me.TextLABEL_PASTE_DATE.TabIndex = 134
        Me.TextLABEL_PASTE_DATE.Tag = "Table=InspectionProtocol column=LabelPasteDate"
        '
        'LabelPasteDate
        '
        Me.LabelPasteDate.ForeColor = System.Drawing.Color.Black
        Me.LabelPasteDate.Location = New System.Drawing.Point(12, 99)
        Me.LabelPasteDate.Name = "LabelPasteDate"
        Me.LabelPasteDate.Size = New System.Drawing.Size(162, 20)
        Me.LabelPasteDate.TabIndex = 133
        Me.LabelPasteDate.Text = "Ημερομηνία επικόλλησης"
        Me.LabelPasteDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupNextCheckDate
        '
        Me.GroupNextCheckDate.Controls.Add(Me.LabelNextCheckDateCalculated)
        Me.GroupNextCheckDate.Controls.Add(Me.TextNEXT_CHECK_DATE)
        Me.GroupNextCheckDate.Controls.Add(Me.RadioAutomatically)
        Me.GroupNextCheckDate.Controls.Add(Me.RadioFixedByUser)
        Me.GroupNextCheckDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupNextCheckDate.Location = New System.Drawing.Point(15, 132)
        Me.GroupNextCheckDate.Name = "GroupNextCheckDate"
        Me.GroupNextCheckDate.Size = New System.Drawing.Size(573, 76)
        Me.GroupNextCheckDate.TabIndex = 132
        Me.GroupNextCheckDate.TabStop = False
        Me.GroupNextCheckDate.Text = "Ημερομηνία επανελέγχου"
        '
        'LabelNextCheckDateCalculated
        '
        Me.LabelNextCheckDateCalculated.BackColor = System.Drawing.SystemColors.Window
        Me.LabelNextCheckDateCalculated.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNextCheckDateCalculated.ForeColor = System.Drawing.Color.Black
        Me.LabelNextCheckDateCalculated.Location = New System.Drawing.Point(165, 17)
        Me.LabelNextCheckDateCalculated.Name = "LabelNextCheckDateCalculated"
        Me.LabelNextCheckDateCalculated.Size = New System.Drawing.Size(402, 25)
        Me.LabelNextCheckDateCalculated.TabIndex = 120
        Me.LabelNextCheckDateCalculated.Tag = "Table=InspectionProtocol column=NextCheckDateCalculated"
        Me.LabelNextCheckDateCalculated.Text = "Ημερομηνία επανελέγχου που υπολογίζεται"
        Me.LabelNextCheckDateCalculated.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNEXT_CHECK_DATE
        '
        Me.TextNEXT_CHECK_DATE.Location = New System.Drawing.Point(165, 47)
        Me.TextNEXT_CHECK_DATE.Name = "TextNEXT_CHECK_DATE"
        Me.TextNEXT_CHECK_DATE.Size = New System.Drawing.Size(402, 20)
        Me.TextNEXT_CHECK_DATE.TabIndex = 119
        Me.TextNEXT_CHECK_DATE.Tag = "Table=InspectionProtocol column=NextCheckDate"
        '
        'RadioAutomatically
        '
        Me.RadioAutomatically.ForeColor = System.Drawing.Color.Black
        Me.RadioAutomatically.Location = New System.Drawing.Point(9, 19)
        Me.RadioAutomatically.Name = "RadioAutomatically"
        Me.RadioAutomatically.Size = New System.Drawing.Size(116, 20)
        Me.RadioAutomatically.TabIndex = 74
        Me.RadioAutomatically.TabStop = True
        Me.RadioAutomatically.Tag = "table=InspectionProtocol  column=NextCheckDateManuallyOptionIndex value=0"
        Me.RadioAutomatically.Text = "Αυτόματα"
        Me.RadioAutomatically.UseVisualStyleBackColor = True
        '
        'RadioFixedByUser
        '
        Me.RadioFixedByUser.ForeColor = System.Drawing.Color.Black
        Me.RadioFixedByUser.Location = New System.Drawing.Point(9, 49)
        Me.RadioFixedByUser.Name = "RadioFixedByUser"
        Me.RadioFixedByUser.Size = New System.Drawing.Size(150, 20)
        Me.RadioFixedByUser.TabIndex = 73
        Me.RadioFixedByUser.TabStop = True
        Me.RadioFixedByUser.Tag = "table=InspectionProtocol  column=NextCheckDateManuallyOptionIndex value=1"
        Me.RadioFixedByUser.Text = "Χειροκίνητα"
        Me.RadioFixedByUser.UseVisualStyleBackColor = True
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(219, 71)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(364, 20)
        Me.TextBox22.TabIndex = 126
        Me.TextBox22.Tag = "table=YDE column=Category"
        Me.TextBox22.Text = "TextBox22"
        '
        'cbCategory
        '
        Me.cbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCategory.FormattingEnabled = True
        Me.cbCategory.Location = New System.Drawing.Point(219, 43)
        Me.cbCategory.Name = "cbCategory"
        Me.cbCategory.Size = New System.Drawing.Size(364, 21)
        Me.cbCategory.TabIndex = 128
        Me.cbCategory.Tag = "table=YDE column=CategoryIndex"
        '
        'Label22
        '
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(9, 43)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(210, 20)
        Me.Label22.TabIndex = 127
        Me.Label22.Text = "Κατηγορία εγκατάστασης"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox23b)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox23a)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(685, 554)
        Me.FlowLayoutPanel1.TabIndex = 108
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(9, 104)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(393, 17)
        Me.CheckBox1.TabIndex = 142
        Me.CheckBox1.Tag = "table=YDE column=AllowFullEHECategoryName"
        Me.CheckBox1.Text = "Προβολή πλήρους ονόματος κατηγορίας στο έντυπο Πρωτόκολλο ελέγχου"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'pnlInstallationsProtocol
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Location = New System.Drawing.Point(5, 5)
        Me.Name = "pnlInstallationsProtocol"
        Me.Size = New System.Drawing.Size(821, 653)
        Me.GroupBox23b.ResumeLayout(False)
        Me.GroupBox23b.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.GroupBox23a.ResumeLayout(False)
        Me.GroupBox23a.PerformLayout()
        Me.GroupNextCheckDate.ResumeLayout(False)
        Me.GroupNextCheckDate.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox23b As System.Windows.Forms.GroupBox
    Friend WithEvents InspectionProtocolLabelWarning As System.Windows.Forms.Label
    Friend WithEvents LabelRegularInspectionYears As System.Windows.Forms.Label
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelWrongDate As System.Windows.Forms.Label
    Friend WithEvents ReInspectionDateCalculated As System.Windows.Forms.Label
    Friend WithEvents ReInspectionManualDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LabelPasteDate2 As System.Windows.Forms.Label
    Friend WithEvents ButtonSelectYdeInstallationCategory As System.Windows.Forms.Button
    Friend WithEvents LabelYdeRegularInspectionYears As System.Windows.Forms.Label
    Friend WithEvents LabelYdeInstallationSubCategory As System.Windows.Forms.Label
    Friend WithEvents LabelYdeInstallationCategory As System.Windows.Forms.Label
    Friend WithEvents GroupBox23a As System.Windows.Forms.GroupBox
    Friend WithEvents TextLABEL_PASTE_DATE As System.Windows.Forms.TextBox
    Friend WithEvents LabelPasteDate As System.Windows.Forms.Label
    Friend WithEvents GroupNextCheckDate As System.Windows.Forms.GroupBox
    Friend WithEvents LabelNextCheckDateCalculated As System.Windows.Forms.Label
    Friend WithEvents TextNEXT_CHECK_DATE As System.Windows.Forms.TextBox
    Friend WithEvents RadioAutomatically As System.Windows.Forms.RadioButton
    Friend WithEvents RadioFixedByUser As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents cbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TextBoxTimePeriodJustification As System.Windows.Forms.TextBox
    Friend WithEvents LabelTimePeriodJustification As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox

End Class
End Namespace
