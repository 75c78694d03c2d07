Imports VelmeMex.Models


Namespace UI
Partial Public Class pnlLibProducts
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim tabModels As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim tabDrawings As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim tabUrls As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
        Dim UltraGridEx1ColumnChooserColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim UltraGridEx2ColumnChooserColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description")
        Dim UltraGridEx3ColumnChooserColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Name", 0, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, False)
        Dim UltraGridEx4ColumnChooserColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.ManufacturerName", 1)
        Dim UltraGridEx5ColumnChooserColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.ImageBitmap", 2)
        Dim UltraGridEx6ColumnChooserColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.MadeBy", 3)
        Dim UltraGridEx7ColumnChooserColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.LastRevision", 4)
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.tabModels = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabDrawings = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.splitDrawings = New System.Windows.Forms.SplitContainer()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.splitter3D = New System.Windows.Forms.SplitContainer()
        Me.picDimensions = New System.Windows.Forms.PictureBox()
        Me.vd = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.vdToolstrip = New System.Windows.Forms.ToolStrip()
        Me.tabUrls = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmnuMyTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNewManufacturer = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAddToFavorites = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparatorDev = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuImportManufacturer = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuExportManufacturer = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuExportFamily = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuExportAllFamilies = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDaikinImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.splitTree = New System.Windows.Forms.SplitContainer()
        Me.splitModels = New System.Windows.Forms.SplitContainer()
        Me.splitTableData = New System.Windows.Forms.SplitContainer()
        Me.tbcProduct = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.GridTables = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tbc_PhotosAndUrls = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.cmnuFavorites = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuRemoveFavorite = New System.Windows.Forms.ToolStripMenuItem()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.DBGridFavorites = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabDrawings.SuspendLayout()
        CType(Me.splitDrawings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitDrawings.Panel1.SuspendLayout()
        Me.splitDrawings.Panel2.SuspendLayout()
        Me.splitDrawings.SuspendLayout()
        Me.pnlImage.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitter3D, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitter3D.Panel1.SuspendLayout()
        Me.splitter3D.Panel2.SuspendLayout()
        Me.splitter3D.SuspendLayout()
        CType(Me.picDimensions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuMyTree.SuspendLayout()
        CType(Me.splitTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitTree.Panel2.SuspendLayout()
        Me.splitTree.SuspendLayout()
        CType(Me.splitModels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitModels.Panel1.SuspendLayout()
        Me.splitModels.Panel2.SuspendLayout()
        Me.splitModels.SuspendLayout()
        CType(Me.splitTableData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitTableData.Panel1.SuspendLayout()
        Me.splitTableData.SuspendLayout()
        CType(Me.tbcProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcProduct.SuspendLayout()
        CType(Me.GridTables, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbc_PhotosAndUrls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbc_PhotosAndUrls.SuspendLayout()
        Me.cmnuFavorites.SuspendLayout()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabModels
        '
        Me.tabModels.Location = New System.Drawing.Point(2, 26)
        Me.tabModels.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabModels.Name = "tabModels"
        Me.tabModels.Size = New System.Drawing.Size(1126, 503)
        '
        'tabDrawings
        '
        Me.tabDrawings.Controls.Add(Me.splitDrawings)
        Me.tabDrawings.Location = New System.Drawing.Point(2, 26)
        Me.tabDrawings.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabDrawings.Name = "tabDrawings"
        Me.tabDrawings.Size = New System.Drawing.Size(1464, 434)
        '
        'splitDrawings
        '
        Me.splitDrawings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitDrawings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitDrawings.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitDrawings.Location = New System.Drawing.Point(0, 0)
        Me.splitDrawings.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splitDrawings.Name = "splitDrawings"
        '
        'splitDrawings.Panel1
        '
        Me.splitDrawings.Panel1.Controls.Add(Me.pnlImage)
        '
        'splitDrawings.Panel2
        '
        Me.splitDrawings.Panel2.Controls.Add(Me.splitter3D)
        Me.splitDrawings.Size = New System.Drawing.Size(1464, 434)
        Me.splitDrawings.SplitterDistance = 325
        Me.splitDrawings.SplitterWidth = 6
        Me.splitDrawings.TabIndex = 1
        '
        'pnlImage
        '
        Me.pnlImage.Controls.Add(Me.picImage)
        Me.pnlImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImage.Location = New System.Drawing.Point(0, 0)
        Me.pnlImage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(323, 432)
        Me.pnlImage.TabIndex = 0
        '
        'picImage
        '
        Me.picImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picImage.Location = New System.Drawing.Point(0, 0)
        Me.picImage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(323, 432)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picImage.TabIndex = 102
        Me.picImage.TabStop = False
        Me.picImage.Tag = "table=ModelTables column=Image"
        '
        'splitter3D
        '
        Me.splitter3D.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitter3D.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitter3D.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitter3D.Location = New System.Drawing.Point(0, 0)
        Me.splitter3D.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splitter3D.Name = "splitter3D"
        '
        'splitter3D.Panel1
        '
        Me.splitter3D.Panel1.Controls.Add(Me.picDimensions)
        '
        'splitter3D.Panel2
        '
        Me.splitter3D.Panel2.Controls.Add(Me.vd)
        Me.splitter3D.Panel2.Controls.Add(Me.vdToolstrip)
        Me.splitter3D.Size = New System.Drawing.Size(1133, 434)
        Me.splitter3D.SplitterDistance = 317
        Me.splitter3D.SplitterWidth = 6
        Me.splitter3D.TabIndex = 0
        '
        'picDimensions
        '
        Me.picDimensions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picDimensions.Location = New System.Drawing.Point(0, 0)
        Me.picDimensions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picDimensions.Name = "picDimensions"
        Me.picDimensions.Size = New System.Drawing.Size(315, 432)
        Me.picDimensions.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDimensions.TabIndex = 103
        Me.picDimensions.TabStop = False
        Me.picDimensions.Tag = "table=ModelTables column=DimensionDrawing"
        '
        'vd
        '
        Me.vd.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vd.AllowDrop = True
        Me.vd.Cursor = System.Windows.Forms.Cursors.Default
        Me.vd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vd.Location = New System.Drawing.Point(0, 28)
        Me.vd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.vd.Name = "vd"
        Me.vd.Size = New System.Drawing.Size(808, 404)
        Me.vd.TabIndex = 80
        '
        'vdToolstrip
        '
        Me.vdToolstrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.vdToolstrip.Location = New System.Drawing.Point(0, 0)
        Me.vdToolstrip.Name = "vdToolstrip"
        Me.vdToolstrip.Size = New System.Drawing.Size(808, 28)
        Me.vdToolstrip.TabIndex = 81
        Me.vdToolstrip.Text = "ToolStrip1"
        '
        'tabUrls
        '
        Me.tabUrls.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabUrls.Name = "tabUrls"
        Me.tabUrls.Size = New System.Drawing.Size(1464, 434)
        '
        'cmnuMyTree
        '
        Me.cmnuMyTree.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuMyTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNewManufacturer, Me.cmnuNew, Me.cmnuAddToFavorites, Me.cmnuSeparator, Me.cmnuCopy, Me.cmnuCut, Me.cmnuPaste, Me.cmnuDelete, Me.cmnuRename, Me.ToolStripSeparator1, Me.cmnuPrint, Me.cmnuPreview, Me.ToolStripSeparatorDev, Me.cmnuImportManufacturer, Me.cmnuExportManufacturer, Me.cmnuExportFamily, Me.cmnuExportAllFamilies, Me.cmnuDaikinImport})
        Me.cmnuMyTree.Name = "cmnuMyTree"
        Me.cmnuMyTree.Size = New System.Drawing.Size(289, 502)
        '
        'cmnuNewManufacturer
        '
        Me.cmnuNewManufacturer.Name = "cmnuNewManufacturer"
        Me.cmnuNewManufacturer.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.cmnuNewManufacturer.Size = New System.Drawing.Size(288, 32)
        Me.cmnuNewManufacturer.Text = "NewManufacturer"
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuNew.Size = New System.Drawing.Size(288, 32)
        Me.cmnuNew.Text = "New"
        '
        'cmnuAddToFavorites
        '
        Me.cmnuAddToFavorites.Name = "cmnuAddToFavorites"
        Me.cmnuAddToFavorites.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.cmnuAddToFavorites.Size = New System.Drawing.Size(288, 32)
        Me.cmnuAddToFavorites.Text = "Add to favorites"
        '
        'cmnuSeparator
        '
        Me.cmnuSeparator.Name = "cmnuSeparator"
        Me.cmnuSeparator.Size = New System.Drawing.Size(285, 6)
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmnuCopy.Size = New System.Drawing.Size(288, 32)
        Me.cmnuCopy.Text = "Copy"
        '
        'cmnuCut
        '
        Me.cmnuCut.Name = "cmnuCut"
        Me.cmnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.cmnuCut.Size = New System.Drawing.Size(288, 32)
        Me.cmnuCut.Text = "Cut"
        '
        'cmnuPaste
        '
        Me.cmnuPaste.Name = "cmnuPaste"
        Me.cmnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmnuPaste.Size = New System.Drawing.Size(288, 32)
        Me.cmnuPaste.Text = "Paste"
        '
        'cmnuDelete
        '
        Me.cmnuDelete.Name = "cmnuDelete"
        Me.cmnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDelete.Size = New System.Drawing.Size(288, 32)
        Me.cmnuDelete.Text = "Delete"
        '
        'cmnuRename
        '
        Me.cmnuRename.Name = "cmnuRename"
        Me.cmnuRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuRename.Size = New System.Drawing.Size(288, 32)
        Me.cmnuRename.Text = "Rename"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(285, 6)
        '
        'cmnuPrint
        '
        Me.cmnuPrint.Name = "cmnuPrint"
        Me.cmnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.cmnuPrint.Size = New System.Drawing.Size(288, 32)
        Me.cmnuPrint.Text = "Print"
        '
        'cmnuPreview
        '
        Me.cmnuPreview.Name = "cmnuPreview"
        Me.cmnuPreview.Size = New System.Drawing.Size(288, 32)
        Me.cmnuPreview.Text = "Preview"
        '
        'ToolStripSeparatorDev
        '
        Me.ToolStripSeparatorDev.Name = "ToolStripSeparatorDev"
        Me.ToolStripSeparatorDev.Size = New System.Drawing.Size(285, 6)
        '
        'cmnuImportManufacturer
        '
        Me.cmnuImportManufacturer.Name = "cmnuImportManufacturer"
        Me.cmnuImportManufacturer.Size = New System.Drawing.Size(288, 32)
        Me.cmnuImportManufacturer.Text = "importManufacturer"
        '
        'cmnuExportManufacturer
        '
        Me.cmnuExportManufacturer.Name = "cmnuExportManufacturer"
        Me.cmnuExportManufacturer.Size = New System.Drawing.Size(288, 32)
        Me.cmnuExportManufacturer.Text = "exportManufacturer"
        '
        'cmnuExportFamily
        '
        Me.cmnuExportFamily.Name = "cmnuExportFamily"
        Me.cmnuExportFamily.Size = New System.Drawing.Size(288, 32)
        Me.cmnuExportFamily.Text = "exportFamily"
        '
        'cmnuExportAllFamilies
        '
        Me.cmnuExportAllFamilies.Name = "cmnuExportAllFamilies"
        Me.cmnuExportAllFamilies.Size = New System.Drawing.Size(288, 32)
        Me.cmnuExportAllFamilies.Text = "exportAllFamilies"
        '
        'cmnuDaikinImport
        '
        Me.cmnuDaikinImport.Name = "cmnuDaikinImport"
        Me.cmnuDaikinImport.Size = New System.Drawing.Size(288, 32)
        Me.cmnuDaikinImport.Text = "Daikin import"
        '
        'splitTree
        '
        Me.splitTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTree.Location = New System.Drawing.Point(0, 0)
        Me.splitTree.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splitTree.Name = "splitTree"
        '
        'splitTree.Panel2
        '
        Me.splitTree.Panel2.Controls.Add(Me.splitModels)
        Me.splitTree.Size = New System.Drawing.Size(1817, 999)
        Me.splitTree.SplitterDistance = 343
        Me.splitTree.SplitterWidth = 6
        Me.splitTree.TabIndex = 2
        Me.splitTree.Tag = "savesize"
        '
        'splitModels
        '
        Me.splitModels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitModels.Location = New System.Drawing.Point(0, 0)
        Me.splitModels.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splitModels.Name = "splitModels"
        Me.splitModels.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitModels.Panel1
        '
        Me.splitModels.Panel1.Controls.Add(Me.splitTableData)
        Me.splitModels.Panel1.Controls.Add(Me.GridTables)
        '
        'splitModels.Panel2
        '
        Me.splitModels.Panel2.Controls.Add(Me.tbc_PhotosAndUrls)
        Me.splitModels.Size = New System.Drawing.Size(1468, 999)
        Me.splitModels.SplitterDistance = 531
        Me.splitModels.SplitterWidth = 6
        Me.splitModels.TabIndex = 45
        '
        'splitTableData
        '
        Me.splitTableData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTableData.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitTableData.Location = New System.Drawing.Point(0, 0)
        Me.splitTableData.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splitTableData.Name = "splitTableData"
        '
        'splitTableData.Panel1
        '
        Me.splitTableData.Panel1.Controls.Add(Me.tbcProduct)
        Me.splitTableData.Size = New System.Drawing.Size(1468, 531)
        Me.splitTableData.SplitterDistance = 1130
        Me.splitTableData.SplitterWidth = 6
        Me.splitTableData.TabIndex = 44
        '
        'tbcProduct
        '
        Me.tbcProduct.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbcProduct.Controls.Add(Me.tabModels)
        Me.tbcProduct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcProduct.Location = New System.Drawing.Point(0, 0)
        Me.tbcProduct.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbcProduct.Name = "tbcProduct"
        Me.tbcProduct.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbcProduct.Size = New System.Drawing.Size(1130, 531)
        Me.tbcProduct.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2010
        Me.tbcProduct.TabIndex = 96
        tabModels.Key = "Μοντέλα"
        tabModels.TabPage = Me.tabModels
        tabModels.Text = "tabModels"
        Me.tbcProduct.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {tabModels})
        Me.tbcProduct.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2010
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1126, 503)
        '
        'GridTables
        '
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridTables.DisplayLayout.Appearance = Appearance5
        Me.GridTables.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance6.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance6.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance6.BorderColor = System.Drawing.SystemColors.Window
        Me.GridTables.DisplayLayout.GroupByBox.Appearance = Appearance6
        Appearance7.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridTables.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance7
        Me.GridTables.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridTables.DisplayLayout.GroupByBox.Hidden = True
        Appearance15.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance15.BackColor2 = System.Drawing.SystemColors.Control
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridTables.DisplayLayout.GroupByBox.PromptAppearance = Appearance15
        Me.GridTables.DisplayLayout.MaxColScrollRegions = 1
        Me.GridTables.DisplayLayout.MaxRowScrollRegions = 1
        Appearance16.BackColor = System.Drawing.SystemColors.Window
        Appearance16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridTables.DisplayLayout.Override.ActiveCellAppearance = Appearance16
        Appearance17.BackColor = System.Drawing.SystemColors.Highlight
        Appearance17.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridTables.DisplayLayout.Override.ActiveRowAppearance = Appearance17
        Me.GridTables.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridTables.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Me.GridTables.DisplayLayout.Override.CardAreaAppearance = Appearance18
        Appearance19.BorderColor = System.Drawing.Color.Silver
        Appearance19.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridTables.DisplayLayout.Override.CellAppearance = Appearance19
        Me.GridTables.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.GridTables.DisplayLayout.Override.CellPadding = 0
        Appearance20.BackColor = System.Drawing.SystemColors.Control
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.GridTables.DisplayLayout.Override.GroupByRowAppearance = Appearance20
        Appearance21.TextHAlignAsString = "Left"
        Me.GridTables.DisplayLayout.Override.HeaderAppearance = Appearance21
        Me.GridTables.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.GridTables.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance22.BackColor = System.Drawing.SystemColors.Window
        Appearance22.BorderColor = System.Drawing.Color.Silver
        Me.GridTables.DisplayLayout.Override.RowAppearance = Appearance22
        Me.GridTables.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance23.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridTables.DisplayLayout.Override.TemplateAddRowAppearance = Appearance23
        Me.GridTables.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridTables.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridTables.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridTables.Location = New System.Drawing.Point(0, 0)
        Me.GridTables.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GridTables.Name = "GridTables"
        Me.GridTables.Size = New System.Drawing.Size(1468, 531)
        Me.GridTables.TabIndex = 44
        Me.GridTables.Text = "GridTables"
        Me.GridTables.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'tbc_PhotosAndUrls
        '
        Me.tbc_PhotosAndUrls.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tbc_PhotosAndUrls.Controls.Add(Me.tabDrawings)
        Me.tbc_PhotosAndUrls.Controls.Add(Me.tabUrls)
        Me.tbc_PhotosAndUrls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbc_PhotosAndUrls.Location = New System.Drawing.Point(0, 0)
        Me.tbc_PhotosAndUrls.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbc_PhotosAndUrls.Name = "tbc_PhotosAndUrls"
        Me.tbc_PhotosAndUrls.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tbc_PhotosAndUrls.Size = New System.Drawing.Size(1468, 462)
        Me.tbc_PhotosAndUrls.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2010
        Me.tbc_PhotosAndUrls.TabIndex = 104
        tabDrawings.Key = "Μοντέλα"
        tabDrawings.TabPage = Me.tabDrawings
        tabDrawings.Text = "tabDrawings"
        tabUrls.TabPage = Me.tabUrls
        tabUrls.Text = "tabURLs"
        Me.tbc_PhotosAndUrls.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {tabDrawings, tabUrls})
        Me.tbc_PhotosAndUrls.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2010
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(1464, 434)
        '
        'cmnuFavorites
        '
        Me.cmnuFavorites.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuFavorites.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuRemoveFavorite})
        Me.cmnuFavorites.Name = "cmnuFavorites"
        Me.cmnuFavorites.Size = New System.Drawing.Size(193, 36)
        '
        'cmnuRemoveFavorite
        '
        Me.cmnuRemoveFavorite.Name = "cmnuRemoveFavorite"
        Me.cmnuRemoveFavorite.Size = New System.Drawing.Size(192, 32)
        Me.cmnuRemoveFavorite.Text = "cmnuRemove"
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitMain.Location = New System.Drawing.Point(0, 0)
        Me.splitMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.splitTree)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.DBGridFavorites)
        Me.splitMain.Panel2Collapsed = True
        Me.splitMain.Size = New System.Drawing.Size(1817, 999)
        Me.splitMain.SplitterDistance = 956
        Me.splitMain.SplitterWidth = 6
        Me.splitMain.TabIndex = 0
        '
        'DBGridFavorites
        '
        Me.DBGridFavorites.ContextMenuStrip = Me.cmnuFavorites
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridFavorites.DisplayLayout.Appearance = Appearance1
        UltraGridBand1.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.Compressed
        UltraGridEx1ColumnChooserColumn1.Header.VisiblePosition = 0
        UltraGridEx1ColumnChooserColumn1.Hidden = True
        UltraGridEx2ColumnChooserColumn1.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
        UltraGridEx2ColumnChooserColumn1.Header.VisiblePosition = 1
        UltraGridEx2ColumnChooserColumn1.RowLayoutColumnInfo.OriginX = 2
        UltraGridEx2ColumnChooserColumn1.RowLayoutColumnInfo.OriginY = 13
        UltraGridEx2ColumnChooserColumn1.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridEx2ColumnChooserColumn1.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 20)
        UltraGridEx2ColumnChooserColumn1.RowLayoutColumnInfo.SpanX = 2
        UltraGridEx2ColumnChooserColumn1.RowLayoutColumnInfo.SpanY = 1
        UltraGridEx2ColumnChooserColumn1.Width = 214
        UltraGridEx3ColumnChooserColumn1.Header.VisiblePosition = 2
        UltraGridEx3ColumnChooserColumn1.RowLayoutColumnInfo.OriginX = 2
        UltraGridEx3ColumnChooserColumn1.RowLayoutColumnInfo.OriginY = 3
        UltraGridEx3ColumnChooserColumn1.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridEx3ColumnChooserColumn1.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 0)
        UltraGridEx3ColumnChooserColumn1.RowLayoutColumnInfo.SpanX = 2
        UltraGridEx3ColumnChooserColumn1.RowLayoutColumnInfo.SpanY = 2
        UltraGridEx4ColumnChooserColumn1.Header.VisiblePosition = 3
        UltraGridEx4ColumnChooserColumn1.RowLayoutColumnInfo.OriginX = 2
        UltraGridEx4ColumnChooserColumn1.RowLayoutColumnInfo.OriginY = 0
        UltraGridEx4ColumnChooserColumn1.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridEx4ColumnChooserColumn1.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridEx4ColumnChooserColumn1.RowLayoutColumnInfo.SpanX = 2
        UltraGridEx4ColumnChooserColumn1.RowLayoutColumnInfo.SpanY = 3
        UltraGridEx5ColumnChooserColumn1.DataType = GetType(System.Drawing.Bitmap)
        UltraGridEx5ColumnChooserColumn1.Header.VisiblePosition = 4
        UltraGridEx5ColumnChooserColumn1.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridEx5ColumnChooserColumn1.RowLayoutColumnInfo.OriginX = 0
        UltraGridEx5ColumnChooserColumn1.RowLayoutColumnInfo.OriginY = 0
        UltraGridEx5ColumnChooserColumn1.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(106, 79)
        UltraGridEx5ColumnChooserColumn1.RowLayoutColumnInfo.SpanX = 2
        UltraGridEx5ColumnChooserColumn1.RowLayoutColumnInfo.SpanY = 14
        UltraGridEx5ColumnChooserColumn1.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
        UltraGridEx6ColumnChooserColumn1.Format = ""
        UltraGridEx6ColumnChooserColumn1.Header.VisiblePosition = 5
        UltraGridEx6ColumnChooserColumn1.RowLayoutColumnInfo.OriginX = 2
        UltraGridEx6ColumnChooserColumn1.RowLayoutColumnInfo.OriginY = 12
        UltraGridEx6ColumnChooserColumn1.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridEx6ColumnChooserColumn1.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridEx6ColumnChooserColumn1.RowLayoutColumnInfo.SpanX = 2
        UltraGridEx6ColumnChooserColumn1.RowLayoutColumnInfo.SpanY = 1
        UltraGridEx7ColumnChooserColumn1.DataType = GetType(Date)
        UltraGridEx7ColumnChooserColumn1.Format = ""
        UltraGridEx7ColumnChooserColumn1.Header.VisiblePosition = 6
        UltraGridEx7ColumnChooserColumn1.RowLayoutColumnInfo.OriginX = 2
        UltraGridEx7ColumnChooserColumn1.RowLayoutColumnInfo.OriginY = 6
        UltraGridEx7ColumnChooserColumn1.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridEx7ColumnChooserColumn1.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 0)
        UltraGridEx7ColumnChooserColumn1.RowLayoutColumnInfo.SpanX = 2
        UltraGridEx7ColumnChooserColumn1.RowLayoutColumnInfo.SpanY = 2
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridEx1ColumnChooserColumn1, UltraGridEx2ColumnChooserColumn1, UltraGridEx3ColumnChooserColumn1, UltraGridEx4ColumnChooserColumn1, UltraGridEx5ColumnChooserColumn1, UltraGridEx6ColumnChooserColumn1, UltraGridEx7ColumnChooserColumn1})
        UltraGridBand1.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Top
        UltraGridBand1.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
        UltraGridBand1.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        Me.DBGridFavorites.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.DBGridFavorites.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.DBGridFavorites.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridFavorites.DisplayLayout.MaxRowScrollRegions = 1
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveCellAppearance = Appearance8
        Appearance9.BackColor = System.Drawing.SystemColors.Highlight
        Appearance9.BorderColor = System.Drawing.Color.Black
        Appearance9.BorderColor2 = System.Drawing.Color.DarkBlue
        Appearance9.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveRowAppearance = Appearance9
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Rounded4Thick
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.CardAreaAppearance = Appearance10
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Appearance11.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridFavorites.DisplayLayout.Override.CellAppearance = Appearance11
        Me.DBGridFavorites.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.DBGridFavorites.DisplayLayout.Override.CellPadding = 0
        Appearance12.BackColor = System.Drawing.SystemColors.Control
        Appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance12.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance12.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.GroupByRowAppearance = Appearance12
        Appearance13.TextHAlignAsString = "Left"
        Me.DBGridFavorites.DisplayLayout.Override.HeaderAppearance = Appearance13
        Me.DBGridFavorites.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.DBGridFavorites.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.BorderColor = System.Drawing.Color.Silver
        Me.DBGridFavorites.DisplayLayout.Override.RowAppearance = Appearance14
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridFavorites.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.DBGridFavorites.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridFavorites.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridFavorites.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridFavorites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridFavorites.Location = New System.Drawing.Point(0, 0)
        Me.DBGridFavorites.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DBGridFavorites.Name = "DBGridFavorites"
        Me.DBGridFavorites.Size = New System.Drawing.Size(96, 100)
        Me.DBGridFavorites.TabIndex = 11
        Me.DBGridFavorites.Text = "DBGridFavorites"
        Me.DBGridFavorites.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'pnlLibProducts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitMain)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pnlLibProducts"
        Me.Size = New System.Drawing.Size(1817, 999)
        Me.tabDrawings.ResumeLayout(False)
        Me.splitDrawings.Panel1.ResumeLayout(False)
        Me.splitDrawings.Panel2.ResumeLayout(False)
        CType(Me.splitDrawings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitDrawings.ResumeLayout(False)
        Me.pnlImage.ResumeLayout(False)
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitter3D.Panel1.ResumeLayout(False)
        Me.splitter3D.Panel2.ResumeLayout(False)
        Me.splitter3D.Panel2.PerformLayout()
        CType(Me.splitter3D, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitter3D.ResumeLayout(False)
        CType(Me.picDimensions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuMyTree.ResumeLayout(False)
        Me.splitTree.Panel2.ResumeLayout(False)
        CType(Me.splitTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitTree.ResumeLayout(False)
        Me.splitModels.Panel1.ResumeLayout(False)
        Me.splitModels.Panel2.ResumeLayout(False)
        CType(Me.splitModels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitModels.ResumeLayout(False)
        Me.splitTableData.Panel1.ResumeLayout(False)
        CType(Me.splitTableData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitTableData.ResumeLayout(False)
        CType(Me.tbcProduct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcProduct.ResumeLayout(False)
        CType(Me.GridTables, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbc_PhotosAndUrls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbc_PhotosAndUrls.ResumeLayout(False)
        Me.cmnuFavorites.ResumeLayout(False)
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
