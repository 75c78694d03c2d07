Namespace UI.ConstructionTypes
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowseSimpleConTypes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            _xCTypePropGrid.Control.Dispose()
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
        Dim ListViewItem744 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"C1", "blah blah ", "dsadsd", "sadasdsa"}, -1)
        Dim ListViewItem745 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C10")
        Dim ListViewItem746 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"C2", "clala"}, -1)
        Dim ListViewItem747 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C3")
        Dim ListViewItem748 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C4")
        Dim ListViewItem749 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C5")
        Dim ListViewItem750 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C6")
        Dim ListViewItem751 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C7")
        Dim ListViewItem752 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C8")
        Dim ListViewItem753 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C9")
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlBottom = New System.Windows.Forms.FlowLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.listCTypes = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmnuMyTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAdd = New System.Windows.Forms.Button()
        Me.ButtonDelete = New System.Windows.Forms.Button()
        Me.pnlBottom.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.cmnuMyTree.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(592, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(73, 25)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(671, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 25)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 343)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlBottom.Size = New System.Drawing.Size(747, 31)
        Me.pnlBottom.TabIndex = 9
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonDelete)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonAdd)
        Me.SplitContainer1.Panel1.Controls.Add(Me.listCTypes)
        Me.SplitContainer1.Size = New System.Drawing.Size(747, 343)
        Me.SplitContainer1.SplitterDistance = 307
        Me.SplitContainer1.TabIndex = 12
        '
        'listCTypes
        '
        Me.listCTypes.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.listCTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listCTypes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.listCTypes.ContextMenuStrip = Me.cmnuMyTree
        Me.listCTypes.ForeColor = System.Drawing.Color.Black
        Me.listCTypes.FullRowSelect = True
        Me.listCTypes.HideSelection = False
        ListViewItem744.StateImageIndex = 0
        Me.listCTypes.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem744, ListViewItem745, ListViewItem746, ListViewItem747, ListViewItem748, ListViewItem749, ListViewItem750, ListViewItem751, ListViewItem752, ListViewItem753})
        Me.listCTypes.LargeImageList = Me.imgList
        Me.listCTypes.Location = New System.Drawing.Point(0, 39)
        Me.listCTypes.MultiSelect = False
        Me.listCTypes.Name = "listCTypes"
        Me.listCTypes.Size = New System.Drawing.Size(307, 304)
        Me.listCTypes.SmallImageList = Me.imgList
        Me.listCTypes.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.listCTypes.TabIndex = 1
        Me.listCTypes.TileSize = New System.Drawing.Size(232, 68)
        Me.listCTypes.UseCompatibleStateImageBehavior = False
        Me.listCTypes.View = System.Windows.Forms.View.Tile
        '
        'ColumnHeader1
        '
        '
        'ColumnHeader2
        '
        '
        'ColumnHeader3
        '
        '
        'ColumnHeader4
        '
        '
        'ColumnHeader5
        '
        '
        'ColumnHeader6
        '
        '
        'cmnuMyTree
        '
        Me.cmnuMyTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAdd, Me.cmnuRemove})
        Me.cmnuMyTree.Name = "cmnuMyTree"
        Me.cmnuMyTree.Size = New System.Drawing.Size(118, 48)
        '
        'cmnuAdd
        '
        Me.cmnuAdd.Name = "cmnuAdd"
        Me.cmnuAdd.Size = New System.Drawing.Size(152, 22)
        Me.cmnuAdd.Text = "Add"
        '
        'cmnuRemove
        '
        Me.cmnuRemove.Name = "cmnuRemove"
        Me.cmnuRemove.Size = New System.Drawing.Size(152, 22)
        Me.cmnuRemove.Text = "Remove"
        '
        'imgList
        '
        Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgList.ImageSize = New System.Drawing.Size(64, 64)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Location = New System.Drawing.Point(12, 7)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(88, 26)
        Me.ButtonAdd.TabIndex = 2
        Me.ButtonAdd.Text = "Add"
        Me.ButtonAdd.UseVisualStyleBackColor = True
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Location = New System.Drawing.Point(106, 7)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(88, 26)
        Me.ButtonDelete.TabIndex = 3
        Me.ButtonDelete.Text = "Delete"
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'frmBrowseSimpleConTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(747, 374)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.pnlBottom)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KeyPreview = True
        Me.Name = "frmBrowseSimpleConTypes"
        Me.Text = "frmViewConType"
        Me.pnlBottom.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.cmnuMyTree.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents pnlBottom As FlowLayoutPanel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents imgList As ImageList
    Friend WithEvents listCTypes As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents cmnuMyTree As ContextMenuStrip
    Friend WithEvents cmnuAdd As ToolStripMenuItem
    Friend WithEvents cmnuRemove As ToolStripMenuItem
    Friend WithEvents ButtonDelete As Button
    Friend WithEvents ButtonAdd As Button
End Class
End Namespace
