Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlPipingSystems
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
        Me.components = New System.ComponentModel.Container()
        Me.cmnuTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuPSysNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPSysNewFromLibrary = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPSysSetAsDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuPSysCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPSysAddToRefLib = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuPSysDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnApplyToAllPipes = New System.Windows.Forms.Button()
        Me.GroupFittingsFamilies = New System.Windows.Forms.GroupBox()
        Me.checkXLSizeFittings = New System.Windows.Forms.CheckBox()
        Me.LabelFittingBrandName = New System.Windows.Forms.Label()
        Me.cbFittingType = New System.Windows.Forms.ComboBox()
        Me.LabelFittingFamily = New System.Windows.Forms.Label()
        Me.btnSelectFitting = New System.Windows.Forms.Button()
        Me.picFitting = New System.Windows.Forms.PictureBox()
        Me.GroupPipeFamily = New System.Windows.Forms.GroupBox()
        Me.LabelPipeSeries = New System.Windows.Forms.Label()
        Me.LabelPipeBrandName = New System.Windows.Forms.Label()
        Me.labelPipeFamily = New System.Windows.Forms.Label()
        Me.picPipe = New System.Windows.Forms.PictureBox()
        Me.btnSelectRigidPipe = New System.Windows.Forms.Button()
        Me.GroupPipingSystem = New System.Windows.Forms.GroupBox()
        Me.LabelCategory = New System.Windows.Forms.Label()
        Me.labelName = New System.Windows.Forms.Label()
        Me.txtPSystemName = New System.Windows.Forms.TextBox()
        Me.labelPSystemType = New System.Windows.Forms.Label()
        Me.cmnuTree.SuspendLayout()
        Me.GroupFittingsFamilies.SuspendLayout()
        CType(Me.picFitting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPipeFamily.SuspendLayout()
        CType(Me.picPipe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPipingSystem.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmnuTree
        '
        Me.cmnuTree.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuPSysNew, Me.cmnuPSysNewFromLibrary, Me.cmnuPSysSetAsDefault, Me.ToolStripSeparator1, Me.cmnuPSysCopy, Me.cmnuPSysAddToRefLib, Me.ToolStripSeparator2, Me.cmnuPSysDelete})
        Me.cmnuTree.Name = "cmnuTree"
        Me.cmnuTree.Size = New System.Drawing.Size(272, 208)
        '
        'cmnuPSysNew
        '
        Me.cmnuPSysNew.Name = "cmnuPSysNew"
        Me.cmnuPSysNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuPSysNew.Size = New System.Drawing.Size(271, 32)
        Me.cmnuPSysNew.Text = "Add System"
        '
        'cmnuPSysNewFromLibrary
        '
        Me.cmnuPSysNewFromLibrary.Name = "cmnuPSysNewFromLibrary"
        Me.cmnuPSysNewFromLibrary.Size = New System.Drawing.Size(271, 32)
        Me.cmnuPSysNewFromLibrary.Text = "Add from library"
        Me.cmnuPSysNewFromLibrary.Visible = False
        '
        'cmnuPSysSetAsDefault
        '
        Me.cmnuPSysSetAsDefault.Name = "cmnuPSysSetAsDefault"
        Me.cmnuPSysSetAsDefault.Size = New System.Drawing.Size(271, 32)
        Me.cmnuPSysSetAsDefault.Text = "Set as default"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(268, 6)
        '
        'cmnuPSysCopy
        '
        Me.cmnuPSysCopy.Name = "cmnuPSysCopy"
        Me.cmnuPSysCopy.Size = New System.Drawing.Size(271, 32)
        Me.cmnuPSysCopy.Text = "Copy"
        '
        'cmnuPSysAddToRefLib
        '
        Me.cmnuPSysAddToRefLib.Name = "cmnuPSysAddToRefLib"
        Me.cmnuPSysAddToRefLib.Size = New System.Drawing.Size(271, 32)
        Me.cmnuPSysAddToRefLib.Text = "Add to reference library"
        Me.cmnuPSysAddToRefLib.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(268, 6)
        '
        'cmnuPSysDelete
        '
        Me.cmnuPSysDelete.Name = "cmnuPSysDelete"
        Me.cmnuPSysDelete.Size = New System.Drawing.Size(271, 32)
        Me.cmnuPSysDelete.Text = "Delete"
        '
        'btnApplyToAllPipes
        '
        Me.btnApplyToAllPipes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnApplyToAllPipes.Location = New System.Drawing.Point(4, 922)
        Me.btnApplyToAllPipes.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnApplyToAllPipes.Name = "btnApplyToAllPipes"
        Me.btnApplyToAllPipes.Size = New System.Drawing.Size(884, 35)
        Me.btnApplyToAllPipes.TabIndex = 112
        Me.btnApplyToAllPipes.Text = "Εφαρμογή σε όλους τους σωλήνες"
        Me.btnApplyToAllPipes.UseVisualStyleBackColor = True
        '
        'GroupFittingsFamilies
        '
        Me.GroupFittingsFamilies.Controls.Add(Me.checkXLSizeFittings)
        Me.GroupFittingsFamilies.Controls.Add(Me.LabelFittingBrandName)
        Me.GroupFittingsFamilies.Controls.Add(Me.cbFittingType)
        Me.GroupFittingsFamilies.Controls.Add(Me.LabelFittingFamily)
        Me.GroupFittingsFamilies.Controls.Add(Me.btnSelectFitting)
        Me.GroupFittingsFamilies.Controls.Add(Me.picFitting)
        Me.GroupFittingsFamilies.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupFittingsFamilies.Location = New System.Drawing.Point(4, 518)
        Me.GroupFittingsFamilies.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupFittingsFamilies.Name = "GroupFittingsFamilies"
        Me.GroupFittingsFamilies.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupFittingsFamilies.Size = New System.Drawing.Size(996, 394)
        Me.GroupFittingsFamilies.TabIndex = 114
        Me.GroupFittingsFamilies.TabStop = False
        Me.GroupFittingsFamilies.Text = "Οικογένεις εξαρτημάτων σωλήνα"
        '
        'checkXLSizeFittings
        '
        Me.checkXLSizeFittings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkXLSizeFittings.Location = New System.Drawing.Point(12, 209)
        Me.checkXLSizeFittings.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.checkXLSizeFittings.Name = "checkXLSizeFittings"
        Me.checkXLSizeFittings.Size = New System.Drawing.Size(466, 31)
        Me.checkXLSizeFittings.TabIndex = 48
        Me.checkXLSizeFittings.Tag = "table=PSystem column=HasXLFittings"
        Me.checkXLSizeFittings.Text = "XL size fittings"
        Me.checkXLSizeFittings.UseVisualStyleBackColor = True
        '
        'LabelFittingBrandName
        '
        Me.LabelFittingBrandName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFittingBrandName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelFittingBrandName.Location = New System.Drawing.Point(9, 60)
        Me.LabelFittingBrandName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFittingBrandName.Name = "LabelFittingBrandName"
        Me.LabelFittingBrandName.Size = New System.Drawing.Size(470, 31)
        Me.LabelFittingBrandName.TabIndex = 47
        Me.LabelFittingBrandName.Tag = ""
        Me.LabelFittingBrandName.Text = "Brand name"
        Me.LabelFittingBrandName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbFittingType
        '
        Me.cbFittingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFittingType.FormattingEnabled = True
        Me.cbFittingType.Location = New System.Drawing.Point(9, 25)
        Me.cbFittingType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbFittingType.Name = "cbFittingType"
        Me.cbFittingType.Size = New System.Drawing.Size(468, 28)
        Me.cbFittingType.TabIndex = 0
        '
        'LabelFittingFamily
        '
        Me.LabelFittingFamily.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFittingFamily.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelFittingFamily.Location = New System.Drawing.Point(9, 111)
        Me.LabelFittingFamily.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFittingFamily.Name = "LabelFittingFamily"
        Me.LabelFittingFamily.Size = New System.Drawing.Size(470, 31)
        Me.LabelFittingFamily.TabIndex = 46
        Me.LabelFittingFamily.Tag = ""
        Me.LabelFittingFamily.Text = "Fitting Family"
        Me.LabelFittingFamily.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSelectFitting
        '
        Me.btnSelectFitting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSelectFitting.Location = New System.Drawing.Point(9, 155)
        Me.btnSelectFitting.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSelectFitting.Name = "btnSelectFitting"
        Me.btnSelectFitting.Size = New System.Drawing.Size(470, 35)
        Me.btnSelectFitting.TabIndex = 1
        Me.btnSelectFitting.Text = "Select"
        Me.btnSelectFitting.UseVisualStyleBackColor = True
        '
        'picFitting
        '
        Me.picFitting.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picFitting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picFitting.Location = New System.Drawing.Point(597, 25)
        Me.picFitting.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picFitting.Name = "picFitting"
        Me.picFitting.Size = New System.Drawing.Size(383, 359)
        Me.picFitting.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFitting.TabIndex = 2
        Me.picFitting.TabStop = False
        '
        'GroupPipeFamily
        '
        Me.GroupPipeFamily.Controls.Add(Me.LabelPipeSeries)
        Me.GroupPipeFamily.Controls.Add(Me.LabelPipeBrandName)
        Me.GroupPipeFamily.Controls.Add(Me.labelPipeFamily)
        Me.GroupPipeFamily.Controls.Add(Me.picPipe)
        Me.GroupPipeFamily.Controls.Add(Me.btnSelectRigidPipe)
        Me.GroupPipeFamily.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupPipeFamily.Location = New System.Drawing.Point(4, 149)
        Me.GroupPipeFamily.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupPipeFamily.Name = "GroupPipeFamily"
        Me.GroupPipeFamily.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupPipeFamily.Size = New System.Drawing.Size(1000, 363)
        Me.GroupPipeFamily.TabIndex = 113
        Me.GroupPipeFamily.TabStop = False
        Me.GroupPipeFamily.Text = "Οικογένεια σωλήνα"
        '
        'LabelPipeSeries
        '
        Me.LabelPipeSeries.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelPipeSeries.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelPipeSeries.Location = New System.Drawing.Point(8, 60)
        Me.LabelPipeSeries.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPipeSeries.Name = "LabelPipeSeries"
        Me.LabelPipeSeries.Size = New System.Drawing.Size(470, 31)
        Me.LabelPipeSeries.TabIndex = 61
        Me.LabelPipeSeries.Tag = ""
        Me.LabelPipeSeries.Text = "Product Series"
        Me.LabelPipeSeries.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelPipeBrandName
        '
        Me.LabelPipeBrandName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelPipeBrandName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelPipeBrandName.Location = New System.Drawing.Point(8, 25)
        Me.LabelPipeBrandName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPipeBrandName.Name = "LabelPipeBrandName"
        Me.LabelPipeBrandName.Size = New System.Drawing.Size(470, 31)
        Me.LabelPipeBrandName.TabIndex = 60
        Me.LabelPipeBrandName.Tag = ""
        Me.LabelPipeBrandName.Text = "Brand Name"
        Me.LabelPipeBrandName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelPipeFamily
        '
        Me.labelPipeFamily.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelPipeFamily.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labelPipeFamily.Location = New System.Drawing.Point(8, 100)
        Me.labelPipeFamily.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPipeFamily.Name = "labelPipeFamily"
        Me.labelPipeFamily.Size = New System.Drawing.Size(470, 31)
        Me.labelPipeFamily.TabIndex = 59
        Me.labelPipeFamily.Tag = ""
        Me.labelPipeFamily.Text = "Product Family"
        Me.labelPipeFamily.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picPipe
        '
        Me.picPipe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picPipe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPipe.Location = New System.Drawing.Point(602, 25)
        Me.picPipe.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picPipe.Name = "picPipe"
        Me.picPipe.Size = New System.Drawing.Size(392, 328)
        Me.picPipe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPipe.TabIndex = 56
        Me.picPipe.TabStop = False
        '
        'btnSelectRigidPipe
        '
        Me.btnSelectRigidPipe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSelectRigidPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSelectRigidPipe.Location = New System.Drawing.Point(8, 148)
        Me.btnSelectRigidPipe.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSelectRigidPipe.Name = "btnSelectRigidPipe"
        Me.btnSelectRigidPipe.Size = New System.Drawing.Size(470, 35)
        Me.btnSelectRigidPipe.TabIndex = 0
        Me.btnSelectRigidPipe.Text = "Select"
        Me.btnSelectRigidPipe.UseVisualStyleBackColor = True
        '
        'GroupPipingSystem
        '
        Me.GroupPipingSystem.Controls.Add(Me.LabelCategory)
        Me.GroupPipingSystem.Controls.Add(Me.labelName)
        Me.GroupPipingSystem.Controls.Add(Me.txtPSystemName)
        Me.GroupPipingSystem.Controls.Add(Me.labelPSystemType)
        Me.GroupPipingSystem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupPipingSystem.Location = New System.Drawing.Point(4, 5)
        Me.GroupPipingSystem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupPipingSystem.Name = "GroupPipingSystem"
        Me.GroupPipingSystem.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupPipingSystem.Size = New System.Drawing.Size(1008, 122)
        Me.GroupPipingSystem.TabIndex = 119
        Me.GroupPipingSystem.TabStop = False
        Me.GroupPipingSystem.Text = "Σύστημα σωλήνωσης"
        '
        'LabelCategory
        '
        Me.LabelCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelCategory.Location = New System.Drawing.Point(9, 74)
        Me.LabelCategory.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCategory.Name = "LabelCategory"
        Me.LabelCategory.Size = New System.Drawing.Size(123, 31)
        Me.LabelCategory.TabIndex = 123
        Me.LabelCategory.Text = "Κατηγορία"
        Me.LabelCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelName
        '
        Me.labelName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelName.Location = New System.Drawing.Point(9, 29)
        Me.labelName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelName.Name = "labelName"
        Me.labelName.Size = New System.Drawing.Size(123, 31)
        Me.labelName.TabIndex = 122
        Me.labelName.Text = "Ονομα"
        Me.labelName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPSystemName
        '
        Me.txtPSystemName.Location = New System.Drawing.Point(141, 29)
        Me.txtPSystemName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtPSystemName.Name = "txtPSystemName"
        Me.txtPSystemName.Size = New System.Drawing.Size(856, 26)
        Me.txtPSystemName.TabIndex = 121
        Me.txtPSystemName.Tag = "table=PSystem column=Name"
        '
        'labelPSystemType
        '
        Me.labelPSystemType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelPSystemType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelPSystemType.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labelPSystemType.Location = New System.Drawing.Point(141, 74)
        Me.labelPSystemType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelPSystemType.Name = "labelPSystemType"
        Me.labelPSystemType.Size = New System.Drawing.Size(858, 31)
        Me.labelPSystemType.TabIndex = 119
        Me.labelPSystemType.Tag = "table=PSystem column=Description"
        Me.labelPSystemType.Text = "Piping System Name"
        Me.labelPSystemType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPipingSystems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupPipingSystem)
        Me.Controls.Add(Me.btnApplyToAllPipes)
        Me.Controls.Add(Me.GroupFittingsFamilies)
        Me.Controls.Add(Me.GroupPipeFamily)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlPipingSystems"
        Me.Size = New System.Drawing.Size(1029, 962)
        Me.cmnuTree.ResumeLayout(False)
        Me.GroupFittingsFamilies.ResumeLayout(False)
        CType(Me.picFitting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPipeFamily.ResumeLayout(False)
        CType(Me.picPipe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPipingSystem.ResumeLayout(False)
        Me.GroupPipingSystem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmnuTree As ContextMenuStrip
    Friend WithEvents cmnuPSysNew As ToolStripMenuItem
    Friend WithEvents cmnuPSysSetAsDefault As ToolStripMenuItem
    Friend WithEvents cmnuPSysDelete As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents cmnuPSysCopy As ToolStripMenuItem
    Friend WithEvents cmnuPSysNewFromLibrary As ToolStripMenuItem
    Friend WithEvents cmnuPSysAddToRefLib As ToolStripMenuItem
    Friend WithEvents btnApplyToAllPipes As Button
    Friend WithEvents GroupFittingsFamilies As GroupBox
    Friend WithEvents checkXLSizeFittings As CheckBox
    Friend WithEvents LabelFittingBrandName As Label
    Friend WithEvents cbFittingType As ComboBox
    Friend WithEvents LabelFittingFamily As Label
    Friend WithEvents btnSelectFitting As Button
    Friend WithEvents picFitting As PictureBox
    Friend WithEvents GroupPipeFamily As GroupBox
    Friend WithEvents LabelPipeSeries As Label
    Friend WithEvents LabelPipeBrandName As Label
    Friend WithEvents labelPipeFamily As Label
    Friend WithEvents picPipe As PictureBox
    Friend WithEvents btnSelectRigidPipe As Button
    Friend WithEvents GroupPipingSystem As GroupBox
    Friend WithEvents txtPSystemName As TextBox
    Friend WithEvents labelPSystemType As Label
    Friend WithEvents LabelCategory As Label
    Friend WithEvents labelName As Label
End Class
End Namespace
