Namespace Products.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAcousticDataEditor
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
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.LeftSideSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.Tree = New System.Windows.Forms.TreeView()
        Me.ContextMenuTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.ImageListNodeIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.LeftSideSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LeftSideSplitContainer.Panel1.SuspendLayout()
        Me.LeftSideSplitContainer.SuspendLayout()
        Me.ContextMenuTree.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Location = New System.Drawing.Point(18, 18)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1893, 1046)
        Me.Panel1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.LeftSideSplitContainer)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.vd)
        Me.SplitContainer1.Size = New System.Drawing.Size(1893, 1046)
        Me.SplitContainer1.SplitterDistance = 628
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 0
        '
        'LeftSideSplitContainer
        '
        Me.LeftSideSplitContainer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LeftSideSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.LeftSideSplitContainer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LeftSideSplitContainer.Name = "LeftSideSplitContainer"
        Me.LeftSideSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'LeftSideSplitContainer.Panel1
        '
        Me.LeftSideSplitContainer.Panel1.Controls.Add(Me.Tree)
        Me.LeftSideSplitContainer.Size = New System.Drawing.Size(628, 1046)
        Me.LeftSideSplitContainer.SplitterDistance = 487
        Me.LeftSideSplitContainer.SplitterWidth = 6
        Me.LeftSideSplitContainer.TabIndex = 0
        '
        'Tree
        '
        Me.Tree.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Tree.ContextMenuStrip = Me.ContextMenuTree
        Me.Tree.Location = New System.Drawing.Point(6, 5)
        Me.Tree.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tree.Name = "Tree"
        Me.Tree.Size = New System.Drawing.Size(618, 475)
        Me.Tree.TabIndex = 0
        '
        'ContextMenuTree
        '
        Me.ContextMenuTree.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem})
        Me.ContextMenuTree.Name = "ContextMenuTree"
        Me.ContextMenuTree.Size = New System.Drawing.Size(119, 36)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(118, 32)
        Me.AddToolStripMenuItem.Text = "Add"
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd.AllowDrop = True
        Me.vd.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.Location = New System.Drawing.Point(0, 0)
        Me.vd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.vd.Name = "vd"
        Me.vd.Size = New System.Drawing.Size(1259, 1046)
        Me.vd.TabIndex = 82
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Location = New System.Drawing.Point(1677, 1075)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(112, 35)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'ImageListNodeIcons
        '
        Me.ImageListNodeIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageListNodeIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListNodeIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmAcousticDataEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1929, 1129)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Panel1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmAcousticDataEditor"
        Me.Text = "Acoustic Data Editor"
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.LeftSideSplitContainer.Panel1.ResumeLayout(False)
        CType(Me.LeftSideSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LeftSideSplitContainer.ResumeLayout(False)
        Me.ContextMenuTree.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents OKButton As Button
    Friend WithEvents vd As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents LeftSideSplitContainer As SplitContainer
    Friend WithEvents Tree As TreeView
    Friend WithEvents ContextMenuTree As ContextMenuStrip
    Friend WithEvents AddToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImageListNodeIcons As ImageList
    Friend WithEvents ImageList1 As ImageList
End Class
End Namespace
