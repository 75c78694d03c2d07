Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlBuildingModel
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
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.FloorsPanel = New System.Windows.Forms.Panel()
        Me.pnl2DHorScroll = New System.Windows.Forms.Panel()
        Me.SplitTreeVD_PropertyThumb = New System.Windows.Forms.SplitContainer()
        Me.SplitTree_BigVD = New System.Windows.Forms.SplitContainer()
        Me.ProjectTree = New System.Windows.Forms.TreeView()
        Me.checkSelectElementsInLayout = New System.Windows.Forms.CheckBox()
        Me.pnlVD2DBig = New System.Windows.Forms.Panel()
        Me.SplitThumb_Property = New System.Windows.Forms.SplitContainer()
        Me.SplitTreeVD_PropertyThumb.Panel1.SuspendLayout()
        Me.SplitTreeVD_PropertyThumb.Panel2.SuspendLayout()
        Me.SplitTreeVD_PropertyThumb.SuspendLayout()
        Me.SplitTree_BigVD.Panel1.SuspendLayout()
        Me.SplitTree_BigVD.Panel2.SuspendLayout()
        Me.SplitTree_BigVD.SuspendLayout()
        Me.SplitThumb_Property.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusLabel
        '
        Me.StatusLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusLabel.Location = New System.Drawing.Point(3, 566)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(104, 20)
        Me.StatusLabel.TabIndex = 10
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FloorsPanel
        '
        Me.FloorsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FloorsPanel.Location = New System.Drawing.Point(113, 566)
        Me.FloorsPanel.Name = "FloorsPanel"
        Me.FloorsPanel.Size = New System.Drawing.Size(258, 20)
        Me.FloorsPanel.TabIndex = 17
        '
        'pnl2DHorScroll
        '
        Me.pnl2DHorScroll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl2DHorScroll.Location = New System.Drawing.Point(377, 566)
        Me.pnl2DHorScroll.Name = "pnl2DHorScroll"
        Me.pnl2DHorScroll.Size = New System.Drawing.Size(144, 20)
        Me.pnl2DHorScroll.TabIndex = 18
        '
        'SplitTreeVD_PropertyThumb
        '
        Me.SplitTreeVD_PropertyThumb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitTreeVD_PropertyThumb.Location = New System.Drawing.Point(0, 0)
        Me.SplitTreeVD_PropertyThumb.Name = "SplitTreeVD_PropertyThumb"
        '
        'SplitTreeVD_PropertyThumb.Panel1
        '
        Me.SplitTreeVD_PropertyThumb.Panel1.Controls.Add(Me.SplitTree_BigVD)
        '
        'SplitTreeVD_PropertyThumb.Panel2
        '
        Me.SplitTreeVD_PropertyThumb.Panel2.Controls.Add(Me.SplitThumb_Property)
        Me.SplitTreeVD_PropertyThumb.Size = New System.Drawing.Size(1102, 586)
        Me.SplitTreeVD_PropertyThumb.SplitterDistance = 792
        Me.SplitTreeVD_PropertyThumb.TabIndex = 19
        '
        'SplitTree_BigVD
        '
        Me.SplitTree_BigVD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitTree_BigVD.Location = New System.Drawing.Point(0, 0)
        Me.SplitTree_BigVD.Name = "SplitTree_BigVD"
        '
        'SplitTree_BigVD.Panel1
        '
        Me.SplitTree_BigVD.Panel1.Controls.Add(Me.ProjectTree)
        Me.SplitTree_BigVD.Panel1.Controls.Add(Me.checkSelectElementsInLayout)
        '
        'SplitTree_BigVD.Panel2
        '
        Me.SplitTree_BigVD.Panel2.Controls.Add(Me.StatusLabel)
        Me.SplitTree_BigVD.Panel2.Controls.Add(Me.FloorsPanel)
        Me.SplitTree_BigVD.Panel2.Controls.Add(Me.pnl2DHorScroll)
        Me.SplitTree_BigVD.Panel2.Controls.Add(Me.pnlVD2DBig)
        Me.SplitTree_BigVD.Size = New System.Drawing.Size(792, 586)
        Me.SplitTree_BigVD.SplitterDistance = 264
        Me.SplitTree_BigVD.TabIndex = 0
        '
        'ProjectTree
        '
        Me.ProjectTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectTree.Location = New System.Drawing.Point(0, 0)
        Me.ProjectTree.Name = "ProjectTree"
        Me.ProjectTree.Size = New System.Drawing.Size(264, 569)
        Me.ProjectTree.TabIndex = 0
        '
        'checkSelectElementsInLayout
        '
        Me.checkSelectElementsInLayout.AutoSize = True
        Me.checkSelectElementsInLayout.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.checkSelectElementsInLayout.Location = New System.Drawing.Point(0, 569)
        Me.checkSelectElementsInLayout.Name = "checkSelectElementsInLayout"
        Me.checkSelectElementsInLayout.Size = New System.Drawing.Size(264, 17)
        Me.checkSelectElementsInLayout.TabIndex = 0
        Me.checkSelectElementsInLayout.Text = "Select in layout"
        Me.checkSelectElementsInLayout.UseVisualStyleBackColor = True
        '
        'pnlVD2DBig
        '
        Me.pnlVD2DBig.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlVD2DBig.Location = New System.Drawing.Point(0, 0)
        Me.pnlVD2DBig.Name = "pnlVD2DBig"
        Me.pnlVD2DBig.Size = New System.Drawing.Size(521, 567)
        Me.pnlVD2DBig.TabIndex = 20
        '
        'SplitThumb_Property
        '
        Me.SplitThumb_Property.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitThumb_Property.Location = New System.Drawing.Point(0, 0)
        Me.SplitThumb_Property.Name = "SplitThumb_Property"
        Me.SplitThumb_Property.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitThumb_Property.Size = New System.Drawing.Size(306, 586)
        Me.SplitThumb_Property.SplitterDistance = 235
        Me.SplitThumb_Property.TabIndex = 0
        '
        'pnlBuildingModel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitTreeVD_PropertyThumb)
        Me.Name = "pnlBuildingModel"
        Me.Size = New System.Drawing.Size(1102, 586)
        Me.SplitTreeVD_PropertyThumb.Panel1.ResumeLayout(False)
        Me.SplitTreeVD_PropertyThumb.Panel2.ResumeLayout(False)
        Me.SplitTreeVD_PropertyThumb.ResumeLayout(False)
        Me.SplitTree_BigVD.Panel1.ResumeLayout(False)
        Me.SplitTree_BigVD.Panel1.PerformLayout()
        Me.SplitTree_BigVD.Panel2.ResumeLayout(False)
        Me.SplitTree_BigVD.ResumeLayout(False)
        Me.SplitThumb_Property.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents FloorsPanel As System.Windows.Forms.Panel
    Friend WithEvents pnl2DHorScroll As System.Windows.Forms.Panel
    Friend WithEvents SplitTreeVD_PropertyThumb As SplitContainer
    Friend WithEvents SplitThumb_Property As SplitContainer
    Friend WithEvents pnlVD2DBig As Panel
    Friend WithEvents SplitTree_BigVD As SplitContainer
    Friend WithEvents ProjectTree As TreeView
    Friend WithEvents checkSelectElementsInLayout As CheckBox
End Class
End Namespace
