' Presents two construction-type libraries, the VelmeMex library and the User library, as one
' searchable tree of categories and types, and lets the user add, rename, delete, cut, copy,
' paste, drag and mark types as favorites. Selecting a category shows its types in a grid, while
' selecting a type hands it to an embedded pnlEditConType editor and moves the drawings tab into
' that editor. Every edit is wrapped in an undoable Command, executed at once and then passed to
' the host through DataChanged. Reload runs each time the panel becomes visible: it asks the host
' for units, refreshes both libraries and the favorites grid, and rebuilds the tree. Ribbon tools,
' context-menu items and undo/redo all go through Action, and Action passes commands it does not
' know to the editor.
Imports VelmeMex.Applications
Imports VelmeMex.Reflection
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.Drawings

Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Projects.Architectural
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports VelmeMex.Documents

Namespace UI.ConstructionTypes
''' <summary>
''' The construction types and materials library.
''' USER can Add, Delete, Modify/Edit construction types and materials in THIS library.
''' </summary>
Public Class pnlLibConstructionTypes
    Implements IReceivesActions, IHasHelp, Toolsets.IHasToolSet, ILocalizable, IDataChanger, IRaisesGenericEvent

#Region "Properties"


#Region "Implements"

    ''' <summary>
    ''' Topic key handed to the host's help system for this panel.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String = "libraries\ctypes" Implements IHasHelp.HelpTopic

    'This event happens when a property of a control (or any other object) has changed.
    Public Event DataChanged(cmd As VelmeMex.Undo.Command, sender As Object) Implements IDataChanger.DataChanged
    ''' <summary>
    ''' Raised by Reload with the key "GetUnits" and a ByRef argument; a handler that fills the
    ''' argument supplies the project units, otherwise default Units are used.
    ''' </summary>
    Public Event GenericEvent(sender As Object, key As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent
    ''' <summary>
    ''' This and the next two events are mostly relays: the handlers in the PANEL CTYPE region
    ''' re-raise the editor's events so the host sees a single toolset owner.
    ''' </summary>
    Public Event GetTool(toolKey As String, ByRef tool As Toolsets.Tool) Implements Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset(ToolElement As Object, DeleteExisting As Boolean) Implements Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Event FocusRibbonTab(key As String) Implements Toolsets.IHasToolSet.FocusRibbonTab
    Private Event DeleteRibbonGroup As Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements Toolsets.IHasToolSet.DeleteRibbonGroupTools

#End Region

    ''' <summary>
    ''' Serializes lists of construction types to and from the clipboard under the format key
    ''' "LibConstructionTypes", which HaveDataForPaste also checks.
    ''' </summary>
    Private _clipSer As VelmeMex.Serialization.WindowsForms.ClipboardSerializer = New VelmeMex.Serialization.WindowsForms.ClipboardSerializer(Nothing)

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses for NodeMouseClick, AfterSelect and
    ''' AfterLabelEdit stay bound to whichever instance is assigned, including the one the
    ''' constructor creates.
    ''' </summary>
    Private WithEvents MyTree As SearchableTreeView = New SearchableTreeView(False, "<Search>", "<No results found.>")

    ''' <summary>
    ''' Localization helper for this panel: it supplies translated strings to the default indexer
    ''' and the ribbon, supplies translations to both XGrids, and raises ControlChangedData.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    ''' <summary>
    ''' Built lazily by GetToolset the first time the ToolSet property is read, and then reused.
    ''' </summary>
    Private WithEvents _Toolset As VelmeMex.WindowsForms.Toolsets.Toolset

    ''' <summary>
    ''' Current units, refreshed on each Reload and pushed to the libraries, the grids and the
    ''' editor.
    ''' </summary>
    Private _Units As Units

    ''' <summary>
    ''' Root nodes of the VelmeMex library are locked unless CanEdit is on; GetNodeLibrary maps any
    ''' non-User root to this instance.
    ''' </summary>
    Private LibVelmeMex As Libraries.ConstructionTypes
    ''' <summary>
    ''' Holds the user's own types and also every favorite, including favorites that point into the
    ''' VelmeMex library.
    ''' </summary>
    Private LibUser As Libraries.ConstructionTypes
    ''' <summary>
    ''' Current construction type.
    ''' </summary>
    Private _ActiveConstructionType As ConstructionType

    ''' <summary>
    ''' Embedded editor for the active construction type; its DataChanged, FocusRibbonTab, GetTool
    ''' and UpdateVisualisedToolset events are relayed to the host.
    ''' </summary>
    Private WithEvents _pnlEditConType As pnlEditConType

    ''' <summary>
    ''' Wraps DBGridFavorites; its data source is LibUser.Favorites, set in Reload.
    ''' </summary>
    Private _XGridFavorites As XGrid
    ''' <summary>
    ''' Wraps GridConstructionTypes, whose data source is the type list of the selected category;
    ''' its ChangedData event relabels the selected tree node.
    ''' </summary>
    Private WithEvents _XGridConstructionTypes As XGrid
    Private _XGridUequivEN As XGrid
    Private _XGridUequivTOTEE As XGrid

    ''' <summary>
    ''' While True, Action ignores every command and returns False; SaveChanges sets it for the
    ''' length of a save.
    ''' </summary>
    Dim lChangeByCode As Boolean

    Private _mt As Applications.WindowsForms.MinimizeTrees

#End Region

#Region "NEW"

    ''' <summary>
    ''' The order matters: the tree and its handlers come first, then _Controls, whose Translations
    ''' both XGrids need, then the editor, whose ToolSet GetToolset merges in later.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        MyTree = New SearchableTreeView(False, "<Search>", "<No results found.>")
        splitCType.Panel1.Controls.Add(MyTree)
        MyTree.Dock = DockStyle.Fill
        MyTree.ContextMenuStrip = Me.cmnuMyTree
        ' Needed for the inner TreeView to raise the DragOver and DragDrop events hooked below.
        MyTree.Tree.AllowDrop = True
        ' The mouse and drag handlers are attached to the inner TreeView with AddHandler, because
        ' the Handles clauses on MyTree cover only the wrapper's own events.
        AddHandler MyTree.Tree.MouseDown, AddressOf Me.treeOne_MouseDown
        AddHandler MyTree.Tree.MouseMove, AddressOf Me.MyTree_MouseMove
        AddHandler MyTree.Tree.MouseUp, AddressOf Me.MyTree_MouseUp
        AddHandler MyTree.Tree.DragOver, AddressOf Me.treeTwo_DragOver
        AddHandler MyTree.Tree.DragDrop, AddressOf Me.treeTwo_DragDrop

        ' Must exist before Localize, the indexer and the XGrid constructors below, all of which
        ' read from it.
        _Controls = New XControlList(Me, "ConstructionTypes\pnlProjectConstructionTypes", False)

        'Localize form.
        _Controls.Localize(Application.Current.Language)

        'Set the fonts.
        WindowsForms.Fonts.SetFont(Me, True)
        ' The favorites pane starts hidden; FavoritesVisible and the ViewFavorites ribbon button
        ' toggle it.
        splitMain.Panel2Collapsed = True
        SetIcons()
        ' Created without a construction type; the Load handler places it in the layout, and
        ' AfterSelect gives it a type.
        _pnlEditConType = New pnlEditConType(Nothing, "TabLibConstructionTypes", True, True, True)
        _pnlEditConType.Dock = DockStyle.Fill

        ' The column list decides which properties show in the grid;
        ' InitializeGridConstructionTypes, registered next, groups and sizes them whenever the
        ' grid layout is initialized.
        _XGridConstructionTypes = New XGrid(GridConstructionTypes, Grids.GridMode.Big, Application.Current.Language, _Controls.Translations, Me.Name, GridConstructionTypesVisibleColumns(), 1)
        _XGridConstructionTypes.SetInitiateGridMethod(AddressOf InitializeGridConstructionTypes)


        _XGridFavorites = New XGrid(DBGridFavorites, Grids.GridMode.Medium, Application.Current.Language, _Controls.Translations, Me.Name, FavoritesColumns(), 1)
        _XGridFavorites.SetInitiateGridMethod(AddressOf InitiateDBGridFavorites)

    End Sub

#End Region

#Region "DISPOSE"

    ''' <summary>
    ''' The editor goes into the left half of splitGrid and its drawings tab into the right half;
    ''' AfterSelect later moves that same tab control between here and the editor's own split,
    ''' depending on what is selected.
    ''' </summary>
    Private Sub pnlLibConstructionTypes_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        splitGrid.Panel1.Controls.Add(_pnlEditConType)
        splitGrid.Panel2.Controls.Add(_pnlEditConType.tabControlDrawings)
        _pnlEditConType.splitCType.Panel2Collapsed = True
    End Sub

    ''' <summary>
    ''' Reloading on every show keeps units and library contents in step with whatever the host
    ''' changed while the panel was hidden.
    ''' </summary>
    Private Sub pnlLibConstructionTypes_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Reload()
        End If
    End Sub

#End Region

#Region "TOOLSET"

    ''' <summary>
    ''' Lazy getter: the first read builds the combined toolset through GetToolset, and later reads
    ''' return the cached field.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolsets.Toolset Implements Toolsets.IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                Return GetToolset()
            Else
                Return _Toolset
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds this panel's ribbon tab (an add/delete group plus the shared clipboard,
    ''' library-export and library-view groups), then wraps its own toolset and the editor's toolset
    ''' into one combined Toolset and adds the tab to that combined ribbon.
    ''' </summary>
    Private Function GetToolset() As VelmeMex.WindowsForms.Toolsets.Toolset
        _Toolset = New VelmeMex.WindowsForms.Toolsets.Toolset(Me.Name)

        Dim grpConstrsList As Toolsets.RibbonGroup = New Toolsets.RibbonGroup("GroupLibConstructionTypes", _Controls.GetString("GroupLibConstructionTypes"))
        grpConstrsList.AddTool("AddConstructionType", Me("toolAddConstructionType"), Me("toolAddConstructionType"), Toolsets.Tool.ToolType.Button, "ConstructionTypes\construction_type_32_add.png", "ConstructionTypes\construction_type_32_add.png", Toolsets.Tool.ToolSize.Large, True)

        grpConstrsList.AddTool("DeleteConstructionType", Me("toolDeleteConstructionType"), Me("toolDeleteConstructionType"), Toolsets.Tool.ToolType.Button, "ConstructionTypes\construction_type_32_delete.png", "ConstructionTypes\construction_type_32_delete.png", Toolsets.Tool.ToolSize.Large, True)

        Dim myTab As Toolsets.RibbonTab = New Toolsets.RibbonTab("TabLibConstructionTypes", "", "", True)
        myTab.AddGroups(grpConstrsList, Toolsets.RibbonGroups.GetClipboardGroup(Application.Current.Language, True, True, False, True), Toolsets.RibbonGroups.GetLibraryExportGroup(Application.Current.Language, Nothing, False, True, False), Toolsets.RibbonGroups.GetLibraryViewGroup(Application.Current.Language, False))


        ' Replaces the field with the combined toolset; the toolset created above lives on only
        ' inside it, so the tab must be added after this line to land on the combined ribbon.
        _Toolset = New WindowsForms.Toolsets.Toolset({_Toolset, _pnlEditConType.ToolSet})

        _Toolset.Ribbon.AddTabs(myTab)

        Return _Toolset

    End Function

    ''' <summary>
    ''' Called by the host when a tool changes state; after applying the change it reads the
    ''' ViewFavorites state button so the favorites pane follows it. It needs _Toolset to have been
    ''' built through the ToolSet property first.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements Toolsets.IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
        FavoritesVisible = CType(_Toolset.GetTool("ViewFavorites"), WindowsForms.Toolsets.StateButton).Checked
    End Sub

    ''' <summary>
    ''' Starts with every tool and tree menu item off, then turns on only what the selected node
    ''' allows. Print, preview, copy, export and view are always on. Example: a locked VelmeMex
    ''' category with CanEdit off ends with no add, cut, paste, rename or delete tools. A selected
    ''' node is required.
    ''' </summary>
    Private Sub EnableDisableTools()
        ToolSet.Disable()

        For Each item As ToolStripItem In cmnuMyTree.Items
            item.Enabled = False
        Next
        cmnuPrint.Enabled = True
        cmnuPreview.Enabled = True

        ToolSet.GetGroup("GroupLibExport").Enabled = True
        ToolSet.GetGroup("GroupLibraryView").Enabled = True
        ToolSet.GetTool("Copy").Enabled = True
        ' Cut and Paste need an unlocked node and a key that does not start with "R"; the Paste
        ' tool and menu item follow whether the clipboard holds "LibConstructionTypes" data.
        If (Not NodeLocked(MyTree.SelectedNode) Or CanEdit) And Not MyTree.SelectedNode.Name.StartsWith("R") Then
            ToolSet.GetTool("Cut").Enabled = True
            ToolSet.GetTool("Paste").Enabled = HaveDataForPaste()
            cmnuPaste.Enabled = ToolSet.GetTool("Paste").Enabled
        End If
        Select Case True
            Case TypeOf MyTree.SelectedNode.Tag Is Category
                If Not NodeLocked(MyTree.SelectedNode) Or CanEdit Then
                    ToolSet.GetTool("AddConstructionType").Enabled = True
                    cmnuNewCategory.Enabled = True
                    ' Root categories have no Parent and cannot be deleted, which matches the
                    ' check in DeleteCategory.
                    cmnuDelete.Enabled = CType(MyTree.SelectedNode.Tag, Category).Parent IsNot Nothing
                    cmnuRename.Enabled = True
                    cmnuNewConstructionType.Enabled = True
                End If
            Case TypeOf MyTree.SelectedNode.Tag Is ConstructionType
                ' Reads _ActiveConstructionType, which AfterSelect sets before it calls this
                ' method, so the menu item turns off once the type is already a favorite.
                cmnuAddToFavorites.Enabled = Not IsItemToFavorites(_ActiveConstructionType)
                cmnuCopy.Enabled = True
                If Not NodeLocked(MyTree.SelectedNode) Or CanEdit Then
                    ToolSet.GetTool("AddConstructionType").Enabled = True
                    cmnuNewConstructionType.Enabled = True
                    ToolSet.GetTool("DeleteConstructionType").Enabled = True
                    cmnuCut.Enabled = True
                    cmnuDelete.Enabled = True
                    cmnuRename.Enabled = True
                    ToolSet.GetGroup("GroupConstructionTypeLayers").Enabled = True
                End If
        End Select
        ' Asks the host to redraw the ribbon with the new enabled states.
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

    ''' <summary>
    ''' Suggested file name for the drawing export, built from the active type's Code and Name with
    ''' characters that are invalid in file names removed; SaveDrawingToPDF swaps "2D" for "3D" when
    ''' the 3D tab is showing. An active type is required.
    ''' </summary>
    Public ReadOnly Property DrawingFileName As String
        Get
            Return FileSystem.RemoveBadCharactersFromFileName($"2D Cross Section of {_ActiveConstructionType.Code}, {_ActiveConstructionType.Name}")
        End Get
    End Property

#End Region

#Region "NEW LOCALIZATION"

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' Resource files are looked up by the panel's Name.
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' Default indexer, so Me("key") or Me("key", args) returns the translated string with the args
    ''' merged in; before _Controls exists it returns a "not found" marker built from the key.
    ''' </summary>
    Default Friend ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Dim S As String = _Controls.GetMergedString(p1, param)
                Return S
            Else
                Return $"{p1} not found!!!"
            End If
        End Get
    End Property

#End Region

#Region "PROPERTIES"

    Private ReadOnly Property CanEdit As Boolean
        Get
            ' Editing the VelmeMex library needs both an attached debugger and the AllowEdit
            ' setting; otherwise its nodes are locked.
            Return Debugger.IsAttached AndAlso VelmeMex.Libraries.Settings.Instance.AllowEdit
        End Get
    End Property

    ''' <summary>
    ''' Inverse of the collapse state of splitMain's second panel, which holds the favorites grid.
    ''' </summary>
    Public Property FavoritesVisible As Boolean
        Get
            Return Not splitMain.Panel2Collapsed
        End Get
        Set(ByVal value As Boolean)
            splitMain.Panel2Collapsed = Not value
        End Set
    End Property

#End Region

#Region "LOAD"

    ''' <summary>
    ''' Refreshes everything from the host: units first, then both libraries (each created once and
    ''' after that only given new units), the favorites grid, localization, and finally the tree,
    ''' with the previous selection restored if possible.
    ''' </summary>
    Private Sub Reload()
        Dim unit As Object = Nothing
        RaiseEvent GenericEvent(Me, "GetUnits", unit)
        If unit IsNot Nothing Then
            _Units = CType(unit, Units)
        Else
            _Units = New Units()
        End If

        If LibVelmeMex Is Nothing Then
            LibVelmeMex = New Libraries.ConstructionTypes(LibraryType.VelmeMex, _Units)
        Else
            LibVelmeMex.Units = _Units
        End If

        ' Both libraries are built once and afterwards only receive the current units. Favorites
        ' are resolved against the VelmeMex library so that entries pointing there get their
        ' Reference.
        If LibUser Is Nothing Then
            LibUser = New Libraries.ConstructionTypes(LibraryType.User, _Units)
        Else
            LibUser.Units = _Units
        End If
        ' Must run after both libraries are loaded, because favorites that point into the VelmeMex
        ' library are resolved against LibVelmeMex.
        LibUser.ResolveFavorites(LibVelmeMex)
        _XGridFavorites.Datasource = LibUser.Favorites
        _XGridFavorites.CurrentUnits = _Units.GetUnitDescriptions(True)
        _XGridFavorites.Localize(Application.Current.Language, True)

        _pnlEditConType.Units = _Units


        Me.Localize(Application.Current.Language)

        ' The old node is kept only for its Name (key). Type and sub-category keys are guids, so
        ' they survive a rebuild; root keys are the library number, so a selected root comes back
        ' as the first root that has the same number.
        Dim n As TreeNode = MyTree.SelectedNode
        LoadMyTree()
        If n IsNot Nothing Then
            Dim res() As TreeNode = MyTree.Nodes.Find(n.Name, True) 'searches the key in the newly loaded tree.
            If res.Length > 0 Then
                n = res(0)
            Else
                n = Nothing
            End If
        End If
        If n IsNot Nothing Then
            MyTree.SelectedNode = n
        Else
            ' When the old key is gone or nothing was selected, the first root is selected, which
            ' in turn drives AfterSelect.
            MyTree.SelectedNode = MyTree.Nodes(0)
        End If

    End Sub

    ''' <summary>
    ''' Relabels unit captions to the current units and then re-translates the controls and both
    ''' grids; _Units must already be set, which Reload does before it calls this.
    ''' </summary>
    Public Sub Localize(Language As String) Implements ILocalizable.Localize

        Applications.WindowsForms.UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)

        _Controls.CurrentUnits = _Units.GetUnitDescriptions(False)
        _Controls.Localize(Language)

        _XGridConstructionTypes.CurrentUnits = _Units.GetUnitDescriptions(True)
        _XGridConstructionTypes.Localize(Language, True)

        _XGridFavorites.CurrentUnits = _Units.GetUnitDescriptions(True)
        _XGridFavorites.Localize(Language, True)

    End Sub

    ''' <summary>
    ''' Works in two modes. With no argument it rebuilds the whole tree, one root per top-level
    ''' category of each library; with a node it rebuilds only that node's children, recursing into
    ''' sub-categories. Commands are given it with a node argument, which is why the parameter is
    ''' typed Object.
    ''' </summary>
    Private Sub LoadMyTree(Optional mNode As Object = Nothing)

        Dim mTreeNode As TreeNode = CType(mNode, TreeNode)

        If mTreeNode Is Nothing Then
            'Us, developers, do not have any locked version of construction types (the files could be overwritten by the next update).
            'If we ever create locked construction types, then the code must be modified here.
            Dim imgLst As New ImageList()
            imgLst.ColorDepth = ColorDepth.Depth32Bit
            With imgLst.Images
                .Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
                .Add("FolderLocked", Imaging.Utils.GetImage("Common\folder_16_locked.png"))
                .Add("ConstructionTypeSimple", Imaging.Utils.GetImage("ConstructionTypes\construction_type_16c.png"))
                .Add("ConstructionTypeSimpleLocked", Imaging.Utils.GetImage("ConstructionTypes\construction_type_16c_locked.png"))
                .Add("Info", Imaging.Utils.GetImage("Common\information_16.png"))
                .Add("Table", Imaging.Utils.GetImage("Common\table.png"))
            End With


            MyTree.LabelEdit = False
            MyTree.Nodes.Clear()
            Dim oldLst As ImageList = MyTree.ImageList
            MyTree.ImageList = imgLst
            ' The previous image list is disposed only after the tree has switched to the new one.
            If oldLst IsNot Nothing AndAlso oldLst IsNot imgLst Then oldLst.Dispose()
            Dim n As TreeNode = Nothing

            For Each cat As Category In LibVelmeMex.Categories
                ' The key is the library type as a number, and GetNodeLibrary parses it from the
                ' root, so it must stay numeric. VelmeMex roots show the category name, while the
                ' user root shows the localized "MyTree_User" text.
                n = MyTree.Nodes.Add(CInt(LibVelmeMex.Type).ToString, cat.Name, "FolderLocked", "FolderLocked")
                n.Tag = cat
                LoadMyTree(n)
                n.Expand()
            Next

            For Each cat As Category In LibUser.Categories
                ' Every top-level user category becomes a root with the same localized
                ' "MyTree_User" caption and the same numeric key.
                n = MyTree.Nodes.Add(CInt(LibUser.Type).ToString, _Controls.GetString("MyTree_User"), "Folder", "Folder")
                n.Tag = cat
                LoadMyTree(n)
                n.Expand()
            Next

            ' The comparer puts categories before types and then orders by text; assigning it and
            ' calling Sort re-sorts the whole tree once.
            MyTree.Tree.TreeViewNodeSorter = New TreeNodeComparer()
            MyTree.Tree.Sort()

        Else

            ' Clearing first means that repeated refreshes of the same node do not duplicate its
            ' children.
            mTreeNode.Nodes.Clear()

            Select Case True
                Case TypeOf mTreeNode.Tag Is Category
                    Dim cat As Category = CType(mTreeNode.Tag, Category)
                    Dim CatHierarchy As Libraries.ConstructionTypes = GetNodeLibrary(mTreeNode)

                    Dim imgstr As String = ""
                    If CatHierarchy.Type = LibraryType.VelmeMex Then
                        imgstr = "FolderLocked"
                    Else
                        imgstr = "Folder"
                    End If

                    ' Sub-category nodes are keyed by guid, which lets Reload's Find and the grid
                    ' and favorites double-click lookups locate them later.
                    For Each subcat As Category In cat.SubCategories.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
                        Dim n As TreeNode = mTreeNode.Nodes.Add(subcat.guid.ToString(), subcat.Name, imgstr, imgstr)
                        n.Tag = subcat
                        LoadMyTree(n)
                    Next

                    If CatHierarchy.Type = LibraryType.VelmeMex Then
                        imgstr = "ConstructionTypeSimpleLocked"
                    Else
                        imgstr = "ConstructionTypeSimple"
                    End If

                    ' Type nodes show CodeU as text but are keyed by guid, so renaming a code does
                    ' not change the key.
                    For Each [Ctype] As ConstructionType In CatHierarchy.GetCategoryCtypes(cat, False, "Code")
                        Dim n As TreeNode = mTreeNode.Nodes.Add([Ctype].guid.ToString(), [Ctype].CodeU, imgstr, imgstr)
                        n.Tag = [Ctype]
                    Next

            End Select

        End If

    End Sub

