Namespace Libraries.UI
Partial Class pnlLibCircuits
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents MyTree As System.Windows.Forms.TreeView
    Friend WithEvents SplitLibrariesFavorites As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlFeederFields As System.Windows.Forms.Panel
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnMoveDown As System.Windows.Forms.Button
    Friend WithEvents BtnMoveUp As System.Windows.Forms.Button
    Protected WithEvents GridDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlGridFeeders As System.Windows.Forms.Panel
    Protected WithEvents GridFeeders As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents DBGridFavorites As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuTreeFavorites As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuAddToFavorites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuGridFavorites As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuFavoriteRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDelete As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents VD As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlGridCategories As System.Windows.Forms.Panel
    Protected WithEvents GridCategories As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuAddFeeder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnReplace As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator

    Public Event DataChanged As VelmeMex.Undo.IDataChanger.DataChangedEventHandler Implements VelmeMex.Undo.IDataChanger.DataChanged
    Public Event FocusRibbonTab As VelmeMex.WindowsForms.Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.FocusRibbonTab
    Public Event GetTool As VelmeMex.WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent As VelmeMex.WindowsForms.IRaisesGenericEvent.GenericEventEventHandler Implements VelmeMex.WindowsForms.IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools As VelmeMex.WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools

End Class
End Namespace
