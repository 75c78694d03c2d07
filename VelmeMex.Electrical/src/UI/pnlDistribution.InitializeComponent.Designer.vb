Namespace UI
Partial Class pnlDistribution
    Inherits System.Windows.Forms.UserControl

    'Χρειάζεται για τον Σχεδιαστή της Φόρμας των Windows.
    'Μπορεί να τροποποιηθεί χρησιμοποιώντας το Σχεδιαστή της Φόρμας των Windows.  
    'Να μην τροποποιηθεί χρησιμοποιώντας τον επεξεργαστή κώδικα.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
    components = New System.ComponentModel.Container()
    SplitTreeAndView = New System.Windows.Forms.SplitContainer()
    MyTree = New System.Windows.Forms.TreeView()
    ContextMenuNodes = New System.Windows.Forms.ContextMenuStrip(components)
    cmnuAddPinakas = New System.Windows.Forms.ToolStripMenuItem()
    cmnuRenameNode = New System.Windows.Forms.ToolStripMenuItem()
    cmnuDeleteNode = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
    cmnuMoveNodeUp = New System.Windows.Forms.ToolStripMenuItem()
    cmnuMoveNodeDown = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
    cmnuCutNode = New System.Windows.Forms.ToolStripMenuItem()
    cmnuCopyNode = New System.Windows.Forms.ToolStripMenuItem()
    cmnuPasteNode = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    cmnuCalculateNode = New System.Windows.Forms.ToolStripMenuItem()
    SplitTrees = New System.Windows.Forms.SplitContainer()
    MyBusBarsTree = New System.Windows.Forms.TreeView()
    SplitPanelsAndVDraw = New System.Windows.Forms.SplitContainer()
    SplitVdrawAndImages = New System.Windows.Forms.SplitContainer()
    VD = New VectorDraw.Professional.Control.VectorDrawBaseControl()
    ContextMaterials = New System.Windows.Forms.ContextMenuStrip(components)
    cmnuAddMaterial = New System.Windows.Forms.ToolStripMenuItem()
    cmnuDeleteMaterial = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    cmnuMoveMaterialUp = New System.Windows.Forms.ToolStripMenuItem()
    cmnuEditMaterial = New System.Windows.Forms.ToolStripMenuItem()
    cmnuMoveMaterialDown = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
    cmnuMCCBSettings = New System.Windows.Forms.ToolStripMenuItem()
    cmnuMaterialProperties = New System.Windows.Forms.ToolStripMenuItem()
    cmnuMaterialDataSheet = New System.Windows.Forms.ToolStripMenuItem()
    ContextBusBurs = New System.Windows.Forms.ContextMenuStrip(components)
    ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
    ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
    ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
    ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
    ToolTip1 = New System.Windows.Forms.ToolTip(components)
    cmnuMaterialCategoryTopic = New System.Windows.Forms.ToolStripMenuItem()
    CType(SplitTreeAndView, System.ComponentModel.ISupportInitialize).BeginInit()
    SplitTreeAndView.Panel1.SuspendLayout()
    SplitTreeAndView.Panel2.SuspendLayout()
    SplitTreeAndView.SuspendLayout()
    ContextMenuNodes.SuspendLayout()
    CType(SplitTrees, System.ComponentModel.ISupportInitialize).BeginInit()
    SplitTrees.Panel1.SuspendLayout()
    SplitTrees.SuspendLayout()
    CType(SplitPanelsAndVDraw, System.ComponentModel.ISupportInitialize).BeginInit()
    SplitPanelsAndVDraw.Panel2.SuspendLayout()
    SplitPanelsAndVDraw.SuspendLayout()
    CType(SplitVdrawAndImages, System.ComponentModel.ISupportInitialize).BeginInit()
    SplitVdrawAndImages.Panel1.SuspendLayout()
    SplitVdrawAndImages.SuspendLayout()
    ContextMaterials.SuspendLayout()
    ContextBusBurs.SuspendLayout()
    Me.SuspendLayout()
    '
    'SplitTreeAndView
    '
    SplitTreeAndView.Dock = System.Windows.Forms.DockStyle.Fill
    SplitTreeAndView.Location = New System.Drawing.Point(0, 0)
    SplitTreeAndView.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
    SplitTreeAndView.Name = "SplitTreeAndView"
    '
    'SplitTreeAndView.Panel1
    '
    SplitTreeAndView.Panel1.Controls.Add(MyTree)
    SplitTreeAndView.Panel1.Controls.Add(SplitTrees)
    '
    'SplitTreeAndView.Panel2
    '
    SplitTreeAndView.Panel2.Controls.Add(SplitPanelsAndVDraw)
    SplitTreeAndView.Size = New System.Drawing.Size(1358, 903)
    SplitTreeAndView.SplitterDistance = 268
    SplitTreeAndView.SplitterWidth = 6
    SplitTreeAndView.TabIndex = 1
    SplitTreeAndView.Tag = " "
    '
    'MyTree
    '
    MyTree.ContextMenuStrip = ContextMenuNodes
    MyTree.Dock = System.Windows.Forms.DockStyle.Fill
    MyTree.HideSelection = False
    MyTree.HotTracking = True
    MyTree.Location = New System.Drawing.Point(0, 0)
    MyTree.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
    MyTree.Name = "MyTree"
    MyTree.ShowLines = False
    MyTree.Size = New System.Drawing.Size(268, 903)
    MyTree.TabIndex = 0
    MyTree.TabStop = False
    '
    'ContextMenuNodes
    '
    ContextMenuNodes.ImageScalingSize = New System.Drawing.Size(24, 24)
    ContextMenuNodes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {cmnuAddPinakas, cmnuRenameNode, cmnuDeleteNode, ToolStripSeparator5, cmnuMoveNodeUp, cmnuMoveNodeDown, ToolStripSeparator7, cmnuCutNode, cmnuCopyNode, cmnuPasteNode, ToolStripSeparator1, cmnuCalculateNode})
    ContextMenuNodes.Name = "ContextMenuCircuits"
    ContextMenuNodes.Size = New System.Drawing.Size(265, 310)
    '
    'cmnuAddPinakas
    '
    cmnuAddPinakas.Name = "cmnuAddPinakas"
    cmnuAddPinakas.Size = New System.Drawing.Size(264, 32)
    cmnuAddPinakas.Tag = "AddPinakasLV"
    cmnuAddPinakas.Text = "New panel"
    '
    'cmnuRenameNode
    '
    cmnuRenameNode.Name = "cmnuRenameNode"
    cmnuRenameNode.Size = New System.Drawing.Size(264, 32)
    cmnuRenameNode.Tag = "RenameNode"
    cmnuRenameNode.Text = "Rename node"
    cmnuRenameNode.Visible = False
    '
    'cmnuDeleteNode
    '
    cmnuDeleteNode.Name = "cmnuDeleteNode"
    cmnuDeleteNode.Size = New System.Drawing.Size(264, 32)
    cmnuDeleteNode.Tag = "DeleteNode"
    cmnuDeleteNode.Text = "Delete node"
    '
    'ToolStripSeparator5
    '
    ToolStripSeparator5.Name = "ToolStripSeparator5"
    ToolStripSeparator5.Size = New System.Drawing.Size(261, 6)
    '
    'cmnuMoveNodeUp
    '
    cmnuMoveNodeUp.Name = "cmnuMoveNodeUp"
    cmnuMoveNodeUp.Size = New System.Drawing.Size(264, 32)
    cmnuMoveNodeUp.Tag = "MoveNodeUp"
    cmnuMoveNodeUp.Text = "cmnuMoveNodeUp"
    '
    'cmnuMoveNodeDown
    '
    cmnuMoveNodeDown.Name = "cmnuMoveNodeDown"
    cmnuMoveNodeDown.Size = New System.Drawing.Size(264, 32)
    cmnuMoveNodeDown.Tag = "MoveNodeDown"
    cmnuMoveNodeDown.Text = "cmnuMoveNodeDown"
    '
    'ToolStripSeparator7
    '
    ToolStripSeparator7.Name = "ToolStripSeparator7"
    ToolStripSeparator7.Size = New System.Drawing.Size(261, 6)
    '
    'cmnuCutNode
    '
    cmnuCutNode.Name = "cmnuCutNode"
    cmnuCutNode.Size = New System.Drawing.Size(264, 32)
    cmnuCutNode.Tag = "CutNode"
    cmnuCutNode.Text = "Cut node"
    '
    'cmnuCopyNode
    '
    cmnuCopyNode.Name = "cmnuCopyNode"
    cmnuCopyNode.Size = New System.Drawing.Size(264, 32)
    cmnuCopyNode.Tag = "CopyNode"
    cmnuCopyNode.Text = "Copy node"
    '
    'cmnuPasteNode
    '
    cmnuPasteNode.Name = "cmnuPasteNode"
    cmnuPasteNode.Size = New System.Drawing.Size(264, 32)
    cmnuPasteNode.Tag = "PasteNode"
    cmnuPasteNode.Text = "Paste node"
    '
    'ToolStripSeparator1
    '
    ToolStripSeparator1.Name = "ToolStripSeparator1"
    ToolStripSeparator1.Size = New System.Drawing.Size(261, 6)
    '
    'cmnuCalculateNode
    '
    cmnuCalculateNode.Name = "cmnuCalculateNode"
    cmnuCalculateNode.Size = New System.Drawing.Size(264, 32)
    cmnuCalculateNode.Tag = "calculateproject"
    cmnuCalculateNode.Text = "Calculate"
    '
    'SplitTrees
    '
    SplitTrees.Dock = System.Windows.Forms.DockStyle.Fill
    SplitTrees.Location = New System.Drawing.Point(0, 0)
    SplitTrees.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    SplitTrees.Name = "SplitTrees"
    SplitTrees.Orientation = System.Windows.Forms.Orientation.Horizontal
    '
    'SplitTrees.Panel1
    '
    SplitTrees.Panel1.Controls.Add(MyBusBarsTree)
    SplitTrees.Size = New System.Drawing.Size(268, 903)
    SplitTrees.SplitterDistance = 89
    SplitTrees.SplitterWidth = 6
    SplitTrees.TabIndex = 1
    SplitTrees.Visible = False
    '
    'MyBusBarsTree
    '
    MyBusBarsTree.BorderStyle = System.Windows.Forms.BorderStyle.None
    MyBusBarsTree.Dock = System.Windows.Forms.DockStyle.Fill
    MyBusBarsTree.HideSelection = False
    MyBusBarsTree.HotTracking = True
    MyBusBarsTree.Location = New System.Drawing.Point(0, 0)
    MyBusBarsTree.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
    MyBusBarsTree.Name = "MyBusBarsTree"
    MyBusBarsTree.ShowLines = False
    MyBusBarsTree.Size = New System.Drawing.Size(268, 89)
    MyBusBarsTree.TabIndex = 1
    MyBusBarsTree.TabStop = False
    '
    'SplitPanelsAndVDraw
    '
    SplitPanelsAndVDraw.BackColor = System.Drawing.Color.White
    SplitPanelsAndVDraw.Dock = System.Windows.Forms.DockStyle.Fill
    SplitPanelsAndVDraw.Location = New System.Drawing.Point(0, 0)
    SplitPanelsAndVDraw.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
    SplitPanelsAndVDraw.Name = "SplitPanelsAndVDraw"
    '
    'SplitPanelsAndVDraw.Panel1
    '
    SplitPanelsAndVDraw.Panel1.AccessibleName = ""
    SplitPanelsAndVDraw.Panel1.AutoScroll = True
    '
    'SplitPanelsAndVDraw.Panel2
    '
    SplitPanelsAndVDraw.Panel2.Controls.Add(SplitVdrawAndImages)
    SplitPanelsAndVDraw.Size = New System.Drawing.Size(1084, 903)
    SplitPanelsAndVDraw.SplitterDistance = 857
    SplitPanelsAndVDraw.SplitterWidth = 6
    SplitPanelsAndVDraw.TabIndex = 0
    SplitPanelsAndVDraw.Tag = "savesize"
    '
    'SplitVdrawAndImages
    '
    SplitVdrawAndImages.Dock = System.Windows.Forms.DockStyle.Fill
    SplitVdrawAndImages.Location = New System.Drawing.Point(0, 0)
    SplitVdrawAndImages.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    SplitVdrawAndImages.Name = "SplitVdrawAndImages"
    '
    'SplitVdrawAndImages.Panel1
    '
    SplitVdrawAndImages.Panel1.Controls.Add(VD)
    '
    'SplitVdrawAndImages.Panel2
    '
    SplitVdrawAndImages.Panel2.ContextMenuStrip = ContextMaterials
    SplitVdrawAndImages.Size = New System.Drawing.Size(221, 903)
    SplitVdrawAndImages.SplitterDistance = 102
    SplitVdrawAndImages.SplitterWidth = 6
    SplitVdrawAndImages.TabIndex = 0
    '
    'VD
    '
    VD.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
    VD.AllowDrop = True
    VD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    VD.Cursor = System.Windows.Forms.Cursors.Default
    VD.Dock = System.Windows.Forms.DockStyle.Fill
    VD.Location = New System.Drawing.Point(0, 0)
    VD.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
    VD.Name = "VD"
    VD.Size = New System.Drawing.Size(102, 903)
    VD.TabIndex = 71
    '
    'ContextMaterials
    '
    ContextMaterials.ImageScalingSize = New System.Drawing.Size(24, 24)
    ContextMaterials.Items.AddRange(New System.Windows.Forms.ToolStripItem() {cmnuAddMaterial, cmnuDeleteMaterial, ToolStripSeparator2, cmnuMoveMaterialUp, cmnuEditMaterial, cmnuMoveMaterialDown, ToolStripSeparator6, cmnuMCCBSettings, cmnuMaterialProperties, cmnuMaterialDataSheet, cmnuMaterialCategoryTopic})
    ContextMaterials.Name = "ContextMaterials"
    ContextMaterials.Size = New System.Drawing.Size(255, 337)
    '
    'cmnuAddMaterial
    '
    cmnuAddMaterial.Name = "cmnuAddMaterial"
    cmnuAddMaterial.Size = New System.Drawing.Size(254, 32)
    cmnuAddMaterial.Tag = "AddMaterial"
    cmnuAddMaterial.Text = "Προσθήκη"
    '
    'cmnuDeleteMaterial
    '
    cmnuDeleteMaterial.Name = "cmnuDeleteMaterial"
    cmnuDeleteMaterial.Size = New System.Drawing.Size(254, 32)
    cmnuDeleteMaterial.Tag = "DeleteMaterial"
    cmnuDeleteMaterial.Text = "Διαγραφή "
    '
    'ToolStripSeparator2
    '
    ToolStripSeparator2.Name = "ToolStripSeparator2"
    ToolStripSeparator2.Size = New System.Drawing.Size(251, 6)
    '
    'cmnuMoveMaterialUp
    '
    cmnuMoveMaterialUp.Name = "cmnuMoveMaterialUp"
    cmnuMoveMaterialUp.Size = New System.Drawing.Size(254, 32)
    cmnuMoveMaterialUp.Tag = "MoveMaterialUp"
    cmnuMoveMaterialUp.Text = "Μετακίνηση επάνω"
    '
    'cmnuEditMaterial
    '
    cmnuEditMaterial.Name = "cmnuEditMaterial"
    cmnuEditMaterial.Size = New System.Drawing.Size(254, 32)
    cmnuEditMaterial.Tag = "EditMaterial"
    cmnuEditMaterial.Text = "Αλλαγή"
    '
    'cmnuMoveMaterialDown
    '
    cmnuMoveMaterialDown.Name = "cmnuMoveMaterialDown"
    cmnuMoveMaterialDown.Size = New System.Drawing.Size(254, 32)
    cmnuMoveMaterialDown.Tag = "MoveMaterialDown"
    cmnuMoveMaterialDown.Text = "Μετακίνηση κάτω"
    '
    'ToolStripSeparator6
    '
    ToolStripSeparator6.Name = "ToolStripSeparator6"
    ToolStripSeparator6.Size = New System.Drawing.Size(251, 6)
    '
    'cmnuMCCBSettings
    '
    cmnuMCCBSettings.Name = "cmnuMCCBSettings"
    cmnuMCCBSettings.Size = New System.Drawing.Size(254, 32)
    cmnuMCCBSettings.Tag = "ProtectiveDeviceSettings"
    cmnuMCCBSettings.Text = "MCCB Settings"
    '
    'cmnuMaterialProperties
    '
    cmnuMaterialProperties.Name = "cmnuMaterialProperties"
    cmnuMaterialProperties.Size = New System.Drawing.Size(254, 32)
    cmnuMaterialProperties.Text = "Ιδιότητες"
    '
    'cmnuMaterialDataSheet
    '
    cmnuMaterialDataSheet.Name = "cmnuMaterialDataSheet"
    cmnuMaterialDataSheet.Size = New System.Drawing.Size(254, 32)
    cmnuMaterialDataSheet.Text = "Φύλλο δεδομένων"
    '
    'ContextBusBurs
    '
    ContextBusBurs.Font = New System.Drawing.Font("Tahoma", 7.5!)
    ContextBusBurs.ImageScalingSize = New System.Drawing.Size(24, 24)
    ContextBusBurs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {ToolStripMenuItem1, ToolStripMenuItem2, ToolStripMenuItem3, ToolStripSeparator3, ToolStripMenuItem4, ToolStripMenuItem5, ToolStripMenuItem6, ToolStripSeparator4, ToolStripMenuItem7})
    ContextBusBurs.Name = "ContextMenuStrip1"
    ContextBusBurs.Size = New System.Drawing.Size(206, 184)
    '
    'ToolStripMenuItem1
    '
    ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    ToolStripMenuItem1.Size = New System.Drawing.Size(205, 24)
    ToolStripMenuItem1.Text = "Add"
    '
    'ToolStripMenuItem2
    '
    ToolStripMenuItem2.Name = "ToolStripMenuItem2"
    ToolStripMenuItem2.Size = New System.Drawing.Size(205, 24)
    ToolStripMenuItem2.Text = "Μετονομασία"
    '
    'ToolStripMenuItem3
    '
    ToolStripMenuItem3.Name = "ToolStripMenuItem3"
    ToolStripMenuItem3.Size = New System.Drawing.Size(205, 24)
    ToolStripMenuItem3.Text = "Delete"
    '
    'ToolStripSeparator3
    '
    ToolStripSeparator3.Name = "ToolStripSeparator3"
    ToolStripSeparator3.Size = New System.Drawing.Size(202, 6)
    '
    'ToolStripMenuItem4
    '
    ToolStripMenuItem4.Name = "ToolStripMenuItem4"
    ToolStripMenuItem4.Size = New System.Drawing.Size(205, 24)
    ToolStripMenuItem4.Text = "Cut"
    '
    'ToolStripMenuItem5
    '
    ToolStripMenuItem5.Name = "ToolStripMenuItem5"
    ToolStripMenuItem5.Size = New System.Drawing.Size(205, 24)
    ToolStripMenuItem5.Text = "Copy"
    '
    'ToolStripMenuItem6
    '
    ToolStripMenuItem6.Name = "ToolStripMenuItem6"
    ToolStripMenuItem6.Size = New System.Drawing.Size(205, 24)
    ToolStripMenuItem6.Text = "Paste"
    '
    'ToolStripSeparator4
    '
    ToolStripSeparator4.Name = "ToolStripSeparator4"
    ToolStripSeparator4.Size = New System.Drawing.Size(202, 6)
    '
    'ToolStripMenuItem7
    '
    ToolStripMenuItem7.Name = "ToolStripMenuItem7"
    ToolStripMenuItem7.Size = New System.Drawing.Size(205, 24)
    ToolStripMenuItem7.Text = "Υπολογισμός πίνακα"
    '
    'cmnuMaterialCategoryTopic
    '
    cmnuMaterialCategoryTopic.Name = "cmnuMaterialCategoryTopic"
    cmnuMaterialCategoryTopic.Size = New System.Drawing.Size(254, 32)
    cmnuMaterialCategoryTopic.Text = "Βιβλιοθήκη γνώσεων"
    '
    'pnlDistribution
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.Controls.Add(SplitTreeAndView)
    Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.Name = "pnlDistribution"
    Me.Size = New System.Drawing.Size(1358, 903)
    SplitTreeAndView.Panel1.ResumeLayout(False)
    SplitTreeAndView.Panel2.ResumeLayout(False)
    CType(SplitTreeAndView, System.ComponentModel.ISupportInitialize).EndInit()
    SplitTreeAndView.ResumeLayout(False)
    ContextMenuNodes.ResumeLayout(False)
    SplitTrees.Panel1.ResumeLayout(False)
    CType(SplitTrees, System.ComponentModel.ISupportInitialize).EndInit()
    SplitTrees.ResumeLayout(False)
    SplitPanelsAndVDraw.Panel2.ResumeLayout(False)
    CType(SplitPanelsAndVDraw, System.ComponentModel.ISupportInitialize).EndInit()
    SplitPanelsAndVDraw.ResumeLayout(False)
    SplitVdrawAndImages.Panel1.ResumeLayout(False)
    CType(SplitVdrawAndImages, System.ComponentModel.ISupportInitialize).EndInit()
    SplitVdrawAndImages.ResumeLayout(False)
    ContextMaterials.ResumeLayout(False)
    ContextBusBurs.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
    Private WithEvents VD As VectorDraw.Professional.Control.VectorDrawBaseControl
End Class
End Namespace
