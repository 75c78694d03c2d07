Namespace Applications.WindowsForms.Projects
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlProjectData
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
        Me.groupCustomer = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.labelLastName = New System.Windows.Forms.Label()
        Me.textCustomerZip = New System.Windows.Forms.TextBox()
        Me.textCustomerName = New System.Windows.Forms.TextBox()
        Me.labelCustomerZip = New System.Windows.Forms.Label()
        Me.labelCustomerName = New System.Windows.Forms.Label()
        Me.textCustomerEMail = New System.Windows.Forms.TextBox()
        Me.labelCustomerAddress = New System.Windows.Forms.Label()
        Me.labelCustomerEmail = New System.Windows.Forms.Label()
        Me.textCustomerAddress = New System.Windows.Forms.TextBox()
        Me.labelCustomerCity = New System.Windows.Forms.Label()
        Me.textCustomerCity = New System.Windows.Forms.TextBox()
        Me.textCustomerPhone = New System.Windows.Forms.TextBox()
        Me.labelCustomerPhone = New System.Windows.Forms.Label()
        Me.groupComments = New System.Windows.Forms.GroupBox()
        Me.textComments = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.checkPrintCommentsFlag = New System.Windows.Forms.CheckBox()
        Me.groupProjectData = New System.Windows.Forms.GroupBox()
        Me.labelDescription = New System.Windows.Forms.Label()
        Me.textName = New System.Windows.Forms.TextBox()
        Me.textZip = New System.Windows.Forms.TextBox()
        Me.labelZip = New System.Windows.Forms.Label()
        Me.labelName = New System.Windows.Forms.Label()
        Me.labelCity = New System.Windows.Forms.Label()
        Me.textCity = New System.Windows.Forms.TextBox()
        Me.textDescription = New System.Windows.Forms.TextBox()
        Me.labelAddress = New System.Windows.Forms.Label()
        Me.textAddress = New System.Windows.Forms.TextBox()
        Me.labelPhone = New System.Windows.Forms.Label()
        Me.textPhone = New System.Windows.Forms.TextBox()
        Me.groupImage = New System.Windows.Forms.GroupBox()
        Me.ButtonExportImage = New System.Windows.Forms.Button()
        Me.btnPasteImage = New System.Windows.Forms.Button()
        Me.btnRemoveImage = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.LabelDates = New System.Windows.Forms.Label()
        Me.GroupLocation = New System.Windows.Forms.GroupBox()
        Me.nmRefLongitude = New System.Windows.Forms.NumericUpDown()
        Me.nmLongitude = New System.Windows.Forms.NumericUpDown()
        Me.nmLatitue = New System.Windows.Forms.NumericUpDown()
        Me.LabelRefLongitude = New System.Windows.Forms.Label()
        Me.LabelLongitude = New System.Windows.Forms.Label()
        Me.LabelLatitude = New System.Windows.Forms.Label()
        Me.groupCustomer.SuspendLayout()
        Me.groupComments.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupProjectData.SuspendLayout()
        Me.groupImage.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLocation.SuspendLayout()
        CType(Me.nmRefLongitude, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmLongitude, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmLatitue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupCustomer
        '
        Me.groupCustomer.Controls.Add(Me.TextBox1)
        Me.groupCustomer.Controls.Add(Me.labelLastName)
        Me.groupCustomer.Controls.Add(Me.textCustomerZip)
        Me.groupCustomer.Controls.Add(Me.textCustomerName)
        Me.groupCustomer.Controls.Add(Me.labelCustomerZip)
        Me.groupCustomer.Controls.Add(Me.labelCustomerName)
        Me.groupCustomer.Controls.Add(Me.textCustomerEMail)
        Me.groupCustomer.Controls.Add(Me.labelCustomerAddress)
        Me.groupCustomer.Controls.Add(Me.labelCustomerEmail)
        Me.groupCustomer.Controls.Add(Me.textCustomerAddress)
        Me.groupCustomer.Controls.Add(Me.labelCustomerCity)
        Me.groupCustomer.Controls.Add(Me.textCustomerCity)
        Me.groupCustomer.Controls.Add(Me.textCustomerPhone)
        Me.groupCustomer.Controls.Add(Me.labelCustomerPhone)
        Me.groupCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.groupCustomer.Location = New System.Drawing.Point(4, 164)
        Me.groupCustomer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupCustomer.Name = "groupCustomer"
        Me.groupCustomer.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupCustomer.Size = New System.Drawing.Size(1023, 160)
        Me.groupCustomer.TabIndex = 1
        Me.groupCustomer.TabStop = False
        Me.groupCustomer.Text = "Πελάτης"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(684, 23)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(308, 22)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Tag = "table=Project column=Customer.LastName"
        '
        'labelLastName
        '
        Me.labelLastName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelLastName.Location = New System.Drawing.Point(563, 28)
        Me.labelLastName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelLastName.Name = "labelLastName"
        Me.labelLastName.Size = New System.Drawing.Size(92, 20)
        Me.labelLastName.TabIndex = 118
        Me.labelLastName.Tag = "Projects"
        Me.labelLastName.Text = "Επώνυμο"
        Me.labelLastName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textCustomerZip
        '
        Me.textCustomerZip.Location = New System.Drawing.Point(684, 89)
        Me.textCustomerZip.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textCustomerZip.Name = "textCustomerZip"
        Me.textCustomerZip.Size = New System.Drawing.Size(308, 22)
        Me.textCustomerZip.TabIndex = 5
        Me.textCustomerZip.Tag = "table=Project column=Customer.ContactInfo.Zip"
        '
        'textCustomerName
        '
        Me.textCustomerName.Location = New System.Drawing.Point(128, 23)
        Me.textCustomerName.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textCustomerName.Name = "textCustomerName"
        Me.textCustomerName.Size = New System.Drawing.Size(377, 22)
        Me.textCustomerName.TabIndex = 0
        Me.textCustomerName.Tag = "table=Project column=Customer.FirstName"
        '
        'labelCustomerZip
        '
        Me.labelCustomerZip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCustomerZip.Location = New System.Drawing.Point(563, 95)
        Me.labelCustomerZip.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCustomerZip.Name = "labelCustomerZip"
        Me.labelCustomerZip.Size = New System.Drawing.Size(92, 20)
        Me.labelCustomerZip.TabIndex = 114
        Me.labelCustomerZip.Tag = "Projects"
        Me.labelCustomerZip.Text = "Τ.Κ."
        Me.labelCustomerZip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelCustomerName
        '
        Me.labelCustomerName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCustomerName.Location = New System.Drawing.Point(11, 23)
        Me.labelCustomerName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCustomerName.Name = "labelCustomerName"
        Me.labelCustomerName.Size = New System.Drawing.Size(108, 20)
        Me.labelCustomerName.TabIndex = 111
        Me.labelCustomerName.Tag = "Projects"
        Me.labelCustomerName.Text = "Ονομα"
        Me.labelCustomerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textCustomerEMail
        '
        Me.textCustomerEMail.Location = New System.Drawing.Point(128, 119)
        Me.textCustomerEMail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textCustomerEMail.Name = "textCustomerEMail"
        Me.textCustomerEMail.Size = New System.Drawing.Size(377, 22)
        Me.textCustomerEMail.TabIndex = 6
        Me.textCustomerEMail.Tag = "table=Project column=Customer.ContactInfo.Email"
        '
        'labelCustomerAddress
        '
        Me.labelCustomerAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCustomerAddress.Location = New System.Drawing.Point(11, 57)
        Me.labelCustomerAddress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCustomerAddress.Name = "labelCustomerAddress"
        Me.labelCustomerAddress.Size = New System.Drawing.Size(108, 20)
        Me.labelCustomerAddress.TabIndex = 112
        Me.labelCustomerAddress.Tag = "Projects"
        Me.labelCustomerAddress.Text = "Διεύθυνση"
        Me.labelCustomerAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelCustomerEmail
        '
        Me.labelCustomerEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCustomerEmail.Location = New System.Drawing.Point(12, 119)
        Me.labelCustomerEmail.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCustomerEmail.Name = "labelCustomerEmail"
        Me.labelCustomerEmail.Size = New System.Drawing.Size(108, 20)
        Me.labelCustomerEmail.TabIndex = 117
        Me.labelCustomerEmail.Tag = "Projects"
        Me.labelCustomerEmail.Text = "e-mail"
        Me.labelCustomerEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textCustomerAddress
        '
        Me.textCustomerAddress.Location = New System.Drawing.Point(128, 55)
        Me.textCustomerAddress.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textCustomerAddress.Name = "textCustomerAddress"
        Me.textCustomerAddress.Size = New System.Drawing.Size(377, 22)
        Me.textCustomerAddress.TabIndex = 2
        Me.textCustomerAddress.Tag = "table=Project column=Customer.ContactInfo.Address"
        '
        'labelCustomerCity
        '
        Me.labelCustomerCity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCustomerCity.Location = New System.Drawing.Point(563, 62)
        Me.labelCustomerCity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCustomerCity.Name = "labelCustomerCity"
        Me.labelCustomerCity.Size = New System.Drawing.Size(92, 20)
        Me.labelCustomerCity.TabIndex = 113
        Me.labelCustomerCity.Tag = "Projects"
        Me.labelCustomerCity.Text = "Πόλη"
        Me.labelCustomerCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textCustomerCity
        '
        Me.textCustomerCity.Location = New System.Drawing.Point(684, 55)
        Me.textCustomerCity.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textCustomerCity.Name = "textCustomerCity"
        Me.textCustomerCity.Size = New System.Drawing.Size(308, 22)
        Me.textCustomerCity.TabIndex = 3
        Me.textCustomerCity.Tag = "table=Project column=Customer.ContactInfo.City"
        '
        'textCustomerPhone
        '
        Me.textCustomerPhone.Location = New System.Drawing.Point(128, 87)
        Me.textCustomerPhone.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textCustomerPhone.Name = "textCustomerPhone"
        Me.textCustomerPhone.Size = New System.Drawing.Size(377, 22)
        Me.textCustomerPhone.TabIndex = 4
        Me.textCustomerPhone.Tag = "table=Project column=Customer.ContactInfo.Phone1"
        '
        'labelCustomerPhone
        '
        Me.labelCustomerPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCustomerPhone.Location = New System.Drawing.Point(11, 89)
        Me.labelCustomerPhone.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCustomerPhone.Name = "labelCustomerPhone"
        Me.labelCustomerPhone.Size = New System.Drawing.Size(108, 20)
        Me.labelCustomerPhone.TabIndex = 115
        Me.labelCustomerPhone.Tag = "Projects"
        Me.labelCustomerPhone.Text = "Τηλέφωνο"
        Me.labelCustomerPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupComments
        '
        Me.groupComments.Controls.Add(Me.textComments)
        Me.groupComments.Controls.Add(Me.PictureBox1)
        Me.groupComments.Controls.Add(Me.checkPrintCommentsFlag)
        Me.groupComments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.groupComments.Location = New System.Drawing.Point(4, 420)
        Me.groupComments.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupComments.Name = "groupComments"
        Me.groupComments.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupComments.Size = New System.Drawing.Size(699, 337)
        Me.groupComments.TabIndex = 2
        Me.groupComments.TabStop = False
        Me.groupComments.Text = "Σχόλια"
        '
        'textComments
        '
        Me.textComments.AcceptsReturn = True
        Me.textComments.AcceptsTab = True
        Me.textComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textComments.Location = New System.Drawing.Point(124, 25)
        Me.textComments.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textComments.Multiline = True
        Me.textComments.Name = "textComments"
        Me.textComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textComments.Size = New System.Drawing.Size(529, 254)
        Me.textComments.TabIndex = 0
        Me.textComments.Tag = "table=Project column=Comments"
        Me.textComments.Text = "textComments"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(8, 25)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(61, 44)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 102
        Me.PictureBox1.TabStop = False
        '
        'checkPrintCommentsFlag
        '
        Me.checkPrintCommentsFlag.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.checkPrintCommentsFlag.Location = New System.Drawing.Point(124, 290)
        Me.checkPrintCommentsFlag.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.checkPrintCommentsFlag.Name = "checkPrintCommentsFlag"
        Me.checkPrintCommentsFlag.Size = New System.Drawing.Size(492, 22)
        Me.checkPrintCommentsFlag.TabIndex = 1
        Me.checkPrintCommentsFlag.Tag = "table=Project column=PrintCommentsFlag"
        Me.checkPrintCommentsFlag.Text = "Τύπωσε τα σχόλια"
        Me.checkPrintCommentsFlag.UseVisualStyleBackColor = True
        '
        'groupProjectData
        '
        Me.groupProjectData.Controls.Add(Me.labelDescription)
        Me.groupProjectData.Controls.Add(Me.textName)
        Me.groupProjectData.Controls.Add(Me.textZip)
        Me.groupProjectData.Controls.Add(Me.labelZip)
        Me.groupProjectData.Controls.Add(Me.labelName)
        Me.groupProjectData.Controls.Add(Me.labelCity)
        Me.groupProjectData.Controls.Add(Me.textCity)
        Me.groupProjectData.Controls.Add(Me.textDescription)
        Me.groupProjectData.Controls.Add(Me.labelAddress)
        Me.groupProjectData.Controls.Add(Me.textAddress)
        Me.groupProjectData.Controls.Add(Me.labelPhone)
        Me.groupProjectData.Controls.Add(Me.textPhone)
        Me.groupProjectData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.groupProjectData.Location = New System.Drawing.Point(4, 4)
        Me.groupProjectData.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupProjectData.Name = "groupProjectData"
        Me.groupProjectData.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupProjectData.Size = New System.Drawing.Size(1023, 153)
        Me.groupProjectData.TabIndex = 0
        Me.groupProjectData.TabStop = False
        Me.groupProjectData.Text = "Εργο"
        '
        'labelDescription
        '
        Me.labelDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelDescription.Location = New System.Drawing.Point(12, 57)
        Me.labelDescription.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelDescription.Name = "labelDescription"
        Me.labelDescription.Size = New System.Drawing.Size(108, 20)
        Me.labelDescription.TabIndex = 88
        Me.labelDescription.Tag = ""
        Me.labelDescription.Text = "Περιγραφή"
        Me.labelDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textName
        '
        Me.textName.Location = New System.Drawing.Point(128, 23)
        Me.textName.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textName.Name = "textName"
        Me.textName.Size = New System.Drawing.Size(868, 22)
        Me.textName.TabIndex = 0
        Me.textName.Tag = "table=Project column=Name"
        '
        'textZip
        '
        Me.textZip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textZip.Location = New System.Drawing.Point(684, 119)
        Me.textZip.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textZip.Name = "textZip"
        Me.textZip.Size = New System.Drawing.Size(312, 22)
        Me.textZip.TabIndex = 5
        Me.textZip.Tag = "table=Project column=ContactInfo.Zip"
        '
        'labelZip
        '
        Me.labelZip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelZip.Location = New System.Drawing.Point(563, 124)
        Me.labelZip.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelZip.Name = "labelZip"
        Me.labelZip.Size = New System.Drawing.Size(47, 20)
        Me.labelZip.TabIndex = 100
        Me.labelZip.Tag = " "
        Me.labelZip.Text = "Τ.Κ."
        Me.labelZip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelName
        '
        Me.labelName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelName.Location = New System.Drawing.Point(12, 25)
        Me.labelName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelName.Name = "labelName"
        Me.labelName.Size = New System.Drawing.Size(108, 20)
        Me.labelName.TabIndex = 95
        Me.labelName.Tag = ""
        Me.labelName.Text = "Κωδικός"
        Me.labelName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelCity
        '
        Me.labelCity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCity.Location = New System.Drawing.Point(563, 92)
        Me.labelCity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCity.Name = "labelCity"
        Me.labelCity.Size = New System.Drawing.Size(55, 20)
        Me.labelCity.TabIndex = 99
        Me.labelCity.Tag = " "
        Me.labelCity.Text = "Πόλη"
        Me.labelCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textCity
        '
        Me.textCity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textCity.Location = New System.Drawing.Point(684, 87)
        Me.textCity.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textCity.Name = "textCity"
        Me.textCity.Size = New System.Drawing.Size(312, 22)
        Me.textCity.TabIndex = 3
        Me.textCity.Tag = "table=Project column=ContactInfo.City"
        '
        'textDescription
        '
        Me.textDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textDescription.Location = New System.Drawing.Point(128, 55)
        Me.textDescription.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textDescription.Name = "textDescription"
        Me.textDescription.Size = New System.Drawing.Size(868, 22)
        Me.textDescription.TabIndex = 1
        Me.textDescription.Tag = "table=Project column=Description"
        '
        'labelAddress
        '
        Me.labelAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAddress.Location = New System.Drawing.Point(12, 89)
        Me.labelAddress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelAddress.Name = "labelAddress"
        Me.labelAddress.Size = New System.Drawing.Size(108, 20)
        Me.labelAddress.TabIndex = 96
        Me.labelAddress.Tag = "Projects"
        Me.labelAddress.Text = "Διεύθυνση"
        Me.labelAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textAddress
        '
        Me.textAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textAddress.Location = New System.Drawing.Point(128, 87)
        Me.textAddress.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textAddress.Name = "textAddress"
        Me.textAddress.Size = New System.Drawing.Size(377, 22)
        Me.textAddress.TabIndex = 2
        Me.textAddress.Tag = "table=Project column=ContactInfo.Address"
        '
        'labelPhone
        '
        Me.labelPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelPhone.Location = New System.Drawing.Point(12, 121)
        Me.labelPhone.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPhone.Name = "labelPhone"
        Me.labelPhone.Size = New System.Drawing.Size(108, 20)
        Me.labelPhone.TabIndex = 97
        Me.labelPhone.Tag = "Projects"
        Me.labelPhone.Text = "Τηλέφωνο"
        Me.labelPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textPhone
        '
        Me.textPhone.Location = New System.Drawing.Point(128, 119)
        Me.textPhone.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textPhone.Name = "textPhone"
        Me.textPhone.Size = New System.Drawing.Size(377, 22)
        Me.textPhone.TabIndex = 4
        Me.textPhone.Tag = "table=Project column=ContactInfo.Phone1"
        '
        'groupImage
        '
        Me.groupImage.Controls.Add(Me.ButtonExportImage)
        Me.groupImage.Controls.Add(Me.btnPasteImage)
        Me.groupImage.Controls.Add(Me.btnRemoveImage)
        Me.groupImage.Controls.Add(Me.btnBrowse)
        Me.groupImage.Controls.Add(Me.Image1)
        Me.groupImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.groupImage.Location = New System.Drawing.Point(717, 420)
        Me.groupImage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupImage.Name = "groupImage"
        Me.groupImage.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupImage.Size = New System.Drawing.Size(309, 337)
        Me.groupImage.TabIndex = 3
        Me.groupImage.TabStop = False
        Me.groupImage.Text = "groupImage"
        '
        'ButtonExportImage
        '
        Me.ButtonExportImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonExportImage.FlatAppearance.BorderColor = System.Drawing.SystemColors.WindowText
        Me.ButtonExportImage.FlatAppearance.BorderSize = 0
        Me.ButtonExportImage.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.ButtonExportImage.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonExportImage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonExportImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtonExportImage.Location = New System.Drawing.Point(87, 302)
        Me.ButtonExportImage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ButtonExportImage.Name = "ButtonExportImage"
        Me.ButtonExportImage.Size = New System.Drawing.Size(32, 28)
        Me.ButtonExportImage.TabIndex = 106
        Me.ButtonExportImage.UseVisualStyleBackColor = True
        '
        'btnPasteImage
        '
        Me.btnPasteImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPasteImage.FlatAppearance.BorderColor = System.Drawing.SystemColors.WindowText
        Me.btnPasteImage.FlatAppearance.BorderSize = 0
        Me.btnPasteImage.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.btnPasteImage.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.btnPasteImage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPasteImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPasteImage.Location = New System.Drawing.Point(47, 302)
        Me.btnPasteImage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnPasteImage.Name = "btnPasteImage"
        Me.btnPasteImage.Size = New System.Drawing.Size(32, 28)
        Me.btnPasteImage.TabIndex = 105
        Me.btnPasteImage.UseVisualStyleBackColor = True
        '
        'btnRemoveImage
        '
        Me.btnRemoveImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveImage.FlatAppearance.BorderColor = System.Drawing.SystemColors.WindowText
        Me.btnRemoveImage.FlatAppearance.BorderSize = 0
        Me.btnRemoveImage.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.btnRemoveImage.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.btnRemoveImage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRemoveImage.Location = New System.Drawing.Point(8, 302)
        Me.btnRemoveImage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnRemoveImage.Name = "btnRemoveImage"
        Me.btnRemoveImage.Size = New System.Drawing.Size(32, 28)
        Me.btnRemoveImage.TabIndex = 104
        Me.btnRemoveImage.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowse.Location = New System.Drawing.Point(125, 302)
        Me.btnBrowse.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(176, 28)
        Me.btnBrowse.TabIndex = 0
        Me.btnBrowse.Text = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Image1
        '
        Me.Image1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Image1.Location = New System.Drawing.Point(8, 20)
        Me.Image1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(295, 272)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image1.TabIndex = 102
        Me.Image1.TabStop = False
        Me.Image1.Tag = "table=Project column=Image"
        '
        'LabelDates
        '
        Me.LabelDates.AutoSize = True
        Me.LabelDates.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelDates.Location = New System.Drawing.Point(15, 761)
        Me.LabelDates.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDates.Name = "LabelDates"
        Me.LabelDates.Size = New System.Drawing.Size(49, 16)
        Me.LabelDates.TabIndex = 4
        Me.LabelDates.Text = "Label1"
        '
        'GroupLocation
        '
        Me.GroupLocation.Controls.Add(Me.nmRefLongitude)
        Me.GroupLocation.Controls.Add(Me.nmLongitude)
        Me.GroupLocation.Controls.Add(Me.nmLatitue)
        Me.GroupLocation.Controls.Add(Me.LabelRefLongitude)
        Me.GroupLocation.Controls.Add(Me.LabelLongitude)
        Me.GroupLocation.Controls.Add(Me.LabelLatitude)
        Me.GroupLocation.Location = New System.Drawing.Point(4, 331)
        Me.GroupLocation.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupLocation.Name = "GroupLocation"
        Me.GroupLocation.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupLocation.Size = New System.Drawing.Size(1023, 78)
        Me.GroupLocation.TabIndex = 5
        Me.GroupLocation.TabStop = False
        Me.GroupLocation.Text = "Θέση κτηρίου"
        Me.GroupLocation.Visible = False
        '
        'nmRefLongitude
        '
        Me.nmRefLongitude.DecimalPlaces = 5
        Me.nmRefLongitude.Location = New System.Drawing.Point(873, 33)
        Me.nmRefLongitude.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.nmRefLongitude.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.nmRefLongitude.Name = "nmRefLongitude"
        Me.nmRefLongitude.Size = New System.Drawing.Size(111, 22)
        Me.nmRefLongitude.TabIndex = 117
        Me.nmRefLongitude.Tag = "object=Project property=Building.RefLongitude"
        '
        'nmLongitude
        '
        Me.nmLongitude.DecimalPlaces = 5
        Me.nmLongitude.Location = New System.Drawing.Point(483, 33)
        Me.nmLongitude.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.nmLongitude.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.nmLongitude.Name = "nmLongitude"
        Me.nmLongitude.Size = New System.Drawing.Size(111, 22)
        Me.nmLongitude.TabIndex = 116
        Me.nmLongitude.Tag = "object=Project property=Building.Longitude"
        '
        'nmLatitue
        '
        Me.nmLatitue.DecimalPlaces = 5
        Me.nmLatitue.Location = New System.Drawing.Point(168, 33)
        Me.nmLatitue.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.nmLatitue.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.nmLatitue.Name = "nmLatitue"
        Me.nmLatitue.Size = New System.Drawing.Size(111, 22)
        Me.nmLatitue.TabIndex = 115
        Me.nmLatitue.Tag = "object=Project property=Building.Latitude"
        '
        'LabelRefLongitude
        '
        Me.LabelRefLongitude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelRefLongitude.Location = New System.Drawing.Point(680, 33)
        Me.LabelRefLongitude.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRefLongitude.Name = "LabelRefLongitude"
        Me.LabelRefLongitude.Size = New System.Drawing.Size(185, 20)
        Me.LabelRefLongitude.TabIndex = 114
        Me.LabelRefLongitude.Tag = "Projects"
        Me.LabelRefLongitude.Text = "Μεσημβρινός αναφοράς"
        Me.LabelRefLongitude.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelLongitude
        '
        Me.LabelLongitude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLongitude.Location = New System.Drawing.Point(341, 33)
        Me.LabelLongitude.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLongitude.Name = "LabelLongitude"
        Me.LabelLongitude.Size = New System.Drawing.Size(160, 20)
        Me.LabelLongitude.TabIndex = 113
        Me.LabelLongitude.Tag = "Projects"
        Me.LabelLongitude.Text = "Γεωγραφικό μήκος"
        Me.LabelLongitude.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelLatitude
        '
        Me.LabelLatitude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLatitude.Location = New System.Drawing.Point(12, 33)
        Me.LabelLatitude.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLatitude.Name = "LabelLatitude"
        Me.LabelLatitude.Size = New System.Drawing.Size(161, 20)
        Me.LabelLatitude.TabIndex = 112
        Me.LabelLatitude.Tag = "Projects"
        Me.LabelLatitude.Text = "Γεωγραφικό πλάτος"
        Me.LabelLatitude.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlProjectData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupLocation)
        Me.Controls.Add(Me.LabelDates)
        Me.Controls.Add(Me.groupImage)
        Me.Controls.Add(Me.groupCustomer)
        Me.Controls.Add(Me.groupComments)
        Me.Controls.Add(Me.groupProjectData)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "pnlProjectData"
        Me.Size = New System.Drawing.Size(1263, 802)
        Me.groupCustomer.ResumeLayout(False)
        Me.groupCustomer.PerformLayout()
        Me.groupComments.ResumeLayout(False)
        Me.groupComments.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupProjectData.ResumeLayout(False)
        Me.groupProjectData.PerformLayout()
        Me.groupImage.ResumeLayout(False)
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLocation.ResumeLayout(False)
        CType(Me.nmRefLongitude, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmLongitude, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmLatitue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents groupCustomer As System.Windows.Forms.GroupBox
    Protected WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents labelLastName As System.Windows.Forms.Label
    Protected WithEvents textCustomerZip As System.Windows.Forms.TextBox
    Protected WithEvents textCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents labelCustomerZip As System.Windows.Forms.Label
    Friend WithEvents labelCustomerName As System.Windows.Forms.Label
    Protected WithEvents textCustomerEMail As System.Windows.Forms.TextBox
    Friend WithEvents labelCustomerAddress As System.Windows.Forms.Label
    Friend WithEvents labelCustomerEmail As System.Windows.Forms.Label
    Protected WithEvents textCustomerAddress As System.Windows.Forms.TextBox
    Friend WithEvents labelCustomerCity As System.Windows.Forms.Label
    Protected WithEvents textCustomerCity As System.Windows.Forms.TextBox
    Protected WithEvents textCustomerPhone As System.Windows.Forms.TextBox
    Friend WithEvents labelCustomerPhone As System.Windows.Forms.Label
    Friend WithEvents groupComments As System.Windows.Forms.GroupBox
    Protected WithEvents textComments As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents checkPrintCommentsFlag As System.Windows.Forms.CheckBox
    Friend WithEvents groupProjectData As System.Windows.Forms.GroupBox
    Friend WithEvents labelDescription As System.Windows.Forms.Label
    Friend WithEvents textName As System.Windows.Forms.TextBox
    Protected WithEvents textZip As System.Windows.Forms.TextBox
    Friend WithEvents labelZip As System.Windows.Forms.Label
    Friend WithEvents labelName As System.Windows.Forms.Label
    Friend WithEvents labelCity As System.Windows.Forms.Label
    Protected WithEvents textCity As System.Windows.Forms.TextBox
    Protected WithEvents textDescription As System.Windows.Forms.TextBox
    Friend WithEvents labelAddress As System.Windows.Forms.Label
    Protected WithEvents textAddress As System.Windows.Forms.TextBox
    Friend WithEvents labelPhone As System.Windows.Forms.Label
    Protected WithEvents textPhone As System.Windows.Forms.TextBox
    Friend WithEvents groupImage As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemoveImage As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Image1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPasteImage As System.Windows.Forms.Button
    Friend WithEvents ButtonExportImage As System.Windows.Forms.Button
    Friend WithEvents LabelDates As System.Windows.Forms.Label
    Friend WithEvents GroupLocation As System.Windows.Forms.GroupBox
    Friend WithEvents nmLongitude As System.Windows.Forms.NumericUpDown
    Friend WithEvents nmLatitue As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelRefLongitude As System.Windows.Forms.Label
    Friend WithEvents LabelLongitude As System.Windows.Forms.Label
    Friend WithEvents LabelLatitude As System.Windows.Forms.Label
    Friend WithEvents nmRefLongitude As System.Windows.Forms.NumericUpDown
End Class
End Namespace