#End Region

#Region "Inherited Interfaces"

#Region "CONTEXT MENU"

    Private Sub SetIcons()
        Me.cmnuNewCategory.Image = Imaging.Utils.GetImage("Common\folder_16.png")
        Me.cmnuNewConstructionType.Image = Imaging.Utils.GetImage("ConstructionTypes\construction_type_16.png")
        Me.cmnuAddToFavorites.Image = Imaging.Utils.GetImage("Common\favorite_16x16.png")
        Me.cmnuRemoveFavorite.Image = Imaging.Utils.GetImage("Common\favorite_remove_16x16.png")
        Me.cmnuCopy.Image = Imaging.Utils.GetImage("Common\copy_edit_co.png")
        Me.cmnuCut.Image = Imaging.Utils.GetImage("Common\Cut_red.png")
        Me.cmnuPaste.Image = Imaging.Utils.GetImage("Common\paste.png")
        Me.cmnuDelete.Image = Imaging.Utils.GetImage("Common\DeleteRed_16x16.png")
        Me.cmnuRename.Image = Imaging.Utils.GetImage("Common\rename2.png")
        Me.cmnuPrint.Image = Imaging.Utils.GetImage("Common\print-vista.png")
        Me.cmnuPreview.Image = Imaging.Utils.GetImage("Common\PREVIEW.png")
    End Sub

