<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectFromList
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
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Tree = New System.Windows.Forms.TreeView()
        Me.splitTree = New System.Windows.Forms.SplitContainer()
        Me.splitImage = New System.Windows.Forms.SplitContainer()
        Me.labelDescription = New System.Windows.Forms.Label()
        Me.pic = New System.Windows.Forms.PictureBox()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.splitTree.Panel1.SuspendLayout()
        Me.splitTree.Panel2.SuspendLayout()
        Me.splitTree.SuspendLayout()
        Me.splitImage.Panel1.SuspendLayout()
        Me.splitImage.Panel2.SuspendLayout()
        Me.splitImage.SuspendLayout()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOK)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 464)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(854, 38)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(751, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(645, 4)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 27)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Tree
        '
        Me.Tree.CheckBoxes = True
        Me.Tree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tree.FullRowSelect = True
        Me.Tree.HideSelection = False
        Me.Tree.Location = New System.Drawing.Point(0, 0)
        Me.Tree.Name = "Tree"
        Me.Tree.ShowLines = False
        Me.Tree.ShowPlusMinus = False
        Me.Tree.ShowRootLines = False
        Me.Tree.Size = New System.Drawing.Size(303, 464)
        Me.Tree.TabIndex = 5
        '
        'splitTree
        '
        Me.splitTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTree.Location = New System.Drawing.Point(0, 0)
        Me.splitTree.Name = "splitTree"
        '
        'splitTree.Panel1
        '
        Me.splitTree.Panel1.Controls.Add(Me.Tree)
        '
        'splitTree.Panel2
        '
        Me.splitTree.Panel2.Controls.Add(Me.splitImage)
        Me.splitTree.Size = New System.Drawing.Size(854, 464)
        Me.splitTree.SplitterDistance = 303
        Me.splitTree.TabIndex = 6
        '
        'splitImage
        '
        Me.splitImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitImage.Location = New System.Drawing.Point(0, 0)
        Me.splitImage.Name = "splitImage"
        Me.splitImage.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitImage.Panel1
        '
        Me.splitImage.Panel1.Controls.Add(Me.pic)
        '
        'splitImage.Panel2
        '
        Me.splitImage.Panel2.Controls.Add(Me.labelDescription)
        Me.splitImage.Size = New System.Drawing.Size(547, 464)
        Me.splitImage.SplitterDistance = 344
        Me.splitImage.TabIndex = 0
        '
        'labelDescription
        '
        Me.labelDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labelDescription.Location = New System.Drawing.Point(0, 0)
        Me.labelDescription.Name = "labelDescription"
        Me.labelDescription.Padding = New System.Windows.Forms.Padding(5)
        Me.labelDescription.Size = New System.Drawing.Size(547, 116)
        Me.labelDescription.TabIndex = 0
        Me.labelDescription.Text = "Description..."
        '
        'pic
        '
        Me.pic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pic.Location = New System.Drawing.Point(0, 0)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(547, 344)
        Me.pic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic.TabIndex = 0
        Me.pic.TabStop = False
        '
        'frmSelectFromList
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(854, 502)
        Me.Controls.Add(Me.splitTree)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectFromList"
        Me.ShowIcon = False
        Me.Text = "frmSelectFromList"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.splitTree.Panel1.ResumeLayout(False)
        Me.splitTree.Panel2.ResumeLayout(False)
        Me.splitTree.ResumeLayout(False)
        Me.splitImage.Panel1.ResumeLayout(False)
        Me.splitImage.Panel2.ResumeLayout(False)
        Me.splitImage.ResumeLayout(False)
        CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Public WithEvents Tree As System.Windows.Forms.TreeView
    Public WithEvents btnOK As Button
    Public WithEvents btnCancel As Button
    Friend WithEvents splitTree As SplitContainer
    Public WithEvents splitImage As SplitContainer
    Friend WithEvents pic As PictureBox
    Friend WithEvents labelDescription As Label
End Class
