Namespace UI.HeatLoad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlHeatLoad
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.HeatLoadTree = New System.Windows.Forms.TreeView()
        Me.PanelRoom = New System.Windows.Forms.Panel()
        Me.PropertyGridSettings = New System.Windows.Forms.PropertyGrid()
        Me.GridRooms = New System.Windows.Forms.DataGridView()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.GridRooms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel1.Controls.Add(Me.HeatLoadTree)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelRoom)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PropertyGridSettings)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridRooms)
        Me.SplitContainer1.Size = New System.Drawing.Size(1200, 700)
        Me.SplitContainer1.SplitterDistance = 320
        Me.SplitContainer1.TabIndex = 0
        '
        'HeatLoadTree
        '
        Me.HeatLoadTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeatLoadTree.HideSelection = False
        Me.HeatLoadTree.Location = New System.Drawing.Point(0, 0)
        Me.HeatLoadTree.Name = "HeatLoadTree"
        Me.HeatLoadTree.Size = New System.Drawing.Size(320, 700)
        Me.HeatLoadTree.TabIndex = 0
        '
        'PanelRoom
        '
        Me.PanelRoom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelRoom.Location = New System.Drawing.Point(0, 0)
        Me.PanelRoom.Name = "PanelRoom"
        Me.PanelRoom.Size = New System.Drawing.Size(876, 700)
        Me.PanelRoom.TabIndex = 0
        Me.PanelRoom.Visible = False
        '
        'PropertyGridSettings
        '
        Me.PropertyGridSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGridSettings.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGridSettings.Name = "PropertyGridSettings"
        Me.PropertyGridSettings.Size = New System.Drawing.Size(876, 700)
        Me.PropertyGridSettings.TabIndex = 1
        Me.PropertyGridSettings.Visible = False
        '
        'GridRooms
        '
        Me.GridRooms.AllowUserToAddRows = False
        Me.GridRooms.AllowUserToDeleteRows = False
        Me.GridRooms.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GridRooms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridRooms.Location = New System.Drawing.Point(0, 0)
        Me.GridRooms.Name = "GridRooms"
        Me.GridRooms.ReadOnly = True
        Me.GridRooms.Size = New System.Drawing.Size(876, 700)
        Me.GridRooms.TabIndex = 2
        Me.GridRooms.Visible = False
        '
        'pnlHeatLoad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "pnlHeatLoad"
        Me.Size = New System.Drawing.Size(1200, 700)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.GridRooms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents HeatLoadTree As System.Windows.Forms.TreeView
    Friend WithEvents PanelRoom As System.Windows.Forms.Panel
    Friend WithEvents PropertyGridSettings As System.Windows.Forms.PropertyGrid
    Friend WithEvents GridRooms As System.Windows.Forms.DataGridView

End Class
End Namespace
