<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlLibHatches
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.FlowHatches = New System.Windows.Forms.FlowLayoutPanel()
        Me.LibraryContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ADDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HatchContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.s4 = New System.Windows.Forms.Label()
        Me.s3 = New System.Windows.Forms.Label()
        Me.s2 = New System.Windows.Forms.Label()
        Me.pic3 = New System.Windows.Forms.PictureBox()
        Me.pic2 = New System.Windows.Forms.PictureBox()
        Me.pic1 = New System.Windows.Forms.PictureBox()
        Me.ImportpatFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LibraryContextMenu.SuspendLayout()
        Me.HatchContextMenu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FlowHatches
        '
        Me.FlowHatches.AutoScroll = True
        Me.FlowHatches.ContextMenuStrip = Me.LibraryContextMenu
        Me.FlowHatches.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowHatches.Location = New System.Drawing.Point(0, 0)
        Me.FlowHatches.Name = "FlowHatches"
        Me.FlowHatches.Size = New System.Drawing.Size(992, 592)
        Me.FlowHatches.TabIndex = 0
        '
        'LibraryContextMenu
        '
        Me.LibraryContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ADDToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ImportpatFileToolStripMenuItem})
        Me.LibraryContextMenu.Name = "LibraryContextMenu"
        Me.LibraryContextMenu.Size = New System.Drawing.Size(153, 92)
        '
        'ADDToolStripMenuItem
        '
        Me.ADDToolStripMenuItem.Name = "ADDToolStripMenuItem"
        Me.ADDToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ADDToolStripMenuItem.Text = "New"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'HatchContextMenu
        '
        Me.HatchContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.CopyToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.HatchContextMenu.Name = "HatchContextMenu"
        Me.HatchContextMenu.Size = New System.Drawing.Size(153, 92)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel1.Controls.Add(Me.s4)
        Me.Panel1.Controls.Add(Me.s3)
        Me.Panel1.Controls.Add(Me.s2)
        Me.Panel1.Controls.Add(Me.pic3)
        Me.Panel1.Controls.Add(Me.pic2)
        Me.Panel1.Controls.Add(Me.pic1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(461, 133)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Visible = False
        '
        's4
        '
        Me.s4.AutoSize = True
        Me.s4.Location = New System.Drawing.Point(347, 117)
        Me.s4.Name = "s4"
        Me.s4.Size = New System.Drawing.Size(22, 13)
        Me.s4.TabIndex = 23
        Me.s4.Text = "0,1"
        '
        's3
        '
        Me.s3.AutoSize = True
        Me.s3.Location = New System.Drawing.Point(216, 117)
        Me.s3.Name = "s3"
        Me.s3.Size = New System.Drawing.Size(28, 13)
        Me.s3.TabIndex = 22
        Me.s3.Text = "0,01"
        '
        's2
        '
        Me.s2.AutoSize = True
        Me.s2.Location = New System.Drawing.Point(66, 117)
        Me.s2.Name = "s2"
        Me.s2.Size = New System.Drawing.Size(34, 13)
        Me.s2.TabIndex = 21
        Me.s2.Text = "0,003"
        '
        'pic3
        '
        Me.pic3.Location = New System.Drawing.Point(312, 14)
        Me.pic3.Name = "pic3"
        Me.pic3.Size = New System.Drawing.Size(100, 100)
        Me.pic3.TabIndex = 2
        Me.pic3.TabStop = False
        '
        'pic2
        '
        Me.pic2.Location = New System.Drawing.Point(179, 14)
        Me.pic2.Name = "pic2"
        Me.pic2.Size = New System.Drawing.Size(100, 100)
        Me.pic2.TabIndex = 1
        Me.pic2.TabStop = False
        '
        'pic1
        '
        Me.pic1.Location = New System.Drawing.Point(39, 14)
        Me.pic1.Name = "pic1"
        Me.pic1.Size = New System.Drawing.Size(100, 100)
        Me.pic1.TabIndex = 0
        Me.pic1.TabStop = False
        '
        'ImportpatFileToolStripMenuItem
        '
        Me.ImportpatFileToolStripMenuItem.Name = "ImportpatFileToolStripMenuItem"
        Me.ImportpatFileToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ImportpatFileToolStripMenuItem.Text = "Import .pat file"
        '
        'pnlHatches
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.FlowHatches)
        Me.Name = "pnlHatches"
        Me.Size = New System.Drawing.Size(992, 592)
        Me.LibraryContextMenu.ResumeLayout(False)
        Me.HatchContextMenu.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlowHatches As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LibraryContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ADDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HatchContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pic3 As System.Windows.Forms.PictureBox
    Friend WithEvents pic2 As System.Windows.Forms.PictureBox
    Friend WithEvents pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents s4 As System.Windows.Forms.Label
    Friend WithEvents s3 As System.Windows.Forms.Label
    Friend WithEvents s2 As System.Windows.Forms.Label
    Friend WithEvents ImportpatFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
