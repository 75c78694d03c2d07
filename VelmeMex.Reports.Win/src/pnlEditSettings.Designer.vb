<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlEditSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupFooter = New System.Windows.Forms.GroupBox()
        Me.LabelFooterText = New System.Windows.Forms.Label()
        Me.LabelFooterDate = New System.Windows.Forms.Label()
        Me.dtpReportsDate = New System.Windows.Forms.DateTimePicker()
        Me.optReportsDateType1 = New System.Windows.Forms.RadioButton()
        Me.optReportsDateType0 = New System.Windows.Forms.RadioButton()
        Me.TextFooter = New System.Windows.Forms.TextBox()
        Me.optReportsDateType2 = New System.Windows.Forms.RadioButton()
        Me.GroupDesigner = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextClient = New System.Windows.Forms.TextBox()
        Me.LabelClient = New System.Windows.Forms.Label()
        Me.TextCompany = New System.Windows.Forms.TextBox()
        Me.ButtonSaveLogoAs = New System.Windows.Forms.Button()
        Me.TextAuthor = New System.Windows.Forms.TextBox()
        Me.ButtonPasteLogoFromClipboard = New System.Windows.Forms.Button()
        Me.LabelOffice = New System.Windows.Forms.Label()
        Me.ButtonClearLogo = New System.Windows.Forms.Button()
        Me.LabelDesigner = New System.Windows.Forms.Label()
        Me.PictureCoverLogo = New System.Windows.Forms.PictureBox()
        Me.buttonSelectCoverLogo = New System.Windows.Forms.Button()
        Me.GroupDoubleSide = New System.Windows.Forms.GroupBox()
        Me.groupDrawingImages = New System.Windows.Forms.GroupBox()
        Me.textDrawingToImage_H = New System.Windows.Forms.NumericUpDown()
        Me.labelHeight = New System.Windows.Forms.Label()
        Me.textDrawingToImage_W = New System.Windows.Forms.NumericUpDown()
        Me.labelWidth = New System.Windows.Forms.Label()
        Me.CheckAlternatingHeaderFooter = New System.Windows.Forms.CheckBox()
        Me.CheckBothSidesPrinting = New System.Windows.Forms.CheckBox()
        Me.GroupExport = New System.Windows.Forms.GroupBox()
        Me.LabelWarningFolderNotExists = New System.Windows.Forms.Label()
        Me.LabelExportFolder = New System.Windows.Forms.Label()
        Me.ButtonExportFolderGoto = New System.Windows.Forms.Button()
        Me.textExportFolder = New System.Windows.Forms.TextBox()
        Me.buttonSelectReportsFolder = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupCover = New System.Windows.Forms.GroupBox()
        Me.LabelSubtitle3 = New System.Windows.Forms.Label()
        Me.LabelSubtitle2 = New System.Windows.Forms.Label()
        Me.LabelSubtitle1 = New System.Windows.Forms.Label()
        Me.textSubtitle3 = New System.Windows.Forms.TextBox()
        Me.textSubtitle2 = New System.Windows.Forms.TextBox()
        Me.textSubtitle1 = New System.Windows.Forms.TextBox()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.textTitle = New System.Windows.Forms.TextBox()
        Me.LinkSaveApplicationSettings = New System.Windows.Forms.LinkLabel()
        Me.GroupFooter.SuspendLayout()
        Me.GroupDesigner.SuspendLayout()
        CType(Me.PictureCoverLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupDoubleSide.SuspendLayout()
        Me.groupDrawingImages.SuspendLayout()
        CType(Me.textDrawingToImage_H, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textDrawingToImage_W, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupExport.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupCover.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupFooter
        '
        Me.GroupFooter.Controls.Add(Me.LabelFooterText)
        Me.GroupFooter.Controls.Add(Me.LabelFooterDate)
        Me.GroupFooter.Controls.Add(Me.dtpReportsDate)
        Me.GroupFooter.Controls.Add(Me.optReportsDateType1)
        Me.GroupFooter.Controls.Add(Me.optReportsDateType0)
        Me.GroupFooter.Controls.Add(Me.TextFooter)
        Me.GroupFooter.Controls.Add(Me.optReportsDateType2)
        Me.GroupFooter.Location = New System.Drawing.Point(3, 374)
        Me.GroupFooter.Name = "GroupFooter"
        Me.GroupFooter.Size = New System.Drawing.Size(703, 82)
        Me.GroupFooter.TabIndex = 1
        Me.GroupFooter.TabStop = False
        Me.GroupFooter.Text = "Υποσέλιδο"
        '
        'LabelFooterText
        '
        Me.LabelFooterText.AutoSize = True
        Me.LabelFooterText.Location = New System.Drawing.Point(16, 22)
        Me.LabelFooterText.Name = "LabelFooterText"
        Me.LabelFooterText.Size = New System.Drawing.Size(49, 13)
        Me.LabelFooterText.TabIndex = 13
        Me.LabelFooterText.Text = "Κείμενο:"
        '
        'LabelFooterDate
        '
        Me.LabelFooterDate.AutoSize = True
        Me.LabelFooterDate.Location = New System.Drawing.Point(16, 54)
        Me.LabelFooterDate.Name = "LabelFooterDate"
        Me.LabelFooterDate.Size = New System.Drawing.Size(69, 13)
        Me.LabelFooterDate.TabIndex = 12
        Me.LabelFooterDate.Text = "Ημερομηνία:"
        '
        'dtpReportsDate
        '
        Me.dtpReportsDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpReportsDate.Location = New System.Drawing.Point(401, 49)
        Me.dtpReportsDate.Name = "dtpReportsDate"
        Me.dtpReportsDate.Size = New System.Drawing.Size(187, 20)
        Me.dtpReportsDate.TabIndex = 8
        Me.dtpReportsDate.Tag = "table=ReportSettings column=CustomDate"
        Me.dtpReportsDate.Visible = False
        '
        'optReportsDateType1
        '
        Me.optReportsDateType1.AutoSize = True
        Me.optReportsDateType1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReportsDateType1.Location = New System.Drawing.Point(308, 49)
        Me.optReportsDateType1.Name = "optReportsDateType1"
        Me.optReportsDateType1.Size = New System.Drawing.Size(51, 17)
        Me.optReportsDateType1.TabIndex = 6
        Me.optReportsDateType1.TabStop = True
        Me.optReportsDateType1.Tag = "table=ReportSettings column=ReportsDateType value=1"
        Me.optReportsDateType1.Text = "Other"
        Me.optReportsDateType1.UseVisualStyleBackColor = True
        '
        'optReportsDateType0
        '
        Me.optReportsDateType0.AutoSize = True
        Me.optReportsDateType0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReportsDateType0.Location = New System.Drawing.Point(117, 49)
        Me.optReportsDateType0.Name = "optReportsDateType0"
        Me.optReportsDateType0.Size = New System.Drawing.Size(59, 17)
        Me.optReportsDateType0.TabIndex = 5
        Me.optReportsDateType0.TabStop = True
        Me.optReportsDateType0.Tag = "table=ReportSettings column=ReportsDateType value=0"
        Me.optReportsDateType0.Text = "Current"
        Me.optReportsDateType0.UseVisualStyleBackColor = True
        '
        'TextFooter
        '
        Me.TextFooter.Location = New System.Drawing.Point(107, 19)
        Me.TextFooter.Name = "TextFooter"
        Me.TextFooter.Size = New System.Drawing.Size(590, 20)
        Me.TextFooter.TabIndex = 11
        Me.TextFooter.Tag = "table=ReportSettings column=Footer"
        '
        'optReportsDateType2
        '
        Me.optReportsDateType2.AutoSize = True
        Me.optReportsDateType2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReportsDateType2.Location = New System.Drawing.Point(213, 49)
        Me.optReportsDateType2.Name = "optReportsDateType2"
        Me.optReportsDateType2.Size = New System.Drawing.Size(51, 17)
        Me.optReportsDateType2.TabIndex = 7
        Me.optReportsDateType2.TabStop = True
        Me.optReportsDateType2.Tag = "table=ReportSettings column=ReportsDateType value=2"
        Me.optReportsDateType2.Text = "None"
        Me.optReportsDateType2.UseVisualStyleBackColor = True
        '
        'GroupDesigner
        '
        Me.GroupDesigner.Controls.Add(Me.Label2)
        Me.GroupDesigner.Controls.Add(Me.Label1)
        Me.GroupDesigner.Controls.Add(Me.TextClient)
        Me.GroupDesigner.Controls.Add(Me.LabelClient)
        Me.GroupDesigner.Controls.Add(Me.TextCompany)
        Me.GroupDesigner.Controls.Add(Me.ButtonSaveLogoAs)
        Me.GroupDesigner.Controls.Add(Me.TextAuthor)
        Me.GroupDesigner.Controls.Add(Me.ButtonPasteLogoFromClipboard)
        Me.GroupDesigner.Controls.Add(Me.LabelOffice)
        Me.GroupDesigner.Controls.Add(Me.ButtonClearLogo)
        Me.GroupDesigner.Controls.Add(Me.LabelDesigner)
        Me.GroupDesigner.Controls.Add(Me.PictureCoverLogo)
        Me.GroupDesigner.Controls.Add(Me.buttonSelectCoverLogo)
        Me.GroupDesigner.Location = New System.Drawing.Point(3, 3)
        Me.GroupDesigner.Name = "GroupDesigner"
        Me.GroupDesigner.Size = New System.Drawing.Size(703, 227)
        Me.GroupDesigner.TabIndex = 0
        Me.GroupDesigner.TabStop = False
        Me.GroupDesigner.Text = "Author"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 200)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 118
        Me.Label2.Text = "Αρχείο εικόνας"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(105, 196)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(355, 21)
        Me.Label1.TabIndex = 117
        Me.Label1.Tag = "table=ReportSettings column=LogoFileName"
        Me.Label1.Text = "LogoFileName"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextClient
        '
        Me.TextClient.Location = New System.Drawing.Point(106, 74)
        Me.TextClient.Name = "TextClient"
        Me.TextClient.Size = New System.Drawing.Size(359, 20)
        Me.TextClient.TabIndex = 116
        Me.TextClient.Tag = "table=ReportSettings column=Client"
        '
        'LabelClient
        '
        Me.LabelClient.AutoSize = True
        Me.LabelClient.Location = New System.Drawing.Point(18, 77)
        Me.LabelClient.Name = "LabelClient"
        Me.LabelClient.Size = New System.Drawing.Size(33, 13)
        Me.LabelClient.TabIndex = 115
        Me.LabelClient.Text = "Client"
        '
        'TextCompany
        '
        Me.TextCompany.Location = New System.Drawing.Point(106, 48)
        Me.TextCompany.Name = "TextCompany"
        Me.TextCompany.Size = New System.Drawing.Size(359, 20)
        Me.TextCompany.TabIndex = 7
        Me.TextCompany.Tag = "table=ReportSettings column=Office"
        '
        'ButtonSaveLogoAs
        '
        Me.ButtonSaveLogoAs.FlatAppearance.BorderSize = 0
        Me.ButtonSaveLogoAs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSaveLogoAs.ForeColor = System.Drawing.Color.Transparent
        Me.ButtonSaveLogoAs.Location = New System.Drawing.Point(671, 196)
        Me.ButtonSaveLogoAs.Name = "ButtonSaveLogoAs"
        Me.ButtonSaveLogoAs.Size = New System.Drawing.Size(25, 25)
        Me.ButtonSaveLogoAs.TabIndex = 114
        Me.ButtonSaveLogoAs.Text = " "
        Me.ButtonSaveLogoAs.UseVisualStyleBackColor = True
        '
        'TextAuthor
        '
        Me.TextAuthor.Location = New System.Drawing.Point(106, 22)
        Me.TextAuthor.Name = "TextAuthor"
        Me.TextAuthor.Size = New System.Drawing.Size(360, 20)
        Me.TextAuthor.TabIndex = 6
        Me.TextAuthor.Tag = "table=ReportSettings column=Designer"
        '
        'ButtonPasteLogoFromClipboard
        '
        Me.ButtonPasteLogoFromClipboard.FlatAppearance.BorderSize = 0
        Me.ButtonPasteLogoFromClipboard.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonPasteLogoFromClipboard.ForeColor = System.Drawing.Color.Transparent
        Me.ButtonPasteLogoFromClipboard.Location = New System.Drawing.Point(640, 196)
        Me.ButtonPasteLogoFromClipboard.Name = "ButtonPasteLogoFromClipboard"
        Me.ButtonPasteLogoFromClipboard.Size = New System.Drawing.Size(25, 25)
        Me.ButtonPasteLogoFromClipboard.TabIndex = 106
        Me.ButtonPasteLogoFromClipboard.Text = " "
        Me.ButtonPasteLogoFromClipboard.UseVisualStyleBackColor = True
        '
        'LabelOffice
        '
        Me.LabelOffice.AutoSize = True
        Me.LabelOffice.Location = New System.Drawing.Point(18, 51)
        Me.LabelOffice.Name = "LabelOffice"
        Me.LabelOffice.Size = New System.Drawing.Size(35, 13)
        Me.LabelOffice.TabIndex = 1
        Me.LabelOffice.Text = "Office"
        '
        'ButtonClearLogo
        '
        Me.ButtonClearLogo.FlatAppearance.BorderColor = System.Drawing.SystemColors.WindowText
        Me.ButtonClearLogo.FlatAppearance.BorderSize = 0
        Me.ButtonClearLogo.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.ButtonClearLogo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.ButtonClearLogo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonClearLogo.ForeColor = System.Drawing.Color.Transparent
        Me.ButtonClearLogo.Location = New System.Drawing.Point(609, 196)
        Me.ButtonClearLogo.Name = "ButtonClearLogo"
        Me.ButtonClearLogo.Size = New System.Drawing.Size(25, 25)
        Me.ButtonClearLogo.TabIndex = 105
        Me.ButtonClearLogo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ButtonClearLogo.UseVisualStyleBackColor = True
        '
        'LabelDesigner
        '
        Me.LabelDesigner.AutoSize = True
        Me.LabelDesigner.Location = New System.Drawing.Point(18, 25)
        Me.LabelDesigner.Name = "LabelDesigner"
        Me.LabelDesigner.Size = New System.Drawing.Size(49, 13)
        Me.LabelDesigner.TabIndex = 0
        Me.LabelDesigner.Text = "Designer"
        '
        'PictureCoverLogo
        '
        Me.PictureCoverLogo.Location = New System.Drawing.Point(481, 19)
        Me.PictureCoverLogo.Name = "PictureCoverLogo"
        Me.PictureCoverLogo.Size = New System.Drawing.Size(214, 171)
        Me.PictureCoverLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureCoverLogo.TabIndex = 17
        Me.PictureCoverLogo.TabStop = False
        Me.PictureCoverLogo.Tag = "table=ReportSettings column=Logo"
        '
        'buttonSelectCoverLogo
        '
        Me.buttonSelectCoverLogo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.buttonSelectCoverLogo.Location = New System.Drawing.Point(481, 196)
        Me.buttonSelectCoverLogo.Name = "buttonSelectCoverLogo"
        Me.buttonSelectCoverLogo.Size = New System.Drawing.Size(121, 25)
        Me.buttonSelectCoverLogo.TabIndex = 13
        Me.buttonSelectCoverLogo.Text = "Αναζήτηση..."
        Me.buttonSelectCoverLogo.UseVisualStyleBackColor = True
        '
        'GroupDoubleSide
        '
        Me.GroupDoubleSide.Controls.Add(Me.groupDrawingImages)
        Me.GroupDoubleSide.Controls.Add(Me.CheckAlternatingHeaderFooter)
        Me.GroupDoubleSide.Controls.Add(Me.CheckBothSidesPrinting)
        Me.GroupDoubleSide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupDoubleSide.Location = New System.Drawing.Point(3, 462)
        Me.GroupDoubleSide.Name = "GroupDoubleSide"
        Me.GroupDoubleSide.Size = New System.Drawing.Size(703, 94)
        Me.GroupDoubleSide.TabIndex = 2
        Me.GroupDoubleSide.TabStop = False
        Me.GroupDoubleSide.Text = "Ρυθμίσεις"
        '
        'groupDrawingImages
        '
        Me.groupDrawingImages.Controls.Add(Me.textDrawingToImage_H)
        Me.groupDrawingImages.Controls.Add(Me.labelHeight)
        Me.groupDrawingImages.Controls.Add(Me.textDrawingToImage_W)
        Me.groupDrawingImages.Controls.Add(Me.labelWidth)
        Me.groupDrawingImages.Location = New System.Drawing.Point(362, 0)
        Me.groupDrawingImages.Name = "groupDrawingImages"
        Me.groupDrawingImages.Size = New System.Drawing.Size(341, 51)
        Me.groupDrawingImages.TabIndex = 0
        Me.groupDrawingImages.TabStop = False
        Me.groupDrawingImages.Text = "groupDrawingImages"
        Me.groupDrawingImages.Visible = False
        '
        'textDrawingToImage_H
        '
        Me.textDrawingToImage_H.Location = New System.Drawing.Point(250, 20)
        Me.textDrawingToImage_H.Name = "textDrawingToImage_H"
        Me.textDrawingToImage_H.Size = New System.Drawing.Size(67, 20)
        Me.textDrawingToImage_H.TabIndex = 7
        Me.textDrawingToImage_H.Tag = "table=Dimensions column=DrawingToImage_H"
        '
        'labelHeight
        '
        Me.labelHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelHeight.Location = New System.Drawing.Point(162, 20)
        Me.labelHeight.Name = "labelHeight"
        Me.labelHeight.Size = New System.Drawing.Size(82, 21)
        Me.labelHeight.TabIndex = 6
        Me.labelHeight.Text = "labelHeight"
        Me.labelHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textDrawingToImage_W
        '
        Me.textDrawingToImage_W.Location = New System.Drawing.Point(92, 20)
        Me.textDrawingToImage_W.Name = "textDrawingToImage_W"
        Me.textDrawingToImage_W.Size = New System.Drawing.Size(67, 20)
        Me.textDrawingToImage_W.TabIndex = 5
        Me.textDrawingToImage_W.Tag = "table=Dimensions column=DrawingToImage_W"
        '
        'labelWidth
        '
        Me.labelWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelWidth.Location = New System.Drawing.Point(6, 20)
        Me.labelWidth.Name = "labelWidth"
        Me.labelWidth.Size = New System.Drawing.Size(80, 21)
        Me.labelWidth.TabIndex = 0
        Me.labelWidth.Text = "labelWidth"
        Me.labelWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckAlternatingHeaderFooter
        '
        Me.CheckAlternatingHeaderFooter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckAlternatingHeaderFooter.AutoSize = True
        Me.CheckAlternatingHeaderFooter.Checked = True
        Me.CheckAlternatingHeaderFooter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckAlternatingHeaderFooter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckAlternatingHeaderFooter.Location = New System.Drawing.Point(21, 44)
        Me.CheckAlternatingHeaderFooter.Name = "CheckAlternatingHeaderFooter"
        Me.CheckAlternatingHeaderFooter.Size = New System.Drawing.Size(393, 17)
        Me.CheckAlternatingHeaderFooter.TabIndex = 13
        Me.CheckAlternatingHeaderFooter.Tag = "table=ReportSettings column=AlternatingHeaderFooter"
        Me.CheckAlternatingHeaderFooter.Text = "Χρήση διαφορετικών κεφαλίδων και υποσέλιδων σε μονές/ζυγές σελίδες"
        Me.CheckAlternatingHeaderFooter.UseVisualStyleBackColor = True
        '
        'CheckBothSidesPrinting
        '
        Me.CheckBothSidesPrinting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBothSidesPrinting.AutoSize = True
        Me.CheckBothSidesPrinting.Checked = True
        Me.CheckBothSidesPrinting.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBothSidesPrinting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBothSidesPrinting.Location = New System.Drawing.Point(13, 19)
        Me.CheckBothSidesPrinting.Name = "CheckBothSidesPrinting"
        Me.CheckBothSidesPrinting.Size = New System.Drawing.Size(279, 17)
        Me.CheckBothSidesPrinting.TabIndex = 14
        Me.CheckBothSidesPrinting.Tag = "table=ReportSettings column=BothSidesPrinting"
        Me.CheckBothSidesPrinting.Text = "Διαρρύθμιση εγγράφου για εκτύπωση διπλής όψης"
        Me.CheckBothSidesPrinting.UseVisualStyleBackColor = True
        '
        'GroupExport
        '
        Me.GroupExport.Controls.Add(Me.LabelWarningFolderNotExists)
        Me.GroupExport.Controls.Add(Me.LabelExportFolder)
        Me.GroupExport.Controls.Add(Me.ButtonExportFolderGoto)
        Me.GroupExport.Controls.Add(Me.textExportFolder)
        Me.GroupExport.Controls.Add(Me.buttonSelectReportsFolder)
        Me.GroupExport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupExport.Location = New System.Drawing.Point(3, 562)
        Me.GroupExport.Name = "GroupExport"
        Me.GroupExport.Size = New System.Drawing.Size(703, 77)
        Me.GroupExport.TabIndex = 3
        Me.GroupExport.TabStop = False
        Me.GroupExport.Text = "Ρυθμίσεις εξαγωγής"
        '
        'LabelWarningFolderNotExists
        '
        Me.LabelWarningFolderNotExists.BackColor = System.Drawing.Color.Yellow
        Me.LabelWarningFolderNotExists.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelWarningFolderNotExists.ForeColor = System.Drawing.Color.Red
        Me.LabelWarningFolderNotExists.Location = New System.Drawing.Point(12, 47)
        Me.LabelWarningFolderNotExists.Name = "LabelWarningFolderNotExists"
        Me.LabelWarningFolderNotExists.Size = New System.Drawing.Size(605, 27)
        Me.LabelWarningFolderNotExists.TabIndex = 13
        Me.LabelWarningFolderNotExists.Text = "Δεν υπάρχει ο φάκελος αυτό. Παρακαλώ διορθώστε το"
        '
        'LabelExportFolder
        '
        Me.LabelExportFolder.AutoSize = True
        Me.LabelExportFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelExportFolder.Location = New System.Drawing.Point(12, 22)
        Me.LabelExportFolder.Name = "LabelExportFolder"
        Me.LabelExportFolder.Size = New System.Drawing.Size(125, 13)
        Me.LabelExportFolder.TabIndex = 6
        Me.LabelExportFolder.Text = "Φάκελος αποθήκευσης:"
        Me.LabelExportFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonExportFolderGoto
        '
        Me.ButtonExportFolderGoto.Location = New System.Drawing.Point(655, 16)
        Me.ButtonExportFolderGoto.Name = "ButtonExportFolderGoto"
        Me.ButtonExportFolderGoto.Size = New System.Drawing.Size(25, 25)
        Me.ButtonExportFolderGoto.TabIndex = 5
        Me.ButtonExportFolderGoto.UseVisualStyleBackColor = True
        '
        'textExportFolder
        '
        Me.textExportFolder.Location = New System.Drawing.Point(168, 19)
        Me.textExportFolder.Name = "textExportFolder"
        Me.textExportFolder.ReadOnly = True
        Me.textExportFolder.Size = New System.Drawing.Size(450, 20)
        Me.textExportFolder.TabIndex = 3
        Me.textExportFolder.Tag = "table=ReportSettings column=ExportFolder"
        '
        'buttonSelectReportsFolder
        '
        Me.buttonSelectReportsFolder.Location = New System.Drawing.Point(624, 16)
        Me.buttonSelectReportsFolder.Name = "buttonSelectReportsFolder"
        Me.buttonSelectReportsFolder.Size = New System.Drawing.Size(25, 25)
        Me.buttonSelectReportsFolder.TabIndex = 4
        Me.buttonSelectReportsFolder.Text = "..."
        Me.buttonSelectReportsFolder.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupDesigner)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupCover)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupFooter)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupDoubleSide)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupExport)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinkSaveApplicationSettings)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(724, 863)
        Me.FlowLayoutPanel1.TabIndex = 117
        '
        'GroupCover
        '
        Me.GroupCover.Controls.Add(Me.LabelSubtitle3)
        Me.GroupCover.Controls.Add(Me.LabelSubtitle2)
        Me.GroupCover.Controls.Add(Me.LabelSubtitle1)
        Me.GroupCover.Controls.Add(Me.textSubtitle3)
        Me.GroupCover.Controls.Add(Me.textSubtitle2)
        Me.GroupCover.Controls.Add(Me.textSubtitle1)
        Me.GroupCover.Controls.Add(Me.LabelTitle)
        Me.GroupCover.Controls.Add(Me.textTitle)
        Me.GroupCover.Location = New System.Drawing.Point(3, 236)
        Me.GroupCover.Name = "GroupCover"
        Me.GroupCover.Size = New System.Drawing.Size(703, 132)
        Me.GroupCover.TabIndex = 0
        Me.GroupCover.TabStop = False
        Me.GroupCover.Text = "Cover page"
        '
        'LabelSubtitle3
        '
        Me.LabelSubtitle3.Location = New System.Drawing.Point(14, 100)
        Me.LabelSubtitle3.Name = "LabelSubtitle3"
        Me.LabelSubtitle3.Size = New System.Drawing.Size(85, 21)
        Me.LabelSubtitle3.TabIndex = 23
        Me.LabelSubtitle3.Text = "Υπότιτλος 3"
        Me.LabelSubtitle3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSubtitle2
        '
        Me.LabelSubtitle2.Location = New System.Drawing.Point(14, 71)
        Me.LabelSubtitle2.Name = "LabelSubtitle2"
        Me.LabelSubtitle2.Size = New System.Drawing.Size(85, 21)
        Me.LabelSubtitle2.TabIndex = 22
        Me.LabelSubtitle2.Text = "Υπότιτλος 2"
        Me.LabelSubtitle2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSubtitle1
        '
        Me.LabelSubtitle1.Location = New System.Drawing.Point(14, 42)
        Me.LabelSubtitle1.Name = "LabelSubtitle1"
        Me.LabelSubtitle1.Size = New System.Drawing.Size(85, 21)
        Me.LabelSubtitle1.TabIndex = 21
        Me.LabelSubtitle1.Text = "Υπότιτλος 1"
        Me.LabelSubtitle1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textSubtitle3
        '
        Me.textSubtitle3.Location = New System.Drawing.Point(105, 100)
        Me.textSubtitle3.Name = "textSubtitle3"
        Me.textSubtitle3.Size = New System.Drawing.Size(590, 20)
        Me.textSubtitle3.TabIndex = 3
        Me.textSubtitle3.Tag = "table=ReportSettings column=Subtitle3"
        '
        'textSubtitle2
        '
        Me.textSubtitle2.Location = New System.Drawing.Point(105, 71)
        Me.textSubtitle2.Name = "textSubtitle2"
        Me.textSubtitle2.Size = New System.Drawing.Size(590, 20)
        Me.textSubtitle2.TabIndex = 2
        Me.textSubtitle2.Tag = "table=ReportSettings column=Subtitle2"
        '
        'textSubtitle1
        '
        Me.textSubtitle1.Location = New System.Drawing.Point(105, 42)
        Me.textSubtitle1.Name = "textSubtitle1"
        Me.textSubtitle1.Size = New System.Drawing.Size(590, 20)
        Me.textSubtitle1.TabIndex = 1
        Me.textSubtitle1.Tag = "table=ReportSettings column=Subtitle1"
        '
        'LabelTitle
        '
        Me.LabelTitle.Location = New System.Drawing.Point(14, 16)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(85, 21)
        Me.LabelTitle.TabIndex = 15
        Me.LabelTitle.Text = "Τίτλος"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textTitle
        '
        Me.textTitle.Location = New System.Drawing.Point(105, 16)
        Me.textTitle.Name = "textTitle"
        Me.textTitle.Size = New System.Drawing.Size(590, 20)
        Me.textTitle.TabIndex = 0
        Me.textTitle.Tag = "table=ReportSettings column=Title"
        '
        'LinkSaveApplicationSettings
        '
        Me.LinkSaveApplicationSettings.Location = New System.Drawing.Point(3, 642)
        Me.LinkSaveApplicationSettings.Name = "LinkSaveApplicationSettings"
        Me.LinkSaveApplicationSettings.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LinkSaveApplicationSettings.Size = New System.Drawing.Size(703, 19)
        Me.LinkSaveApplicationSettings.TabIndex = 6
        Me.LinkSaveApplicationSettings.TabStop = True
        Me.LinkSaveApplicationSettings.Text = "LinkLabel1"
        '
        'pnlEditSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "pnlEditSettings"
        Me.Size = New System.Drawing.Size(755, 863)
        Me.GroupFooter.ResumeLayout(False)
        Me.GroupFooter.PerformLayout()
        Me.GroupDesigner.ResumeLayout(False)
        Me.GroupDesigner.PerformLayout()
        CType(Me.PictureCoverLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupDoubleSide.ResumeLayout(False)
        Me.GroupDoubleSide.PerformLayout()
        Me.groupDrawingImages.ResumeLayout(False)
        CType(Me.textDrawingToImage_H, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textDrawingToImage_W, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupExport.ResumeLayout(False)
        Me.GroupExport.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.GroupCover.ResumeLayout(False)
        Me.GroupCover.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupFooter As GroupBox
    Friend WithEvents LabelFooterText As Label
    Friend WithEvents LabelFooterDate As Label
    Friend WithEvents dtpReportsDate As DateTimePicker
    Friend WithEvents optReportsDateType1 As RadioButton
    Friend WithEvents optReportsDateType0 As RadioButton
    Friend WithEvents TextFooter As TextBox
    Friend WithEvents optReportsDateType2 As RadioButton
    Friend WithEvents GroupDesigner As GroupBox
    Friend WithEvents ButtonPasteLogoFromClipboard As Button
    Friend WithEvents ButtonClearLogo As Button
    Friend WithEvents PictureCoverLogo As PictureBox
    Friend WithEvents buttonSelectCoverLogo As Button
    Friend WithEvents GroupDoubleSide As GroupBox
    Friend WithEvents CheckAlternatingHeaderFooter As CheckBox
    Friend WithEvents CheckBothSidesPrinting As CheckBox
    Friend WithEvents GroupExport As GroupBox
    Friend WithEvents LabelExportFolder As Label
    Friend WithEvents ButtonExportFolderGoto As Button
    Friend WithEvents textExportFolder As TextBox
    Friend WithEvents buttonSelectReportsFolder As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents TextCompany As TextBox
    Friend WithEvents TextAuthor As TextBox
    Friend WithEvents LabelOffice As Label
    Friend WithEvents LabelDesigner As Label
    Friend WithEvents ButtonSaveLogoAs As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents groupDrawingImages As GroupBox
    Friend WithEvents textDrawingToImage_H As NumericUpDown
    Friend WithEvents labelHeight As Label
    Friend WithEvents textDrawingToImage_W As NumericUpDown
    Friend WithEvents labelWidth As Label
    Friend WithEvents GroupCover As GroupBox
    Friend WithEvents LabelSubtitle3 As Label
    Friend WithEvents LabelSubtitle2 As Label
    Friend WithEvents LabelSubtitle1 As Label
    Friend WithEvents textSubtitle3 As TextBox
    Friend WithEvents textSubtitle2 As TextBox
    Friend WithEvents textSubtitle1 As TextBox
    Friend WithEvents LabelTitle As Label
    Friend WithEvents textTitle As TextBox
    Friend WithEvents TextClient As TextBox
    Friend WithEvents LabelClient As Label
    Friend WithEvents LinkSaveApplicationSettings As LinkLabel
    Friend WithEvents LabelWarningFolderNotExists As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
End Class