#End Region

#Region "SETTING DBGRIDS"
    ''' <summary>
    ''' Row selectors show visible-row numbers, and extended selection lets several rows be picked
    ''' for ClipboardCopy. The column groups are cleared and re-added on each layout init from
    ''' GridConstructionTypesGroupProperties, with each group key doubling as its translation key.
    ''' </summary>
    Private Sub InitializeGridConstructionTypes(layout As UltraGridLayout)

        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.VisibleIndex
        layout.Override.SelectTypeRow = SelectType.Extended

        Dim band As UltraGridBand = layout.Bands(0)
        band.ColHeaderLines = 4
        ClearGroups(GridConstructionTypes.DisplayLayout)
        For Each grData As TSystem.Triple(Of String, String(), Color) In GridConstructionTypesGroupProperties
            AddGroup(GridConstructionTypes.DisplayLayout, grData.A, Me(grData.A), grData.B, grData.C, Nothing)
        Next
        band = Nothing

        layout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)

    End Sub

    ''' <summary>
    ''' Favorites are read-only and not selectable, scroll only horizontally, and hide empty rows.
    ''' The band setup runs only when a data source is set, because the "Reference." columns exist
    ''' only then; the unbound image column is added once and then reused.
    ''' </summary>
    Private Sub InitiateDBGridFavorites(layout As UltraGridLayout)

        _XGridFavorites.LockColumns(FavoritesColumns(), True)

        With layout

            .EmptyRowSettings.ShowEmptyRows = False

            .Override.HeaderClickAction = HeaderClickAction.Select
            .Override.SelectTypeCol = SelectType.None
            .Override.RowSelectors = DefaultableBoolean.False
            .Override.SelectTypeRow = SelectType.None

            .Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Horizontal

            If _XGridFavorites.Datasource IsNot Nothing Then

                Dim band As UltraGridBand = .Bands(0)
                band.ColHeaderLines = 1
                If Not band.Columns.Exists("UNBOUND_Image") Then band.Columns.Add("UNBOUND_Image").DataType = GetType(Image)
                band.Columns("UNBOUND_Image").MaxWidth = 100
                band.Columns("Reference.Code").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending

                band.Columns("Reference.Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                band.Columns("Reference.U").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                band.Columns("Reference.Thickness").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

            End If

        End With

    End Sub

    ''' <summary>
    ''' "Reference." columns show properties of the construction type each favorite points to; the
    ''' same list drives which columns are locked.
    ''' </summary>
    Private Function FavoritesColumns() As String()
        FavoritesColumns = {"UNBOUND_Image", "Reference.Code", "Reference.Name", "Reference.U", "Reference.Thickness"}
    End Function

    ''' <summary>
    ''' These 30 keys are exactly the ones spread over the seven groups in
    ''' GridConstructionTypesGroupProperties, so a column added here also needs a group there.
    ''' </summary>
    Private Function GridConstructionTypesVisibleColumns() As String()
        Return {"Code", "Name", "U_mode_IndexName", "UMaxCategoryName", "U", "Umax", "Ra", "Ra_iso", "Ri", "Ri_iso", "Thickness", "Weight", "Cm", "PrototypeDataSource", "IsPrototype", "IsPrototypeError_b_d", "WALL_B0", "WALL_B1", "WALL_B2", "WALL_B3", "WALL_B4", "WALL_B5", "WALL_B6", "WALL_D0", "WALL_D1", "WALL_D2", "WALL_D3", "WALL_D4", "WALL_D5", "WALL_D6"}
    End Function

    ''' <summary>
    ''' Each entry is a group key (also used as its translation key), the column keys that belong to
    ''' it, and the group's header color.
    ''' </summary>
    Public ReadOnly Property GridConstructionTypesGroupProperties As List(Of TSystem.Triple(Of String, String(), Color))
        Get
            Dim GroupProperties As New List(Of TSystem.Triple(Of String, String(), Color))
            GroupProperties.Add(New TSystem.Triple(Of String, String(), Color)("GroupName", {"Code", "Name", "U_mode_IndexName"}, Color.Aqua))
            GroupProperties.Add(New TSystem.Triple(Of String, String(), Color)("GroupUValue", {"UMaxCategoryName", "U", "Umax"}, Color.Aquamarine))
            GroupProperties.Add(New TSystem.Triple(Of String, String(), Color)("GroupAirFilms", {"Ra", "Ra_iso", "Ri", "Ri_iso"}, Color.Azure))
            GroupProperties.Add(New TSystem.Triple(Of String, String(), Color)("GroupThermalProperties", {"Thickness", "Weight", "Cm"}, Color.LightYellow))
            GroupProperties.Add(New TSystem.Triple(Of String, String(), Color)("GroupTransferFunction", {"PrototypeDataSource", "IsPrototype", "IsPrototypeError_b_d"}, Color.LightYellow))
            GroupProperties.Add(New TSystem.Triple(Of String, String(), Color)("GroupbFactors", {"WALL_B0", "WALL_B1", "WALL_B2", "WALL_B3", "WALL_B4", "WALL_B5", "WALL_B6"}, Color.Azure))
            GroupProperties.Add(New TSystem.Triple(Of String, String(), Color)("GroupdFactors", {"WALL_D0", "WALL_D1", "WALL_D2", "WALL_D3", "WALL_D4", "WALL_D5", "WALL_D6"}, Color.LightYellow))
            Return GroupProperties
        End Get
    End Property

#End Region

#Region "ACTION"

    ''' <summary>
    ''' Central dispatcher. Command names are matched in lower case, and menu items pass their
    ''' control Name, which is why both forms appear in each Case. Unknown commands go to the
    ''' editor. It returns True for every handled command, including empty ones such as print, and
    ''' False when nothing is selected, while saving, or when export fails.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        If MyTree.SelectedNode Is Nothing Then Return False
        If lChangeByCode Then Return False

        Select Case cmd.ToLowerInvariant
            Case "print", cmnuPrint.Name.ToLowerInvariant

            Case "preview", cmnuPreview.Name.ToLowerInvariant

            Case "undo", "redo"
                ' After an undo or redo the editor re-reads its controls from the type, whose
                ' values may have been changed underneath it.
                _pnlEditConType.UpdateControls(Nothing)

            Case "newcontypecategory", cmnuNewCategory.Name.ToLowerInvariant
                AddCategory()

            Case "newconstructiontypesimple", "new", "addconstructiontype", cmnuNewConstructionType.Name.ToLowerInvariant
                AddConstructionType()

            Case "addtofavorite", cmnuAddToFavorites.Name.ToLowerInvariant
                AddToFavorites()

            Case "removefavorite", cmnuRemoveFavorite.Name.ToLowerInvariant
                RemoveFavorite()

            Case "save"
                SaveChanges()

            Case "renameconstructiontype", "rename", cmnuRename.Name.ToLowerInvariant
                ' Node text shows CodeU, so the plain Code is put back before editing;
                ' AfterLabelEdit then writes the result back to Code.
                If TypeOf MyTree.SelectedNode.Tag Is ConstructionType Then
                    MyTree.SelectedNode.Text = CType(MyTree.SelectedNode.Tag, ConstructionType).Code 'text is a property - which is used for display; key is a variable - will remain in the Guid.ToString format.
                End If
                MyTree.LabelEdit = True
                ' The Delete shortcut is removed while editing so the Delete key edits the label
                ' text instead of deleting the node; AfterLabelEdit restores it.
                cmnuDelete.ShortcutKeys = Keys.None
                MyTree.SelectedNode.BeginEdit()

            Case "deleteconstructiontype", "delete", cmnuDelete.Name.ToLowerInvariant
                Select Case True
                    Case TypeOf MyTree.SelectedNode.Tag Is Category
                        DeleteCategory()
                    Case TypeOf MyTree.SelectedNode.Tag Is ConstructionType
                        DeleteConstructionType()
                End Select

            Case "copy", cmnuCopy.Name.ToLowerInvariant
                ClipboardCopy(False)

            Case "cut", cmnuCut.Name.ToLowerInvariant
                ClipboardCopy(True)

            Case "paste", cmnuPaste.Name.ToLowerInvariant
                ClipboardPaste()

            Case "importlibraries"

            Case "convertlibraries"

            Case "exportlibraries"
                ' Only the User library is exported; a blank path means the dialog was cancelled
                ' and nothing is written.
                Dim pth As String = Applications.WindowsForms.Dialogs.SaveFileAs(_Controls.GetString("%%ExportLibrary%%"), "", "construction_materials.lib", "Lib Files (*.lib)|*.lib")
                If pth.Trim = "" Then Exit Select
                Try
                    LibUser.SaveAs(pth)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Return False
                End Try
                MsgBox(StringFunctions.Merge(_Controls.GetString("%%ExportedSuccessfully%%"), pth), MsgBoxStyle.Information)

            Case "exportexcel"
                ' With a category selected the types grid is exported; with a type selected the
                ' editor's details grid is exported.
                If TypeOf MyTree.SelectedNode.Tag Is Category Then
                    ExportDBGridToExcel(GridConstructionTypes, "")
                ElseIf TypeOf MyTree.SelectedNode.Tag Is ConstructionType Then
                    ExportDBGridToExcel(_pnlEditConType.GridDetails, "")
                End If

            Case "columnautofit"
                If TypeOf MyTree.SelectedNode.Tag Is ConstructionType Then
                    _pnlEditConType.GridDetails.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)
                Else
                    GridConstructionTypes.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None, True)
                End If
            Case "saveaspdf"
                SaveDrawingToPDF()
            Case Else
                _pnlEditConType.Action(cmd, arg)
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Adds an empty sub-category under the selected category, which must be in the User library or
    ''' editable under CanEdit. Its number is the parent's sub-category count plus one, so a parent
    ''' with 3 sub-categories produces number 4. The tree node is added directly and renaming starts
    ''' at once.
    ''' </summary>
    Private Sub AddCategory()
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        If TypeOf MyTree.SelectedNode.Tag IsNot Category Then Exit Sub
        Dim CHierarchy As Libraries.ConstructionTypes = GetNodeLibrary(MyTree.SelectedNode)
        If CHierarchy.Type <> LibraryType.User And Not CanEdit Then Exit Sub

        Dim ParentCat As Category = CType(MyTree.SelectedNode.Tag, Category)
        Dim NewCat As New Category(ParentCat.SubCategories.Count + 1, _Strings("MyTree_Category"), "", "")
        ' The change is wrapped as an undoable list insertion, and LoadMyTree is handed to the
        ' command together with the parent node.
        Dim cmd As New Command(UndoableChange.AddToList(NewCat, ParentCat.SubCategories, Nothing, "", -1), "Added category", AddressOf LoadMyTree, MyTree.SelectedNode)
        cmd.Execute(False)
        ' The command is executed before it is raised, so the host receives a change that has
        ' already been applied.
        RaiseEvent DataChanged(cmd, Me)

        Dim imgStr As String = If(CHierarchy.Type = LibraryType.VelmeMex, "FolderLocked", "Folder")
        Dim n As TreeNode = MyTree.SelectedNode.Nodes.Add(NewCat.guid.ToString, NewCat.Name, imgStr, imgStr)
        n.Tag = NewCat

        MyTree.SelectedNode = n
        ' Going through Action runs the same label-edit setup as the Rename command.
        Action("Rename")
    End Sub

    ''' <summary>
    ''' Removes the selected category only if it is not a root and it and its sub-categories hold no
    ''' construction types. Otherwise a message gives the name and the count; for example, 5
    ''' contained types show "5" and nothing is removed.
    ''' </summary>
    Private Sub DeleteCategory()
        If MyTree.SelectedNode Is Nothing Then Return
        If TypeOf MyTree.SelectedNode.Tag IsNot Category Then Return
        Dim CHierarchy As Libraries.ConstructionTypes = GetNodeLibrary(MyTree.SelectedNode)
        If CHierarchy.Type <> LibraryType.User And Not CanEdit Then Exit Sub

        Dim ParentCat As Category = CType(MyTree.SelectedNode.Tag, Category)
        If ParentCat.Parent Is Nothing Then Return


        Dim ctypesCount As Integer = CHierarchy.GetCategoryCtypes(ParentCat, True, "Name").Count
        If ctypesCount > 0 Then
            MsgBox(_Strings("%%CannotDeleteCategory%%", ParentCat.Name, ctypesCount.ToString), MsgBoxStyle.Exclamation)
        Else
            ' Nothing is passed as the LoadMyTree argument, which selects its full-rebuild mode.
            Dim cmd As New Command(UndoableChange.RemoveFromList(ParentCat, ParentCat.Parent.SubCategories, Nothing, "", -1), "Deleted category", AddressOf LoadMyTree, Nothing)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            MyTree.SelectedNode.Remove()
        End If
    End Sub

    ''' <summary>
    ''' Adds a new type to the selected category, or to the parent category of a selected type.
    ''' Because + binds tighter than &amp;, a library already holding 12 types gets code "Code_13"
    ''' and a name such as "Walls 13" for category "Walls". New types start with the external-wall
    ''' U-max category.
    ''' </summary>
    Private Sub AddConstructionType()
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        Dim CHierarchy As Libraries.ConstructionTypes = GetNodeLibrary(MyTree.SelectedNode)
        If CHierarchy.Type <> LibraryType.User And Not CanEdit Then Exit Sub

        Dim p As TreeNode = MyTree.SelectedNode
        If TypeOf p.Tag Is ConstructionType Then p = p.Parent
        Dim ParentCat As Category = CType(p.Tag, Category)

        Dim c As New ConstructionType("Code_" & CHierarchy.ConstructionTypes.Count + 1, ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, ParentCat.Name & " " & CHierarchy.ConstructionTypes.Count + 1)
        c.Category = ParentCat

        Dim cmd As New Command(UndoableChange.AddToList(c, CHierarchy.ConstructionTypes, Nothing, "", -1), "Added ConstructionType", AddressOf LoadMyTree, p)
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)
        Dim imgStr As String = If(CHierarchy.Type = LibraryType.VelmeMex, "ConstructionTypeSimpleLocked", "ConstructionTypeSimple")
        ' The node is added directly under the category node and then selected, which routes the
        ' new type into the editor.
        Dim n As TreeNode = p.Nodes.Add(c.guid.ToString, c.CodeU, imgStr, imgStr)
        n.Tag = c

        MyTree.SelectedNode = n
    End Sub

    ''' <summary>
    ''' Deletes _ActiveConstructionType, which AfterSelect or grid row activation set, from the
    ''' library of the selected node.
    ''' </summary>
    Private Sub DeleteConstructionType()
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        Dim CHierarchy As Libraries.ConstructionTypes = GetNodeLibrary(MyTree.SelectedNode)
        If CHierarchy.Type <> LibraryType.User And Not CanEdit Then Exit Sub
        If TypeOf MyTree.SelectedNode.Tag IsNot ConstructionType Then Exit Sub
        Dim cmds As New List(Of UndoableChange)
        'Have to remove from Favorites first (there can't be a favorite with a deleted CType).
        Dim Fav As Favorite(Of ConstructionType) = LibUser.GetCTypeFavorite(_ActiveConstructionType)
        If Fav IsNot Nothing Then cmds.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(Fav, LibUser.Favorites, Nothing, "", -1))
        cmds.Add(UndoableChange.RemoveFromList(_ActiveConstructionType, CHierarchy.ConstructionTypes, Nothing, "", -1))
        ' Both removals share one command, so a single undo restores the type and its favorite
        ' together.
        Dim cmd As New Command(cmds, "Deleted ConstructionType", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)
        cmd.Execute(False)
        ' The node is removed right away, so the tree does not wait for a rebuild.
        MyTree.SelectedNode.Remove()
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    Public Sub SaveChanges()
        UseWaitCursor = True
        ' While saving, Action returns False for any command. The flag and cursor are reset after
        ' the Try, so a failed save still clears them. The VelmeMex library is written only under
        ' CanEdit.
        lChangeByCode = True
        Try
            LibUser.Save()
            If CanEdit Then LibVelmeMex.Save()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Text)
        End Try
        lChangeByCode = False
        UseWaitCursor = False
    End Sub

