Namespace UI.HeatLoad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlRoomSurfaces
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
        Me.GridSurfaces = New Infragistics.Win.UltraWinGrid.UltraGrid()
        CType(Me.GridSurfaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridSurfaces
        '
        Me.GridSurfaces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSurfaces.Location = New System.Drawing.Point(0, 0)
        Me.GridSurfaces.Name = "GridSurfaces"
        Me.GridSurfaces.Size = New System.Drawing.Size(900, 400)
        Me.GridSurfaces.TabIndex = 0
        Me.GridSurfaces.Text = "Surfaces"
        '
        'pnlRoomSurfaces
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GridSurfaces)
        Me.Name = "pnlRoomSurfaces"
        Me.Size = New System.Drawing.Size(900, 400)
        CType(Me.GridSurfaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GridSurfaces As Infragistics.Win.UltraWinGrid.UltraGrid

End Class
End Namespace
