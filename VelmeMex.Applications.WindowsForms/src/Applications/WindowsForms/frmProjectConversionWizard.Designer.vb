Namespace Applications.WindowsForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectConversionWizard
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
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.pnlStep0 = New System.Windows.Forms.Panel()
        Me.groupProjectData = New System.Windows.Forms.GroupBox()
        Me.textPROJECTNO = New System.Windows.Forms.TextBox()
        Me.textLOCATION = New System.Windows.Forms.TextBox()
        Me.textPROJNAME = New System.Windows.Forms.TextBox()
        Me.textADDRESS = New System.Windows.Forms.TextBox()
        Me.labelAddress = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.textCOMMENT = New System.Windows.Forms.TextBox()
        Me.labelLocation = New System.Windows.Forms.Label()
        Me.labelCode = New System.Windows.Forms.Label()
        Me.labelName = New System.Windows.Forms.Label()
        Me.labelPROJDATE = New System.Windows.Forms.Label()
        Me.pnlStep1 = New System.Windows.Forms.Panel()
        Me.txtProjectProgress = New System.Windows.Forms.TextBox()
        Me.groupOutputFolder = New System.Windows.Forms.GroupBox()
        Me.textFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.labelStatus = New System.Windows.Forms.ToolStripStatusLabel()

        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep0.SuspendLayout()
        Me.groupProjectData.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep1.SuspendLayout()
        Me.groupOutputFolder.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.btnNext.Location = New System.Drawing.Point(470, 43)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(132, 30)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.Location = New System.Drawing.Point(331, 43)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(132, 30)
        Me.btnPrevious.TabIndex = 2
        Me.btnPrevious.Text = "btnPrevious"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(6, 43)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(132, 30)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(200, 190)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblInfo.Location = New System.Drawing.Point(6, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(593, 40)
        Me.lblInfo.TabIndex = 5
        Me.lblInfo.Text = "Label1"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlStep0
        '
        Me.pnlStep0.Controls.Add(Me.groupProjectData)
        Me.pnlStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep0.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep0.Name = "pnlStep0"
        Me.pnlStep0.Size = New System.Drawing.Size(615, 440)
        Me.pnlStep0.TabIndex = 7
        '
        'groupProjectData
        '
        Me.groupProjectData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupProjectData.Controls.Add(Me.textPROJECTNO)
        Me.groupProjectData.Controls.Add(Me.textLOCATION)
        Me.groupProjectData.Controls.Add(Me.textPROJNAME)
        Me.groupProjectData.Controls.Add(Me.textADDRESS)
        Me.groupProjectData.Controls.Add(Me.labelAddress)
        Me.groupProjectData.Controls.Add(Me.PictureBox3)
        Me.groupProjectData.Controls.Add(Me.textCOMMENT)
        Me.groupProjectData.Controls.Add(Me.labelLocation)
        Me.groupProjectData.Controls.Add(Me.labelCode)
        Me.groupProjectData.Controls.Add(Me.labelName)
        Me.groupProjectData.Controls.Add(Me.labelPROJDATE)
        Me.groupProjectData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupProjectData.Location = New System.Drawing.Point(3, 3)
        Me.groupProjectData.Name = "groupProjectData"
        Me.groupProjectData.Size = New System.Drawing.Size(596, 417)
        Me.groupProjectData.TabIndex = 1
        Me.groupProjectData.TabStop = False
        Me.groupProjectData.Text = "groupProjectData"
        '
        'textPROJECTNO
        '
        Me.textPROJECTNO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textPROJECTNO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textPROJECTNO.Location = New System.Drawing.Point(152, 22)
        Me.textPROJECTNO.Name = "textPROJECTNO"
        Me.textPROJECTNO.ReadOnly = True
        Me.textPROJECTNO.Size = New System.Drawing.Size(424, 22)
        Me.textPROJECTNO.TabIndex = 48
        Me.textPROJECTNO.Tag = "table=Projects column=PROJECTNO"
        '
        'textLOCATION
        '
        Me.textLOCATION.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textLOCATION.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textLOCATION.Location = New System.Drawing.Point(153, 85)
        Me.textLOCATION.Name = "textLOCATION"
        Me.textLOCATION.ReadOnly = True
        Me.textLOCATION.Size = New System.Drawing.Size(424, 22)
        Me.textLOCATION.TabIndex = 47
        Me.textLOCATION.Tag = "table=Projects column=LOCATION"
        '
        'textPROJNAME
        '
        Me.textPROJNAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textPROJNAME.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textPROJNAME.Location = New System.Drawing.Point(153, 55)
        Me.textPROJNAME.Name = "textPROJNAME"
        Me.textPROJNAME.ReadOnly = True
        Me.textPROJNAME.Size = New System.Drawing.Size(424, 22)
        Me.textPROJNAME.TabIndex = 3
        Me.textPROJNAME.Tag = "table=Projects column=PROJNAME"
        '
        'textADDRESS
        '
        Me.textADDRESS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textADDRESS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.textADDRESS.Location = New System.Drawing.Point(153, 115)
        Me.textADDRESS.Name = "textADDRESS"
        Me.textADDRESS.ReadOnly = True
        Me.textADDRESS.Size = New System.Drawing.Size(424, 22)
        Me.textADDRESS.TabIndex = 3
        Me.textADDRESS.Tag = "table=Projects column=ADDRESS"
        '
        'labelAddress
        '
        Me.labelAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelAddress.Location = New System.Drawing.Point(9, 118)
        Me.labelAddress.Name = "labelAddress"
        Me.labelAddress.Size = New System.Drawing.Size(138, 20)
        Me.labelAddress.TabIndex = 45
        Me.labelAddress.Tag = " "
        Me.labelAddress.Text = "labelAddress"
        Me.labelAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(98, 179)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(49, 48)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 17
        Me.PictureBox3.TabStop = False
        '
        'textCOMMENT
        '
        Me.textCOMMENT.AcceptsReturn = True
        Me.textCOMMENT.AcceptsTab = True
        Me.textCOMMENT.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textCOMMENT.Location = New System.Drawing.Point(153, 180)
        Me.textCOMMENT.Multiline = True
        Me.textCOMMENT.Name = "textCOMMENT"
        Me.textCOMMENT.ReadOnly = True
        Me.textCOMMENT.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textCOMMENT.Size = New System.Drawing.Size(430, 231)
        Me.textCOMMENT.TabIndex = 8
        Me.textCOMMENT.Tag = ""
        '
        'labelLocation
        '
        Me.labelLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelLocation.Location = New System.Drawing.Point(9, 88)
        Me.labelLocation.Name = "labelLocation"
        Me.labelLocation.Size = New System.Drawing.Size(138, 20)
        Me.labelLocation.TabIndex = 29
        Me.labelLocation.Tag = " "
        Me.labelLocation.Text = "labelLocation"
        Me.labelLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelCode
        '
        Me.labelCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelCode.Location = New System.Drawing.Point(9, 25)
        Me.labelCode.Name = "labelCode"
        Me.labelCode.Size = New System.Drawing.Size(138, 20)
        Me.labelCode.TabIndex = 28
        Me.labelCode.Tag = " "
        Me.labelCode.Text = "labelCode"
        Me.labelCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelName
        '
        Me.labelName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelName.Location = New System.Drawing.Point(9, 58)
        Me.labelName.Name = "labelName"
        Me.labelName.Size = New System.Drawing.Size(138, 20)
        Me.labelName.TabIndex = 3
        Me.labelName.Tag = " "
        Me.labelName.Text = "labelName"
        Me.labelName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelPROJDATE
        '
        Me.labelPROJDATE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelPROJDATE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelPROJDATE.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.labelPROJDATE.Location = New System.Drawing.Point(4, 144)
        Me.labelPROJDATE.Name = "labelPROJDATE"
        Me.labelPROJDATE.Padding = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.labelPROJDATE.Size = New System.Drawing.Size(584, 30)
        Me.labelPROJDATE.TabIndex = 1
        Me.labelPROJDATE.Tag = "table=Projects column=PROJDATE"
        Me.labelPROJDATE.Text = "labelProjectDate"
        Me.labelPROJDATE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlStep1
        '
        Me.pnlStep1.Controls.Add(Me.txtProjectProgress)
        Me.pnlStep1.Controls.Add(Me.groupOutputFolder)
        Me.pnlStep1.Controls.Add(Me.lblProgress)
        Me.pnlStep1.Controls.Add(Me.txtProgress)
        Me.pnlStep1.Controls.Add(Me.ProgressBar2)
        Me.pnlStep1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep1.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(615, 440)
        Me.pnlStep1.TabIndex = 2
        '
        'txtProjectProgress
        '
        Me.txtProjectProgress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProjectProgress.Location = New System.Drawing.Point(6, 90)
        Me.txtProjectProgress.Multiline = True
        Me.txtProjectProgress.Name = "txtProjectProgress"
        Me.txtProjectProgress.ReadOnly = True
        Me.txtProjectProgress.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProjectProgress.Size = New System.Drawing.Size(593, 153)
        Me.txtProjectProgress.TabIndex = 32
        '
        'groupOutputFolder
        '
        Me.groupOutputFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupOutputFolder.CausesValidation = False
        Me.groupOutputFolder.Controls.Add(Me.textFolder)
        Me.groupOutputFolder.Controls.Add(Me.btnBrowse)
        Me.groupOutputFolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.groupOutputFolder.Location = New System.Drawing.Point(6, 3)
        Me.groupOutputFolder.Name = "groupOutputFolder"
        Me.groupOutputFolder.Size = New System.Drawing.Size(593, 60)
        Me.groupOutputFolder.TabIndex = 30
        Me.groupOutputFolder.TabStop = False
        Me.groupOutputFolder.Text = "groupOutputFolder"
        '
        'textFolder
        '
        Me.textFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textFolder.Location = New System.Drawing.Point(6, 25)
        Me.textFolder.Name = "textFolder"
        Me.textFolder.ReadOnly = True
        Me.textFolder.Size = New System.Drawing.Size(455, 22)
        Me.textFolder.TabIndex = 1
        Me.textFolder.Tag = "Projects"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowse.Location = New System.Drawing.Point(467, 23)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(113, 30)
        Me.btnBrowse.TabIndex = 14
        Me.btnBrowse.Tag = ""
        Me.btnBrowse.Text = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(3, 65)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(596, 22)
        Me.lblProgress.TabIndex = 29
        Me.lblProgress.Tag = "Projects"
        Me.lblProgress.Text = "lblProgress"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProgress
        '
        Me.txtProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProgress.Location = New System.Drawing.Point(6, 252)
        Me.txtProgress.Multiline = True
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ReadOnly = True
        Me.txtProgress.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProgress.Size = New System.Drawing.Size(593, 156)
        Me.txtProgress.TabIndex = 27
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar2.Location = New System.Drawing.Point(6, 414)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(593, 23)
        Me.ProgressBar2.TabIndex = 1
        '
        'MyTree
        '
        Me.MyTree.CheckBoxes = True
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(224, 525)
        Me.MyTree.TabIndex = 7
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlStep0)
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlStep1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnCancel)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnPrevious)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblInfo)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnNext)
        Me.SplitContainer2.Size = New System.Drawing.Size(615, 525)
        Me.SplitContainer2.SplitterDistance = 440
        Me.SplitContainer2.TabIndex = 2
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.MyTree)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(834, 525)
        Me.SplitContainer1.SplitterDistance = 224
        Me.SplitContainer1.TabIndex = 8
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.labelStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 525)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(834, 24)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'labelStatus
        '
        Me.labelStatus.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.labelStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.labelStatus.Name = "labelStatus"
        Me.labelStatus.Size = New System.Drawing.Size(124, 19)
        Me.labelStatus.Text = "ToolStripStatusLabel1"
        '
        'frmProjectConversionWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 549)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KeyPreview = True
        Me.Name = "frmWizzardProjectConversion"
        Me.Text = "frmWizzardProjectConversion"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep0.ResumeLayout(False)
        Me.groupProjectData.ResumeLayout(False)
        Me.groupProjectData.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlStep1.PerformLayout()
        Me.groupOutputFolder.ResumeLayout(False)
        Me.groupOutputFolder.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents pnlStep0 As System.Windows.Forms.Panel
    Friend WithEvents MyTree As System.Windows.Forms.TreeView
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlStep1 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents txtProgress As System.Windows.Forms.TextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Protected WithEvents groupProjectData As System.Windows.Forms.GroupBox
    Protected WithEvents textPROJECTNO As System.Windows.Forms.TextBox
    Protected WithEvents textLOCATION As System.Windows.Forms.TextBox
    Protected WithEvents textPROJNAME As System.Windows.Forms.TextBox
    Protected WithEvents textADDRESS As System.Windows.Forms.TextBox
    Friend WithEvents labelAddress As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Protected WithEvents textCOMMENT As System.Windows.Forms.TextBox
    Friend WithEvents labelLocation As System.Windows.Forms.Label
    Friend WithEvents labelCode As System.Windows.Forms.Label
    Friend WithEvents labelName As System.Windows.Forms.Label
    Protected WithEvents labelPROJDATE As System.Windows.Forms.Label
    Friend WithEvents groupOutputFolder As System.Windows.Forms.GroupBox
    Friend WithEvents textFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents labelStatus As ToolStripStatusLabel
    Friend WithEvents txtProjectProgress As TextBox
End Class
End Namespace
