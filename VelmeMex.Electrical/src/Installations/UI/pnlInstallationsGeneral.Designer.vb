Namespace Installations.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlInstallationsGeneral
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
        Me.ProjectTree = New System.Windows.Forms.TreeView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cmnuProducts = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuAddTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRemoveTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuSetDefaultTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuResetTable = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.cmnuProducts.SuspendLayout()
        Me.SuspendLayout()
        '
        'ProjectTree
        '
        Me.ProjectTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectTree.HideSelection = False
        Me.ProjectTree.Location = New System.Drawing.Point(0, 0)
        Me.ProjectTree.Name = "ProjectTree"
        Me.ProjectTree.Size = New System.Drawing.Size(193, 697)
        Me.ProjectTree.TabIndex = 46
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.ProjectTree)
        Me.SplitContainer1.Size = New System.Drawing.Size(1145, 697)
        Me.SplitContainer1.SplitterDistance = 193
        Me.SplitContainer1.TabIndex = 47
        '
        'cmnuProducts
        '
        Me.cmnuProducts.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnuProducts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAddTable, Me.cmnuResetTable, Me.cmnuRemoveTable, Me.ToolStripSeparator1, Me.cmnuSetDefaultTable})
        Me.cmnuProducts.Name = "cmnuMyTree"
        Me.cmnuProducts.Size = New System.Drawing.Size(241, 171)
        '
        'cmnuAddTable
        '
        Me.cmnuAddTable.Name = "cmnuAddTable"
        Me.cmnuAddTable.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuAddTable.Size = New System.Drawing.Size(240, 32)
        Me.cmnuAddTable.Text = "Add table"
        '
        'cmnuRemoveTable
        '
        Me.cmnuRemoveTable.Name = "cmnuRemoveTable"
        Me.cmnuRemoveTable.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuRemoveTable.Size = New System.Drawing.Size(240, 32)
        Me.cmnuRemoveTable.Text = "Remove table"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(237, 6)
        '
        'cmnuSetDefaultTable
        '
        Me.cmnuSetDefaultTable.Name = "cmnuSetDefaultTable"
        Me.cmnuSetDefaultTable.Size = New System.Drawing.Size(240, 32)
        Me.cmnuSetDefaultTable.Text = "Set as default"
        '
        'cmnuResetTable
        '
        Me.cmnuResetTable.Name = "cmnuResetTable"
        Me.cmnuResetTable.Size = New System.Drawing.Size(240, 32)
        Me.cmnuResetTable.Text = "Reset table"
        '
        'pnlInstallationsGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Name = "pnlInstallationsGeneral"
        Me.Size = New System.Drawing.Size(1145, 697)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.cmnuProducts.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ProjectTree As TreeView
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents cmnuProducts As ContextMenuStrip
    Friend WithEvents cmnuAddTable As ToolStripMenuItem
    Friend WithEvents cmnuRemoveTable As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents cmnuSetDefaultTable As ToolStripMenuItem
    Friend WithEvents cmnuResetTable As ToolStripMenuItem
End Class
End Namespace
