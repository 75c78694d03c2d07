Namespace UI
Partial Class pnlLibProducts
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents cmnuMyTree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitTree As System.Windows.Forms.SplitContainer
    Friend WithEvents splitModels As System.Windows.Forms.SplitContainer
    Friend WithEvents tbcProduct As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabModels As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents GridTables As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents splitTableData As System.Windows.Forms.SplitContainer
    Friend WithEvents cmnuFavorites As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuRemoveFavorite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents DBGridFavorites As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmnuAddToFavorites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuNewManufacturer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorDev As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuExportFamily As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuExportAllFamilies As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuImportManufacturer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuExportManufacturer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDaikinImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbc_PhotosAndUrls As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabDrawings As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents splitDrawings As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents splitter3D As System.Windows.Forms.SplitContainer
    Friend WithEvents picDimensions As System.Windows.Forms.PictureBox
    Friend WithEvents vd As VectorDraw.Professional.Control.VectorDrawBaseControl
    Friend WithEvents vdToolstrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tabUrls As Infragistics.Win.UltraWinTabControl.UltraTabPageControl

End Class
End Namespace