#End Region

#Region "CLIPBOARD"

    Private Function HaveDataForPaste() As Boolean
        Return WindowsForms.Util.ClipboardContainsData("LibConstructionTypes")
    End Function

    ''' <summary>
    ''' With a type node selected, the active type is copied; with a category selected, the selected
    ''' grid data rows are copied. A cut on a locked node becomes a plain copy. A cut removes the
    ''' types in one command, moves the selection to the parent category and rebuilds that node's
    ''' children.
    ''' </summary>
    Private Sub ClipboardCopy(lcut As Boolean)
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        If lcut And NodeLocked(MyTree.SelectedNode) Then lcut = False
        Dim cmds As New List(Of UndoableChange)
        Dim lstCTypes As New List(Of ConstructionType)
        If TypeOf MyTree.SelectedNode.Tag Is ConstructionType Then
            lstCTypes.Add(_ActiveConstructionType)
            If lcut And Not NodeLocked(MyTree.SelectedNode) Then
                cmds.Add(UndoableChange.RemoveFromList(_ActiveConstructionType, GetNodeLibrary(MyTree.SelectedNode).ConstructionTypes, Nothing, "", -1))
            End If

        Else

            For Each row As UltraGridRow In GridConstructionTypes.Selected.Rows
                If row.IsDataRow Then
                    lstCTypes.Add(CType(row.ListObject, ConstructionType))
                    If lcut And Not NodeLocked(MyTree.SelectedNode) Then
                        cmds.Add(UndoableChange.RemoveFromList(row.ListObject, GetNodeLibrary(MyTree.SelectedNode).ConstructionTypes, Nothing, "", -1))
                    End If
                End If
            Next

        End If
        ' When nothing qualifies, for example a category with no rows selected, the clipboard is
        ' left as it was.
        If lstCTypes.Count > 0 Then _clipSer.SendToClipboard("LibConstructionTypes", lstCTypes)

        If cmds.Count > 0 Then
            If TypeOf MyTree.SelectedNode.Tag Is ConstructionType Then MyTree.SelectedNode = MyTree.SelectedNode.Parent
            ' The description carries the count of removed types; cutting 3 rows passes "3" to the
            ' "CutConstructionTypes" text.
            Dim cmd As New Command(cmds, _Strings("CutConstructionTypes", cmds.Count.ToString), AddressOf LoadMyTree, MyTree.SelectedNode)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            MyTree.BeginUpdate()
            MyTree.SelectedNode.Nodes.Clear()
            LoadMyTree(MyTree.SelectedNode)
            MyTree.EndUpdate()
        End If

        ' Refreshes tools so that Paste reflects the data that has just been put on the clipboard.
        EnableDisableTools()
    End Sub

    ''' <summary>
    ''' Pastes the clipboard types into the selected category, or into the selected type's category,
    ''' in one undoable command; pasting onto a locked node is ignored.
    ''' </summary>
    Private Sub ClipboardPaste()
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        If NodeLocked(MyTree.SelectedNode) Then Exit Sub
        Dim lstTypes As IList(Of ConstructionType) = _clipSer.GetListFromClipboard(Of ConstructionType)("LibConstructionTypes")
        Dim CHierarchy As Libraries.ConstructionTypes = GetNodeLibrary(MyTree.SelectedNode)
        If lstTypes IsNot Nothing Then
            Dim cmds As New List(Of UndoableChange)

            For Each [Ctype] As ConstructionType In lstTypes
                ' Each pasted type is re-homed to the target category, and its guid is not
                ' reassigned here.
                [Ctype].Category = GetNodeCategory(MyTree.SelectedNode)

                ' Pasted types stop being prototypes and record themselves as their nearest
                ' prototype: guid, "Code, Name" text and a U value converted from the project's
                ' thermal transmittance unit.
                [Ctype].IsPrototype = False
                [Ctype].PrototypeNearestGuid = [Ctype].guid.ToString
                [Ctype].PrototypeNearestName = String.Format("{0}, {1}", [Ctype].Code, [Ctype].Name)
                Dim u As Integer = _Units.Unit_ThermalTransmittance
                [Ctype].PrototypeNearestU = Units.UnitConverter.Convert([Ctype].U, u, 1301)

                cmds.Add(UndoableChange.AddToList([Ctype], CHierarchy.ConstructionTypes, Nothing, "", -1))
            Next
            If cmds.Count > 0 Then
                ' The original tag is kept so the same node can be selected again after the
                ' rebuild, which recreates nodes that hold the same tag objects.
                Dim element = MyTree.SelectedNode.Tag
                If TypeOf MyTree.SelectedNode.Tag Is ConstructionType Then MyTree.SelectedNode = MyTree.SelectedNode.Parent
                Dim cmd As New Command(cmds, _Strings("PasteConstructionTypes", cmds.Count.ToString), AddressOf LoadMyTree, MyTree.SelectedNode)
                cmd.Execute(False)

                RaiseEvent DataChanged(cmd, Me)
                LoadMyTree(MyTree.SelectedNode)
                MyTree.SelectedNode = Treeview.GetTreeNodeByTag(element, MyTree.Nodes)
            End If
        End If
    End Sub

