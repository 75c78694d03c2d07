Namespace UI.CoolingLoad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlCalculationResultsSummary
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
        Me.resultsTree = New Infragistics.Win.UltraWinTree.UltraTree()
        CType(Me.resultsTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'treeResults
        '
        Me.resultsTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.resultsTree.Location = New System.Drawing.Point(0, 0)
        Me.resultsTree.Name = "treeResults"
        Me.resultsTree.Size = New System.Drawing.Size(1015, 781)
        Me.resultsTree.TabIndex = 19
        '
        'pnlCalculationResultsSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.resultsTree)
        Me.Name = "pnlCalculationResultsSummary"
        Me.Size = New System.Drawing.Size(1015, 781)
        CType(Me.resultsTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents resultsTree As Infragistics.Win.UltraWinTree.UltraTree
End Class
End Namespace
