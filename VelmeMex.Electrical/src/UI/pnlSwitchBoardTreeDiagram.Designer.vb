Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlSwitchBoardTreeDiagram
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.vdSwitchBoardDiagram = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.vdSwitchBoardDiagram)
        Me.SplitContainer1.Size = New System.Drawing.Size(1602, 844)
        Me.SplitContainer1.SplitterDistance = 412
        Me.SplitContainer1.TabIndex = 0
        '
        'vdSwitchBoardDiagram
        '
        Me.vdSwitchBoardDiagram.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vdSwitchBoardDiagram.AllowDrop = True
        Me.vdSwitchBoardDiagram.Cursor = System.Windows.Forms.Cursors.Default
        Me.vdSwitchBoardDiagram.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vdSwitchBoardDiagram.Location = New System.Drawing.Point(0, 0)
        Me.vdSwitchBoardDiagram.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.vdSwitchBoardDiagram.Name = "vdSwitchBoardDiagram"
        Me.vdSwitchBoardDiagram.Size = New System.Drawing.Size(1186, 844)
        Me.vdSwitchBoardDiagram.TabIndex = 64
        '
        'pnlSwitchBoardTreeDiagram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "pnlSwitchBoardTreeDiagram"
        Me.Size = New System.Drawing.Size(1602, 844)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents vdSwitchBoardDiagram As VectorDraw.Professional.Control.VectorDrawBaseControl
End Class
End Namespace