#End Region

#Region "FAVORITES MENU"

    ''' <summary>
    ''' True when LibUser already has a favorite for the type.
    ''' </summary>
    Private Function IsItemToFavorites(c As ConstructionType) As Boolean
        Dim Fav As Favorite(Of ConstructionType) = LibUser.GetCTypeFavorite(c)
        If Fav Is Nothing Then Return False Else Return True
    End Function

    ''' <summary>
    ''' Adds the active type to the favorites held by LibUser, even when the type lives in the
    ''' VelmeMex library. The favorite stores a guid and a direct reference, and tools are refreshed
    ''' so "add to favorites" turns off for this type.
    ''' </summary>
    Private Sub AddToFavorites()
        If _ActiveConstructionType IsNot Nothing AndAlso Not IsItemToFavorites(_ActiveConstructionType) Then
            Dim Fav As New VelmeMex.Libraries.Favorite(Of ConstructionType)
            ' The favorite records which library the type comes from, so favorites can also point
            ' into the VelmeMex library.
            Fav.LibType = GetNodeLibrary(MyTree.SelectedNode).Type
            Fav.ReferenceGuid = _ActiveConstructionType.guid.ToString
            Fav.Reference = _ActiveConstructionType
            Fav.Description = _ActiveConstructionType.Name
            Dim cmd As New Command(UndoableChange.AddToList(Fav, LibUser.Favorites, Nothing, "", -1), "AddedToFavorites", Nothing, Nothing)
            cmd.Execute(False)


            RaiseEvent DataChanged(cmd, Me)

            EnableDisableTools()
        End If
    End Sub

    ''' <summary>
    ''' Removes the favorite in the active data row after a Yes/No confirmation, then refreshes
    ''' tools and the favorites grid.
    ''' </summary>
    Private Sub RemoveFavorite()
        If DBGridFavorites.ActiveRow IsNot Nothing AndAlso DBGridFavorites.ActiveRow.IsDataRow Then
            If MsgBox(_Strings("Message_DeleteFavorite", DBGridFavorites.ActiveRow.Cells("Reference.Code").Value.ToString), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Dim cmd As New Command(UndoableChange.RemoveFromList(DBGridFavorites.ActiveRow.ListObject, LibUser.Favorites, Nothing, "", -1), "Deleted favorite", Nothing, Nothing)
                cmd.Execute(False)
                RaiseEvent DataChanged(cmd, Me)
                EnableDisableTools()
                _XGridFavorites.Update(Nothing)
            End If
        End If
    End Sub

#End Region

#Region "LIBRARY FUNCTIONS"

    Private Function GetNodeLibrary(Node As TreeNode) As Libraries.ConstructionTypes

        Node = Treeview.GetRootNode(Node)
        ' Root node keys are the LibraryType number written by LoadMyTree, so the library is found
        ' by parsing the root's Name. Any value other than User resolves to the VelmeMex library.
        Select Case CType(CInt(Node.Name), VelmeMex.Libraries.LibraryType)
            Case LibraryType.User
                Return LibUser
            Case Else
                Return LibVelmeMex
        End Select

    End Function

    Private Function NodeLocked(node As TreeNode) As Boolean

        Dim CHierarchy As Libraries.ConstructionTypes = GetNodeLibrary(node)
        ' Locked means the node is under the VelmeMex root and CanEdit is off. User library nodes
        ' are never locked.
        If CHierarchy.Type = LibraryType.VelmeMex And Not CanEdit Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the category a node stands for: the node's own category or a type's Category; nodes
    ''' without a tag give Nothing.
    ''' </summary>
    Private Function GetNodeCategory(node As TreeNode) As Models.Category

        If node.Tag Is Nothing Then Return Nothing

        Dim cat As Models.Category = Nothing

        Select Case True
            Case TypeOf node.Tag Is Models.Category
                cat = CType(node.Tag, Models.Category)
            Case TypeOf node.Tag Is ConstructionType
                cat = CType(node.Tag, ConstructionType).Category
        End Select

        Return cat

    End Function

    ''' <summary>
    ''' Sorts siblings with categories before types and otherwise by displayed text; for example,
    ''' category "Zeta" sorts above type "A1".
    ''' </summary>
    Private Class TreeNodeComparer
        Implements IComparer(Of TreeNode), IComparer

        Public Sub New()
        End Sub

        Public Function Compare(ByVal x As TreeNode, ByVal y As TreeNode) As Integer Implements IComparer(Of TreeNode).Compare

            If TypeOf x.Tag Is Category And TypeOf y.Tag Is ConstructionType Then
                Return -1
            ElseIf TypeOf x.Tag Is ConstructionType And TypeOf y.Tag Is Category Then
                Return 1
            Else
                Return x.Text.CompareTo(y.Text)
            End If

        End Function

        ''' <summary>
        ''' Non-generic form, needed because TreeViewNodeSorter takes a plain IComparer.
        ''' </summary>
        Public Function Compare1(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Return Compare(CType(x, TreeNode), CType(y, TreeNode))
        End Function

    End Class

    ''' <summary>
    ''' Saves the 2D drawing, or the 3D one when Tab3D is selected, through a save dialog with PDF
    ''' as the filter, and on OK starts explorer.exe with the file name.
    ''' </summary>
    Private Sub SaveDrawingToPDF()

        Dim strFileName As String = DrawingFileName
        Dim strFilters As String = "PDF Files (*.pdf)|*.pdf"
        Dim doc = _pnlEditConType.vd2d.ActiveDocument
        If _pnlEditConType.tabControlDrawings.SelectedTab Is _pnlEditConType.tabControlDrawings.Tabs("Tab3D") Then
            strFileName = strFileName.Replace("2D", "3D")
            doc = _pnlEditConType.vd3d.ActiveDocument
        End If

        Dim res = vdUtil.Documents.SaveDocumentWithDialog(doc, strFileName, "", strFilters, VelmeMex.Drawings.Constants.AutoCADVersions.AutoCAD2018, "")

        If res = DialogResult.OK Then
            Process.Start("explorer.exe", strFileName)
        End If

    End Sub

#End Region

#End Region

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

#Region "PANEL CTYPE"

    ''' <summary>
    ''' Relabels the active type's node, since the editor may have changed its code or U value, and
    ''' then passes the command on to the host.
    ''' </summary>
    Private Sub _pnlEditConType_DataChanged(ByVal cmd As VelmeMex.Undo.Command, ByVal sender As Object) Handles _pnlEditConType.DataChanged

        Dim t As TreeNode = Treeview.GetTreeNodeByTag(_ActiveConstructionType, MyTree.Nodes)
        If t IsNot Nothing Then t.Text = _ActiveConstructionType.CodeU

        RaiseEvent DataChanged(cmd, Me)

    End Sub

    ''' <summary>
    ''' This handler and the next two only re-raise the editor's events so the host sees one toolset
    ''' owner.
    ''' </summary>
    Private Sub _pnlEditConType_FocusRibbonTab(ByVal key As String) Handles _pnlEditConType.FocusRibbonTab

        RaiseEvent FocusRibbonTab(key)

    End Sub

    Private Sub _pnlEditConType_GetTool(toolKey As String, ByRef tool As Toolsets.Tool) Handles _pnlEditConType.GetTool

        RaiseEvent GetTool(toolKey, tool)

    End Sub

    Private Sub _pnlEditConType_UpdateVisualisedToolset(ToolElement As Object, DeleteExisting As Boolean) Handles _pnlEditConType.UpdateVisualisedToolset

        RaiseEvent UpdateVisualisedToolset(ToolElement, DeleteExisting)

    End Sub

#End Region

#Region "MYTREE EVENTS"

    Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
        'Not called, if the node is already selected. This is what we want.
        MyTree.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' A category shows all of its types in the grid, with the drawings tab in splitGrid's right
    ''' half. A type goes to the editor, with the drawings tab moved into the editor's own split and
    ''' editing locked for protected nodes. Tool states are recomputed in both cases.
    ''' </summary>
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        Select Case True
            Case TypeOf e.Node.Tag Is Category
                GridConstructionTypes.Text = e.Node.Text
                Dim CHierarchy As Libraries.ConstructionTypes = GetNodeLibrary(e.Node)
                ' The category is taken from the node through GetNodeCategory, and its types come
                ' from the library that owns the node's root.
                _XGridConstructionTypes.Datasource = CHierarchy.GetCategoryCtypes(GetNodeCategory(e.Node), True, "Code")
                GridConstructionTypes.BringToFront()

                splitGrid.Panel2Collapsed = False
                splitGrid.Panel2.Controls.Add(_pnlEditConType.tabControlDrawings)
                _pnlEditConType.splitCType.Panel2Collapsed = True
            Case TypeOf e.Node.Tag Is ConstructionType
                Me.UseWaitCursor = True
                _ActiveConstructionType = CType(e.Node.Tag, ConstructionType)
                'Note: setting this while .Visible = false. That means that updating the controls on this panel will not be successful. Means that updating will have to be done when the form is set to visible (message reaches the panel only when visible). When there is a construction type active, the panel will be visible.
                _pnlEditConType.ActiveConstructionType(False) = _ActiveConstructionType

                _pnlEditConType.BringToFront()

                'set visibility and bring to front of _pnlEditConType.tabControlDrawings

                splitGrid.Panel2Collapsed = True
                _pnlEditConType.splitCType.Panel2Collapsed = False
                _pnlEditConType.splitCType.Panel2.Controls.Add(_pnlEditConType.tabControlDrawings)

                ' The editor becomes read-only for nodes under a locked root.
                _pnlEditConType.Locked = NodeLocked(e.Node) And Not CanEdit
                Me.UseWaitCursor = False
        End Select
        EnableDisableTools()
    End Sub

    Private Sub MyTree_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles MyTree.AfterLabelEdit
        ' Label is Nothing when the edit ends with no change, and a blank name cancels the edit.
        ' Category and construction type renames become undoable commands here.
        If e.Label IsNot Nothing Then
            Dim s As String = e.Label.Trim
            If s = "" Then
                e.CancelEdit = True
            Else
                Select Case True
                    Case TypeOf e.Node.Tag Is Category
                        ' The category's Name is set through an undoable change that carries both
                        ' the new and the old value; the node keeps the edited label as its text.
                        Dim cmd As New Command(New UndoableChange(e.Node.Tag, "Name", s, CType(e.Node.Tag, Category).Name, Nothing, ""), "", Nothing, Nothing)
                        cmd.Execute(False)
                        RaiseEvent DataChanged(cmd, Me)
                    Case TypeOf e.Node.Tag Is ConstructionType
                        Dim cmd As New Command(New UndoableChange(e.Node.Tag, "Code", s, CType(e.Node.Tag, ConstructionType).Code, Nothing, ""), "", Nothing, Nothing)
                        cmd.Execute(False)
                        RaiseEvent DataChanged(cmd, Me)
                        ' For types the label edit is cancelled and the text reset to CodeU,
                        ' because the node shows CodeU while the user edited the plain Code.
                        e.CancelEdit = True
                        e.Node.Text = CType(e.Node.Tag, ConstructionType).CodeU
                End Select
            End If
        End If
        ' Leaving label-edit mode restores the Delete shortcut that the Rename command removed,
        ' and the renamed node is re-sorted among its siblings.
        MyTree.LabelEdit = False
        cmnuDelete.ShortcutKeys = Keys.Delete
        Treeview.SortTreeAfterRename(MyTree.Tree, e.Node)
    End Sub

#End Region

#Region "GRIDCONSTRUCTIONTYPES EVENTS"

    ''' <summary>
    ''' Activating a grid row makes that type active and loads it into the editor, even while a
    ''' category node stays selected in the tree.
    ''' </summary>
    Private Sub GridConstructionTypes_AfterRowActivate(sender As Object, e As EventArgs) Handles GridConstructionTypes.AfterRowActivate
        _ActiveConstructionType = CType(GridConstructionTypes.ActiveRow.ListObject, ConstructionType)
        _pnlEditConType.ActiveConstructionType(False) = _ActiveConstructionType
    End Sub

    Private Sub GridConstructionTypes_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridConstructionTypes.DoubleClickRow
        Dim c As ConstructionType = CType(GridConstructionTypes.ActiveRow.ListObject, ConstructionType)
        ' Type nodes are keyed by guid, so a double-click jumps to the type's node; nothing
        ' happens if it is not in the tree.
        Dim n As TreeNode = Treeview.GetTreeNodeWithUniqueID(c.guid.ToString, MyTree.Nodes)
        If n IsNot Nothing Then Me.MyTree.SelectedNode = n
    End Sub

    Private Sub GridConstructionTypes_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridConstructionTypes.InitializeLayout
        e.Layout.Bands(0).Columns("Name").Width = 400
    End Sub

#End Region

#Region "DBGRIDFAVORITES EVENTS"

    Private Sub DBGridFavorites_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles DBGridFavorites.DoubleClickRow
        If e.Row.IsDataRow Then
            Dim ff As Favorite(Of ConstructionType) = CType(e.Row.ListObject, Favorite(Of ConstructionType))
            ' Favorites store the type's guid, which is also its node key, so a double-click
            ' selects the node when it exists.
            Dim n As TreeNode = Treeview.GetTreeNodeWithUniqueID(ff.ReferenceGuid.ToString, MyTree.Nodes)
            If n IsNot Nothing Then Me.MyTree.SelectedNode = n
        End If
    End Sub

    Private Sub DBGridFavorites_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles DBGridFavorites.InitializeRow
        Dim ff As Favorite(Of ConstructionType) = CType(e.Row.ListObject, Favorite(Of ConstructionType))
        ' Favorites with a resolved Reference get a 100 by 100 hatch thumbnail; favorites without
        ' one keep an empty image cell.
        If ff.Reference IsNot Nothing Then e.Row.Cells("UNBOUND_Image").Value = VelmeMex.Libraries.HatchPattern.Thumbnail(ff.Reference.HatchPattern, ff.Reference.HatchScale, ff.Reference.FillColor, ff.Reference.FillBkColor, ff.Reference.Thickness, ff.Reference.Thickness, True, Nothing, 100, 100, Nothing)
    End Sub

    Private Sub DBGridFavorites_MouseDown(sender As Object, e As MouseEventArgs) Handles DBGridFavorites.MouseDown
        If e.Button = MouseButtons.Right Then
            cmnuFavorites.Visible = False
            ' A right-click activates the cell under the pointer so that RemoveFavorite, which
            ' uses ActiveRow, acts on the clicked row.
            Dim ee As UIElement = DBGridFavorites.DisplayLayout.UIElement.ElementFromPoint(e.Location)
            If ee Is Nothing Then Exit Sub
            Dim iSelectableItem = ee.SelectableItem
            If iSelectableItem IsNot Nothing Then
                If iSelectableItem.GetType Is GetType(UltraGridCell) Then
                    DBGridFavorites.ActiveCell = CType(iSelectableItem, UltraGridCell)
                End If
            End If
        End If
    End Sub

    Private Sub DBGridFavorites_LostFocus(sender As Object, e As EventArgs) Handles DBGridFavorites.LostFocus
        cmnuFavorites.Close()
    End Sub

    Private Sub cmnuFavorites_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmnuFavorites.Opening
        ' The menu opens only over a grid cell; over headers, empty space or anything else the
        ' opening is cancelled.
        Dim ee As UIElement = DBGridFavorites.DisplayLayout.UIElement.ElementFromPoint(DBGridFavorites.PointToClient(Cursor.Position))
        If ee Is Nothing Then
            e.Cancel = True
        Else
            Dim iSelectableItem = ee.SelectableItem
            If iSelectableItem Is Nothing OrElse Not iSelectableItem.GetType Is GetType(UltraGridCell) Then
                e.Cancel = True
            Else
                'Do nothing
            End If
        End If

    End Sub

#End Region

#Region "CONTEXT MENU STRIP"

    Private Sub cmnuMyTree_Click(sender As Object, e As EventArgs) Handles cmnuNewCategory.Click, cmnuNewConstructionType.Click, cmnuAddToFavorites.Click, cmnuRemoveFavorite.Click, cmnuDelete.Click, cmnuRename.Click, cmnuCopy.Click, cmnuCut.Click, cmnuPaste.Click, cmnuPrint.Click, cmnuPreview.Click
        ' Each menu item's Name is passed as the command; Action compares it in lower case.
        Action(CType(sender, ToolStripMenuItem).Name)
    End Sub

#End Region


    ''' <summary>
    ''' The edit panel's DataChanged is also handled by _pnlEditConType_DataChanged, which sets the active
    ''' type's node text to its CodeU. This handler sets the selected node's text to CodeU.
    ''' </summary>
    Private Sub _Controls_ControlChangedData() Handles _Controls.ControlChangedData, _XGridConstructionTypes.ChangedData, _pnlEditConType.DataChanged
        ' Only type nodes are relabelled; categories keep their text.
        If MyTree.SelectedNode Is Nothing Then Return
        If Not TypeOf MyTree.SelectedNode.Tag Is ConstructionType Then Return
        Dim c As ConstructionType = CType(MyTree.SelectedNode.Tag, ConstructionType)
        MyTree.SelectedNode.Text = c.CodeU

    End Sub

#Region "Drag Drop"

    ''' <summary>
    ''' Marks a drag candidate only for a left press on an unlocked type node; MouseMove starts the
    ''' drag.
    ''' </summary>
    Private Sub treeOne_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        Dim tv As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
        Dim n As TreeNode = tv.GetNodeAt(e.X, e.Y)
        If n Is Nothing OrElse n.Tag Is Nothing Then Return

        If TypeOf n.Tag Is ConstructionType AndAlso Not NodeLocked(n) Then

            _MouseDownPoint = New Point(e.X, e.Y)
            _MouseDownNode = n
        End If
    End Sub

    ''' <summary>
    ''' In VB, Nothing for a Point is the empty point (0,0), which MouseMove treats as "no drag
    ''' pending".
    ''' </summary>
    Dim _MouseDownPoint As Point = Nothing
    Dim _MouseDownNode As TreeNode = Nothing

    Private Sub MyTree_MouseMove(sender As Object, e As MouseEventArgs)

        If _MouseDownPoint = Nothing Then Return

        ' Straight-line distance from the press point; moving 6 pixels right and 8 down gives
        ' exactly 10, which does not start a drag, while 11 does.
        Dim distance As Double = System.Math.Sqrt((System.Math.Abs(e.X - _MouseDownPoint.X) ^ 2.0) + (System.Math.Abs(e.Y - _MouseDownPoint.Y) ^ 2.0))

        If distance > 10 Then 'So that a click on a Cell in the TreeView will not also do DragDrop.
            ' A clone is passed only so that DragOver can see TreeNode data; the drop itself moves
            ' the original _MouseDownNode.
            MyTree.DoDragDrop(_MouseDownNode.Clone, DragDropEffects.Move)
            _MouseDownNode = Nothing
            _MouseDownPoint = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Releasing the button without dragging clears the pending drag.
    ''' </summary>
    Private Sub MyTree_MouseUp(sender As Object, e As MouseEventArgs)
        _MouseDownNode = Nothing
        _MouseDownPoint = Nothing
    End Sub

    Private Sub treeTwo_DragOver(sender As Object, e As DragEventArgs)
        Dim tv As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
        ' Drops are accepted only on unlocked Category nodes of the dragged type's library. Over
        ' types, other libraries or empty space the effect stays None and DragDrop is not raised.
        e.Effect = DragDropEffects.None
        If e.Data.GetData(GetType(TreeNode)) IsNot Nothing Then

            ' Get the drop node. 
            Dim p As Point = New Point(e.X, e.Y)
            p = tv.PointToClient(p)
            Dim n As TreeNode = tv.GetNodeAt(p)
            If n Is Nothing OrElse n.Tag Is Nothing Then Return

            If TypeOf n.Tag Is Category AndAlso _MouseDownNode IsNot Nothing AndAlso Not NodeLocked(n) AndAlso GetNodeLibrary(n) Is GetNodeLibrary(_MouseDownNode) Then
                ' Set the effect to move. 
                e.Effect = DragDropEffects.Move
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs only after DragOver set Move, so the target is an unlocked category of the same
    ''' library. The original node is moved under it, and the type's Category is updated so the data
    ''' matches the tree.
    ''' </summary>
    Private Sub treeTwo_DragDrop(sender As Object, e As DragEventArgs)
        Dim tv As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
        Dim p As Point = New Point(e.X, e.Y)
        p = tv.PointToClient(p)
        Dim n As TreeNode = tv.GetNodeAt(p)

        _MouseDownNode.Parent.Nodes.Remove(_MouseDownNode)
        n.Nodes.Add(_MouseDownNode)
        n.Expand()

        ' The type's Category is changed through an undoable command to match its new parent node.
        Dim dragged As ConstructionType = CType(_MouseDownNode.Tag, ConstructionType)
        ' The root of the target is handed to LoadMyTree with the command, so a refresh rebuilds
        ' that library's root.
        Dim cmd As New Command(New UndoableChange(dragged, "Category", CType(n.Tag, Category), dragged.Category, Nothing, ""), "", AddressOf LoadMyTree, Treeview.GetRootNode(n))
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)
        _MouseDownNode = Nothing
        _MouseDownPoint = Nothing

    End Sub

#End Region

    Private Sub MyTree_AutoValidateChanged(sender As Object, e As EventArgs) Handles MyTree.AutoValidateChanged

    End Sub
End Class
End Namespace
