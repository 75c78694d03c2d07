' Shows the thermal bridges of the LibVelmeMex library as a category tree, a grid for each
' category, a property grid for one bridge and a drawing preview, plus a favorites grid kept in
' the user library. The constructor builds the tree, grids and property grid, and Load sets up the
' drawing document. Each time the panel becomes visible, Reload fetches units from the host,
' rebuilds the user library and the tree, and tries to keep the previous selection. Selecting a
' tree node drives the rest: category nodes fill the grid, bridge nodes fill the property grid,
' and both refresh the preview and the ribbon state. The host is reached through events:
' GenericEvent asks for units and edit rights, DataChanged hands over undoable commands, and
' Action receives ribbon and menu commands.
#Region "Options"

Option Explicit On
Option Strict On

#End Region

#Region "Imports"

Imports System.ComponentModel
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UI.Toolsets
Imports VelmeMex.Drawings
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural.Libraries
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports System.IO
Imports VelmeMex.FileSystem

#End Region

Namespace UI
Public Class pnlLibThermalBridges : Inherits UserControl
    Implements IReceivesActions
    Implements IRaisesGenericEvent
    Implements IHasHelp
    Implements IHasToolSet
    Implements ILocalizable
    Implements IDataChanger

#Region "Interface Events"
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
#End Region

