Imports Infragistics.Win.UltraWinTabControl

Namespace Libraries.UI
    Partial Class pnlLibSwitchgearMaterials
        Inherits System.Windows.Forms.UserControl

        Friend WithEvents splitLibrariesView As System.Windows.Forms.SplitContainer
        Friend WithEvents MyTree As System.Windows.Forms.TreeView
        Friend WithEvents vdDimension As VectorDraw.Professional.Control.VectorDrawBaseControl
        Friend WithEvents pnlGrids As System.Windows.Forms.Panel
        Protected WithEvents GridMaterials As Infragistics.Win.UltraWinGrid.UltraGrid
        Protected WithEvents GridDetails As Infragistics.Win.UltraWinGrid.UltraGrid
        Friend WithEvents SplitLowerVDAndImage As System.Windows.Forms.SplitContainer
        Friend WithEvents SplitDetails As System.Windows.Forms.SplitContainer
        Friend WithEvents pnlFavoritesView As System.Windows.Forms.Panel
        Friend WithEvents SplitLibrariesFavorites As System.Windows.Forms.SplitContainer
        Friend WithEvents DBGridFavorites As Infragistics.Win.UltraWinGrid.UltraGrid
        Friend WithEvents SplitTopLower As System.Windows.Forms.SplitContainer
        Friend WithEvents cmnuTreeFavorites As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents cmnuAddToFavorites As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents cmnuGridFavorites As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents cmnuFavoriteRemove As System.Windows.Forms.ToolStripMenuItem
        Protected WithEvents GridCategories As Infragistics.Win.UltraWinGrid.UltraGrid
        Protected WithEvents GridSubCategories As Infragistics.Win.UltraWinGrid.UltraGrid
        Friend WithEvents SplitLowerVDImageAndURLS As System.Windows.Forms.SplitContainer
        Friend WithEvents SplitTopGridsAndPGrid As System.Windows.Forms.SplitContainer
        Friend WithEvents cmnuDetailsClipboard As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents cmnuDetailsCut As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents cmnuDetailsCopy As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents cmnuDetailsPaste As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripDevSep As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents cmnuTreeNodeUP As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents cmnuTreeNodeDown As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents SplitSymbol As SplitContainer
        Friend WithEvents vdSingleLine As VectorDraw.Professional.Control.VectorDrawBaseControl
        Friend WithEvents vdMultiLine As VectorDraw.Professional.Control.VectorDrawBaseControl
        Friend WithEvents UltraTabControlImages As UltraTabControl
        Friend WithEvents UltraTabSharedControlsPage1 As UltraTabSharedControlsPage
        Friend WithEvents tabIndicativePicture As UltraTabPageControl
        Friend WithEvents picFile As PictureBox
        Friend WithEvents tabBravotixPicture As UltraTabPageControl
        Friend WithEvents picBravotix As PictureBox
        Friend WithEvents tabABBPicture As UltraTabPageControl
        Friend WithEvents picABB As PictureBox
        Friend WithEvents tabCHINTPicture As UltraTabPageControl
        Friend WithEvents picCHINT As PictureBox
        Friend WithEvents tabEATONPicture As UltraTabPageControl
        Friend WithEvents picEATON As PictureBox
        Friend WithEvents tabGEWISSPicture As UltraTabPageControl
        Friend WithEvents picGEWISS As PictureBox
        Friend WithEvents tabGEYERPicture As UltraTabPageControl
        Friend WithEvents picGEYER As PictureBox
        Friend WithEvents tabHAGERPicture As UltraTabPageControl
        Friend WithEvents picHAGER As PictureBox
        Friend WithEvents tabLEGRANDPicture As UltraTabPageControl
        Friend WithEvents picLEGRAND As PictureBox
        Friend WithEvents tabSCHNEIDERPicture As UltraTabPageControl
        Friend WithEvents picSCHNEIDER As PictureBox
        Friend WithEvents tabSCHRACKPicture As UltraTabPageControl
        Friend WithEvents picSCHRACK As PictureBox
        Friend WithEvents tabSIEMENSPicture As UltraTabPageControl
        Friend WithEvents picSIEMENS As PictureBox
    End Class
End Namespace
