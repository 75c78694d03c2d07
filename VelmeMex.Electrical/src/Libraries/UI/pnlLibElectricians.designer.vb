Namespace Libraries.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlLibElectricians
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.cmnuMyTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlElectrician = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnRemoveImage2 = New System.Windows.Forms.Button()
        Me.textImage2 = New System.Windows.Forms.TextBox()
        Me.btnBrowse2 = New System.Windows.Forms.Button()
        Me.Image2 = New System.Windows.Forms.PictureBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnRemoveImage1 = New System.Windows.Forms.Button()
        Me.textImage1 = New System.Windows.Forms.TextBox()
        Me.btnBrowse1 = New System.Windows.Forms.Button()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBoxADA = New System.Windows.Forms.TextBox()
        Me.LabelADA = New System.Windows.Forms.Label()
        Me.TextBoxADT = New System.Windows.Forms.TextBox()
        Me.LabelADT = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.pnlelectricianMemo = New System.Windows.Forms.Panel()
        Me.TextBoxMemo = New System.Windows.Forms.TextBox()
        Me.PictureBoxMemo = New System.Windows.Forms.PictureBox()
        Me.GridElectricians = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LabelEmail = New System.Windows.Forms.Label()
        Me.TextBoxEmail = New System.Windows.Forms.TextBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.cmnuMyTree.SuspendLayout()
        Me.pnlElectrician.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlelectricianMemo.SuspendLayout()
        CType(Me.PictureBoxMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridElectricians, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.MyTree)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlElectrician)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlelectricianMemo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridElectricians)
        Me.SplitContainer1.Size = New System.Drawing.Size(1244, 567)
        Me.SplitContainer1.SplitterDistance = 225
        Me.SplitContainer1.TabIndex = 0
        '
        'MyTree
        '
        Me.MyTree.ContextMenuStrip = Me.cmnuMyTree
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(225, 567)
        Me.MyTree.TabIndex = 1
        '
        'cmnuMyTree
        '
        Me.cmnuMyTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNew, Me.cmnuSeparator, Me.cmnuCopy, Me.cmnuCut, Me.cmnuPaste, Me.cmnuDelete, Me.cmnuRename, Me.ToolStripSeparator1, Me.cmnuPrint, Me.cmnuPreview})
        Me.cmnuMyTree.Name = "cmnuMyTree"
        Me.cmnuMyTree.Size = New System.Drawing.Size(167, 192)
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuNew.Size = New System.Drawing.Size(166, 22)
        Me.cmnuNew.Text = "Add New"
        '
        'cmnuSeparator
        '
        Me.cmnuSeparator.Name = "cmnuSeparator"
        Me.cmnuSeparator.Size = New System.Drawing.Size(163, 6)
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmnuCopy.Size = New System.Drawing.Size(166, 22)
        Me.cmnuCopy.Text = "Copy"
        '
        'cmnuCut
        '
        Me.cmnuCut.Name = "cmnuCut"
        Me.cmnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.cmnuCut.Size = New System.Drawing.Size(166, 22)
        Me.cmnuCut.Text = "Cut"
        '
        'cmnuPaste
        '
        Me.cmnuPaste.Name = "cmnuPaste"
        Me.cmnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmnuPaste.Size = New System.Drawing.Size(166, 22)
        Me.cmnuPaste.Text = "Paste"
        '
        'cmnuDelete
        '
        Me.cmnuDelete.Name = "cmnuDelete"
        Me.cmnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDelete.Size = New System.Drawing.Size(166, 22)
        Me.cmnuDelete.Text = "Delete"
        '
        'cmnuRename
        '
        Me.cmnuRename.Name = "cmnuRename"
        Me.cmnuRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuRename.Size = New System.Drawing.Size(166, 22)
        Me.cmnuRename.Text = "Rename"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(163, 6)
        '
        'cmnuPrint
        '
        Me.cmnuPrint.Name = "cmnuPrint"
        Me.cmnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.cmnuPrint.Size = New System.Drawing.Size(166, 22)
        Me.cmnuPrint.Text = "Print"
        '
        'cmnuPreview
        '
        Me.cmnuPreview.Name = "cmnuPreview"
        Me.cmnuPreview.Size = New System.Drawing.Size(166, 22)
        Me.cmnuPreview.Text = "Preview"
        '
        'pnlElectrician
        '
        Me.pnlElectrician.AutoScroll = True
        Me.pnlElectrician.Controls.Add(Me.GroupBox4)
        Me.pnlElectrician.Controls.Add(Me.GroupBox3)
        Me.pnlElectrician.Controls.Add(Me.GroupBox2)
        Me.pnlElectrician.Controls.Add(Me.GroupBox1)
        Me.pnlElectrician.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlElectrician.Location = New System.Drawing.Point(0, 0)
        Me.pnlElectrician.Name = "pnlElectrician"
        Me.pnlElectrician.Size = New System.Drawing.Size(1015, 567)
        Me.pnlElectrician.TabIndex = 3
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.btnRemoveImage2)
        Me.GroupBox4.Controls.Add(Me.textImage2)
        Me.GroupBox4.Controls.Add(Me.btnBrowse2)
        Me.GroupBox4.Controls.Add(Me.Image2)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.TextBox17)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.TextBox19)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.TextBox20)
        Me.GroupBox4.Location = New System.Drawing.Point(505, 363)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(494, 201)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Οργανο μέτρησης 2"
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
        Me.btnRemoveImage2.Location = New System.Drawing.Point(340, 171)
        Me.btnRemoveImage2.Name = "btnRemoveImage2"
        Me.btnRemoveImage2.Size = New System.Drawing.Size(25, 25)
        Me.btnRemoveImage2.TabIndex = 110
        Me.btnRemoveImage2.UseVisualStyleBackColor = True
        '
        'textImage2
        '
        Me.textImage2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textImage2.Location = New System.Drawing.Point(6, 171)
        Me.textImage2.Name = "textImage2"
        Me.textImage2.ReadOnly = True
        Me.textImage2.Size = New System.Drawing.Size(330, 20)
        Me.textImage2.TabIndex = 107
        Me.textImage2.Tag = "table=Electrician column=InstrumentPhoto_2"
        '
        'btnBrowse2
        '
        Me.btnBrowse2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowse2.Location = New System.Drawing.Point(385, 169)
        Me.btnBrowse2.Name = "btnBrowse2"
        Me.btnBrowse2.Size = New System.Drawing.Size(108, 25)
        Me.btnBrowse2.TabIndex = 108
        Me.btnBrowse2.Text = "Αναζήτηση"
        Me.btnBrowse2.UseVisualStyleBackColor = True
        '
        'Image2
        '
        Me.Image2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Image2.Location = New System.Drawing.Point(6, 51)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(487, 112)
        Me.Image2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image2.TabIndex = 109
        Me.Image2.TabStop = False
        Me.Image2.Tag = "table=Electrician column=InstrumentPhoto_2"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(335, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(30, 20)
        Me.Label17.TabIndex = 72
        Me.Label17.Text = "S/N"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(371, 22)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(115, 20)
        Me.TextBox17.TabIndex = 2
        Me.TextBox17.Tag = "table=Electrician column=InstrumentSerial_2"
        Me.TextBox17.Text = "TextBox17"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(203, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(55, 20)
        Me.Label19.TabIndex = 70
        Me.Label19.Text = "Τύπος"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(264, 22)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(65, 20)
        Me.TextBox19.TabIndex = 1
        Me.TextBox19.Tag = "table=Electrician column=InstrumentType_2"
        Me.TextBox19.Text = "TextBox19"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(9, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(51, 20)
        Me.Label20.TabIndex = 66
        Me.Label20.Text = "Ονομα"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(66, 22)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(131, 20)
        Me.TextBox20.TabIndex = 0
        Me.TextBox20.Tag = "table=Electrician column=InstrumentName_2"
        Me.TextBox20.Text = "TextBox20"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnRemoveImage1)
        Me.GroupBox3.Controls.Add(Me.textImage1)
        Me.GroupBox3.Controls.Add(Me.btnBrowse1)
        Me.GroupBox3.Controls.Add(Me.Image1)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.TextBox15)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.TextBox16)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.TextBox18)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 363)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(494, 201)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Οργανο μέτρησης 1"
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
        Me.btnRemoveImage1.Location = New System.Drawing.Point(348, 170)
        Me.btnRemoveImage1.Name = "btnRemoveImage1"
        Me.btnRemoveImage1.Size = New System.Drawing.Size(25, 25)
        Me.btnRemoveImage1.TabIndex = 106
        Me.btnRemoveImage1.UseVisualStyleBackColor = True
        '
        'textImage1
        '
        Me.textImage1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textImage1.Location = New System.Drawing.Point(6, 172)
        Me.textImage1.Name = "textImage1"
        Me.textImage1.ReadOnly = True
        Me.textImage1.Size = New System.Drawing.Size(359, 20)
        Me.textImage1.TabIndex = 103
        Me.textImage1.Tag = "table=Electrician column=InstrumentPhoto_1"
        '
        'btnBrowse1
        '
        Me.btnBrowse1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowse1.Location = New System.Drawing.Point(379, 170)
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
        Me.Image1.Location = New System.Drawing.Point(6, 51)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(481, 113)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image1.TabIndex = 105
        Me.Image1.TabStop = False
        Me.Image1.Tag = "table=Electrician column=InstrumentPhoto_1"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(335, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(30, 20)
        Me.Label15.TabIndex = 72
        Me.Label15.Text = "S/N"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(371, 22)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(115, 20)
        Me.TextBox15.TabIndex = 2
        Me.TextBox15.Tag = "table=Electrician column=InstrumentSerial_1"
        Me.TextBox15.Text = "TextBox15"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(203, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(55, 20)
        Me.Label16.TabIndex = 70
        Me.Label16.Text = "Τύπος"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(264, 22)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(65, 20)
        Me.TextBox16.TabIndex = 1
        Me.TextBox16.Tag = "table=Electrician column=InstrumentType_1"
        Me.TextBox16.Text = "TextBox16"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(9, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(51, 20)
        Me.Label18.TabIndex = 66
        Me.Label18.Text = "Ονομα"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(66, 22)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(131, 20)
        Me.TextBox18.TabIndex = 0
        Me.TextBox18.Tag = "table=Electrician column=InstrumentName_1"
        Me.TextBox18.Text = "TextBox18"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.TextBox11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.TextBox12)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.TextBox13)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.TextBox14)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 274)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(994, 83)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Στοιχεία άδειας ηλεκτρολόγου"
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.Location = New System.Drawing.Point(294, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 20)
        Me.Label11.TabIndex = 72
        Me.Label11.Text = "Οριο ισχύος σε kW"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox11
        '
        Me.TextBox11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox11.Location = New System.Drawing.Point(428, 51)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(558, 20)
        Me.TextBox11.TabIndex = 3
        Me.TextBox11.Tag = "table=Electrician column=LicensekW"
        Me.TextBox11.Text = "TextBox11"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.Location = New System.Drawing.Point(294, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(128, 20)
        Me.Label12.TabIndex = 70
        Me.Label12.Text = "Κατηγορία"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox12
        '
        Me.TextBox12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox12.Location = New System.Drawing.Point(428, 22)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(558, 20)
        Me.TextBox12.TabIndex = 1
        Me.TextBox12.Tag = "table=Electrician column=Category"
        Me.TextBox12.Text = "TextBox12"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(9, 51)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 20)
        Me.Label13.TabIndex = 68
        Me.Label13.Text = "Ημ.λήξης"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox13
        '
        Me.TextBox13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox13.Location = New System.Drawing.Point(114, 51)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(178, 20)
        Me.TextBox13.TabIndex = 2
        Me.TextBox13.Tag = "table=Electrician column=LicenseExpireDate"
        Me.TextBox13.Text = "TextBox13"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(9, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(99, 20)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "Ημ.έκδοσης"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox14
        '
        Me.TextBox14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox14.Location = New System.Drawing.Point(114, 22)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(178, 20)
        Me.TextBox14.TabIndex = 0
        Me.TextBox14.Tag = "table=Electrician column=LicenseIssueDate"
        Me.TextBox14.Text = "TextBox14"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TextBoxEmail)
        Me.GroupBox1.Controls.Add(Me.LabelEmail)
        Me.GroupBox1.Controls.Add(Me.TextBoxADA)
        Me.GroupBox1.Controls.Add(Me.LabelADA)
        Me.GroupBox1.Controls.Add(Me.TextBoxADT)
        Me.GroupBox1.Controls.Add(Me.LabelADT)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.TextBox21)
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
        Me.GroupBox1.Controls.Add(Me.TextBox5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(994, 263)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Σφραγίδα εγκαταστάτη"
        '
        'TextBoxADA
        '
        Me.TextBoxADA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxADA.Location = New System.Drawing.Point(428, 227)
        Me.TextBoxADA.Name = "TextBoxADA"
        Me.TextBoxADA.Size = New System.Drawing.Size(558, 20)
        Me.TextBoxADA.TabIndex = 70
        Me.TextBoxADA.Tag = "table=Electrician column=ADA"
        Me.TextBoxADA.Text = "TextBoxADA"
        '
        'LabelADA
        '
        Me.LabelADA.AutoSize = True
        Me.LabelADA.Location = New System.Drawing.Point(384, 227)
        Me.LabelADA.Name = "LabelADA"
        Me.LabelADA.Size = New System.Drawing.Size(28, 13)
        Me.LabelADA.TabIndex = 69
        Me.LabelADA.Text = "ΑΔΑ"
        '
        'TextBoxADT
        '
        Me.TextBoxADT.Location = New System.Drawing.Point(114, 224)
        Me.TextBoxADT.Name = "TextBoxADT"
        Me.TextBoxADT.Size = New System.Drawing.Size(178, 20)
        Me.TextBoxADT.TabIndex = 68
        Me.TextBoxADT.Tag = "table=Electrician column=ADT"
        Me.TextBoxADT.Text = "TextBoxADT"
        '
        'LabelADT
        '
        Me.LabelADT.AutoSize = True
        Me.LabelADT.Location = New System.Drawing.Point(9, 227)
        Me.LabelADT.Name = "LabelADT"
        Me.LabelADT.Size = New System.Drawing.Size(27, 13)
        Me.LabelADT.TabIndex = 67
        Me.LabelADT.Text = "ΑΔΤ"
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.Location = New System.Drawing.Point(554, 82)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(96, 20)
        Me.Label21.TabIndex = 66
        Me.Label21.Text = "Εκδούσα αρχή"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox21
        '
        Me.TextBox21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox21.Location = New System.Drawing.Point(656, 82)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(332, 20)
        Me.TextBox21.TabIndex = 65
        Me.TextBox21.Tag = "table=Electrician column=EkdoysaArxi"
        Me.TextBox21.Text = "TextBox21"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(323, 198)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 20)
        Me.Label9.TabIndex = 64
        Me.Label9.Text = "Δ.Ο.Υ."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox9
        '
        Me.TextBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox9.Location = New System.Drawing.Point(428, 198)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(558, 20)
        Me.TextBox9.TabIndex = 9
        Me.TextBox9.Tag = "table=Electrician column=DOY"
        Me.TextBox9.Text = "TextBox9"
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.Location = New System.Drawing.Point(323, 169)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(99, 20)
        Me.Label10.TabIndex = 62
        Me.Label10.Text = "Κινητό"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox10
        '
        Me.TextBox10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox10.Location = New System.Drawing.Point(428, 169)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(558, 20)
        Me.TextBox10.TabIndex = 7
        Me.TextBox10.Tag = "table=Electrician column=Mobile"
        Me.TextBox10.Text = "TextBox10"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(7, 198)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 20)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Α.Φ.Μ."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox8
        '
        Me.TextBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox8.Location = New System.Drawing.Point(114, 198)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(178, 20)
        Me.TextBox8.TabIndex = 8
        Me.TextBox8.Tag = "table=Electrician column=AFM"
        Me.TextBox8.Text = "TextBox8"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(7, 169)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 20)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "Τηλέφωνο"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox7
        '
        Me.TextBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox7.Location = New System.Drawing.Point(114, 169)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(178, 20)
        Me.TextBox7.TabIndex = 6
        Me.TextBox7.Tag = "table=Electrician column=Phone"
        Me.TextBox7.Text = "TextBox7"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(7, 140)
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
        Me.TextBox6.Location = New System.Drawing.Point(114, 140)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(874, 20)
        Me.TextBox6.TabIndex = 5
        Me.TextBox6.Tag = "table=Electrician column=Address"
        Me.TextBox6.Text = "TextBox6"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(589, 111)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 20)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "Φορέας"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox5.Location = New System.Drawing.Point(656, 111)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(332, 20)
        Me.TextBox5.TabIndex = 4
        Me.TextBox5.Tag = "table=Electrician column=Foreas"
        Me.TextBox5.Text = "TextBox5"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(297, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 20)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Α.Μ.Φορέα"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox4.Location = New System.Drawing.Point(384, 111)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(153, 20)
        Me.TextBox4.TabIndex = 3
        Me.TextBox4.Tag = "table=Electrician column=NoForea"
        Me.TextBox4.Text = "TextBox4"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 20)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "Αρ.'αδειας"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(114, 111)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(178, 20)
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.Tag = "table=Electrician column=License"
        Me.TextBox3.Text = "TextBox3"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 20)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Ειδικότητα"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Location = New System.Drawing.Point(114, 82)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(423, 20)
        Me.TextBox2.TabIndex = 1
        Me.TextBox2.Tag = "table=Electrician column=Eidikotita"
        Me.TextBox2.Text = "TextBox2"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 20)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Όνομα"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(114, 22)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(874, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Tag = "table=Electrician column=Name"
        Me.TextBox1.Text = "TextBox1"
        '
        'pnlelectricianMemo
        '
        Me.pnlelectricianMemo.Controls.Add(Me.TextBoxMemo)
        Me.pnlelectricianMemo.Controls.Add(Me.PictureBoxMemo)
        Me.pnlelectricianMemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlelectricianMemo.Location = New System.Drawing.Point(0, 0)
        Me.pnlelectricianMemo.Name = "pnlelectricianMemo"
        Me.pnlelectricianMemo.Size = New System.Drawing.Size(1015, 567)
        Me.pnlelectricianMemo.TabIndex = 4
        '
        'TextBoxMemo
        '
        Me.TextBoxMemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxMemo.Location = New System.Drawing.Point(41, 3)
        Me.TextBoxMemo.Multiline = True
        Me.TextBoxMemo.Name = "TextBoxMemo"
        Me.TextBoxMemo.Size = New System.Drawing.Size(971, 561)
        Me.TextBoxMemo.TabIndex = 1
        Me.TextBoxMemo.Tag = "table=Electrician column=Memo"
        '
        'PictureBoxMemo
        '
        Me.PictureBoxMemo.Location = New System.Drawing.Point(3, 3)
        Me.PictureBoxMemo.Name = "PictureBoxMemo"
        Me.PictureBoxMemo.Size = New System.Drawing.Size(32, 32)
        Me.PictureBoxMemo.TabIndex = 0
        Me.PictureBoxMemo.TabStop = False
        '
        'GridElectricians
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridElectricians.DisplayLayout.Appearance = Appearance1
        Me.GridElectricians.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridElectricians.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridElectricians.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridElectricians.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridElectricians.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridElectricians.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridElectricians.DisplayLayout.MaxColScrollRegions = 1
        Me.GridElectricians.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridElectricians.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridElectricians.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridElectricians.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridElectricians.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridElectricians.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridElectricians.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridElectricians.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.GridElectricians.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridElectricians.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridElectricians.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridElectricians.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridElectricians.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridElectricians.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridElectricians.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridElectricians.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridElectricians.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridElectricians.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridElectricians.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridElectricians.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridElectricians.Location = New System.Drawing.Point(0, 0)
        Me.GridElectricians.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridElectricians.Name = "GridElectricians"
        Me.GridElectricians.Size = New System.Drawing.Size(1015, 567)
        Me.GridElectricians.TabIndex = 60
        Me.GridElectricians.Text = "GridCables"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'LabelEmail
        '
        Me.LabelEmail.Location = New System.Drawing.Point(9, 53)
        Me.LabelEmail.Name = "LabelEmail"
        Me.LabelEmail.Size = New System.Drawing.Size(99, 20)
        Me.LabelEmail.TabIndex = 71
        Me.LabelEmail.Text = "Email"
        Me.LabelEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxEmail
        '
        Me.TextBoxEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxEmail.Location = New System.Drawing.Point(114, 54)
        Me.TextBoxEmail.Name = "TextBoxEmail"
        Me.TextBoxEmail.Size = New System.Drawing.Size(874, 20)
        Me.TextBoxEmail.TabIndex = 72
        Me.TextBoxEmail.Tag = "table=Electrician column=email"
        Me.TextBoxEmail.Text = "TextBoxEmail"
        '
        'pnlLibElectricians
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "pnlLibElectricians"
        Me.Size = New System.Drawing.Size(1244, 567)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.cmnuMyTree.ResumeLayout(False)
        Me.pnlElectrician.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlelectricianMemo.ResumeLayout(False)
        Me.pnlelectricianMemo.PerformLayout()
        CType(Me.PictureBoxMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridElectricians, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents MyTree As System.Windows.Forms.TreeView
    Friend WithEvents pnlElectrician As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemoveImage2 As System.Windows.Forms.Button
    Friend WithEvents textImage2 As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse2 As System.Windows.Forms.Button
    Friend WithEvents Image2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemoveImage1 As System.Windows.Forms.Button
    Friend WithEvents textImage1 As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse1 As System.Windows.Forms.Button
    Friend WithEvents Image1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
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
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Protected WithEvents GridElectricians As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuMyTree As ContextMenuStrip
    Friend WithEvents cmnuNew As ToolStripMenuItem
    Friend WithEvents cmnuSeparator As ToolStripSeparator
    Friend WithEvents cmnuCopy As ToolStripMenuItem
    Friend WithEvents cmnuCut As ToolStripMenuItem
    Friend WithEvents cmnuPaste As ToolStripMenuItem
    Friend WithEvents cmnuDelete As ToolStripMenuItem
    Friend WithEvents cmnuRename As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents cmnuPrint As ToolStripMenuItem
    Friend WithEvents cmnuPreview As ToolStripMenuItem
    Friend WithEvents pnlelectricianMemo As Panel
    Friend WithEvents TextBoxMemo As TextBox
    Friend WithEvents PictureBoxMemo As PictureBox
    Friend WithEvents Label21 As Label
    Friend WithEvents TextBox21 As TextBox
    Friend WithEvents LabelADA As Label
    Friend WithEvents TextBoxADT As TextBox
    Friend WithEvents LabelADT As Label
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents TextBoxADA As TextBox
    Friend WithEvents TextBoxEmail As TextBox
    Friend WithEvents LabelEmail As Label
End Class
End Namespace
