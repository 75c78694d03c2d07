Namespace Libraries.UI
Partial Class pnlLibSwitchgearMaterials
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab10 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab11 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab12 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Favorites", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.GroupID")
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Code", 0)
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Name", 1)
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UNBOUND_Image", 2)
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Reference.Categories", 3, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, False)
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.tabIndicativePicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picFile = New System.Windows.Forms.PictureBox()
        Me.tabBravotixPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picBravotix = New System.Windows.Forms.PictureBox()
        Me.tabABBPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picABB = New System.Windows.Forms.PictureBox()
        Me.tabCHINTPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picCHINT = New System.Windows.Forms.PictureBox()
        Me.tabEATONPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picEATON = New System.Windows.Forms.PictureBox()
        Me.tabGEWISSPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picGEWISS = New System.Windows.Forms.PictureBox()
        Me.tabGEYERPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picGEYER = New System.Windows.Forms.PictureBox()
        Me.tabHAGERPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picHAGER = New System.Windows.Forms.PictureBox()
        Me.tabLEGRANDPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picLEGRAND = New System.Windows.Forms.PictureBox()
        Me.tabSCHNEIDERPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picSCHNEIDER = New System.Windows.Forms.PictureBox()
        Me.tabSCHRACKPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picSCHRACK = New System.Windows.Forms.PictureBox()
        Me.tabSIEMENSPicture = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picSIEMENS = New System.Windows.Forms.PictureBox()
        Me.GridDetails = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.vdDimension = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.splitLibrariesView = New System.Windows.Forms.SplitContainer()
        Me.MyTree = New System.Windows.Forms.TreeView()
        Me.cmnuTreeFavorites = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuAddToFavorites = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDevSep = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuTreeNodeUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTreeNodeDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitLibrariesFavorites = New System.Windows.Forms.SplitContainer()
        Me.SplitTopLower = New System.Windows.Forms.SplitContainer()
        Me.SplitTopGridsAndPGrid = New System.Windows.Forms.SplitContainer()
        Me.pnlGrids = New System.Windows.Forms.Panel()
        Me.GridMaterials = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridSubCategories = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GridCategories = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.SplitDetails = New System.Windows.Forms.SplitContainer()
        Me.SplitLowerVDImageAndURLS = New System.Windows.Forms.SplitContainer()
        Me.SplitLowerVDAndImage = New System.Windows.Forms.SplitContainer()
        Me.SplitSymbol = New System.Windows.Forms.SplitContainer()
        Me.vdSingleLine = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.vdMultiLine = New VectorDraw.Professional.Control.VectorDrawBaseControl()
        Me.UltraTabControlImages = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.pnlFavoritesView = New System.Windows.Forms.Panel()
        Me.DBGridFavorites = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmnuGridFavorites = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuFavoriteRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDetailsClipboard = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuDetailsCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDetailsCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDetailsPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabIndicativePicture.SuspendLayout()
        CType(Me.picFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBravotixPicture.SuspendLayout()
        CType(Me.picBravotix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabABBPicture.SuspendLayout()
        CType(Me.picABB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCHINTPicture.SuspendLayout()
        CType(Me.picCHINT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEATONPicture.SuspendLayout()
        CType(Me.picEATON, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGEWISSPicture.SuspendLayout()
        CType(Me.picGEWISS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGEYERPicture.SuspendLayout()
        CType(Me.picGEYER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabHAGERPicture.SuspendLayout()
        CType(Me.picHAGER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLEGRANDPicture.SuspendLayout()
        CType(Me.picLEGRAND, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSCHNEIDERPicture.SuspendLayout()
        CType(Me.picSCHNEIDER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSCHRACKPicture.SuspendLayout()
        CType(Me.picSCHRACK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSIEMENSPicture.SuspendLayout()
        CType(Me.picSIEMENS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitLibrariesView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitLibrariesView.Panel1.SuspendLayout()
        Me.splitLibrariesView.Panel2.SuspendLayout()
        Me.splitLibrariesView.SuspendLayout()
        Me.cmnuTreeFavorites.SuspendLayout()
        CType(Me.SplitLibrariesFavorites, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitLibrariesFavorites.Panel1.SuspendLayout()
        Me.SplitLibrariesFavorites.Panel2.SuspendLayout()
        Me.SplitLibrariesFavorites.SuspendLayout()
        CType(Me.SplitTopLower, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitTopLower.Panel1.SuspendLayout()
        Me.SplitTopLower.Panel2.SuspendLayout()
        Me.SplitTopLower.SuspendLayout()
        CType(Me.SplitTopGridsAndPGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitTopGridsAndPGrid.Panel1.SuspendLayout()
        Me.SplitTopGridsAndPGrid.SuspendLayout()
        Me.pnlGrids.SuspendLayout()
        CType(Me.GridMaterials, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridSubCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitDetails.Panel1.SuspendLayout()
        Me.SplitDetails.Panel2.SuspendLayout()
        Me.SplitDetails.SuspendLayout()
        CType(Me.SplitLowerVDImageAndURLS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitLowerVDImageAndURLS.Panel1.SuspendLayout()
        Me.SplitLowerVDImageAndURLS.SuspendLayout()
        CType(Me.SplitLowerVDAndImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitLowerVDAndImage.Panel1.SuspendLayout()
        Me.SplitLowerVDAndImage.Panel2.SuspendLayout()
        Me.SplitLowerVDAndImage.SuspendLayout()
        CType(Me.SplitSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitSymbol.Panel1.SuspendLayout()
        Me.SplitSymbol.Panel2.SuspendLayout()
        Me.SplitSymbol.SuspendLayout()
        CType(Me.UltraTabControlImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControlImages.SuspendLayout()
        Me.pnlFavoritesView.SuspendLayout()
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuGridFavorites.SuspendLayout()
        Me.cmnuDetailsClipboard.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabIndicativePicture
        '
        Me.tabIndicativePicture.Controls.Add(Me.picFile)
        Me.tabIndicativePicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabIndicativePicture.Name = "tabIndicativePicture"
        Me.tabIndicativePicture.Size = New System.Drawing.Size(228, 256)
        '
        'picFile
        '
        Me.picFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFile.Location = New System.Drawing.Point(0, 0)
        Me.picFile.Name = "picFile"
        Me.picFile.Size = New System.Drawing.Size(228, 256)
        Me.picFile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFile.TabIndex = 2
        Me.picFile.TabStop = False
        '
        'tabBravotixPicture
        '
        Me.tabBravotixPicture.Controls.Add(Me.picBravotix)
        Me.tabBravotixPicture.Location = New System.Drawing.Point(1, 27)
        Me.tabBravotixPicture.Name = "tabBravotixPicture"
        Me.tabBravotixPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picBravotix
        '
        Me.picBravotix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picBravotix.Location = New System.Drawing.Point(0, 0)
        Me.picBravotix.Name = "picBravotix"
        Me.picBravotix.Size = New System.Drawing.Size(228, 256)
        Me.picBravotix.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picBravotix.TabIndex = 3
        Me.picBravotix.TabStop = False
        '
        'tabABBPicture
        '
        Me.tabABBPicture.Controls.Add(Me.picABB)
        Me.tabABBPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabABBPicture.Name = "tabABBPicture"
        Me.tabABBPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picABB
        '
        Me.picABB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picABB.Location = New System.Drawing.Point(0, 0)
        Me.picABB.Name = "picABB"
        Me.picABB.Size = New System.Drawing.Size(228, 256)
        Me.picABB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picABB.TabIndex = 3
        Me.picABB.TabStop = False
        '
        'tabCHINTPicture
        '
        Me.tabCHINTPicture.Controls.Add(Me.picCHINT)
        Me.tabCHINTPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabCHINTPicture.Name = "tabCHINTPicture"
        Me.tabCHINTPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picCHINT
        '
        Me.picCHINT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picCHINT.Location = New System.Drawing.Point(0, 0)
        Me.picCHINT.Name = "picCHINT"
        Me.picCHINT.Size = New System.Drawing.Size(228, 256)
        Me.picCHINT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCHINT.TabIndex = 4
        Me.picCHINT.TabStop = False
        '
        'tabEATONPicture
        '
        Me.tabEATONPicture.Controls.Add(Me.picEATON)
        Me.tabEATONPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabEATONPicture.Name = "tabEATONPicture"
        Me.tabEATONPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picEATON
        '
        Me.picEATON.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picEATON.Location = New System.Drawing.Point(0, 0)
        Me.picEATON.Name = "picEATON"
        Me.picEATON.Size = New System.Drawing.Size(228, 256)
        Me.picEATON.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picEATON.TabIndex = 5
        Me.picEATON.TabStop = False
        '
        'tabGEWISSPicture
        '
        Me.tabGEWISSPicture.Controls.Add(Me.picGEWISS)
        Me.tabGEWISSPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabGEWISSPicture.Name = "tabGEWISSPicture"
        Me.tabGEWISSPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picGEWISS
        '
        Me.picGEWISS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picGEWISS.Location = New System.Drawing.Point(0, 0)
        Me.picGEWISS.Name = "picGEWISS"
        Me.picGEWISS.Size = New System.Drawing.Size(228, 256)
        Me.picGEWISS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picGEWISS.TabIndex = 3
        Me.picGEWISS.TabStop = False
        '
        'tabGEYERPicture
        '
        Me.tabGEYERPicture.Controls.Add(Me.picGEYER)
        Me.tabGEYERPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabGEYERPicture.Name = "tabGEYERPicture"
        Me.tabGEYERPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picGEYER
        '
        Me.picGEYER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picGEYER.Location = New System.Drawing.Point(0, 0)
        Me.picGEYER.Name = "picGEYER"
        Me.picGEYER.Size = New System.Drawing.Size(228, 256)
        Me.picGEYER.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picGEYER.TabIndex = 5
        Me.picGEYER.TabStop = False
        '
        'tabHAGERPicture
        '
        Me.tabHAGERPicture.Controls.Add(Me.picHAGER)
        Me.tabHAGERPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabHAGERPicture.Name = "tabHAGERPicture"
        Me.tabHAGERPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picHAGER
        '
        Me.picHAGER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picHAGER.Location = New System.Drawing.Point(0, 0)
        Me.picHAGER.Name = "picHAGER"
        Me.picHAGER.Size = New System.Drawing.Size(228, 256)
        Me.picHAGER.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picHAGER.TabIndex = 3
        Me.picHAGER.TabStop = False
        '
        'tabLEGRANDPicture
        '
        Me.tabLEGRANDPicture.Controls.Add(Me.picLEGRAND)
        Me.tabLEGRANDPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabLEGRANDPicture.Name = "tabLEGRANDPicture"
        Me.tabLEGRANDPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picLEGRAND
        '
        Me.picLEGRAND.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLEGRAND.Location = New System.Drawing.Point(0, 0)
        Me.picLEGRAND.Name = "picLEGRAND"
        Me.picLEGRAND.Size = New System.Drawing.Size(228, 256)
        Me.picLEGRAND.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLEGRAND.TabIndex = 3
        Me.picLEGRAND.TabStop = False
        '
        'tabSCHNEIDERPicture
        '
        Me.tabSCHNEIDERPicture.Controls.Add(Me.picSCHNEIDER)
        Me.tabSCHNEIDERPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSCHNEIDERPicture.Name = "tabSCHNEIDERPicture"
        Me.tabSCHNEIDERPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picSCHNEIDER
        '
        Me.picSCHNEIDER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picSCHNEIDER.Location = New System.Drawing.Point(0, 0)
        Me.picSCHNEIDER.Name = "picSCHNEIDER"
        Me.picSCHNEIDER.Size = New System.Drawing.Size(228, 256)
        Me.picSCHNEIDER.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSCHNEIDER.TabIndex = 3
        Me.picSCHNEIDER.TabStop = False
        '
        'tabSCHRACKPicture
        '
        Me.tabSCHRACKPicture.Controls.Add(Me.picSCHRACK)
        Me.tabSCHRACKPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSCHRACKPicture.Name = "tabSCHRACKPicture"
        Me.tabSCHRACKPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picSCHRACK
        '
        Me.picSCHRACK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picSCHRACK.Location = New System.Drawing.Point(0, 0)
        Me.picSCHRACK.Name = "picSCHRACK"
        Me.picSCHRACK.Size = New System.Drawing.Size(228, 256)
        Me.picSCHRACK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSCHRACK.TabIndex = 3
        Me.picSCHRACK.TabStop = False
        '
        'tabSIEMENSPicture
        '
        Me.tabSIEMENSPicture.Controls.Add(Me.picSIEMENS)
        Me.tabSIEMENSPicture.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSIEMENSPicture.Name = "tabSIEMENSPicture"
        Me.tabSIEMENSPicture.Size = New System.Drawing.Size(228, 256)
        '
        'picSIEMENS
        '
        Me.picSIEMENS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picSIEMENS.Location = New System.Drawing.Point(0, 0)
        Me.picSIEMENS.Name = "picSIEMENS"
        Me.picSIEMENS.Size = New System.Drawing.Size(228, 256)
        Me.picSIEMENS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSIEMENS.TabIndex = 3
        Me.picSIEMENS.TabStop = False
        '
        'GridDetails
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridDetails.DisplayLayout.Appearance = Appearance1
        Me.GridDetails.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDetails.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDetails.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.GridDetails.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridDetails.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridDetails.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.GridDetails.DisplayLayout.MaxColScrollRegions = 1
        Me.GridDetails.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridDetails.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridDetails.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.GridDetails.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridDetails.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.GridDetails.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridDetails.DisplayLayout.Override.CellAppearance = Appearance8
        Me.GridDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridDetails.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.GridDetails.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.GridDetails.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.GridDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridDetails.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.GridDetails.DisplayLayout.Override.RowAppearance = Appearance11
        Me.GridDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridDetails.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.GridDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridDetails.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridDetails.Location = New System.Drawing.Point(0, 0)
        Me.GridDetails.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridDetails.Name = "GridDetails"
        Me.GridDetails.Size = New System.Drawing.Size(281, 284)
        Me.GridDetails.TabIndex = 59
        Me.GridDetails.Text = "GridMaterials"
        '
        'vdDimension
        '
        Me.vdDimension.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vdDimension.AllowDrop = True
        Me.vdDimension.Cursor = System.Windows.Forms.Cursors.No
        Me.vdDimension.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vdDimension.Location = New System.Drawing.Point(0, 0)
        Me.vdDimension.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.vdDimension.Name = "vdDimension"
        Me.vdDimension.Size = New System.Drawing.Size(232, 284)
        Me.vdDimension.TabIndex = 61
        '
        'splitLibrariesView
        '
        Me.splitLibrariesView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitLibrariesView.Location = New System.Drawing.Point(0, 0)
        Me.splitLibrariesView.Name = "splitLibrariesView"
        '
        'splitLibrariesView.Panel1
        '
        Me.splitLibrariesView.Panel1.Controls.Add(Me.MyTree)
        '
        'splitLibrariesView.Panel2
        '
        Me.splitLibrariesView.Panel2.Controls.Add(Me.SplitLibrariesFavorites)
        Me.splitLibrariesView.Size = New System.Drawing.Size(926, 578)
        Me.splitLibrariesView.SplitterDistance = 152
        Me.splitLibrariesView.TabIndex = 0
        Me.splitLibrariesView.Tag = "savesize"
        '
        'MyTree
        '
        Me.MyTree.ContextMenuStrip = Me.cmnuTreeFavorites
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.HideSelection = False
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.Size = New System.Drawing.Size(152, 578)
        Me.MyTree.TabIndex = 0
        '
        'cmnuTreeFavorites
        '
        Me.cmnuTreeFavorites.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnuTreeFavorites.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAddToFavorites, Me.ToolStripDevSep, Me.cmnuTreeNodeUP, Me.cmnuTreeNodeDown})
        Me.cmnuTreeFavorites.Name = "cmnuTreeFavorites"
        Me.cmnuTreeFavorites.Size = New System.Drawing.Size(300, 106)
        '
        'cmnuAddToFavorites
        '
        Me.cmnuAddToFavorites.Name = "cmnuAddToFavorites"
        Me.cmnuAddToFavorites.Size = New System.Drawing.Size(299, 32)
        Me.cmnuAddToFavorites.Text = "Προσθήκη στα αγαπημένα"
        '
        'ToolStripDevSep
        '
        Me.ToolStripDevSep.Name = "ToolStripDevSep"
        Me.ToolStripDevSep.Size = New System.Drawing.Size(296, 6)
        '
        'cmnuTreeNodeUP
        '
        Me.cmnuTreeNodeUP.Name = "cmnuTreeNodeUP"
        Me.cmnuTreeNodeUP.Size = New System.Drawing.Size(299, 32)
        Me.cmnuTreeNodeUP.Text = "MoveUp"
        '
        'cmnuTreeNodeDown
        '
        Me.cmnuTreeNodeDown.Name = "cmnuTreeNodeDown"
        Me.cmnuTreeNodeDown.Size = New System.Drawing.Size(299, 32)
        Me.cmnuTreeNodeDown.Text = "MoveDown"
        '
        'SplitLibrariesFavorites
        '
        Me.SplitLibrariesFavorites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitLibrariesFavorites.Location = New System.Drawing.Point(0, 0)
        Me.SplitLibrariesFavorites.Name = "SplitLibrariesFavorites"
        '
        'SplitLibrariesFavorites.Panel1
        '
        Me.SplitLibrariesFavorites.Panel1.Controls.Add(Me.SplitTopLower)
        '
        'SplitLibrariesFavorites.Panel2
        '
        Me.SplitLibrariesFavorites.Panel2.Controls.Add(Me.pnlFavoritesView)
        Me.SplitLibrariesFavorites.Panel2Collapsed = True
        Me.SplitLibrariesFavorites.Size = New System.Drawing.Size(770, 578)
        Me.SplitLibrariesFavorites.SplitterDistance = 502
        Me.SplitLibrariesFavorites.TabIndex = 2
        '
        'SplitTopLower
        '
        Me.SplitTopLower.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitTopLower.Location = New System.Drawing.Point(0, 0)
        Me.SplitTopLower.Name = "SplitTopLower"
        Me.SplitTopLower.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitTopLower.Panel1
        '
        Me.SplitTopLower.Panel1.Controls.Add(Me.SplitTopGridsAndPGrid)
        '
        'SplitTopLower.Panel2
        '
        Me.SplitTopLower.Panel2.Controls.Add(Me.SplitLowerVDImageAndURLS)
        Me.SplitTopLower.Size = New System.Drawing.Size(770, 578)
        Me.SplitTopLower.SplitterDistance = 286
        Me.SplitTopLower.TabIndex = 65
        '
        'SplitTopGridsAndPGrid
        '
        Me.SplitTopGridsAndPGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitTopGridsAndPGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitTopGridsAndPGrid.Location = New System.Drawing.Point(0, 0)
        Me.SplitTopGridsAndPGrid.Name = "SplitTopGridsAndPGrid"
        '
        'SplitTopGridsAndPGrid.Panel1
        '
        Me.SplitTopGridsAndPGrid.Panel1.Controls.Add(Me.pnlGrids)
        Me.SplitTopGridsAndPGrid.Panel1.Controls.Add(Me.SplitDetails)
        Me.SplitTopGridsAndPGrid.Size = New System.Drawing.Size(770, 286)
        Me.SplitTopGridsAndPGrid.SplitterDistance = 521
        Me.SplitTopGridsAndPGrid.TabIndex = 2
        '
        'pnlGrids
        '
        Me.pnlGrids.Controls.Add(Me.GridMaterials)
        Me.pnlGrids.Controls.Add(Me.GridSubCategories)
        Me.pnlGrids.Controls.Add(Me.GridCategories)
        Me.pnlGrids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrids.Location = New System.Drawing.Point(0, 0)
        Me.pnlGrids.Name = "pnlGrids"
        Me.pnlGrids.Size = New System.Drawing.Size(521, 286)
        Me.pnlGrids.TabIndex = 1
        '
        'GridMaterials
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridMaterials.DisplayLayout.Appearance = Appearance13
        Me.GridMaterials.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.GridMaterials.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridMaterials.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.GridMaterials.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridMaterials.DisplayLayout.GroupByBox.Hidden = True
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridMaterials.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.GridMaterials.DisplayLayout.MaxColScrollRegions = 1
        Me.GridMaterials.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridMaterials.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridMaterials.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.GridMaterials.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridMaterials.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.GridMaterials.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridMaterials.DisplayLayout.Override.CellAppearance = Appearance20
        Me.GridMaterials.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridMaterials.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.GridMaterials.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.GridMaterials.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.GridMaterials.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridMaterials.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.GridMaterials.DisplayLayout.Override.RowAppearance = Appearance23
        Me.GridMaterials.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridMaterials.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.GridMaterials.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridMaterials.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridMaterials.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridMaterials.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridMaterials.Location = New System.Drawing.Point(0, 0)
        Me.GridMaterials.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridMaterials.Name = "GridMaterials"
        Me.GridMaterials.Size = New System.Drawing.Size(521, 286)
        Me.GridMaterials.TabIndex = 64
        Me.GridMaterials.Text = "UltraGrid1"
        Me.GridMaterials.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'GridSubCategories
        '
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridSubCategories.DisplayLayout.Appearance = Appearance25
        Me.GridSubCategories.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSubCategories.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSubCategories.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.GridSubCategories.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridSubCategories.DisplayLayout.GroupByBox.Hidden = True
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridSubCategories.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.GridSubCategories.DisplayLayout.MaxColScrollRegions = 1
        Me.GridSubCategories.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridSubCategories.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridSubCategories.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.GridSubCategories.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridSubCategories.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.GridSubCategories.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridSubCategories.DisplayLayout.Override.CellAppearance = Appearance32
        Me.GridSubCategories.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridSubCategories.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.GridSubCategories.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance34.TextHAlignAsString = "Left"
        Me.GridSubCategories.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.GridSubCategories.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridSubCategories.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.GridSubCategories.DisplayLayout.Override.RowAppearance = Appearance35
        Me.GridSubCategories.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridSubCategories.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.GridSubCategories.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridSubCategories.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridSubCategories.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridSubCategories.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSubCategories.Location = New System.Drawing.Point(0, 0)
        Me.GridSubCategories.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridSubCategories.Name = "GridSubCategories"
        Me.GridSubCategories.Size = New System.Drawing.Size(521, 286)
        Me.GridSubCategories.TabIndex = 60
        Me.GridSubCategories.Text = "GridMaterials"
        '
        'GridCategories
        '
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCategories.DisplayLayout.Appearance = Appearance37
        Me.GridCategories.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance38.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance38.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance38.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCategories.DisplayLayout.GroupByBox.Appearance = Appearance38
        Appearance39.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCategories.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance39
        Me.GridCategories.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCategories.DisplayLayout.GroupByBox.Hidden = True
        Appearance40.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance40.BackColor2 = System.Drawing.SystemColors.Control
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance40.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCategories.DisplayLayout.GroupByBox.PromptAppearance = Appearance40
        Me.GridCategories.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCategories.DisplayLayout.MaxRowScrollRegions = 1
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Appearance41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCategories.DisplayLayout.Override.ActiveCellAppearance = Appearance41
        Appearance42.BackColor = System.Drawing.SystemColors.Highlight
        Appearance42.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCategories.DisplayLayout.Override.ActiveRowAppearance = Appearance42
        Me.GridCategories.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCategories.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Me.GridCategories.DisplayLayout.Override.CardAreaAppearance = Appearance43
        Appearance44.BorderColor = System.Drawing.Color.Silver
        Appearance44.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCategories.DisplayLayout.Override.CellAppearance = Appearance44
        Me.GridCategories.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCategories.DisplayLayout.Override.CellPadding = 0
        Appearance45.BackColor = System.Drawing.SystemColors.Control
        Appearance45.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance45.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance45.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance45.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCategories.DisplayLayout.Override.GroupByRowAppearance = Appearance45
        Appearance46.TextHAlignAsString = "Left"
        Me.GridCategories.DisplayLayout.Override.HeaderAppearance = Appearance46
        Me.GridCategories.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCategories.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance47.BackColor = System.Drawing.SystemColors.Window
        Appearance47.BorderColor = System.Drawing.Color.Silver
        Me.GridCategories.DisplayLayout.Override.RowAppearance = Appearance47
        Me.GridCategories.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance48.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCategories.DisplayLayout.Override.TemplateAddRowAppearance = Appearance48
        Me.GridCategories.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCategories.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCategories.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCategories.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridCategories.Location = New System.Drawing.Point(0, 0)
        Me.GridCategories.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridCategories.Name = "GridCategories"
        Me.GridCategories.Size = New System.Drawing.Size(521, 286)
        Me.GridCategories.TabIndex = 61
        Me.GridCategories.Text = "GridMaterials"
        '
        'SplitDetails
        '
        Me.SplitDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitDetails.Location = New System.Drawing.Point(0, 0)
        Me.SplitDetails.Name = "SplitDetails"
        '
        'SplitDetails.Panel1
        '
        Me.SplitDetails.Panel1.Controls.Add(Me.GridDetails)
        '
        'SplitDetails.Panel2
        '
        Me.SplitDetails.Panel2.Controls.Add(Me.vdDimension)
        Me.SplitDetails.Size = New System.Drawing.Size(521, 286)
        Me.SplitDetails.SplitterDistance = 283
        Me.SplitDetails.TabIndex = 0
        '
        'SplitLowerVDImageAndURLS
        '
        Me.SplitLowerVDImageAndURLS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitLowerVDImageAndURLS.Location = New System.Drawing.Point(0, 0)
        Me.SplitLowerVDImageAndURLS.Name = "SplitLowerVDImageAndURLS"
        '
        'SplitLowerVDImageAndURLS.Panel1
        '
        Me.SplitLowerVDImageAndURLS.Panel1.Controls.Add(Me.SplitLowerVDAndImage)
        Me.SplitLowerVDImageAndURLS.Size = New System.Drawing.Size(770, 288)
        Me.SplitLowerVDImageAndURLS.SplitterDistance = 523
        Me.SplitLowerVDImageAndURLS.TabIndex = 60
        '
        'SplitLowerVDAndImage
        '
        Me.SplitLowerVDAndImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitLowerVDAndImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitLowerVDAndImage.Location = New System.Drawing.Point(0, 0)
        Me.SplitLowerVDAndImage.Name = "SplitLowerVDAndImage"
        '
        'SplitLowerVDAndImage.Panel1
        '
        Me.SplitLowerVDAndImage.Panel1.Controls.Add(Me.SplitSymbol)
        '
        'SplitLowerVDAndImage.Panel2
        '
        Me.SplitLowerVDAndImage.Panel2.Controls.Add(Me.UltraTabControlImages)
        Me.SplitLowerVDAndImage.Size = New System.Drawing.Size(523, 288)
        Me.SplitLowerVDAndImage.SplitterDistance = 285
        Me.SplitLowerVDAndImage.TabIndex = 0
        '
        'SplitSymbol
        '
        Me.SplitSymbol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitSymbol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitSymbol.Location = New System.Drawing.Point(0, 0)
        Me.SplitSymbol.Name = "SplitSymbol"
        '
        'SplitSymbol.Panel1
        '
        Me.SplitSymbol.Panel1.Controls.Add(Me.vdSingleLine)
        '
        'SplitSymbol.Panel2
        '
        Me.SplitSymbol.Panel2.Controls.Add(Me.vdMultiLine)
        Me.SplitSymbol.Size = New System.Drawing.Size(285, 288)
        Me.SplitSymbol.SplitterDistance = 168
        Me.SplitSymbol.TabIndex = 0
        '
        'vdSingleLine
        '
        Me.vdSingleLine.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vdSingleLine.AllowDrop = True
        Me.vdSingleLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.vdSingleLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vdSingleLine.Location = New System.Drawing.Point(0, 0)
        Me.vdSingleLine.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.vdSingleLine.Name = "vdSingleLine"
        Me.vdSingleLine.Size = New System.Drawing.Size(166, 286)
        Me.vdSingleLine.TabIndex = 63
        '
        'vdMultiLine
        '
        Me.vdMultiLine.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.vdMultiLine.AllowDrop = True
        Me.vdMultiLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.vdMultiLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vdMultiLine.Location = New System.Drawing.Point(0, 0)
        Me.vdMultiLine.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.vdMultiLine.Name = "vdMultiLine"
        Me.vdMultiLine.Size = New System.Drawing.Size(111, 286)
        Me.vdMultiLine.TabIndex = 64
        '
        'UltraTabControlImages
        '
        Me.UltraTabControlImages.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControlImages.Controls.Add(Me.tabIndicativePicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabBravotixPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabABBPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabCHINTPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabEATONPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabGEWISSPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabGEYERPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabHAGERPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabLEGRANDPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabSCHNEIDERPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabSCHRACKPicture)
        Me.UltraTabControlImages.Controls.Add(Me.tabSIEMENSPicture)
        Me.UltraTabControlImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControlImages.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControlImages.Name = "UltraTabControlImages"
        Me.UltraTabControlImages.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControlImages.Size = New System.Drawing.Size(232, 286)
        Me.UltraTabControlImages.TabIndex = 3
        UltraTab1.Key = "Generic"
        UltraTab1.TabPage = Me.tabIndicativePicture
        UltraTab1.Text = "Generic"
        UltraTab2.Key = "Bravotix"
        UltraTab2.TabPage = Me.tabBravotixPicture
        UltraTab2.Text = "Bravotix"
        UltraTab3.Key = "ABB"
        UltraTab3.TabPage = Me.tabABBPicture
        UltraTab3.Text = "ABB"
        UltraTab4.Key = "CHINT"
        UltraTab4.TabPage = Me.tabCHINTPicture
        UltraTab4.Text = "CHINT"
        UltraTab5.Key = "EATON"
        UltraTab5.TabPage = Me.tabEATONPicture
        UltraTab5.Text = "EATON"
        UltraTab6.Key = "GEWISS"
        UltraTab6.TabPage = Me.tabGEWISSPicture
        UltraTab6.Text = "GEWISS"
        UltraTab7.Key = "GEYER"
        UltraTab7.TabPage = Me.tabGEYERPicture
        UltraTab7.Text = "GEYER"
        UltraTab8.Key = "HAGER"
        UltraTab8.TabPage = Me.tabHAGERPicture
        UltraTab8.Text = "HAGER"
        UltraTab9.Key = "LEGRAND"
        UltraTab9.TabPage = Me.tabLEGRANDPicture
        UltraTab9.Text = "LEGRAND"
        UltraTab10.Key = "SCHNEIDER"
        UltraTab10.TabPage = Me.tabSCHNEIDERPicture
        UltraTab10.Text = "SCHNEIDER"
        UltraTab11.Key = "SCHRACK"
        UltraTab11.TabPage = Me.tabSCHRACKPicture
        UltraTab11.Text = "SCHRACK"
        UltraTab12.Key = "SIEMENS"
        UltraTab12.TabPage = Me.tabSIEMENSPicture
        UltraTab12.Text = "SIEMENS"
        Me.UltraTabControlImages.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5, UltraTab6, UltraTab7, UltraTab8, UltraTab9, UltraTab10, UltraTab11, UltraTab12})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(228, 256)
        '
        'pnlFavoritesView
        '
        Me.pnlFavoritesView.Controls.Add(Me.DBGridFavorites)
        Me.pnlFavoritesView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFavoritesView.Location = New System.Drawing.Point(0, 0)
        Me.pnlFavoritesView.Name = "pnlFavoritesView"
        Me.pnlFavoritesView.Size = New System.Drawing.Size(96, 100)
        Me.pnlFavoritesView.TabIndex = 83
        '
        'DBGridFavorites
        '
        Me.DBGridFavorites.ContextMenuStrip = Me.cmnuGridFavorites
        Appearance49.BackColor = System.Drawing.SystemColors.Window
        Appearance49.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DBGridFavorites.DisplayLayout.Appearance = Appearance49
        UltraGridBand1.CardSettings.Style = Infragistics.Win.UltraWinGrid.CardStyle.VariableHeight
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn1.Hidden = True
        UltraGridColumn2.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridColumn2.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn2.RowLayoutColumnInfo.OriginY = 13
        UltraGridColumn2.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn2.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 20)
        UltraGridColumn2.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn2.RowLayoutColumnInfo.SpanY = 1
        UltraGridColumn2.Width = 214
        UltraGridColumn3.Header.VisiblePosition = 2
        UltraGridColumn3.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn3.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn3.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn3.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 0)
        UltraGridColumn3.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn3.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn4.Header.VisiblePosition = 3
        UltraGridColumn4.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn4.RowLayoutColumnInfo.OriginY = 2
        UltraGridColumn4.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn4.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 24)
        UltraGridColumn4.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn4.RowLayoutColumnInfo.SpanY = 3
        UltraGridColumn5.DataType = GetType(System.Drawing.Bitmap)
        UltraGridColumn5.Header.VisiblePosition = 4
        UltraGridColumn5.RowLayoutColumnInfo.LabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.None
        UltraGridColumn5.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn5.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn5.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(135, 79)
        UltraGridColumn5.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn5.RowLayoutColumnInfo.SpanY = 14
        UltraGridColumn5.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
        UltraGridColumn6.DataType = GetType(Single)
        UltraGridColumn6.Format = "N2"
        UltraGridColumn6.Header.VisiblePosition = 5
        UltraGridColumn6.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn6.RowLayoutColumnInfo.OriginY = 6
        UltraGridColumn6.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(186, 20)
        UltraGridColumn6.RowLayoutColumnInfo.PreferredLabelSize = New System.Drawing.Size(139, 0)
        UltraGridColumn6.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn6.RowLayoutColumnInfo.SpanY = 2
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6})
        UltraGridBand1.RowLayoutLabelPosition = Infragistics.Win.UltraWinGrid.LabelPosition.Top
        UltraGridBand1.RowLayoutLabelStyle = Infragistics.Win.UltraWinGrid.RowLayoutLabelStyle.WithCellData
        UltraGridBand1.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        Me.DBGridFavorites.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Appearance50.TextHAlignAsString = "Center"
        Me.DBGridFavorites.DisplayLayout.CaptionAppearance = Appearance50
        Me.DBGridFavorites.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance51.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance51.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance51.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance51.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Appearance = Appearance51
        Appearance52.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance52
        Me.DBGridFavorites.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.GroupByBox.Hidden = True
        Appearance53.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance53.BackColor2 = System.Drawing.SystemColors.Control
        Appearance53.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance53.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DBGridFavorites.DisplayLayout.GroupByBox.PromptAppearance = Appearance53
        Me.DBGridFavorites.DisplayLayout.MaxColScrollRegions = 1
        Me.DBGridFavorites.DisplayLayout.MaxRowScrollRegions = 1
        Appearance54.BackColor = System.Drawing.SystemColors.Window
        Appearance54.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveCellAppearance = Appearance54
        Appearance55.BackColor = System.Drawing.SystemColors.Highlight
        Appearance55.BorderColor = System.Drawing.Color.Black
        Appearance55.BorderColor2 = System.Drawing.Color.DarkBlue
        Appearance55.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DBGridFavorites.DisplayLayout.Override.ActiveRowAppearance = Appearance55
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DBGridFavorites.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Rounded4
        Appearance56.BackColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.CardAreaAppearance = Appearance56
        Appearance57.BorderColor = System.Drawing.Color.Silver
        Appearance57.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DBGridFavorites.DisplayLayout.Override.CellAppearance = Appearance57
        Me.DBGridFavorites.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DBGridFavorites.DisplayLayout.Override.CellPadding = 0
        Appearance58.BackColor = System.Drawing.SystemColors.Control
        Appearance58.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance58.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance58.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance58.BorderColor = System.Drawing.SystemColors.Window
        Me.DBGridFavorites.DisplayLayout.Override.GroupByRowAppearance = Appearance58
        Appearance59.TextHAlignAsString = "Left"
        Me.DBGridFavorites.DisplayLayout.Override.HeaderAppearance = Appearance59
        Me.DBGridFavorites.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DBGridFavorites.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance60.BackColor = System.Drawing.SystemColors.Window
        Appearance60.BorderColor = System.Drawing.Color.Silver
        Me.DBGridFavorites.DisplayLayout.Override.RowAppearance = Appearance60
        Appearance61.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DBGridFavorites.DisplayLayout.Override.TemplateAddRowAppearance = Appearance61
        Me.DBGridFavorites.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DBGridFavorites.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DBGridFavorites.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DBGridFavorites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBGridFavorites.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.DBGridFavorites.Location = New System.Drawing.Point(0, 0)
        Me.DBGridFavorites.Name = "DBGridFavorites"
        Me.DBGridFavorites.Size = New System.Drawing.Size(96, 100)
        Me.DBGridFavorites.TabIndex = 11
        Me.DBGridFavorites.Text = "DBGridFavorites"
        Me.DBGridFavorites.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'cmnuGridFavorites
        '
        Me.cmnuGridFavorites.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnuGridFavorites.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuFavoriteRemove})
        Me.cmnuGridFavorites.Name = "cmnuFavorites"
        Me.cmnuGridFavorites.Size = New System.Drawing.Size(323, 36)
        '
        'cmnuFavoriteRemove
        '
        Me.cmnuFavoriteRemove.Name = "cmnuFavoriteRemove"
        Me.cmnuFavoriteRemove.Size = New System.Drawing.Size(322, 32)
        Me.cmnuFavoriteRemove.Text = "Αφαίρεση από τα αγαπημένα"
        '
        'cmnuDetailsClipboard
        '
        Me.cmnuDetailsClipboard.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnuDetailsClipboard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuDetailsCut, Me.cmnuDetailsCopy, Me.cmnuDetailsPaste})
        Me.cmnuDetailsClipboard.Name = "cmnuFavorites"
        Me.cmnuDetailsClipboard.Size = New System.Drawing.Size(323, 100)
        '
        'cmnuDetailsCut
        '
        Me.cmnuDetailsCut.Name = "cmnuDetailsCut"
        Me.cmnuDetailsCut.Size = New System.Drawing.Size(322, 32)
        Me.cmnuDetailsCut.Text = "Αφαίρεση από τα αγαπημένα"
        '
        'cmnuDetailsCopy
        '
        Me.cmnuDetailsCopy.Name = "cmnuDetailsCopy"
        Me.cmnuDetailsCopy.Size = New System.Drawing.Size(322, 32)
        Me.cmnuDetailsCopy.Text = "cmnuDetailsCopy"
        '
        'cmnuDetailsPaste
        '
        Me.cmnuDetailsPaste.Name = "cmnuDetailsPaste"
        Me.cmnuDetailsPaste.Size = New System.Drawing.Size(322, 32)
        Me.cmnuDetailsPaste.Text = "cmnuDetailsPaste"
        '
        'pnlLibSwitchgearMaterials
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitLibrariesView)
        Me.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.Name = "pnlLibSwitchgearMaterials"
        Me.Size = New System.Drawing.Size(926, 578)
        Me.tabIndicativePicture.ResumeLayout(False)
        CType(Me.picFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBravotixPicture.ResumeLayout(False)
        CType(Me.picBravotix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabABBPicture.ResumeLayout(False)
        CType(Me.picABB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCHINTPicture.ResumeLayout(False)
        CType(Me.picCHINT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEATONPicture.ResumeLayout(False)
        CType(Me.picEATON, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGEWISSPicture.ResumeLayout(False)
        CType(Me.picGEWISS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGEYERPicture.ResumeLayout(False)
        CType(Me.picGEYER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabHAGERPicture.ResumeLayout(False)
        CType(Me.picHAGER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLEGRANDPicture.ResumeLayout(False)
        CType(Me.picLEGRAND, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSCHNEIDERPicture.ResumeLayout(False)
        CType(Me.picSCHNEIDER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSCHRACKPicture.ResumeLayout(False)
        CType(Me.picSCHRACK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSIEMENSPicture.ResumeLayout(False)
        CType(Me.picSIEMENS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitLibrariesView.Panel1.ResumeLayout(False)
        Me.splitLibrariesView.Panel2.ResumeLayout(False)
        CType(Me.splitLibrariesView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitLibrariesView.ResumeLayout(False)
        Me.cmnuTreeFavorites.ResumeLayout(False)
        Me.SplitLibrariesFavorites.Panel1.ResumeLayout(False)
        Me.SplitLibrariesFavorites.Panel2.ResumeLayout(False)
        CType(Me.SplitLibrariesFavorites, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitLibrariesFavorites.ResumeLayout(False)
        Me.SplitTopLower.Panel1.ResumeLayout(False)
        Me.SplitTopLower.Panel2.ResumeLayout(False)
        CType(Me.SplitTopLower, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitTopLower.ResumeLayout(False)
        Me.SplitTopGridsAndPGrid.Panel1.ResumeLayout(False)
        CType(Me.SplitTopGridsAndPGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitTopGridsAndPGrid.ResumeLayout(False)
        Me.pnlGrids.ResumeLayout(False)
        CType(Me.GridMaterials, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridSubCategories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridCategories, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitDetails.Panel1.ResumeLayout(False)
        Me.SplitDetails.Panel2.ResumeLayout(False)
        CType(Me.SplitDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitDetails.ResumeLayout(False)
        Me.SplitLowerVDImageAndURLS.Panel1.ResumeLayout(False)
        CType(Me.SplitLowerVDImageAndURLS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitLowerVDImageAndURLS.ResumeLayout(False)
        Me.SplitLowerVDAndImage.Panel1.ResumeLayout(False)
        Me.SplitLowerVDAndImage.Panel2.ResumeLayout(False)
        CType(Me.SplitLowerVDAndImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitLowerVDAndImage.ResumeLayout(False)
        Me.SplitSymbol.Panel1.ResumeLayout(False)
        Me.SplitSymbol.Panel2.ResumeLayout(False)
        CType(Me.SplitSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitSymbol.ResumeLayout(False)
        CType(Me.UltraTabControlImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControlImages.ResumeLayout(False)
        Me.pnlFavoritesView.ResumeLayout(False)
        CType(Me.DBGridFavorites, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuGridFavorites.ResumeLayout(False)
        Me.cmnuDetailsClipboard.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
