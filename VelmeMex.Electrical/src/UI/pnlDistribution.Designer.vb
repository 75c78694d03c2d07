Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlDistribution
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

    Friend WithEvents SplitTreeAndView As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitTrees As System.Windows.Forms.SplitContainer
    Friend WithEvents MyBusBarsTree As System.Windows.Forms.TreeView
    Friend WithEvents MyTree As System.Windows.Forms.TreeView
    Friend WithEvents SplitPanelsAndVDraw As System.Windows.Forms.SplitContainer
    Friend WithEvents ContextBusBurs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuNodes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuAddPinakas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRenameNode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDeleteNode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuCutNode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopyNode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuPasteNode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuCalculateNode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitVdrawAndImages As System.Windows.Forms.SplitContainer
    Friend WithEvents ContextMaterials As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuMoveMaterialUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuEditMaterial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMoveMaterialDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuDeleteMaterial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAddMaterial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMCCBSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuMaterialProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMoveNodeUp As ToolStripMenuItem
    Friend WithEvents cmnuMoveNodeDown As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents cmnuMaterialDataSheet As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents cmnuMaterialCategoryTopic As ToolStripMenuItem
End Class
End Namespace
