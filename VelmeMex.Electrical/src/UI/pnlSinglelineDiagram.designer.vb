Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlSinglelineDiagram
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
        Me.SplitMain = New System.Windows.Forms.SplitContainer()
        Me.VD = New vdControls.vdFramedControl()
        Me.SplitProperties = New System.Windows.Forms.SplitContainer()
        Me.SplitMain.Panel1.SuspendLayout()
        Me.SplitMain.Panel2.SuspendLayout()
        Me.SplitMain.SuspendLayout()
        Me.SplitProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitMain
        '
        Me.SplitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitMain.Location = New System.Drawing.Point(0, 0)
        Me.SplitMain.Name = "SplitMain"
        '
        'SplitMain.Panel1
        '
        Me.SplitMain.Panel1.Controls.Add(Me.VD)
        '
        'SplitMain.Panel2
        '
        Me.SplitMain.Panel2.Controls.Add(Me.SplitProperties)
        Me.SplitMain.Size = New System.Drawing.Size(761, 419)
        Me.SplitMain.SplitterDistance = 543
        Me.SplitMain.TabIndex = 0
        '
        'VD
        '
        Me.VD.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        Me.VD.DisplayPolarCoord = False
        Me.VD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VD.HistoryLines = CType(3UI, UInteger)
        Me.VD.Location = New System.Drawing.Point(0, 0)
        Me.VD.Name = "VD"
        Me.VD.PropertyGridWidth = CType(300UI, UInteger)
        Me.VD.Size = New System.Drawing.Size(543, 419)
        Me.VD.TabIndex = 73
        '
        'SplitProperties
        '
        Me.SplitProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitProperties.Location = New System.Drawing.Point(0, 0)
        Me.SplitProperties.Name = "SplitProperties"
        Me.SplitProperties.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitProperties.Size = New System.Drawing.Size(214, 419)
        Me.SplitProperties.SplitterDistance = 204
        Me.SplitProperties.TabIndex = 0
        '
        'pnlGraphicDistribution
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitMain)
        Me.Name = "pnlGraphicDistribution"
        Me.Size = New System.Drawing.Size(761, 419)
        Me.SplitMain.Panel1.ResumeLayout(False)
        Me.SplitMain.Panel2.ResumeLayout(False)
        Me.SplitMain.ResumeLayout(False)
        Me.SplitProperties.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitMain As Windows.Forms.SplitContainer
    Friend WithEvents SplitProperties As Windows.Forms.SplitContainer
    Friend WithEvents VD As vdControls.vdFramedControl
End Class
End Namespace
