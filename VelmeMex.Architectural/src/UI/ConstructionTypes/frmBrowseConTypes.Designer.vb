Namespace UI.ConstructionTypes
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowseConTypes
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
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"C1", "blah blah ", "dsadsd", "sadasdsa"}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C10")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"C2", "clala"}, -1)
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C3")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C4")
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C5")
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C6")
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C7")
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C8")
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C9")
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlBottom = New System.Windows.Forms.FlowLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnllistView = New System.Windows.Forms.Panel()
        Me.listCTypes = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.splitVD = New System.Windows.Forms.SplitContainer()
        Me.picHatch = New System.Windows.Forms.PictureBox()
        Me.vd3d = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.vd2d = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.pnlBottom.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnllistView.SuspendLayout()
        Me.splitVD.Panel1.SuspendLayout()
        Me.splitVD.Panel2.SuspendLayout()
        Me.splitVD.SuspendLayout()
        CType(Me.picHatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(924, 3)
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
        Me.btnCancel.Location = New System.Drawing.Point(1003, 3)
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
        Me.pnlBottom.Location = New System.Drawing.Point(0, 592)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlBottom.Size = New System.Drawing.Size(1079, 31)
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnllistView)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.splitVD)
        Me.SplitContainer1.Size = New System.Drawing.Size(1079, 592)
        Me.SplitContainer1.SplitterDistance = 235
        Me.SplitContainer1.TabIndex = 12
        '
        'pnllistView
        '
        Me.pnllistView.Controls.Add(Me.listCTypes)
        Me.pnllistView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnllistView.Location = New System.Drawing.Point(0, 0)
        Me.pnllistView.Name = "pnllistView"
        Me.pnllistView.Size = New System.Drawing.Size(235, 592)
        Me.pnllistView.TabIndex = 0
        '
        'listCTypes
        '
        Me.listCTypes.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.listCTypes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.listCTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listCTypes.ForeColor = System.Drawing.Color.Black
        Me.listCTypes.FullRowSelect = True
        Me.listCTypes.HideSelection = False
        ListViewItem1.StateImageIndex = 0
        Me.listCTypes.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8, ListViewItem9, ListViewItem10})
        Me.listCTypes.LargeImageList = Me.imgList
        Me.listCTypes.Location = New System.Drawing.Point(0, 0)
        Me.listCTypes.MultiSelect = False
        Me.listCTypes.Name = "listCTypes"
        Me.listCTypes.Size = New System.Drawing.Size(235, 592)
        Me.listCTypes.SmallImageList = Me.imgList
        Me.listCTypes.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.listCTypes.TabIndex = 1
        Me.listCTypes.TileSize = New System.Drawing.Size(232, 68)
        Me.listCTypes.UseCompatibleStateImageBehavior = False
        Me.listCTypes.View = System.Windows.Forms.View.Tile
        '
        'imgList
        '
        Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgList.ImageSize = New System.Drawing.Size(64, 64)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'splitVD
        '
        Me.splitVD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitVD.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitVD.Location = New System.Drawing.Point(0, 0)
        Me.splitVD.Name = "splitVD"
        '
        'splitVD.Panel1
        '
        Me.splitVD.Panel1.Controls.Add(Me.picHatch)
        Me.splitVD.Panel1.Controls.Add(Me.vd3d)
        '
        'splitVD.Panel2
        '
        Me.splitVD.Panel2.Controls.Add(Me.vd2d)
        Me.splitVD.Size = New System.Drawing.Size(840, 592)
        Me.splitVD.SplitterDistance = 703
        Me.splitVD.TabIndex = 91
        '
        'picHatch
        '
        Me.picHatch.BackColor = System.Drawing.Color.White
        Me.picHatch.Location = New System.Drawing.Point(0, 0)
        Me.picHatch.Name = "picHatch"
        Me.picHatch.Size = New System.Drawing.Size(102, 102)
        Me.picHatch.TabIndex = 87
        Me.picHatch.TabStop = False
        '
        'vd3d
        '
        Me.vd3d.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd3d.AllowDrop = True
        Me.vd3d.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd3d.DisableVdrawDxf = False
        Me.vd3d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd3d.EnableAutoGripOn = True
        Me.vd3d.Location = New System.Drawing.Point(0, 0)
        Me.vd3d.Name = "vd3d"
        Me.vd3d.Size = New System.Drawing.Size(703, 592)
        Me.vd3d.TabIndex = 89
        '
        'vd2d
        '
        Me.vd2d.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd2d.AllowDrop = True
        Me.vd2d.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd2d.DisableVdrawDxf = False
        Me.vd2d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd2d.EnableAutoGripOn = True
        Me.vd2d.Location = New System.Drawing.Point(0, 0)
        Me.vd2d.Name = "vd2d"
        Me.vd2d.Size = New System.Drawing.Size(133, 592)
        Me.vd2d.TabIndex = 88
        '
        'frmBrowseConTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(1079, 623)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.pnlBottom)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KeyPreview = True
        Me.Name = "frmBrowseConTypes"
        Me.Text = "frmViewConType"
        Me.pnlBottom.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnllistView.ResumeLayout(False)
        Me.splitVD.Panel1.ResumeLayout(False)
        Me.splitVD.Panel2.ResumeLayout(False)
        Me.splitVD.ResumeLayout(False)
        CType(Me.picHatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlBottom As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents pnllistView As System.Windows.Forms.Panel
    Friend WithEvents listCTypes As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents splitVD As SplitContainer
    Friend WithEvents picHatch As PictureBox
    Friend WithEvents vd3d As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents vd2d As VectorDraw.Professional.Control.VectorDrawBaseControl
End Class
End Namespace
