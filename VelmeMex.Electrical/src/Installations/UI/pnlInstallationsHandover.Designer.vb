Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlInstallationsHandover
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
        Me.GroupEkthesiParadosis = New System.Windows.Forms.GroupBox()
        Me.TextReport203_NO = New System.Windows.Forms.TextBox()
        Me.CheckReport203_Flag2 = New System.Windows.Forms.CheckBox()
        Me.CheckReport203_Flag1 = New System.Windows.Forms.CheckBox()
        Me.LabelNo = New System.Windows.Forms.Label()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.CbReport203_Location2 = New System.Windows.Forms.ComboBox()
        Me.CbReport203_Location1 = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TextReport203_Date2 = New System.Windows.Forms.TextBox()
        Me.TextReport203_Date1 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.GroupEkthesiParadosis.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupEkthesiParadosis
        '
        Me.GroupEkthesiParadosis.BackColor = System.Drawing.Color.Transparent
        Me.GroupEkthesiParadosis.Controls.Add(Me.TextReport203_NO)
        Me.GroupEkthesiParadosis.Controls.Add(Me.CheckReport203_Flag2)
        Me.GroupEkthesiParadosis.Controls.Add(Me.CheckReport203_Flag1)
        Me.GroupEkthesiParadosis.Controls.Add(Me.LabelNo)
        Me.GroupEkthesiParadosis.ForeColor = System.Drawing.Color.Black
        Me.GroupEkthesiParadosis.Location = New System.Drawing.Point(5, 5)
        Me.GroupEkthesiParadosis.Name = "GroupEkthesiParadosis"
        Me.GroupEkthesiParadosis.Size = New System.Drawing.Size(690, 101)
        Me.GroupEkthesiParadosis.TabIndex = 126
        Me.GroupEkthesiParadosis.TabStop = False
        Me.GroupEkthesiParadosis.Text = "Έκθεση παράδοσης"
        '
        'TextReport203_NO
        '
        Me.TextReport203_NO.Location = New System.Drawing.Point(75, 15)
        Me.TextReport203_NO.Name = "TextReport203_NO"
        Me.TextReport203_NO.Size = New System.Drawing.Size(120, 20)
        Me.TextReport203_NO.TabIndex = 116
        Me.TextReport203_NO.Tag = "table=OtherReports column=HandoverNo"
        '
        'CheckReport203_Flag2
        '
        Me.CheckReport203_Flag2.ForeColor = System.Drawing.Color.Black
        Me.CheckReport203_Flag2.Location = New System.Drawing.Point(9, 68)
        Me.CheckReport203_Flag2.Name = "CheckReport203_Flag2"
        Me.CheckReport203_Flag2.Size = New System.Drawing.Size(511, 27)
        Me.CheckReport203_Flag2.TabIndex = 114
        Me.CheckReport203_Flag2.Tag = "table=OtherReports column=HandoverDrawings"
        Me.CheckReport203_Flag2.Text = "Παράδοση πρόσθετης τεκμηρίωσης (π.χ. σχέδια)"
        Me.CheckReport203_Flag2.UseVisualStyleBackColor = True
        '
        'CheckReport203_Flag1
        '
        Me.CheckReport203_Flag1.ForeColor = System.Drawing.Color.Black
        Me.CheckReport203_Flag1.Location = New System.Drawing.Point(9, 38)
        Me.CheckReport203_Flag1.Name = "CheckReport203_Flag1"
        Me.CheckReport203_Flag1.Size = New System.Drawing.Size(675, 24)
        Me.CheckReport203_Flag1.TabIndex = 112
        Me.CheckReport203_Flag1.Tag = "table=OtherReports column=HandoverReadyToBeUsed"
        Me.CheckReport203_Flag1.Text = "Ηλεκτρική εγκατάσταση παραλήφθηκε έτοιμη προς χρήση σύμφωνα με την παρούσα έκθεση"
        Me.CheckReport203_Flag1.UseVisualStyleBackColor = True
        '
        'LabelNo
        '
        Me.LabelNo.ForeColor = System.Drawing.Color.Black
        Me.LabelNo.Location = New System.Drawing.Point(6, 15)
        Me.LabelNo.Name = "LabelNo"
        Me.LabelNo.Size = New System.Drawing.Size(64, 18)
        Me.LabelNo.TabIndex = 111
        Me.LabelNo.Text = "No :"
        Me.LabelNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox15
        '
        Me.GroupBox15.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox15.Controls.Add(Me.CbReport203_Location2)
        Me.GroupBox15.Controls.Add(Me.CbReport203_Location1)
        Me.GroupBox15.Controls.Add(Me.Label41)
        Me.GroupBox15.Controls.Add(Me.Label42)
        Me.GroupBox15.Controls.Add(Me.TextReport203_Date2)
        Me.GroupBox15.Controls.Add(Me.TextReport203_Date1)
        Me.GroupBox15.Controls.Add(Me.Label43)
        Me.GroupBox15.Controls.Add(Me.Label44)
        Me.GroupBox15.ForeColor = System.Drawing.Color.Black
        Me.GroupBox15.Location = New System.Drawing.Point(5, 124)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(690, 78)
        Me.GroupBox15.TabIndex = 127
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Χώρος σφραγίδας (για την έκθεση παράδοσης και το πρωτόκολλο ελέγχου)"
        '
        'CbReport203_Location2
        '
        Me.CbReport203_Location2.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.CbReport203_Location2.ForeColor = System.Drawing.Color.Black
        Me.CbReport203_Location2.FormattingEnabled = True
        Me.CbReport203_Location2.Location = New System.Drawing.Point(75, 45)
        Me.CbReport203_Location2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.CbReport203_Location2.Name = "CbReport203_Location2"
        Me.CbReport203_Location2.Size = New System.Drawing.Size(253, 20)
        Me.CbReport203_Location2.TabIndex = 122
        Me.CbReport203_Location2.Tag = "table=InspectionProtocol column=Location2"
        '
        'CbReport203_Location1
        '
        Me.CbReport203_Location1.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.CbReport203_Location1.ForeColor = System.Drawing.Color.Black
        Me.CbReport203_Location1.FormattingEnabled = True
        Me.CbReport203_Location1.Location = New System.Drawing.Point(75, 21)
        Me.CbReport203_Location1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.CbReport203_Location1.Name = "CbReport203_Location1"
        Me.CbReport203_Location1.Size = New System.Drawing.Size(253, 20)
        Me.CbReport203_Location1.TabIndex = 121
        Me.CbReport203_Location1.Tag = "table=InspectionProtocol column=Location1"
        '
        'Label41
        '
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.Location = New System.Drawing.Point(6, 44)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(64, 18)
        Me.Label41.TabIndex = 120
        Me.Label41.Text = "Τόπος 2 :"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label42
        '
        Me.Label42.ForeColor = System.Drawing.Color.Black
        Me.Label42.Location = New System.Drawing.Point(6, 21)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(64, 18)
        Me.Label42.TabIndex = 119
        Me.Label42.Text = "Τόπος 1 :"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextReport203_Date2
        '
        Me.TextReport203_Date2.Location = New System.Drawing.Point(469, 46)
        Me.TextReport203_Date2.Name = "TextReport203_Date2"
        Me.TextReport203_Date2.Size = New System.Drawing.Size(207, 20)
        Me.TextReport203_Date2.TabIndex = 118
        Me.TextReport203_Date2.Tag = "table=InspectionProtocol column=Date2"
        '
        'TextReport203_Date1
        '
        Me.TextReport203_Date1.Location = New System.Drawing.Point(469, 22)
        Me.TextReport203_Date1.Name = "TextReport203_Date1"
        Me.TextReport203_Date1.Size = New System.Drawing.Size(207, 20)
        Me.TextReport203_Date1.TabIndex = 117
        Me.TextReport203_Date1.Tag = "table=InspectionProtocol column=Date1"
        '
        'Label43
        '
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(368, 45)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(92, 18)
        Me.Label43.TabIndex = 116
        Me.Label43.Text = "Ημερομηνία 2 :"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label44
        '
        Me.Label44.ForeColor = System.Drawing.Color.Black
        Me.Label44.Location = New System.Drawing.Point(368, 22)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(95, 18)
        Me.Label44.TabIndex = 115
        Me.Label44.Text = "Ημερομηνία 1 :"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlInstallationsHandover
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupBox15)
        Me.Controls.Add(Me.GroupEkthesiParadosis)
        Me.Name = "pnlInstallationsHandover"
        Me.Size = New System.Drawing.Size(1384, 947)
        Me.GroupEkthesiParadosis.ResumeLayout(False)
        Me.GroupEkthesiParadosis.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupEkthesiParadosis As GroupBox
    Friend WithEvents TextReport203_NO As TextBox
    Friend WithEvents CheckReport203_Flag2 As CheckBox
    Friend WithEvents CheckReport203_Flag1 As CheckBox
    Friend WithEvents LabelNo As Label
    Friend WithEvents GroupBox15 As GroupBox
    Friend WithEvents CbReport203_Location2 As ComboBox
    Friend WithEvents CbReport203_Location1 As ComboBox
    Friend WithEvents Label41 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents TextReport203_Date2 As TextBox
    Friend WithEvents TextReport203_Date1 As TextBox
    Friend WithEvents Label43 As Label
    Friend WithEvents Label44 As Label
End Class
End Namespace
