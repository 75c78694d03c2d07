<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlEngineer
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
        Me.LabelEmail = New System.Windows.Forms.Label()
        Me.LabelLastname = New System.Windows.Forms.Label()
        Me.TextFirstname = New System.Windows.Forms.TextBox()
        Me.LabelAddress = New System.Windows.Forms.Label()
        Me.TextMemo = New System.Windows.Forms.TextBox()
        Me.TextAddress = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelCity = New System.Windows.Forms.Label()
        Me.TextVatNo = New System.Windows.Forms.TextBox()
        Me.TextCity = New System.Windows.Forms.TextBox()
        Me.LabelVatNo = New System.Windows.Forms.Label()
        Me.LabelPhone1 = New System.Windows.Forms.Label()
        Me.TextLastName = New System.Windows.Forms.TextBox()
        Me.TextPhone1 = New System.Windows.Forms.TextBox()
        Me.TextProfession = New System.Windows.Forms.TextBox()
        Me.LabelFax = New System.Windows.Forms.Label()
        Me.LabelFirstname = New System.Windows.Forms.Label()
        Me.TextFax = New System.Windows.Forms.TextBox()
        Me.TextMobilePhone = New System.Windows.Forms.TextBox()
        Me.LabelZip = New System.Windows.Forms.Label()
        Me.TextEmail = New System.Windows.Forms.TextBox()
        Me.TextZip = New System.Windows.Forms.TextBox()
        Me.LabelPhone2 = New System.Windows.Forms.Label()
        Me.LabelMobile = New System.Windows.Forms.Label()
        Me.TextPhone2 = New System.Windows.Forms.TextBox()
        Me.LabelProfession = New System.Windows.Forms.Label()
        Me.grpTEE = New System.Windows.Forms.GroupBox()
        Me.textPassword_TEE = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.textUsername_TEE = New System.Windows.Forms.TextBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.textYear_TEE = New System.Windows.Forms.TextBox()
        Me.lblSubscriptionYear = New System.Windows.Forms.Label()
        Me.textAM_TEE = New System.Windows.Forms.TextBox()
        Me.lblAM = New System.Windows.Forms.Label()
        Me.textBankBillNo = New System.Windows.Forms.TextBox()
        Me.lblBankAccount = New System.Windows.Forms.Label()
        Me.textAM_TSMEDE = New System.Windows.Forms.TextBox()
        Me.lblLicenceNo = New System.Windows.Forms.Label()
        Me.textDOY = New System.Windows.Forms.TextBox()
        Me.lblDOY = New System.Windows.Forms.Label()
        Me.GroupBaseData = New System.Windows.Forms.GroupBox()
        Me.GroupFinancial = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlGreeceOnly = New System.Windows.Forms.Panel()
        Me.pnlComments = New System.Windows.Forms.Panel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.LabelAMKA = New System.Windows.Forms.Label()
        Me.LabelADT = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTEE.SuspendLayout()
        Me.GroupBaseData.SuspendLayout()
        Me.GroupFinancial.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.pnlGreeceOnly.SuspendLayout()
        Me.pnlComments.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelEmail
        '
        Me.LabelEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelEmail.Location = New System.Drawing.Point(6, 205)
        Me.LabelEmail.Name = "LabelEmail"
        Me.LabelEmail.Size = New System.Drawing.Size(83, 20)
        Me.LabelEmail.TabIndex = 94
        Me.LabelEmail.Tag = " "
        Me.LabelEmail.Text = "LabelEmail"
        Me.LabelEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelLastname
        '
        Me.LabelLastname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLastname.Location = New System.Drawing.Point(6, 16)
        Me.LabelLastname.Name = "LabelLastname"
        Me.LabelLastname.Size = New System.Drawing.Size(83, 20)
        Me.LabelLastname.TabIndex = 85
        Me.LabelLastname.Tag = " "
        Me.LabelLastname.Text = "LabelLastname"
        Me.LabelLastname.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextFirstname
        '
        Me.TextFirstname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFirstname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextFirstname.Location = New System.Drawing.Point(425, 16)
        Me.TextFirstname.Name = "TextFirstname"
        Me.TextFirstname.Size = New System.Drawing.Size(334, 20)
        Me.TextFirstname.TabIndex = 2
        Me.TextFirstname.Tag = "table=Engineer column=FirstName"
        '
        'LabelAddress
        '
        Me.LabelAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelAddress.Location = New System.Drawing.Point(6, 93)
        Me.LabelAddress.Name = "LabelAddress"
        Me.LabelAddress.Size = New System.Drawing.Size(83, 20)
        Me.LabelAddress.TabIndex = 88
        Me.LabelAddress.Tag = " "
        Me.LabelAddress.Text = "LabelAddress"
        Me.LabelAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextMemo
        '
        Me.TextMemo.AcceptsReturn = True
        Me.TextMemo.AcceptsTab = True
        Me.TextMemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextMemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextMemo.Location = New System.Drawing.Point(88, 3)
        Me.TextMemo.Multiline = True
        Me.TextMemo.Name = "TextMemo"
        Me.TextMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextMemo.Size = New System.Drawing.Size(671, 60)
        Me.TextMemo.TabIndex = 3
        Me.TextMemo.Tag = "table=Engineer column=Memo"
        '
        'TextAddress
        '
        Me.TextAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextAddress.Location = New System.Drawing.Point(92, 93)
        Me.TextAddress.Name = "TextAddress"
        Me.TextAddress.Size = New System.Drawing.Size(667, 20)
        Me.TextAddress.TabIndex = 4
        Me.TextAddress.Tag = "table=Engineer column=ContactInfo.Address"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(8, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(61, 61)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 82
        Me.PictureBox1.TabStop = False
        '
        'LabelCity
        '
        Me.LabelCity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelCity.Location = New System.Drawing.Point(6, 121)
        Me.LabelCity.Name = "LabelCity"
        Me.LabelCity.Size = New System.Drawing.Size(83, 20)
        Me.LabelCity.TabIndex = 89
        Me.LabelCity.Tag = " "
        Me.LabelCity.Text = "LabelCity"
        Me.LabelCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextVatNo
        '
        Me.TextVatNo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextVatNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextVatNo.Location = New System.Drawing.Point(426, 205)
        Me.TextVatNo.Name = "TextVatNo"
        Me.TextVatNo.Size = New System.Drawing.Size(333, 20)
        Me.TextVatNo.TabIndex = 13
        Me.TextVatNo.Tag = "table=Engineer column=VatNo"
        '
        'TextCity
        '
        Me.TextCity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextCity.Location = New System.Drawing.Point(92, 121)
        Me.TextCity.Name = "TextCity"
        Me.TextCity.Size = New System.Drawing.Size(219, 20)
        Me.TextCity.TabIndex = 5
        Me.TextCity.Tag = "table=Engineer column=ContactInfo.City"
        '
        'LabelVatNo
        '
        Me.LabelVatNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelVatNo.Location = New System.Drawing.Point(335, 205)
        Me.LabelVatNo.Name = "LabelVatNo"
        Me.LabelVatNo.Size = New System.Drawing.Size(83, 20)
        Me.LabelVatNo.TabIndex = 105
        Me.LabelVatNo.Tag = " "
        Me.LabelVatNo.Text = "LabelVatNo"
        Me.LabelVatNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelPhone1
        '
        Me.LabelPhone1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPhone1.Location = New System.Drawing.Point(6, 149)
        Me.LabelPhone1.Name = "LabelPhone1"
        Me.LabelPhone1.Size = New System.Drawing.Size(83, 20)
        Me.LabelPhone1.TabIndex = 91
        Me.LabelPhone1.Tag = " "
        Me.LabelPhone1.Text = "LabelPhone1"
        Me.LabelPhone1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextLastName
        '
        Me.TextLastName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextLastName.Location = New System.Drawing.Point(92, 16)
        Me.TextLastName.Name = "TextLastName"
        Me.TextLastName.Size = New System.Drawing.Size(219, 20)
        Me.TextLastName.TabIndex = 0
        Me.TextLastName.Tag = "table=Engineer column=LastName"
        '
        'TextPhone1
        '
        Me.TextPhone1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextPhone1.Location = New System.Drawing.Point(92, 149)
        Me.TextPhone1.Name = "TextPhone1"
        Me.TextPhone1.Size = New System.Drawing.Size(219, 20)
        Me.TextPhone1.TabIndex = 8
        Me.TextPhone1.Tag = "table=Engineer column=ContactInfo.Phone1"
        '
        'TextProfession
        '
        Me.TextProfession.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextProfession.Location = New System.Drawing.Point(92, 44)
        Me.TextProfession.Name = "TextProfession"
        Me.TextProfession.Size = New System.Drawing.Size(667, 20)
        Me.TextProfession.TabIndex = 3
        Me.TextProfession.Tag = "table=Engineer column=Profession"
        '
        'LabelFax
        '
        Me.LabelFax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelFax.Location = New System.Drawing.Point(335, 149)
        Me.LabelFax.Name = "LabelFax"
        Me.LabelFax.Size = New System.Drawing.Size(83, 20)
        Me.LabelFax.TabIndex = 92
        Me.LabelFax.Tag = " "
        Me.LabelFax.Text = "LabelFax"
        Me.LabelFax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFirstname
        '
        Me.LabelFirstname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelFirstname.Location = New System.Drawing.Point(334, 16)
        Me.LabelFirstname.Name = "LabelFirstname"
        Me.LabelFirstname.Size = New System.Drawing.Size(83, 20)
        Me.LabelFirstname.TabIndex = 102
        Me.LabelFirstname.Tag = " "
        Me.LabelFirstname.Text = "LabelFirstname"
        Me.LabelFirstname.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextFax
        '
        Me.TextFax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextFax.Location = New System.Drawing.Point(426, 149)
        Me.TextFax.Name = "TextFax"
        Me.TextFax.Size = New System.Drawing.Size(333, 20)
        Me.TextFax.TabIndex = 9
        Me.TextFax.Tag = "table=Engineer column=ContactInfo.Fax"
        '
        'TextMobilePhone
        '
        Me.TextMobilePhone.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextMobilePhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextMobilePhone.Location = New System.Drawing.Point(426, 177)
        Me.TextMobilePhone.Name = "TextMobilePhone"
        Me.TextMobilePhone.Size = New System.Drawing.Size(333, 20)
        Me.TextMobilePhone.TabIndex = 11
        Me.TextMobilePhone.Tag = "table=Engineer column=ContactInfo.MobilePhone"
        '
        'LabelZip
        '
        Me.LabelZip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelZip.Location = New System.Drawing.Point(335, 121)
        Me.LabelZip.Name = "LabelZip"
        Me.LabelZip.Size = New System.Drawing.Size(83, 20)
        Me.LabelZip.TabIndex = 90
        Me.LabelZip.Tag = " "
        Me.LabelZip.Text = "LabelZip"
        Me.LabelZip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextEmail
        '
        Me.TextEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextEmail.Location = New System.Drawing.Point(92, 205)
        Me.TextEmail.Name = "TextEmail"
        Me.TextEmail.Size = New System.Drawing.Size(219, 20)
        Me.TextEmail.TabIndex = 12
        Me.TextEmail.Tag = "table=Engineer column=ContactInfo.Email"
        '
        'TextZip
        '
        Me.TextZip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextZip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextZip.Location = New System.Drawing.Point(426, 121)
        Me.TextZip.Name = "TextZip"
        Me.TextZip.Size = New System.Drawing.Size(333, 20)
        Me.TextZip.TabIndex = 6
        Me.TextZip.Tag = "table=Engineer column=ContactInfo.Zip"
        '
        'LabelPhone2
        '
        Me.LabelPhone2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPhone2.Location = New System.Drawing.Point(6, 177)
        Me.LabelPhone2.Name = "LabelPhone2"
        Me.LabelPhone2.Size = New System.Drawing.Size(83, 20)
        Me.LabelPhone2.TabIndex = 96
        Me.LabelPhone2.Tag = " "
        Me.LabelPhone2.Text = "LabelPhone2"
        Me.LabelPhone2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMobile
        '
        Me.LabelMobile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMobile.Location = New System.Drawing.Point(335, 177)
        Me.LabelMobile.Name = "LabelMobile"
        Me.LabelMobile.Size = New System.Drawing.Size(83, 20)
        Me.LabelMobile.TabIndex = 99
        Me.LabelMobile.Tag = " "
        Me.LabelMobile.Text = "LabelMobile"
        Me.LabelMobile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextPhone2
        '
        Me.TextPhone2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextPhone2.Location = New System.Drawing.Point(92, 177)
        Me.TextPhone2.Name = "TextPhone2"
        Me.TextPhone2.Size = New System.Drawing.Size(219, 20)
        Me.TextPhone2.TabIndex = 10
        Me.TextPhone2.Tag = "table=Engineer column=ContactInfo.Phone2"
        '
        'LabelProfession
        '
        Me.LabelProfession.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelProfession.Location = New System.Drawing.Point(6, 44)
        Me.LabelProfession.Name = "LabelProfession"
        Me.LabelProfession.Size = New System.Drawing.Size(83, 20)
        Me.LabelProfession.TabIndex = 98
        Me.LabelProfession.Tag = " "
        Me.LabelProfession.Text = "LabelProfession"
        Me.LabelProfession.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpTEE
        '
        Me.grpTEE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTEE.Controls.Add(Me.textPassword_TEE)
        Me.grpTEE.Controls.Add(Me.lblPassword)
        Me.grpTEE.Controls.Add(Me.textUsername_TEE)
        Me.grpTEE.Controls.Add(Me.lblUserName)
        Me.grpTEE.Controls.Add(Me.textYear_TEE)
        Me.grpTEE.Controls.Add(Me.lblSubscriptionYear)
        Me.grpTEE.Controls.Add(Me.textAM_TEE)
        Me.grpTEE.Controls.Add(Me.lblAM)
        Me.grpTEE.Location = New System.Drawing.Point(421, 4)
        Me.grpTEE.Name = "grpTEE"
        Me.grpTEE.Size = New System.Drawing.Size(344, 131)
        Me.grpTEE.TabIndex = 2
        Me.grpTEE.TabStop = False
        Me.grpTEE.Text = "ΤΕΕ"
        '
        'textPassword_TEE
        '
        Me.textPassword_TEE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textPassword_TEE.Location = New System.Drawing.Point(120, 100)
        Me.textPassword_TEE.Name = "textPassword_TEE"
        Me.textPassword_TEE.Size = New System.Drawing.Size(129, 20)
        Me.textPassword_TEE.TabIndex = 3
        Me.textPassword_TEE.Tag = "table=Engineer column=Password_TEE"
        '
        'lblPassword
        '
        Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPassword.Location = New System.Drawing.Point(6, 100)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(108, 20)
        Me.lblPassword.TabIndex = 53
        Me.lblPassword.Tag = " "
        Me.lblPassword.Text = "lblPassword"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textUsername_TEE
        '
        Me.textUsername_TEE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textUsername_TEE.Location = New System.Drawing.Point(120, 72)
        Me.textUsername_TEE.Name = "textUsername_TEE"
        Me.textUsername_TEE.Size = New System.Drawing.Size(129, 20)
        Me.textUsername_TEE.TabIndex = 2
        Me.textUsername_TEE.Tag = "table=Engineer column=Username_TEE"
        '
        'lblUserName
        '
        Me.lblUserName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserName.Location = New System.Drawing.Point(6, 72)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(108, 20)
        Me.lblUserName.TabIndex = 51
        Me.lblUserName.Tag = " "
        Me.lblUserName.Text = "lblUserName"
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textYear_TEE
        '
        Me.textYear_TEE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textYear_TEE.Location = New System.Drawing.Point(120, 44)
        Me.textYear_TEE.Name = "textYear_TEE"
        Me.textYear_TEE.Size = New System.Drawing.Size(129, 20)
        Me.textYear_TEE.TabIndex = 1
        Me.textYear_TEE.Tag = "table=Engineer column=Year_TEE"
        '
        'lblSubscriptionYear
        '
        Me.lblSubscriptionYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubscriptionYear.Location = New System.Drawing.Point(6, 44)
        Me.lblSubscriptionYear.Name = "lblSubscriptionYear"
        Me.lblSubscriptionYear.Size = New System.Drawing.Size(108, 20)
        Me.lblSubscriptionYear.TabIndex = 49
        Me.lblSubscriptionYear.Tag = " "
        Me.lblSubscriptionYear.Text = "lblSubscriptionYear"
        Me.lblSubscriptionYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textAM_TEE
        '
        Me.textAM_TEE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textAM_TEE.Location = New System.Drawing.Point(120, 16)
        Me.textAM_TEE.Name = "textAM_TEE"
        Me.textAM_TEE.Size = New System.Drawing.Size(129, 20)
        Me.textAM_TEE.TabIndex = 0
        Me.textAM_TEE.Tag = "table=Engineer column=AM_TEE"
        '
        'lblAM
        '
        Me.lblAM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAM.Location = New System.Drawing.Point(6, 16)
        Me.lblAM.Name = "lblAM"
        Me.lblAM.Size = New System.Drawing.Size(108, 20)
        Me.lblAM.TabIndex = 47
        Me.lblAM.Tag = " "
        Me.lblAM.Text = "Αριθμός Μητρώου"
        Me.lblAM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textBankBillNo
        '
        Me.textBankBillNo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBankBillNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textBankBillNo.Location = New System.Drawing.Point(100, 40)
        Me.textBankBillNo.Name = "textBankBillNo"
        Me.textBankBillNo.Size = New System.Drawing.Size(137, 20)
        Me.textBankBillNo.TabIndex = 1
        Me.textBankBillNo.Tag = "table=Engineer column=BankBill"
        '
        'lblBankAccount
        '
        Me.lblBankAccount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBankAccount.Location = New System.Drawing.Point(6, 40)
        Me.lblBankAccount.Name = "lblBankAccount"
        Me.lblBankAccount.Size = New System.Drawing.Size(89, 20)
        Me.lblBankAccount.TabIndex = 50
        Me.lblBankAccount.Tag = " "
        Me.lblBankAccount.Text = "lblBankAccount"
        Me.lblBankAccount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textAM_TSMEDE
        '
        Me.textAM_TSMEDE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textAM_TSMEDE.Location = New System.Drawing.Point(100, 73)
        Me.textAM_TSMEDE.Name = "textAM_TSMEDE"
        Me.textAM_TSMEDE.Size = New System.Drawing.Size(219, 20)
        Me.textAM_TSMEDE.TabIndex = 2
        Me.textAM_TSMEDE.Tag = "table=Engineer column=AM_TEE"
        '
        'lblLicenceNo
        '
        Me.lblLicenceNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicenceNo.Location = New System.Drawing.Point(6, 73)
        Me.lblLicenceNo.Name = "lblLicenceNo"
        Me.lblLicenceNo.Size = New System.Drawing.Size(112, 20)
        Me.lblLicenceNo.TabIndex = 48
        Me.lblLicenceNo.Tag = " "
        Me.lblLicenceNo.Text = "lblLicenceNo"
        Me.lblLicenceNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textDOY
        '
        Me.textDOY.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textDOY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textDOY.Location = New System.Drawing.Point(100, 16)
        Me.textDOY.Name = "textDOY"
        Me.textDOY.Size = New System.Drawing.Size(137, 20)
        Me.textDOY.TabIndex = 0
        Me.textDOY.Tag = "table=Engineer column=DOY"
        '
        'lblDOY
        '
        Me.lblDOY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDOY.Location = New System.Drawing.Point(6, 16)
        Me.lblDOY.Name = "lblDOY"
        Me.lblDOY.Size = New System.Drawing.Size(88, 20)
        Me.lblDOY.TabIndex = 46
        Me.lblDOY.Tag = " "
        Me.lblDOY.Text = "lblDOY"
        Me.lblDOY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBaseData
        '
        Me.GroupBaseData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBaseData.Controls.Add(Me.TextBox1)
        Me.GroupBaseData.Controls.Add(Me.LabelAMKA)
        Me.GroupBaseData.Controls.Add(Me.LabelADT)
        Me.GroupBaseData.Controls.Add(Me.TextBox2)
        Me.GroupBaseData.Controls.Add(Me.LabelLastname)
        Me.GroupBaseData.Controls.Add(Me.LabelProfession)
        Me.GroupBaseData.Controls.Add(Me.LabelEmail)
        Me.GroupBaseData.Controls.Add(Me.TextPhone2)
        Me.GroupBaseData.Controls.Add(Me.LabelMobile)
        Me.GroupBaseData.Controls.Add(Me.TextFirstname)
        Me.GroupBaseData.Controls.Add(Me.LabelPhone2)
        Me.GroupBaseData.Controls.Add(Me.LabelAddress)
        Me.GroupBaseData.Controls.Add(Me.TextZip)
        Me.GroupBaseData.Controls.Add(Me.TextEmail)
        Me.GroupBaseData.Controls.Add(Me.TextAddress)
        Me.GroupBaseData.Controls.Add(Me.LabelZip)
        Me.GroupBaseData.Controls.Add(Me.TextMobilePhone)
        Me.GroupBaseData.Controls.Add(Me.LabelCity)
        Me.GroupBaseData.Controls.Add(Me.TextFax)
        Me.GroupBaseData.Controls.Add(Me.TextVatNo)
        Me.GroupBaseData.Controls.Add(Me.LabelFirstname)
        Me.GroupBaseData.Controls.Add(Me.TextCity)
        Me.GroupBaseData.Controls.Add(Me.LabelFax)
        Me.GroupBaseData.Controls.Add(Me.LabelVatNo)
        Me.GroupBaseData.Controls.Add(Me.TextProfession)
        Me.GroupBaseData.Controls.Add(Me.LabelPhone1)
        Me.GroupBaseData.Controls.Add(Me.TextPhone1)
        Me.GroupBaseData.Controls.Add(Me.TextLastName)
        Me.GroupBaseData.Location = New System.Drawing.Point(3, 3)
        Me.GroupBaseData.Name = "GroupBaseData"
        Me.GroupBaseData.Size = New System.Drawing.Size(765, 240)
        Me.GroupBaseData.TabIndex = 0
        Me.GroupBaseData.TabStop = False
        Me.GroupBaseData.Text = "GroupBaseData"
        '
        'GroupFinancial
        '
        Me.GroupFinancial.Controls.Add(Me.textAM_TSMEDE)
        Me.GroupFinancial.Controls.Add(Me.lblBankAccount)
        Me.GroupFinancial.Controls.Add(Me.lblLicenceNo)
        Me.GroupFinancial.Controls.Add(Me.textBankBillNo)
        Me.GroupFinancial.Controls.Add(Me.lblDOY)
        Me.GroupFinancial.Controls.Add(Me.textDOY)
        Me.GroupFinancial.Location = New System.Drawing.Point(3, 4)
        Me.GroupFinancial.Name = "GroupFinancial"
        Me.GroupFinancial.Size = New System.Drawing.Size(406, 131)
        Me.GroupFinancial.TabIndex = 1
        Me.GroupFinancial.TabStop = False
        Me.GroupFinancial.Text = "GroupFinancial"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBaseData)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlGreeceOnly)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlComments)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(940, 480)
        Me.FlowLayoutPanel1.TabIndex = 83
        '
        'pnlGreeceOnly
        '
        Me.pnlGreeceOnly.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlGreeceOnly.Controls.Add(Me.GroupFinancial)
        Me.pnlGreeceOnly.Controls.Add(Me.grpTEE)
        Me.pnlGreeceOnly.Location = New System.Drawing.Point(3, 249)
        Me.pnlGreeceOnly.Name = "pnlGreeceOnly"
        Me.pnlGreeceOnly.Size = New System.Drawing.Size(765, 135)
        Me.pnlGreeceOnly.TabIndex = 1
        '
        'pnlComments
        '
        Me.pnlComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlComments.Controls.Add(Me.PictureBox1)
        Me.pnlComments.Controls.Add(Me.TextMemo)
        Me.pnlComments.Location = New System.Drawing.Point(3, 390)
        Me.pnlComments.Name = "pnlComments"
        Me.pnlComments.Size = New System.Drawing.Size(765, 66)
        Me.pnlComments.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextBox1.Location = New System.Drawing.Point(426, 70)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(333, 20)
        Me.TextBox1.TabIndex = 107
        Me.TextBox1.Tag = "table=Engineer column=AMKA"
        '
        'LabelAMKA
        '
        Me.LabelAMKA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelAMKA.Location = New System.Drawing.Point(335, 70)
        Me.LabelAMKA.Name = "LabelAMKA"
        Me.LabelAMKA.Size = New System.Drawing.Size(83, 20)
        Me.LabelAMKA.TabIndex = 109
        Me.LabelAMKA.Tag = " "
        Me.LabelAMKA.Text = "ΑΜΚΑ"
        Me.LabelAMKA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelADT
        '
        Me.LabelADT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelADT.Location = New System.Drawing.Point(6, 70)
        Me.LabelADT.Name = "LabelADT"
        Me.LabelADT.Size = New System.Drawing.Size(83, 20)
        Me.LabelADT.TabIndex = 108
        Me.LabelADT.Tag = " "
        Me.LabelADT.Text = "Α.Δ.Τ."
        Me.LabelADT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox2
        '
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextBox2.Location = New System.Drawing.Point(92, 70)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(219, 20)
        Me.TextBox2.TabIndex = 106
        Me.TextBox2.Tag = "table=Engineer column=ADT"
        '
        'pnlEngineer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Name = "pnlEngineer"
        Me.Size = New System.Drawing.Size(940, 480)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTEE.ResumeLayout(False)
        Me.grpTEE.PerformLayout()
        Me.GroupBaseData.ResumeLayout(False)
        Me.GroupBaseData.PerformLayout()
        Me.GroupFinancial.ResumeLayout(False)
        Me.GroupFinancial.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.pnlGreeceOnly.ResumeLayout(False)
        Me.pnlComments.ResumeLayout(False)
        Me.pnlComments.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextMemo As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextVatNo As System.Windows.Forms.TextBox
    Friend WithEvents LabelVatNo As System.Windows.Forms.Label
    Friend WithEvents TextLastName As System.Windows.Forms.TextBox
    Friend WithEvents TextProfession As System.Windows.Forms.TextBox
    Friend WithEvents TextFirstname As System.Windows.Forms.TextBox
    Friend WithEvents LabelFirstname As System.Windows.Forms.Label
    Friend WithEvents TextMobilePhone As System.Windows.Forms.TextBox
    Friend WithEvents LabelZip As System.Windows.Forms.Label
    Friend WithEvents TextZip As System.Windows.Forms.TextBox
    Friend WithEvents LabelMobile As System.Windows.Forms.Label
    Friend WithEvents LabelProfession As System.Windows.Forms.Label
    Friend WithEvents TextPhone2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelPhone2 As System.Windows.Forms.Label
    Friend WithEvents TextEmail As System.Windows.Forms.TextBox
    Friend WithEvents LabelEmail As System.Windows.Forms.Label
    Friend WithEvents TextFax As System.Windows.Forms.TextBox
    Friend WithEvents LabelFax As System.Windows.Forms.Label
    Friend WithEvents TextPhone1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelPhone1 As System.Windows.Forms.Label
    Friend WithEvents TextCity As System.Windows.Forms.TextBox
    Friend WithEvents LabelCity As System.Windows.Forms.Label
    Friend WithEvents TextAddress As System.Windows.Forms.TextBox
    Friend WithEvents LabelAddress As System.Windows.Forms.Label
    Friend WithEvents LabelLastname As System.Windows.Forms.Label
    Friend WithEvents grpTEE As System.Windows.Forms.GroupBox
    Friend WithEvents textPassword_TEE As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents textUsername_TEE As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents textYear_TEE As System.Windows.Forms.TextBox
    Friend WithEvents lblSubscriptionYear As System.Windows.Forms.Label
    Friend WithEvents textAM_TEE As System.Windows.Forms.TextBox
    Friend WithEvents lblAM As System.Windows.Forms.Label
    Friend WithEvents textBankBillNo As System.Windows.Forms.TextBox
    Friend WithEvents lblBankAccount As System.Windows.Forms.Label
    Friend WithEvents textAM_TSMEDE As System.Windows.Forms.TextBox
    Friend WithEvents lblLicenceNo As System.Windows.Forms.Label
    Friend WithEvents textDOY As System.Windows.Forms.TextBox
    Friend WithEvents lblDOY As System.Windows.Forms.Label
    Friend WithEvents GroupBaseData As System.Windows.Forms.GroupBox
    Friend WithEvents GroupFinancial As System.Windows.Forms.GroupBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlGreeceOnly As System.Windows.Forms.Panel
    Friend WithEvents pnlComments As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelAMKA As System.Windows.Forms.Label
    Friend WithEvents LabelADT As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
End Class