#Region "Variables"
    Dim _clipSer As New ClipboardSerializer(Nothing)


    ''' <summary>
    ''' Node names carry a prefix that tells node kinds apart: "C:" plus a category guid, or "T:"
    ''' plus a bridge guid. Selection, ribbon state and Reload all read this prefix.
    ''' </summary>
    Private WithEvents MyTree As New SearchableTreeView(False, "<Search>", "<No results found.>")
    Private WithEvents _Controls As XControlList
    Private WithEvents _Toolset As Toolset
    Private WithEvents _xFavorites As XGrid
    Private WithEvents _xTBridgesPropGrid As XPropertyGrid
    ''' <summary>
    ''' Wraps GridTBridges and lists the bridges of the selected category. It is declared without
    ''' WithEvents, so this class handles no events of this wrapper.
    ''' </summary>
    Dim _xTBridges As XGrid
    Dim _Units As Units
    ''' <summary>
    ''' The tree and grid come from LibVelmeMex; favorites are stored in LibUser.
    ''' </summary>
    Dim LibVelmeMex As Libraries.ThermalBridges
    ''' <summary>
    ''' Rebuilt on every Reload. Its Favorites list is the data source of the favorites grid and the
    ''' target of the add and remove favorite commands.
    ''' </summary>
    Dim LibUser As Libraries.ThermalBridges
    ''' <summary>
    ''' The bridge currently shown. It is set by selecting a bridge node or by activating a grid
    ''' row, and UpdateControls and the favorites menu state read it.
    ''' </summary>
    Dim _TBridge As ThermalBridge
    Dim _HelpTopic As String
    ''' <summary>
    ''' True only while SaveChanges runs; during that time Action returns False and does nothing.
    ''' </summary>
    Dim lChangeByCode As Boolean


    ''' <summary>
    ''' Created on Load around the vd control; UpdateVdraw draws into it.
    ''' </summary>
    Dim Doc As Drawings.Document
#End Region

#Region "Events"

#Region "Class Events"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' _Controls is created first because the grids below take its Translations and _Strings
        ' reads from it.
        _Controls = New XControlList(Me, "ThermalBridges\" & Name, False)
        _Controls.Localize(Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)

        MyTree = New SearchableTreeView(False, "<Search>", "<No results found.>")
        splitTree.Panel1.Controls.Add(MyTree)
        MyTree.Dock = DockStyle.Fill
        MyTree.ContextMenuStrip = cmnuMyTree
        ' The favorites panel starts collapsed, so FavoritesVisible is False until the ribbon
        ' toggle changes it.
        splitMain.Panel2Collapsed = True
        SetIcons()
        ' Columns are Code, Name and Psi, and InitiateGridTBridges is registered as the layout
        ' callback.
        _xTBridges = New XGrid(GridTBridges, GridMode.Editable, Applications.Application.Current.Language, _Controls.Translations, Name, {"Code", "Name", "Psi"}, 1)
        _xTBridges.SetInitiateGridMethod(AddressOf InitiateGridTBridges)
        _xTBridgesPropGrid = New XPropertyGrid(Applications.Application.Current.Language, Nothing, False, True)
        _xTBridgesPropGrid.Categorized = True
        _xTBridgesPropGrid.ReadOnly_ = Not CanEdit
        splitTBridge.Panel2.Controls.Add(_xTBridgesPropGrid.Control)
        _xTBridgesPropGrid.Control.Dock = DockStyle.Fill
        InitiateTBridgePropGrid()
        ' Read-only grid that shows the favorite's Reference fields plus an unbound thumbnail
        ' column, using the same column list that InitiateDBGridFavorites locks.
        _xFavorites = New XGrid(DBGridFavorites, GridMode.ReadOnly, Applications.Application.Current.Language, _Controls.Translations, Name, FavoritesColumns(), 1)
        _xFavorites.SetInitiateGridMethod(AddressOf InitiateDBGridFavorites)
        _HelpTopic = "thermalbridges"
        Applications.WindowsForms.VdInit.SetGlobalProperties(vd)
    End Sub

    ''' <summary>
    ''' Show is called before InitiateVDLayoutControls, which reads vd.ActiveDocument and its active
    ''' layout.
    ''' </summary>
    Private Sub pnlLibThermalBrdiges_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Show()
        InitiateVDLayoutControls()
    End Sub

    ''' <summary>
    ''' Every change to visible reloads units, libraries and tree; hiding the panel does nothing.
    ''' </summary>
    Private Sub pnlLibThermalBrdiges_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible Then
            Reload()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Units come from the host through GenericEvent("GetUnits"); if no handler answers, default
    ''' Units are used. Localize runs after _Units is set because it relabels controls with those
    ''' units.
    ''' </summary>
    Private Sub Reload()
        Dim lr As Object = Nothing
        RaiseEvent GenericEvent(Me, "GetUnits", lr)
        If lr IsNot Nothing Then _Units = CType(lr, Units) Else _Units = New Units
        ' The VelmeMex library instance is kept across reloads and only receives the new units.
        ' The user library is rebuilt on every reload.
        If LibVelmeMex Is Nothing Then LibVelmeMex = New Libraries.ThermalBridges(LibraryType.VelmeMex, Units:=_Units) Else LibVelmeMex.Units = _Units
        LibUser = New Libraries.ThermalBridges(LibraryType.VelmeMexUser, Units:=_Units)

        'From lib to user and common
        LibUser.ResolveFavorites(LibVelmeMex)
        ' The favorites grid is rebound on every reload to the list of the newly built user
        ' library.
        _xFavorites.Datasource = LibUser.Favorites
        Localize(Applications.Application.Current.Language)
        ' The selected node is captured before LoadMyTree clears the nodes. Only its Name (prefix
        ' plus guid) is used later to find the matching new node, so the selection survives when
        ' the same category or bridge still exists.
        Dim CurrentNode As TreeNode = MyTree.SelectedNode
        LoadMyTree()
        If CurrentNode IsNot Nothing Then
            Dim lResults = MyTree.Nodes.Find(CurrentNode.Name, True)
            ' Find searches all levels, and the first match wins.
            If lResults.Length > 0 Then CurrentNode = lResults(0) Else CurrentNode = Nothing
        End If
        If CurrentNode IsNot Nothing Then
            MyTree.SelectedNode = CurrentNode
        Else
            ' With no previous match, the first root node is selected, which raises AfterSelect
            ' and refreshes the views.
            MyTree.SelectedNode = MyTree.Nodes(0)
        End If
    End Sub

#End Region

    Private Sub SetIcons()
        cmnuAddToFavorites.Image = Utils.GetImage("Common\favorite_16x16.png")
        cmnuRemoveFavorite.Image = Utils.GetImage("Common\favorite_remove_16x16.png")

        cmnuNew.Image = Utils.GetImage("Common\16_document.png")
        cmnuCopy.Image = Utils.GetImage("Common\copy_edit_co.png")
        cmnuCut.Image = Utils.GetImage("Common\Cut_red.png")
        cmnuPaste.Image = Utils.GetImage("Common\paste.png")
        cmnuDelete.Image = Utils.GetImage("Common\DeleteRed_16x16.png")
        cmnuPrint.Image = Utils.GetImage("Common\print-vista.png")
        cmnuPreview.Image = Utils.GetImage("Common\PREVIEW.png")
    End Sub

    ''' <summary>
    ''' Unit labels are switched to the project units first, so _Units must already be set. The
    ''' grids get unit descriptions built with True, and the control list gets them built with
    ''' False.
    ''' </summary>
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        Applications.WindowsForms.UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)
        _Controls.CurrentUnits = _Units.GetUnitDescriptions(False)
        _Controls.Localize(Language)
        _xTBridges.CurrentUnits = _Units.GetUnitDescriptions(True)
        _xTBridges.Localize(Language, True)
        _xFavorites.CurrentUnits = _Units.GetUnitDescriptions(True)
        _xFavorites.Localize(Language, True)
    End Sub

    ''' <summary>
    ''' Recursive builder. Called without a node, it replaces the image list, clears the tree and
    ''' adds one expanded root for each LibVelmeMex category. Called with a category node, it adds
    ''' the subcategories, recursing into each, and then that category's bridges. For example, a
    ''' category with two subcategories and three bridges gets five children, folders first. A
    ''' subcategory is expanded only if it has subcategories of its own, and nodes of any other kind
    ''' add nothing.
    ''' </summary>
    Private Sub LoadMyTree(Optional mNode As Object = Nothing)
        Dim oNode As TreeNode = CType(mNode, TreeNode)
        If oNode Is Nothing Then
            Dim MyImages As New ImageList
            With MyImages
                .Images.Add("Folder", Utils.GetImage("Common\folder_16.png"))
                .Images.Add("Bridge", Utils.GetImage("ThermalBridges\thermal_bridge_16.png"))

            End With
            MyTree.Nodes.Clear()
            ' The old image list is disposed only after the new one is assigned, so the tree never
            ' holds a disposed list.
            Dim OldImages = MyTree.ImageList
            MyTree.ImageList = MyImages
            If OldImages IsNot Nothing Then OldImages.Dispose()
            For Each oCategory In LibVelmeMex.Categories
                Dim T = MyTree.Nodes.Add("C:" & oCategory.guid.ToString, oCategory.Name, "Folder", "Folder")
                T.Tag = oCategory
                LoadMyTree(T)
                T.Expand()
            Next
        ElseIf TypeOf oNode.Tag Is Category Then
            For Each oCategory As Category In CType(oNode.Tag, Category).SubCategories
                Dim N = oNode.Nodes.Add("C:" & oCategory.guid.ToString, oCategory.Name, "Folder", "Folder")
                N.Tag = oCategory
                LoadMyTree(N)
                If oCategory.SubCategories.Count > 0 Then N.Expand()
            Next
            'GetThermalBridges
            For Each oBridge In LibVelmeMex.GetThermalBridgesFromCategory(CType(oNode.Tag, Category))
                Dim B = oNode.Nodes.Add("T:" & oBridge.guid.ToString, oBridge.Name, "Bridge", "Bridge")
                B.Tag = oBridge
            Next

        End If
    End Sub

    ''' <summary>
    ''' Hides the UCS axis, sets a white background, then wraps vd in a Drawings.Document for
    ''' UpdateVdraw.
    ''' </summary>
    Private Sub InitiateVDLayoutControls()
        vd.ActiveDocument.ShowUCSAxis = False
        vd.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        Doc = New Drawings.Document(vd)
    End Sub

    ''' <summary>
    ''' Layout callback for the favorites grid. The band setup runs only when a data source is
    ''' bound, because the Reference.* columns exist only then. The unbound image column is added
    ''' once and filled per row in DBGridFavorites_InitializeRow.
    ''' </summary>
    Private Sub InitiateDBGridFavorites(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        _xFavorites.LockColumns(FavoritesColumns(), True)

        With layout
            .EmptyRowSettings.ShowEmptyRows = False
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
            .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
            .Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
            If _xFavorites.Datasource IsNot Nothing Then
                With .Bands(0)
                    If Not .Columns.Exists("UNBOUND_Image") Then
                        .Columns.Add("UNBOUND_Image").DataType = GetType(Image)
                    End If
                    .Columns("UNBOUND_Image").MaxWidth = 100
                    .Columns("Reference.Code").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                    .Columns("Reference.Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                    .Columns("Reference.Psi").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Row selectors show the row index, and column headers get three lines.
    ''' </summary>
    Private Sub InitiateGridTBridges(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        With layout
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
            With .Bands(0)
                .ColHeaderLines = 3
            End With
        End With
    End Sub

    ''' <summary>
    ''' Exposes five bridge properties. ImageFile gets a file path editor, and its value is the
    ''' block file name that UpdateVdraw looks for under Blocks\ThermalBridges\.
    ''' </summary>
    Private Sub InitiateTBridgePropGrid()
        _xTBridgesPropGrid.Initialize({"Code", "Name", "Comments", "Psi", "ImageFile"}, True, True)
        _xTBridgesPropGrid.Properties("ImageFile").EditorType = PropertiesGrid.EditorTypes.Filepath

    End Sub

    ''' <summary>
    ''' Used both by the grid constructor and by InitiateDBGridFavorites, so the locked columns
    ''' match the displayed ones.
    ''' </summary>
    Private Function FavoritesColumns() As String()
        Return {"UNBOUND_Image", "Reference.Code", "Reference.Name", "Reference.Psi"}
    End Function

#Region "IhasToolset"
    ''' <summary>
    ''' Built on first access and then cached. CanEdit is checked only at that moment, so the
    ''' new/delete and clipboard groups reflect the edit right at first access. The export and view
    ''' groups and the Print and Preview title-bar buttons are always added.
    ''' </summary>
    ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                _Toolset = New Toolset(Name)
                Dim oRibbonGroups As New RibbonGroups
                Dim LibOpeningsGroup As New RibbonGroup("LibTBridges", _Controls.GetString("TabLibThermalBridges"))
                LibOpeningsGroup.AddTool("NewTBridge", _Controls.GetString("ToolNewTBridge"), _Controls.GetString("ToolNewTBridge"), Tool.ToolType.Button, "ThermalBridges\add_thermal_16.png", "ThermalBridges\add_thermal_32.png", Tool.ToolSize.Large, True)
                LibOpeningsGroup.AddTool("DeleteTBridge", _Controls.GetString("ToolDeleteTBridge"), _Controls.GetString("ToolDeleteTBridge"), Tool.ToolType.Button, "ThermalBridges\delete_thermal_32.png" _
                                         , "ThermalBridges\delete_thermal_32.png", Tool.ToolSize.Large, True)
                Dim LibOpeningsTab As New RibbonTab("TabLibThermalBridges", "", "", True)
                If CanEdit Then
                    LibOpeningsTab.Groups.Add(LibOpeningsGroup)
                    LibOpeningsTab.Groups.Add(RibbonGroups.GetClipboardGroup(Applications.Application.Current.Language, True, True, False, True))
                End If
                LibOpeningsTab.Groups.Add(RibbonGroups.GetLibraryExportGroup(Applications.Application.Current.Language, Nothing, False, False, False))
                LibOpeningsTab.Groups.Add(RibbonGroups.GetLibraryViewGroup(Applications.Application.Current.Language, False))

                _Toolset.Ribbon.AddTabs({LibOpeningsTab})
                _Toolset.TitleBar.Tools.Add(New Button("Print", _Controls.GetString("LibConstructionMaterials"), _Controls.GetString("LibConstructionMaterials"), "Common\print-vista.png", "Common\print-vista.png", Tool.ToolSize.Default, "", True, True))
                _Toolset.TitleBar.Tools.Add(New Button("Preview", _Controls.GetString("LibConstructionMaterials"), _Controls.GetString("LibConstructionMaterials"), "Common\preview_16.png", "Common\preview_16.png", Tool.ToolSize.Default, "", True, True))

            End If
            Return _Toolset
        End Get
    End Property

    ''' <summary>
    ''' After the tool state changes, the favorites panel visibility is re-synced from the
    ''' ViewFavorites tool. The cast requires that tool to be a StateButton in this toolset.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
        FavoritesVisible = CType(_Toolset.GetTool("ViewFavorites"), StateButton).Checked
    End Sub

    ''' <summary>
    ''' Returns a merged localized string. For example, _Strings("%%AddedToFavorites%%", code)
    ''' merges the bridge code into the message. Before _Controls exists, it returns the key
    ''' followed by " not found".
    ''' </summary>
    Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If
        End Get
    End Property

#End Region

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

#Region "Update"

    ''' <summary>
    ''' Asked from the host on every read. With no handler, or with no answer, it is False.
    ''' </summary>
    Private ReadOnly Property CanEdit As Boolean
        Get
            Dim lr As Object = Nothing
            RaiseEvent GenericEvent(Me, "CanEditLibraries", lr)
            If lr IsNot Nothing Then Return CBool(lr)
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Backed by the collapse state of splitMain's second panel: True means expanded.
    ''' </summary>
    Public Property FavoritesVisible As Boolean
        Get
            Return Not splitMain.Panel2Collapsed
        End Get
        Set(value As Boolean)
            splitMain.Panel2Collapsed = Not value
        End Set
    End Property

    ''' <summary>
    ''' Without edit rights, all bridge grid columns are locked. The preview is then redrawn from
    ''' _TBridge, which must already be set.
    ''' </summary>
    Private Sub UpdateControls()
        If Not CanEdit Then _xTBridges.LockAllColumns()
        UpdateVdraw(_TBridge.ImageFile)
    End Sub

    ''' <summary>
    ''' Clears the drawing and, if the deployed Blocks\ThermalBridges\ file exists, inserts it as a
    ''' block at the origin. It always zooms to extents and then applies a 1.1 zoom scale, so a
    ''' missing file leaves an empty, zoomed drawing.
    ''' </summary>
    Private Sub UpdateVdraw(sBlockFile As String)
        Doc.ClearEntities(False)
        Dim sFile = GetDeployedFile({"Blocks\ThermalBridges\", sBlockFile})
        If File.Exists(sFile) Then
            Doc.InsertBlock(sFile, New VectorDraw.Geometry.gPoint(0, 0), "0", 0, 1, Nothing, Nothing, Nothing, True)
        End If
        Doc.vdDoc.ZoomExtents()
        Doc.vdDoc.ZoomScale(1.1)
    End Sub

    ''' <summary>
    ''' For bridge nodes (prefix "t" in any case) it returns the parent's category. Any other node
    ''' is cast from its own Tag.
    ''' </summary>
    Private Function GetNodeCategory(Node As TreeNode) As Category
        If Treeview.NodePrefix(Node).ToLowerInvariant = "t" Then
            Return CType(Node.Parent.Tag, Category)
        Else
            Return CType(Node.Tag, Category)
        End If
    End Function


    ''' <summary>
    ''' Disables the whole toolset and hides every tree menu item, then re-enables only a few items.
    ''' Add to favorites is shown, and greyed out when _TBridge is already a favorite. Print,
    ''' Preview and the view group are enabled, and the export group is enabled only for category
    ''' nodes. The host then redraws the ribbon through UpdateVisualisedToolset.
    ''' </summary>
    Private Sub EnableDisableTools()
        ToolSet.Disable()
        For Each tm In cmnuMyTree.Items
            CType(tm, System.Windows.Forms.ToolStripItem).Visible = False
        Next

        cmnuAddToFavorites.Visible = True
        cmnuAddToFavorites.Enabled = Not IsItemToFavorites(_TBridge)

        ToolSet.GetTool("Print").Enabled = True
        ToolSet.GetTool("Preview").Enabled = True
        ToolSet.GetGroup("GroupLibraryView").Enabled = True
        Dim sPrefix = Treeview.NodePrefix(MyTree.SelectedNode)
        If sPrefix = "C" Then
            ToolSet.GetGroup("GroupLibExport").Enabled = True
        End If

        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

#End Region

#Region "Save"

    ''' <summary>
    ''' lChangeByCode blocks Action during the save. A failure is shown in a message box and not
    ''' rethrown, and if the user library save throws, the LibVelmeMex save is skipped.
    ''' </summary>
    Public Sub SaveChanges()
        Me.UseWaitCursor = True
        lChangeByCode = True
        Try
            LibUser.Save()
            ' The user library is always saved; the VelmeMex library only when the host allows
            ' editing.
            If CanEdit Then LibVelmeMex.Save()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, Text)
        End Try
        lChangeByCode = False
        Me.UseWaitCursor = False
    End Sub

#End Region

#Region "Feed Data"

    Private Sub InsertNewTBridge()
    End Sub

    Private Sub DeleteTBridge()
    End Sub

    Private Function HaveDataForPaste() As Boolean
        ' Checks the clipboard for data stored under the "LibThermalBridges" format.
        Return Global.VelmeMex.WindowsForms.Util.ClipboardContainsData("LibThermalBridges")
    End Function

    Private Sub ClipboardCopy(lcut As Boolean)
    End Sub

    Private Sub ClipboardPaste()
    End Sub

    ''' <summary>
    ''' A bridge counts as a favorite when the user library returns a favorite entry for it.
    ''' </summary>
    Private Function IsItemToFavorites(m As ThermalBridge) As Boolean
        Dim fav As Favorite(Of ThermalBridge) = LibUser.GetBridgeFavorite(m)
        If fav Is Nothing Then Return False
        Return True
    End Function


    ''' <summary>
    ''' Does nothing without a current bridge, or when that bridge is already a favorite. Otherwise
    ''' the entry goes into LibUser.Favorites through an undoable command, which is executed here
    ''' and then handed to the host with DataChanged.
    ''' </summary>
    Private Sub AddToFavorites()
        If _TBridge Is Nothing Then Exit Sub
        If IsItemToFavorites(_TBridge) Then Exit Sub
        Dim fav = New Favorite(Of ThermalBridge)
        ' Bridges shown here come from the VelmeMex library, so the favorite points there.
        fav.LibType = LibraryType.VelmeMex
        fav.ReferenceGuid = _TBridge.guid.ToString
        fav.Reference = _TBridge
        fav.Description = _TBridge.Name

        Dim cmd = New Command(UndoableChange.AddToList(fav, LibUser.Favorites, Nothing, "", -1), _Strings("%%AddedToFavorites%%", _TBridge.Code), Nothing)
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)
        EnableDisableTools()

    End Sub

    ''' <summary>
    ''' Acts on the active favorites row and only on data rows. It asks for confirmation showing the
    ''' favorite's code, then removes the entry through an undoable command and refreshes the tools
    ''' and the grid.
    ''' </summary>
    Private Sub RemoveFavorite()
        If DBGridFavorites.ActiveRow Is Nothing Then Exit Sub
        If Not DBGridFavorites.ActiveRow.IsDataRow Then Exit Sub
        Dim lResult = MsgBox(_Strings("Message_DeleteFavorite", DBGridFavorites.ActiveRow.Cells("Reference.Code").Value.ToString), vbYesNo Or vbQuestion)
        If lResult = vbYes Then
            Dim cmd = New Command(UndoableChange.RemoveFromList(DBGridFavorites.ActiveRow.ListObject, LibUser.Favorites, Nothing, "", -1), "Deleted favorite", Nothing)
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
            EnableDisableTools()
            _xFavorites.Update()
        End If

    End Sub
#End Region

#End Region

#Region "Actions"

    ''' <summary>
    ''' Entry point for ribbon, menu and host commands, matched case-insensitively against menu item
    ''' names or fixed keys. It returns False, doing nothing, when no tree node is selected or a
    ''' save is running. Otherwise it returns True for every command, known or not.
    ''' </summary>
    Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        If MyTree.SelectedNode Is Nothing Then Return False
        If lChangeByCode Then Return False
        ' The first character of the node name, "C" for a category or "T" for a bridge.
        Dim sPrefix As String = MyTree.SelectedNode.Name(0).ToString
        Select Case cmd.ToUpper
            Case cmnuPrint.Name.ToUpper, "PRINT"
            Case cmnuPrint.Name.ToUpper, "PREVIEW"
            ' After undo or redo, the column locks and the preview of the current bridge are
            ' refreshed.
            Case "AFTERUNDO", "AFTERREDO"
                UpdateControls()

            Case cmnuAddToFavorites.Name.ToUpper, "ADDTOFAVORITES"
                AddToFavorites()
            Case cmnuRemoveFavorite.Name.ToUpper, "REMOVEFAVORITE"
                RemoveFavorite()

            Case "SAVE"
                SaveChanges()

            Case cmnuCopy.Name.ToUpper, "COPY"
                ClipboardCopy(False)
            Case cmnuCut.Name.ToUpper, "CUT"
                ClipboardCopy(True)
            Case cmnuPaste.Name.ToUpper, "PASTE"
                ClipboardPaste()

            Case "IMPORTLIBRARIES", "CONVERTLIBRARIES", "EXPORTLIBRARIES"

            Case "EXPORTEXCEL"
                ' Excel export and column autofit apply only to category nodes, since only then is
                ' the bridge grid showing.
                If sPrefix = "C" Then
                    ExportDBGridToExcel(GridTBridges, "")
                End If

            Case "COLUMNAUTOFIT"
                If sPrefix = "C" Then
                    GridTBridges.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
                End If

        End Select
        Return True
    End Function

    ''' <summary>
    ''' Property grid edits arrive as commands and are passed on to the host unchanged.
    ''' </summary>
    Private Sub _xTBridgesPropGrid_ChangedData(sender As XControl, cmd As Command, propertyItem As PropertiesGrid.PropData, boundObject As Object) Handles _xTBridgesPropGrid.ChangedData
        RaiseEvent DataChanged(cmd, sender)
    End Sub

#End Region

#Region "Handle Events"

    ''' <summary>
    ''' Selects the node on any mouse click, including right clicks, so the tree context menu acts
    ''' on the clicked node.
    ''' </summary>
    Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
        MyTree.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' Category nodes bring the grid view forward, move the single vd control into its panel and
    ''' bind the grid to that category's bridges. Bridge nodes bring the bridge view forward, move
    ''' vd there and bind the property grid, with edit rights re-read from the host. Both cases end
    ''' by refreshing the ribbon state.
    ''' </summary>
    Private Sub MyTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyTree.AfterSelect
        Dim sPrefix As String = Treeview.NodePrefix(e.Node)
        Select Case sPrefix
            Case "C"
                splitGrid.BringToFront()
                splitGrid.Panel2.Controls.Add(vd)

                _xTBridges.Datasource = LibVelmeMex.GetThermalBridgesFromCategory(CType(e.Node.Tag, Category))
                GridTBridges.Text = e.Node.Text
            Case "T"
                splitTBridge.BringToFront()
                splitTBridge.Panel1.Controls.Add(vd)

                _TBridge = CType(e.Node.Tag, Architectural.Libraries.ThermalBridge)
                _xTBridgesPropGrid.ReadOnly_ = Not CanEdit
                _xTBridgesPropGrid.Source = _TBridge
                UpdateControls()

        End Select

        _HelpTopic = HelpTopic()


        EnableDisableTools()

    End Sub

    ''' <summary>
    ''' A null label means the edit was cancelled. A blank or whitespace-only name is rejected and
    ''' label editing is turned off. After an accepted edit, label editing is switched off and
    ''' Delete is set as the delete menu shortcut.
    ''' </summary>
    Private Sub MyTree_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles MyTree.AfterLabelEdit
        If e.Label Is Nothing Then Exit Sub
        Dim sNewName As String = e.Label.Trim()
        If sNewName = "" Then
            e.CancelEdit = True
            MyTree.LabelEdit = False
            Exit Sub
        End If
        Select Case Treeview.NodePrefix(e.Node)
            Case "C"
            Case "T"

        End Select
        MyTree.LabelEdit = False
        cmnuDelete.ShortcutKeys = Keys.Delete

    End Sub

    ''' <summary>
    ''' Looks up a tree node by the favorite's guid and selects it, which raises AfterSelect; if no
    ''' node matches, the selection is left as is.
    ''' </summary>
    Private Sub DBGridFavorites_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles DBGridFavorites.DoubleClickRow
        If Not e.Row.IsDataRow Then Exit Sub
        Dim fav = CType(e.Row.ListObject, Favorite(Of ThermalBridge))
        Dim oNode = Treeview.GetTreeNodeByName(fav.ReferenceGuid.ToString, MyTree.Nodes)
        If oNode IsNot Nothing Then
            MyTree.SelectedNode = oNode
        End If
    End Sub

    ''' <summary>
    ''' Draws a 200 by 200 thumbnail for each row whose favorite has a resolved Reference; rows
    ''' without one get no image.
    ''' </summary>
    Private Sub DBGridFavorites_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles DBGridFavorites.InitializeRow
        Dim Fav = CType(e.Row.ListObject, Favorite(Of ThermalBridge))
        If Fav.Reference IsNot Nothing Then
            e.Row.Cells("UNBOUND_Image").Value = ConstructionTypeSketcher.GetThermalBridgeThumbnail(Fav.Reference, 200, 200)
        End If
    End Sub

    ''' <summary>
    ''' A right click activates the cell under the pointer, so the favorites menu acts on that row.
    ''' Clicks outside any cell change nothing.
    ''' </summary>
    Private Sub DBGridFavorites_MouseDown(sender As Object, e As MouseEventArgs) Handles DBGridFavorites.MouseDown
        If e.Button = MouseButtons.Right Then
            cmnuFavorites.Visible = False

            Dim point As Infragistics.Win.UIElement = DBGridFavorites.DisplayLayout.UIElement.ElementFromPoint(e.Location)
            If point Is Nothing Then Return
            Dim i = point.SelectableItem
            If i Is Nothing Then Return
            If i.GetType Is GetType(Infragistics.Win.UltraWinGrid.UltraGridCell) Then DBGridFavorites.ActiveCell = CType(i, Infragistics.Win.UltraWinGrid.UltraGridCell)

        End If
    End Sub

    Private Sub DBGridFavorites_LostFocus(sender As Object, e As EventArgs) Handles DBGridFavorites.LostFocus
        cmnuFavorites.Close()
    End Sub

    ''' <summary>
    ''' The favorites menu opens only over a grid cell; headers, empty space and other elements
    ''' cancel it.
    ''' </summary>
    Private Sub cmnuFavorites_Opening(sender As Object, e As CancelEventArgs) Handles cmnuFavorites.Opening
        Dim point As Infragistics.Win.UIElement = DBGridFavorites.DisplayLayout.UIElement.ElementFromPoint(DBGridFavorites.PointToClient(Cursor.Position))
        If point Is Nothing Then e.Cancel = True : Exit Sub
        Dim i = point.SelectableItem
        If i Is Nothing Then e.Cancel = True : Exit Sub
        If i.GetType IsNot GetType(Infragistics.Win.UltraWinGrid.UltraGridCell) Then e.Cancel = True : Exit Sub
    End Sub

    ''' <summary>
    ''' Menu clicks are routed through Action by item name.
    ''' </summary>
    Private Sub cmnuMyTree_Click(sender As Object, e As EventArgs) Handles cmnuNew.Click, cmnuAddToFavorites.Click, cmnuCopy.Click, cmnuCut.Click, cmnuPaste.Click, cmnuDelete.Click, cmnuRemoveFavorite.Click, cmnuPreview.Click, cmnuPrint.Click
        Action(CType(sender, ToolStripItem).Name, Nothing)
    End Sub

    ''' <summary>
    ''' Activating a data row makes its bridge the current one and refreshes the preview without
    ''' changing the tree selection.
    ''' </summary>
    Private Sub GridTBridges_AfterRowActivate(sender As Object, e As EventArgs) Handles GridTBridges.AfterRowActivate
        If GridTBridges.ActiveRow.IsDataRow Then
            _TBridge = CType(GridTBridges.ActiveRow.ListObject, ThermalBridge)
            UpdateControls()
        End If
    End Sub

    Private Sub GridTBridges_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridTBridges.DoubleClickRow
        If Not e.Row.IsDataRow Then Exit Sub
        ' Finds the bridge node by Tag among the children of the selected category node and
        ' selects it.
        Dim oNode = Treeview.GetTreeNodeByTag(e.Row.ListObject, MyTree.SelectedNode.Nodes)
        If oNode IsNot Nothing Then
            MyTree.SelectedNode = oNode
        End If
    End Sub


#End Region

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

End Class
End Namespace
