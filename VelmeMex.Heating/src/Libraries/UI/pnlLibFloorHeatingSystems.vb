' Provides a library editor for floor-heating systems. A tree lists a user library and a non-user
' library, each holding nested categories and systems, plus a covers node. The right side shows
' whichever grid or panel fits the selected node. Selecting a node runs MyTree_AfterSelect, which
' fills a grid, the default-tube panel or the system panel; EnableDisableTools then sets the tool
' and menu states. Edits from the tree, the clipboard, drag and drop, the tube picker and the
' child views are wrapped in Undo.Command objects, executed at once and passed up through
' DataChanged. The host supplies units and edit rights through GenericEvent, and the constructor's
' Reload must run before Action can act on a selected node.
Imports System.ComponentModel
Imports VelmeMex
Imports VelmeMex.Heating.Libraries
Imports VelmeMex.Libraries
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Libraries
Imports VelmeMex.Products
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Systems
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics

Namespace Libraries.UI
''' <summary>
''' The host uses these interfaces to send commands (Action), collect tools (ToolSet) and receive
''' undo commands (DataChanged). The panel uses GenericEvent to ask the host questions.
''' </summary>
Public Class pnlLibFloorHeatingSystems
    Implements Undo.IDataChanger, IRaisesGenericEvent, IReceivesActions, IHasHelp, Toolsets.IHasToolSet, ILocalizable

    ''' <summary>
    ''' Normal allows editing and shows the covers node. SelectSystems adds tree check boxes, drops
    ''' the context menu, hides the covers node and locks the system panel, so systems can only be
    ''' picked and then read back through SelectedSystems.
    ''' </summary>
    Public Enum Modes
        Normal = 0
        SelectSystems = 1
    End Enum

    Public Event DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object) Implements Undo.IDataChanger.DataChanged
    ''' <summary>
    ''' This panel raises it with "GetUnits" or "CanEditLibraries" and reads the host's answer from
    ''' the ByRef argument. If the argument is still Nothing afterwards, defaults apply: new Units,
    ''' or no edit rights.
    ''' </summary>
    Public Event GenericEvent(ByVal sender As Object, ByVal EventType As String, ByRef EventArgument As Object) Implements IRaisesGenericEvent.GenericEvent
    Public Event GetTool As Toolsets.IHasToolSet.GetToolEventHandler Implements Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset(sender As Object, PreserveTabs As Boolean) Implements Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Event FocusRibbonTab As Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements Toolsets.IHasToolSet.FocusRibbonTab
    Private Event DeleteRibbonGroup As Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' Writes to _Toolset directly instead of going through the ToolSet property, so the ribbon
    ''' must already have been built by an earlier ToolSet read.
    ''' </summary>
    Public Sub UpdateMyToolset(ByVal ToolKey As String, e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements Toolsets.IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
    End Sub

    Private WithEvents _Controls As WindowsForms.XControlList
    Private WithEvents _Toolset As WindowsForms.Toolsets.Toolset
    ''' <summary>
    ''' Detail view for one system. It is created once in the constructor and pointed at each newly
    ''' selected system instead of being recreated.
    ''' </summary>
    Private WithEvents _pnlSystem As pnlFloorHeatingSystem
    ''' <summary>
    ''' Declared WithEvents so that cover edits made in the grid reach _XGridCovers_ChangedData and
    ''' from there DataChanged; the systems grid's events are not handled here.
    ''' </summary>
    Private WithEvents _XGridCovers As WindowsForms.XGrid
    Private _XGridSystems As WindowsForms.XGrid

    Private _frmSelect As VelmeMex.Products.UI.frmSelectLibProducts
    Private _HelpTopic As String
    ''' <summary>
    ''' Moves lists of systems to and from the clipboard under the "LibFloorSystems" format, which
    ''' ClipboardCopy, ClipboardPaste and HaveDataForPaste all share.
    ''' </summary>
    Private _clipSer As New ClipboardSerializer(Nothing)

    Private _Mode As Modes
    Private _Units As Units
    Private LibCovers As FloorHeatingCovers
    ''' <summary>
    ''' The non-user library object is created once and only gets new units on later reloads.
    ''' LibUser and LibCovers are replaced on every Reload, so any code holding their old objects
    ''' keeps stale data.
    ''' </summary>
    Private LibVelmeMex, LibUser As FloorHeatingSystems
    ''' <summary>
    ''' Pipe tables from the non-user heating-pipe library followed by the user one, refilled by
    ''' Reload; TubeModel searches them in this order.
    ''' </summary>
    Public TubesTables As New TSystem.ComponentModel.ExtendedList(Of Piping.Products.PipeTable)
    ''' <summary>
    ''' The system currently shown in _pnlSystem, set by MyTree_AfterSelect. ClipboardCopy and
    ''' pnlSystem_DataChanged rely on it matching the selected node's Tag.
    ''' </summary>
    Private _System As FloorHeatingSystem
    ''' <summary>
    ''' True only while SaveChanges runs; during that time Action ignores every command and returns
    ''' False.
    ''' </summary>
    Private lChangeByCode As Boolean

    Public Sub New(ByVal mode As Modes)
        InitializeComponent()
        ' _Controls must exist before the first Strings call; until then Strings returns the key
        ' followed by " not found".
        _Controls = New WindowsForms.XControlList(Me, "Heating\" & Me.Name, False)
        _Controls.Localize(Applications.Application.Current.Language)
        WindowsForms.Fonts.SetFont(Me, True)

        _Mode = mode
        MyTree.AllowDrop = True
        ' Check boxes appear only in selection mode, where MyTree_AfterCheck spreads a check down
        ' to child nodes.
        MyTree.CheckBoxes = _Mode = Modes.SelectSystems
        If _Mode = Modes.SelectSystems Then MyTree.ContextMenuStrip = Nothing

        SetIcons()

        _pnlSystem = New pnlFloorHeatingSystem With {.Dock = DockStyle.Fill}
        ' _pnlSystem has no Handles clause, so this handler is its only route: it ties panel edits
        ' to the selected tree node before they are passed on.
        AddHandler _pnlSystem.DataChanged, AddressOf pnlSystem_DataChanged
        splitTree.Panel2.Controls.Add(_pnlSystem)

        ' Grids are set up before Reload because Reload selects a node, and MyTree_AfterSelect may
        ' then assign a grid Datasource.
        InitializeGrids()
        Reload()

        _HelpTopic = "floorheatingsystems"
    End Sub

    Private Sub SetIcons()
        cmnuNewCategory.Image = Imaging.Utils.GetImage("Common\folder_16.png")
        cmnuNewSystem.Image = Imaging.Utils.GetImage("Heating\floor_heating_16.png")
        cmnuCopy.Image = Imaging.Utils.GetImage("Common\copy_edit_co.png")
        cmnuCut.Image = Imaging.Utils.GetImage("Common\Cut_red.png")
        cmnuPaste.Image = Imaging.Utils.GetImage("Common\paste.png")
        cmnuDelete.Image = Imaging.Utils.GetImage("Common\DeleteRed_16x16.png")
        cmnuRename.Image = Imaging.Utils.GetImage("Common\rename2.png")
        btnSelectTube.Image = Imaging.Utils.GetImage("Common\binoculars_16.png")
    End Sub

    Private Sub InitializeGrids()
        _XGridSystems = New WindowsForms.XGrid(GridSystems, WindowsForms.Infragistics.Grids.GridMode.MultiRowDetail, Applications.Application.Current.Language, _Controls.Translations, Me.Name,
                                               New String() {"Name", "TubeShortName", "FLOOR_COVER_NAME", "Rb", "Su", "lamda_E", "Sins", "lamda_INS"}, 1)
        _XGridSystems.ShowSymbols = False
        ' Registers a callback that XGrid calls with the grid layout, so that row selectors and
        ' header lines are applied by InitiateGridSystems.
        _XGridSystems.SetInitiateGridMethod(AddressOf InitiateGridSystems)

        _XGridCovers = New WindowsForms.XGrid(GridCovers, WindowsForms.Infragistics.Grids.GridMode.SingleRowInForm, Applications.Application.Current.Language, _Controls.Translations, Me.Name,
                                              New String() {"Name", "Rb"}, 1)
        _XGridCovers.ShowSymbols = False
        _XGridCovers.SetInitiateGridMethod(AddressOf InitiateGridCovers)
    End Sub

    ''' <summary>
    ''' Asks the host for units, rebuilds the libraries and tube tables for those units, and reloads
    ''' the tree. It then restores the earlier selection by node name, falling back to the first
    ''' root node.
    ''' </summary>
    Private Sub Reload()
        Dim param As Object = Nothing
        RaiseEvent GenericEvent(Me, "GetUnits", param)
        ' Example: if the host ignores "GetUnits", param stays Nothing and a default Units object
        ' is used everywhere below.
        _Units = If(param Is Nothing, New Units(), CType(param, Units))

        If LibVelmeMex Is Nothing Then
            LibVelmeMex = New FloorHeatingSystems(LibraryType.VelmeMex, _Units)
        Else
            LibVelmeMex.Units = _Units
        End If

        LibUser = New FloorHeatingSystems(LibraryType.User, _Units)
        ' The user library receives the non-user library here, so that one has to be created (or
        ' updated) first.
        LibUser.ResolveFavorites(LibVelmeMex)

        LibCovers = New FloorHeatingCovers(LibraryType.VelmeMex, _Units)

        ' Cleared first so that repeated reloads do not add the same tables twice.
        TubesTables.Clear()
        For Each libtable In VelmeMex.Products.Manager.Instance.GetCachedLibrary(Categories.HeatingPipes, LibraryType.VelmeMex, _Units).Tables
            TubesTables.Add(CType(libtable, Piping.Products.PipeTable))
        Next
        For Each libtable In VelmeMex.Products.Manager.Instance.GetCachedLibrary(Categories.HeatingPipes, LibraryType.User, _Units).Tables
            TubesTables.Add(CType(libtable, Piping.Products.PipeTable))
        Next

        _pnlSystem.Units = _Units
        _pnlSystem.LibCovers = LibCovers

        ' The node is captured before LoadMyTree clears every node. The old object is detached
        ' after that, so only its Name is used to find its replacement.
        Dim SelectedNode = MyTree.SelectedNode

        LoadMyTree()

        If SelectedNode IsNot Nothing Then
            ' Node names are category or system guids, or "R:" root keys, and these stay the same
            ' across a rebuild. True makes the search cover every level.
            Dim nodes = MyTree.Nodes.Find(SelectedNode.Name, True)
            If nodes.Length > 0 Then
                SelectedNode = nodes(0)
            Else
                SelectedNode = Nothing
            End If
        End If

        If SelectedNode IsNot Nothing Then
            MyTree.SelectedNode = SelectedNode
        Else
            ' Reached on first load, or when the earlier item no longer exists; Nodes(0) is
            ' whichever root sorts first.
            MyTree.SelectedNode = MyTree.Nodes(0)
        End If
    End Sub

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        ' Unit descriptions are pushed before each Localize call so that labels and grid headers
        ' show the current units. The systems grid gets the True variant of GetUnitDescriptions;
        ' the others get False.
        Applications.WindowsForms.UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)
        _Controls.CurrentUnits = _Units.GetUnitDescriptions(False)
        _Controls.Localize(Language)
        _XGridCovers.CurrentUnits = _Units.GetUnitDescriptions(False)
        _XGridCovers.Localize(Language, True)
        _XGridSystems.CurrentUnits = _Units.GetUnitDescriptions(True)
        _XGridSystems.Localize(Language, True)
    End Sub

    ''' <summary>
    ''' With no argument it rebuilds the whole tree. With a node it clears that node's children and
    ''' refills them from its Tag, recursing through subcategories. It is also handed to
    ''' Undo.Command objects as their callback, together with a node or Nothing.
    ''' </summary>
    Private Sub LoadMyTree(Optional ByVal mNode As Object = Nothing)
        Dim node As TreeNode = CType(mNode, TreeNode)
        If node Is Nothing Then
            Dim myIcons As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
            With myIcons
                .Images.Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
                .Images.Add("FolderLocked", Imaging.Utils.GetImage("Common\folder_16_locked.png"))
                .Images.Add("System", Imaging.Utils.GetImage("Heating\floor_heating_16.png"))
                .Images.Add("Cover", Imaging.Utils.GetImage("Common\epistrosi.png"))
            End With
            MyTree.Nodes.Clear()
            Dim oldIcons As ImageList = MyTree.ImageList
            MyTree.ImageList = myIcons
            ' The replaced ImageList is disposed only after the new one is attached, so repeated
            ' rebuilds do not leak image handles.
            If oldIcons IsNot Nothing AndAlso oldIcons IsNot myIcons Then oldIcons.Dispose()

            ' Root keys are "R:" plus the numeric library type. AddSystem, DoCategoryDrop and
            ' DoSystemDrop build the same key to find these roots again.
            Dim myUserNode = MyTree.Nodes.Add("R:" & CInt(LibUser.Type), Strings("MyTree_User"), "Folder", "Folder")
            myUserNode.Tag = LibUser
            LoadMyTree(myUserNode)

            Dim myLibNode = MyTree.Nodes.Add("R:" & CInt(LibVelmeMex.Type), "VelmeMex", "FolderLocked", "FolderLocked")
            myLibNode.Tag = LibVelmeMex
            LoadMyTree(myLibNode)

            ' The covers root exists only in Normal mode. It gets no child nodes; its content is
            ' shown in GridCovers.
            If _Mode = Modes.Normal Then
                myLibNode = MyTree.Nodes.Add("R:Covers", Strings("MyTree_Covers"), "Cover", "Cover")
                myLibNode.Tag = LibCovers
            End If

            ' Categories sort before systems, and library roots before the covers root; all other
            ' nodes sort by text.
            MyTree.TreeViewNodeSorter = New TreeNodeComparer
            MyTree.Sort()
            MyTree.ExpandAll()
        Else
            node.Nodes.Clear()
            ' Select Case True runs the first Case whose condition holds; here the choice depends
            ' on the type of the node's Tag.
            Select Case True
                Case TypeOf node.Tag Is FloorHeatingSystems
                    Dim [lib] = CType(node.Tag, FloorHeatingSystems)
                    For Each cat In [lib].Categories
                        ' Categories of the user library get the plain folder icon; all others get
                        ' the locked one.
                        Dim icon = CStr(IIf(CType([lib].Type, LibraryType) = LibraryType.User, "Folder", "FolderLocked"))
                        Dim myNode = node.Nodes.Add(cat.guid.ToString, cat.Name, icon, icon)
                        myNode.Tag = cat

                        LoadMyTree(myNode)
                    Next
                    ' Root-level systems are added after the categories and are fetched with a
                    ' Nothing category.
                    For Each s As FloorHeatingSystem In [lib].GetCategorySystems(Nothing, False)
                        Dim myNode = node.Nodes.Add(s.guid.ToString, s.Name, "System", "System")
                        myNode.Tag = s
                    Next
                Case TypeOf node.Tag Is Models.Category
                    Dim [lib] = GetNodeLibrary(node)
                    Dim icon = CStr(IIf(CType([lib].Type, LibraryType) = LibraryType.User, "Folder", "FolderLocked")).ToString
                    Dim cat = CType(node.Tag, Models.Category)
                    For Each childCat In cat.SubCategories
                        Dim myNode = node.Nodes.Add(childCat.guid.ToString, childCat.Name, icon, icon)
                        myNode.Tag = childCat

                        LoadMyTree(myNode)
                    Next
                    ' Systems of this category are added after its subcategories, which were
                    ' filled recursively just above.
                    For Each s As FloorHeatingSystem In [lib].GetCategorySystems(cat, False)
                        Dim myNode = node.Nodes.Add(s.guid.ToString, s.Name, "System", "System")
                        myNode.Tag = s
                    Next
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Walks up the parent chain to the first node tagged with a FloorHeatingSystems library. If no
    ''' such node is found (the covers root, or Nothing) it returns the non-user library. Example:
    ''' for a system two categories deep it returns the library of that root.
    ''' </summary>
    Private Function GetNodeLibrary(ByVal node As TreeNode) As FloorHeatingSystems
        While node IsNot Nothing AndAlso Not TypeOf node.Tag Is FloorHeatingSystems
            node = node.Parent
        End While
        If node IsNot Nothing Then Return CType(node.Tag, FloorHeatingSystems)
        Return LibVelmeMex
    End Function

    ''' <summary>
    ''' The result depends on MyTree.SelectedNode; the node argument is not read. It returns the
    ''' selected category, or the parent category of a selected system, and Nothing for a library
    ''' root or a system that has no category.
    ''' </summary>
    Private Function GetNodeCategory(ByVal node As TreeNode) As Models.Category
        If TypeOf MyTree.SelectedNode.Tag Is FloorHeatingSystems OrElse (TypeOf MyTree.SelectedNode.Tag Is FloorHeatingSystem AndAlso CType(MyTree.SelectedNode.Tag, FloorHeatingSystem).Category Is Nothing) Then
            Return Nothing
        ElseIf TypeOf MyTree.SelectedNode.Tag Is Models.Category Then
            Return CType(MyTree.SelectedNode.Tag, Models.Category)
        ElseIf TypeOf MyTree.SelectedNode.Parent.Tag Is Models.Category Then
            Return CType(MyTree.SelectedNode.Parent.Tag, Models.Category)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' A node is locked when its library is the non-user one and the host has not granted edit
    ''' rights. User-library nodes are never locked; the covers root falls back to the non-user
    ''' library, so it is locked without rights.
    ''' </summary>
    Private Function NodeLocked(ByVal node As TreeNode) As Boolean
        Return (GetNodeLibrary(node).Type = LibraryType.VelmeMex AndAlso Not CanEdit)
    End Function

    ''' <summary>
    ''' Shows the table name, model name and table image of the selected library's default tube, or
    ''' blanks all three when no default tube is set.
    ''' </summary>
    Private Sub UpdatePnlDefaultTube()
        Dim _lib = GetNodeLibrary(MyTree.SelectedNode)

        If _lib.DefaultTubeModel IsNot Nothing Then
            labelTubeTable.Text = _lib.DefaultTubeModel.Table.Name
            labelTubeModel.Text = _lib.DefaultTubeModel.Name
            picTube.Image = Imaging.Utils.GetImage(_lib.DefaultTubeModel.Table.Image)
        Else
            labelTubeTable.Text = ""
            labelTubeModel.Text = ""
            picTube.Image = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Commands are matched in lower case, so ribbon keys ("NewFSystem"), short verbs ("new") and
    ''' context-menu item names all reach the same handler. It returns False without doing anything
    ''' when no node is selected or a save is running, and True otherwise, even for an unknown
    ''' command.
    ''' </summary>
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        If MyTree.SelectedNode Is Nothing OrElse lChangeByCode Then Return False

        Select Case cmd.ToLowerInvariant
            Case "newfsystemcat", cmnuNewCategory.Name.ToLowerInvariant
                AddCategory()
            Case "newfsystem", "new", cmnuNewSystem.Name.ToLowerInvariant
                AddSystem()
            Case "deletefsystem", "delete", cmnuDelete.Name.ToLowerInvariant
                If TypeOf MyTree.SelectedNode.Tag Is Models.Category Then
                    DeleteCategory()
                ElseIf TypeOf MyTree.SelectedNode.Tag Is FloorHeatingSystem Then
                    DeleteSystem()
                End If
            Case "renamefsystem", "rename", cmnuRename.Name.ToLowerInvariant
                ' Label editing is switched on only for this edit. The Delete shortcut is removed
                ' so that pressing Delete edits the text instead of deleting the node;
                ' MyTree_AfterLabelEdit restores both.
                MyTree.LabelEdit = True
                cmnuDelete.ShortcutKeys = Keys.None
                MyTree.SelectedNode.BeginEdit()
            Case "copy", cmnuCopy.Name.ToLowerInvariant
                ClipboardCopy(False)
            Case "cut", cmnuCut.Name.ToLowerInvariant
                ClipboardCopy(True)
            Case "paste", cmnuPaste.Name.ToLowerInvariant
                ClipboardPaste()
            Case "undo", "redo"
                ' arg must be the Undo.Command being undone or redone; only the label of its
                ' active node is refreshed here.
                UndoRedo(CType(arg, VelmeMex.Undo.Command))
            Case "save"
                SaveChanges()
        End Select

        Return True
    End Function

#Region " MyTree Actions "

    ''' <summary>
    ''' Πρόσθεσε νέα Οικογένεια στην επιλεγμένη Βιβλιοθήκη 
    ''' </summary>
    Private Sub AddCategory()
        ' Stops for no selection or the covers root. The non-user library additionally needs
        ' CanEdit; user libraries are always editable.
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        If TypeOf MyTree.SelectedNode.Tag Is FloorHeatingCovers Then Exit Sub

        Dim _lib = GetNodeLibrary(MyTree.SelectedNode)
        If _lib.Type <> LibraryType.User And Not CanEdit Then Exit Sub

        Dim changes As New List(Of Undo.UndoableChange)
        ' Created with ID 0 and the localized default name; the ID is then set to one more than
        ' the sibling count. Example: with three root categories the new one gets ID 4.
        Dim newCat As New Models.Category(0, Strings("Tool_NewFSystemCat"), "", "")
        Dim node As Models.Category = GetNodeCategory(MyTree.SelectedNode)
        Dim folderNode As TreeNode = MyTree.SelectedNode
        ' When a system is selected, the new category is placed beside it, in the system's parent
        ' node.
        If TypeOf folderNode.Tag Is FloorHeatingSystem Then folderNode = folderNode.Parent
        If node Is Nothing Then
            newCat.ID = _lib.Categories.Count + 1
            changes.Add(Undo.UndoableChange.AddToList(newCat, _lib.Categories, Nothing, "", -1))
        Else
            newCat.ID = node.SubCategories.Count + 1
            changes.Add(Undo.UndoableChange.AddToList(newCat, node.SubCategories, Nothing, "", -1))
        End If

        If changes.Count > 0 Then
            ' The command carries LoadMyTree and the folder node, so undo rebuilds that folder.
            ' On the first execution the node is added by hand below instead.
            Dim cmd As New Undo.Command(changes, "", AddressOf LoadMyTree, folderNode)
            ' Executed before the tree node is added, so the category is already in its list when
            ' renaming starts.
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)

            Dim icon As String = "Folder"
            If _lib.Type = LibraryType.VelmeMex Then icon = "FolderLocked"

            ' Keyed by the category guid, which is what Reload, AddSystem and drag-drop use to
            ' find the node later.
            Dim newNode As TreeNode = folderNode.Nodes.Add(newCat.guid.ToString, newCat.Name, icon, icon)
            newNode.Tag = newCat

            MyTree.SelectedNode = newNode
            ' Starts label editing at once so the user can replace the default name.
            Action("Rename")
        End If
    End Sub

    Private Sub DeleteCategory()
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        If Not TypeOf MyTree.SelectedNode.Tag Is Models.Category Then Exit Sub

        Dim _lib = GetNodeLibrary(MyTree.SelectedNode)
        If _lib.Type <> LibraryType.User And Not CanEdit Then Exit Sub

        Dim cat As Models.Category = CType(MyTree.SelectedNode.Tag, Models.Category)
        ' Counts the systems under this category with the True flag of GetCategorySystems. Any
        ' count above zero blocks the delete with a message naming the category and the count.
        Dim subSystemsCount = _lib.GetCategorySystems(cat, True).Count
        If subSystemsCount > 0 Then
            MsgBox(Strings("MsgCannotDeleteCategory", {cat.Name, subSystemsCount.ToString}),
                    MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim changes As New List(Of Undo.UndoableChange)
        ' The category is removed either from its parent category's list or from the library's
        ' root list, depending on the parent node. With any other parent, nothing is queued and
        ' nothing changes.
        If TypeOf MyTree.SelectedNode.Parent.Tag Is Models.Category Then
            Dim parCat = CType(MyTree.SelectedNode.Parent.Tag, Models.Category)
            changes.Add(Undo.UndoableChange.RemoveFromList(cat, parCat.SubCategories, Nothing, "", -1))
        ElseIf TypeOf MyTree.SelectedNode.Parent.Tag Is FloorHeatingSystems Then
            changes.Add(Undo.UndoableChange.RemoveFromList(cat, _lib.Categories, Nothing, "", -1))
        End If

        If changes.Count > 0 Then
            Dim cmd As New Undo.Command(changes, "", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)

            ' The node is removed only after the command has run, so the tree follows the model.
            MyTree.SelectedNode.Remove()
        End If
    End Sub

    Private Sub AddSystem()
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        If TypeOf MyTree.SelectedNode.Tag Is FloorHeatingCovers Then Exit Sub

        Dim _lib = GetNodeLibrary(MyTree.SelectedNode)
        If _lib.Type <> LibraryType.User And Not CanEdit Then Exit Sub

        Dim node As Models.Category = GetNodeCategory(MyTree.SelectedNode)

        Dim folderNode As TreeNode = Nothing
        ' The target folder is found by key: the library root "R:<type>" when there is no
        ' category, otherwise the category's guid.
        If node Is Nothing Then
            folderNode = Treeview.GetTreeNode("R:" & CInt(_lib.Type), MyTree.Nodes)
        Else
            folderNode = Treeview.GetTreeNode(node.guid.ToString, MyTree.Nodes)
        End If

        ' The default name is the MsgNewSystem text plus one more than the number of systems at
        ' that level. Example: with two systems present, the suffix is 3.
        Dim fname As String = Strings("MsgNewSystem") & " " & (_lib.GetCategorySystems(node, False).Count + 1).ToString
        ' The new system starts with the library's default tube model and belongs to the target
        ' category.
        Dim sys As New FloorHeatingSystem(fname, "", _lib.DefaultTubeModel, node)
        Dim cmd As New Undo.Command(Undo.UndoableChange.AddToList(sys, _lib.Systems, Nothing, "", -1), "", AddressOf LoadMyTree, folderNode)
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)

        Dim newNode = folderNode.Nodes.Add(sys.guid.ToString, sys.Name, "System", "System")
        newNode.Tag = sys

        MyTree.SelectedNode = newNode
        Action("Rename")
    End Sub

    Private Sub DeleteSystem()
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        If Not TypeOf MyTree.SelectedNode.Tag Is FloorHeatingSystem Then Exit Sub

        Dim _lib = GetNodeLibrary(MyTree.SelectedNode)
        If _lib.Type <> LibraryType.User And Not CanEdit Then Exit Sub

        Dim sys = CType(MyTree.SelectedNode.Tag, FloorHeatingSystem)
        ' LoadMyTree and the parent node go to the command; the selected node itself is removed
        ' directly after the command executes.
        Dim cmd As New Undo.Command(Undo.UndoableChange.RemoveFromList(sys, _lib.Systems, Nothing, "", -1), "", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)

        MyTree.SelectedNode.Remove()
    End Sub

#End Region

    ''' <summary>
    ''' Copies the Name of the command's active node Tag back into the node label, so an undone or
    ''' redone rename shows in the tree. Commands without an active node change nothing here.
    ''' </summary>
    Private Sub UndoRedo(ByVal ucmd As Undo.Command)
        If ucmd.ActiveNode IsNot Nothing Then
            Select Case True
                Case TypeOf ucmd.ActiveNode.Tag Is Models.Category
                    ucmd.ActiveNode.Text = CType(ucmd.ActiveNode.Tag, Models.Category).Name
                Case TypeOf ucmd.ActiveNode.Tag Is FloorHeatingSystem
                    ucmd.ActiveNode.Text = CType(ucmd.ActiveNode.Tag, FloorHeatingSystem).Name
            End Select
        End If
    End Sub

#Region " Clipboard functions "

    Private Function HaveDataForPaste() As Boolean
        Return WindowsForms.Util.ClipboardContainsData("LibFloorSystems")
    End Function

    ''' <summary>
    ''' Copies the selected system to the clipboard. For a folder node it copies the rows selected
    ''' in GridSystems instead. With lcut it also removes those systems from the node's library in
    ''' one undoable command.
    ''' </summary>
    Private Sub ClipboardCopy(ByVal lcut As Boolean)
        If MyTree.SelectedNode Is Nothing OrElse TypeOf MyTree.SelectedNode.Tag Is FloorHeatingCovers Then Exit Sub
        ' A cut on a locked node quietly becomes a plain copy.
        If lcut And NodeLocked(MyTree.SelectedNode) Then lcut = False

        Dim SelList As New List(Of FloorHeatingSystem)
        Dim changes As New List(Of Undo.UndoableChange)
        If TypeOf MyTree.SelectedNode.Tag Is FloorHeatingSystem Then
            ' Uses _System, which MyTree_AfterSelect set to this node's Tag.
            SelList.Add(_System)
            If lcut Then changes.Add(Undo.UndoableChange.RemoveFromList(_System, GetNodeLibrary(MyTree.SelectedNode).Systems, Nothing, "", -1))
        Else
            ' For category and library nodes the selection comes from the grid; IsDataRow skips
            ' rows that are not bound to a system.
            For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In GridSystems.Selected.Rows
                If row.IsDataRow Then
                    Dim sys As FloorHeatingSystem = CType(row.ListObject, FloorHeatingSystem)
                    SelList.Add(sys)
                    If lcut Then changes.Add(Undo.UndoableChange.RemoveFromList(sys, GetNodeLibrary(MyTree.SelectedNode).Systems, Nothing, "", -1))
                End If
            Next
        End If

        ' When nothing is selected nothing is sent, and the clipboard keeps its previous content.
        If SelList.Count > 0 Then _clipSer.SendToClipboard("LibFloorSystems", SelList)

        If changes.Count > 0 Then
            Dim cmd As New Undo.Command(changes, Strings("MsgCutItems"), AddressOf LoadMyTree, MyTree.SelectedNode)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)

            MyTree.BeginUpdate()
            ' A single cut system loses its node, so the selection moves to the parent, and that
            ' parent's children are rebuilt between BeginUpdate and EndUpdate to avoid flicker.
            If TypeOf MyTree.SelectedNode.Tag Is FloorHeatingSystem Then MyTree.SelectedNode = MyTree.SelectedNode.Parent
            MyTree.SelectedNode.Nodes.Clear()
            LoadMyTree(MyTree.SelectedNode)
            MyTree.EndUpdate()
        End If

        ' Paste availability depends on the clipboard, so tool states are refreshed after every
        ' copy or cut.
        EnableDisableTools()
    End Sub

    ''' <summary>
    ''' Adds the clipboard systems to the selected node's library under the selected category. It
    ''' does nothing for no selection, the covers root or a locked node.
    ''' </summary>
    Private Sub ClipboardPaste()
        If MyTree.SelectedNode Is Nothing OrElse TypeOf MyTree.SelectedNode.Tag Is FloorHeatingCovers Then Exit Sub
        If NodeLocked(MyTree.SelectedNode) Then Exit Sub

        ' A Nothing result means the clipboard holds no matching data, and nothing is pasted.
        Dim clipList As IList(Of FloorHeatingSystem) = _clipSer.GetListFromClipboard(Of FloorHeatingSystem)("LibFloorSystems")
        Dim _lib = GetNodeLibrary(MyTree.SelectedNode)
        If clipList IsNot Nothing Then
            Dim changes As New List(Of Undo.UndoableChange)
            For Each Sys In clipList
                ' Each system's Category is assigned directly, outside the command; only the list
                ' additions are undoable.
                Sys.Category = GetNodeCategory(MyTree.SelectedNode)
                changes.Add(Undo.UndoableChange.AddToList(Sys, _lib.Systems, Nothing, "", -1))
            Next
            If changes.Count > 0 Then
                Dim cmd As New Undo.Command(changes, Strings("MsgPasteItems"), AddressOf LoadMyTree, Nothing)
                cmd.Execute(False)
                RaiseEvent DataChanged(cmd, Me)

                ' The Tag is kept so the same item can be selected again after the full rebuild
                ' replaces every node.
                Dim item = MyTree.SelectedNode.Tag
                LoadMyTree()
                MyTree.SelectedNode = Treeview.GetTreeNodeByTag(item, MyTree.Nodes)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disables every ribbon tool and context-menu item, then enables them by the kind of node
    ''' selected; the covers root keeps everything disabled. With no selection it exits before
    ''' UpdateVisualisedToolset is raised.
    ''' </summary>
    Private Sub EnableDisableTools()
        ToolSet.Disable()
        For Each item As ToolStripItem In cmnuMyTree.Items
            item.Enabled = False
        Next
        If MyTree.SelectedNode Is Nothing Then Exit Sub

        Select Case True
            Case TypeOf MyTree.SelectedNode.Tag Is FloorHeatingCovers
            Case TypeOf MyTree.SelectedNode.Tag Is FloorHeatingSystems
                ' _canEdit is also True whenever the host's CanEdit answer is True.
                Dim _canEdit As Boolean = GetNodeLibrary(MyTree.SelectedNode).Type = 9999 OrElse CanEdit
                ToolSet.GetTool("NewFSystemCat").Enabled = _canEdit
                cmnuNewCategory.Enabled = _canEdit
                ToolSet.GetTool("NewFSystem").Enabled = _canEdit
                cmnuNewSystem.Enabled = _canEdit
                ' Copy is always on for library roots; Rename and Delete stay off because a
                ' library root cannot be renamed or deleted here.
                ToolSet.GetTool("Copy").Enabled = True
                ToolSet.GetTool("Cut").Enabled = _canEdit
                ToolSet.GetTool("Paste").Enabled = _canEdit AndAlso HaveDataForPaste()
                cmnuPaste.Enabled = _canEdit AndAlso HaveDataForPaste()

            ' Categories also enable Rename and Delete. The ribbon's Copy and Cut are set, while
            ' the context-menu Copy and Cut stay disabled.
            Case TypeOf MyTree.SelectedNode.Tag Is Models.Category
                Dim _canEdit As Boolean = GetNodeLibrary(MyTree.SelectedNode).Type = 9999 OrElse CanEdit
                ToolSet.GetTool("NewFSystemCat").Enabled = _canEdit
                cmnuNewCategory.Enabled = _canEdit
                ToolSet.GetTool("NewFSystem").Enabled = _canEdit
                ToolSet.GetTool("Copy").Enabled = True
                ToolSet.GetTool("Cut").Enabled = _canEdit
                cmnuNewSystem.Enabled = _canEdit
                ToolSet.GetTool("Paste").Enabled = _canEdit AndAlso HaveDataForPaste()
                cmnuPaste.Enabled = _canEdit AndAlso HaveDataForPaste()
                ToolSet.GetTool("RenameFSystem").Enabled = _canEdit
                cmnuRename.Enabled = _canEdit
                ToolSet.GetTool("DeleteFSystem").Enabled = _canEdit
                cmnuDelete.Enabled = _canEdit

            ' Systems set every tool and every menu item; Copy is enabled even without edit
            ' rights.
            Case TypeOf MyTree.SelectedNode.Tag Is FloorHeatingSystem
                Dim _canEdit As Boolean = GetNodeLibrary(MyTree.SelectedNode).Type = 9999 OrElse CanEdit
                ToolSet.GetTool("NewFSystemCat").Enabled = _canEdit
                cmnuNewCategory.Enabled = _canEdit
                ToolSet.GetTool("NewFSystem").Enabled = _canEdit
                cmnuNewSystem.Enabled = _canEdit
                ToolSet.GetTool("Copy").Enabled = True
                cmnuCopy.Enabled = True
                ToolSet.GetTool("Cut").Enabled = _canEdit
                cmnuCut.Enabled = _canEdit
                ToolSet.GetTool("Paste").Enabled = _canEdit AndAlso HaveDataForPaste()
                cmnuPaste.Enabled = _canEdit AndAlso HaveDataForPaste()
                ToolSet.GetTool("RenameFSystem").Enabled = _canEdit
                cmnuRename.Enabled = _canEdit
                ToolSet.GetTool("DeleteFSystem").Enabled = _canEdit
                cmnuDelete.Enabled = _canEdit
        End Select
        ' Tells the host to redraw the ribbon from the updated tool states without changing the
        ' active tab.
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

#End Region

#Region " Interface Action Methods "

    ''' <summary>
    ''' Saves the covers and the user library always, and the non-user library only with edit
    ''' rights, while lChangeByCode blocks Action. All three calls share one Try, so a failure shows
    ''' its message and skips the saves after it.
    ''' </summary>
    Public Sub SaveChanges()
        Me.UseWaitCursor = True
        lChangeByCode = True
        Try
            LibCovers.Save()
            LibUser.Save()
            If CanEdit Then LibVelmeMex.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
        lChangeByCode = False
        Me.UseWaitCursor = False
    End Sub

#End Region

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    ''' <summary>
    ''' Stamps the command with the selected node so UndoRedo can refresh its label later. It
    ''' updates the node text at once when a change touches Name, then forwards the command with the
    ''' panel as sender.
    ''' </summary>
    Private Sub pnlSystem_DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object)
        cmd.ActiveNode = MyTree.SelectedNode
        For Each change In cmd.Changes
            Select Case change.PropertyName.ToLowerInvariant
                Case "name"
                    MyTree.SelectedNode.Text = _System.Name
            End Select
        Next

        RaiseEvent DataChanged(cmd, sender)
    End Sub

    ''' <summary>
    ''' The picker form is created once and reused. A chosen model becomes the selected library's
    ''' DefaultTubeModel through an undoable property change, after which the tube panel is
    ''' refreshed; Cancel or no selection changes nothing.
    ''' </summary>
    Private Sub btnSelectTube_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectTube.Click
        If _frmSelect Is Nothing Then
            _frmSelect = New VelmeMex.Products.UI.frmSelectLibProducts(_Units, VelmeMex.Products.UI.frmSelectLibProducts.Modes.DBAdmin, Applications.Application.Current.Language, Categories.HeatingPipes)
        End If
        If _frmSelect.ShowDialog(Nothing, Nothing) = DialogResult.OK Then
            If _frmSelect.SelectedModel IsNot Nothing Then
                Dim _lib = GetNodeLibrary(MyTree.SelectedNode)
                Dim _newTubeModel = CType(_frmSelect.SelectedModel, Piping.Products.PipeModel)

                ' The change receives the target object, the property name, the new value and the
                ' current value, in that order.
                Dim cmd As New Undo.Command(New Undo.UndoableChange(_lib, "DefaultTubeModel", _newTubeModel, _lib.DefaultTubeModel, Nothing, ""), "", Nothing, Nothing)
                cmd.Execute(False)
                RaiseEvent DataChanged(cmd, Me)
                UpdatePnlDefaultTube()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the node for any mouse button, so a right-click selects the node before the context
    ''' menu acts on SelectedNode.
    ''' </summary>
    Private Sub MyTree_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
        MyTree.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' Setting a child's Checked raises AfterCheck again for that child, so a check spreads through
    ''' every level below the clicked node.
    ''' </summary>
    Private Sub MyTree_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyTree.AfterCheck
        For Each subNode As TreeNode In e.Node.Nodes
            subNode.Checked = e.Node.Checked
        Next
    End Sub

    Private Sub MyTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyTree.AfterSelect
        Select Case True
            Case TypeOf e.Node.Tag Is FloorHeatingSystems
                ' With edit rights a library root shows its default-tube panel; without them it
                ' shows its systems in a grid sorted by name.
                If CanEdit Then
                    UpdatePnlDefaultTube()
                    pnlDefaultTube.BringToFront()
                Else
                    _XGridSystems.Datasource = CType(e.Node.Tag, FloorHeatingSystems).Systems.GetItems(Nothing, "Name", ListSortDirection.Ascending)
                    GridSystems.BringToFront()
                End If

            Case TypeOf e.Node.Tag Is Models.Category
                Dim _lib = GetNodeLibrary(e.Node)
                ' A category lists its systems through GetCategorySystems with the True flag, the
                ' same call DeleteCategory uses for its count.
                _XGridSystems.Datasource = _lib.GetCategorySystems(CType(e.Node.Tag, Models.Category), True)
                GridSystems.BringToFront()

            Case TypeOf e.Node.Tag Is FloorHeatingCovers
                _XGridCovers.Datasource = LibCovers.Covers
                GridCovers.BringToFront()

            Case TypeOf e.Node.Tag Is FloorHeatingSystem
                _System = CType(e.Node.Tag, FloorHeatingSystem)
                _pnlSystem.CurrentFSystem = _System
                ' The panel is read-only for locked nodes and always in selection mode.
                _pnlSystem.Locked = NodeLocked(e.Node) Or _Mode = Modes.SelectSystems
                _pnlSystem.BringToFront()
        End Select

        EnableDisableTools()
    End Sub

    Private Sub MyTree_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles MyTree.AfterLabelEdit
        ' e.Label is Nothing when the edit ended without a change. A blank or all-space label
        ' cancels the edit, so the old text stays. Otherwise the trimmed text becomes the Tag's
        ' new Name through an undoable command stamped with the node.
        If e.Label IsNot Nothing Then
            Select Case e.Label.Trim
                Case ""
                    e.CancelEdit = True
                Case Else
                    Select Case True
                        Case TypeOf e.Node.Tag Is Models.Category
                            Dim cmd_cat As New Undo.Command(New Undo.UndoableChange(e.Node.Tag, "Name", e.Label.Trim, CType(e.Node.Tag, Models.Category).Name, Nothing, ""), "", Nothing, Nothing)
                            cmd_cat.ActiveNode = e.Node
                            cmd_cat.Execute(False)
                            RaiseEvent DataChanged(cmd_cat, Me)

                        Case TypeOf e.Node.Tag Is FloorHeatingSystem
                            Dim cmd_cct As New Undo.Command(New Undo.UndoableChange(e.Node.Tag, "Name", e.Label.Trim, CType(e.Node.Tag, FloorHeatingSystem).Name, Nothing, ""), Strings("MsgRenamed", {CType(e.Node.Tag, FloorHeatingSystem).Name, e.Label.Trim}), Nothing, Nothing)
                            cmd_cct.ActiveNode = e.Node
                            cmd_cct.Execute(False)
                            RaiseEvent DataChanged(cmd_cct, Me)
                    End Select
            End Select
        End If

        ' Runs for every outcome: it turns label editing off, restores the Delete shortcut removed
        ' by Action, and re-sorts the renamed node among its siblings.
        MyTree.LabelEdit = False
        cmnuDelete.ShortcutKeys = Keys.Delete
        Treeview.SortTreeAfterRename(MyTree, e.Node)
    End Sub

    Private Sub cmnuMyTree_Click(sender As System.Object, e As System.EventArgs) Handles cmnuNewCategory.Click, cmnuNewSystem.Click, cmnuCopy.Click, cmnuCut.Click, cmnuPaste.Click, cmnuDelete.Click, cmnuRename.Click
        ' Each menu item's name is itself a command name that Action matches.
        Action(CType(sender, ToolStripMenuItem).Name)
    End Sub

#Region " Grid functions "

    Private Sub InitiateGridSystems(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        ' Row selectors are numbered by visible position, and headers get three lines for the
        ' longer column captions.
        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.VisibleIndex
        layout.Bands(0).ColHeaderLines = 3
    End Sub

    Private Sub InitiateGridCovers(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        ' Cover rows are numbered by list index, and headers get two lines.
        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex
        layout.Bands(0).ColHeaderLines = 2
    End Sub

    Private Sub _XGridCovers_ChangedData(ByVal sender As WindowsForms.XControl, ByVal cmd As Undo.Command) Handles _XGridCovers.ChangedData
        ' Cover edits made in the grid arrive as ready-made commands and are forwarded unchanged,
        ' with the grid as sender.
        RaiseEvent DataChanged(cmd, sender)
    End Sub

#End Region

#Region " Drag & Drop "

    ''' <summary>
    ''' Converts the screen point to tree coordinates, reads the dragged TreeNode and the node under
    ''' the pointer, and dispatches by the dragged item's type. MyTree_DragOver has already decided
    ''' which targets accept a Move.
    ''' </summary>
    Private Sub MyTree_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyTree.DragDrop
        Dim T As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
        Dim pt As Point = New Point(e.X, e.Y)
        pt = T.PointToClient(pt)

        Dim dropNode As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        If dropNode Is Nothing Then Exit Sub

        Dim dropTarget As TreeNode = T.GetNodeAt(pt)
        If dropTarget Is Nothing Then Exit Sub

        Select Case True
            Case TypeOf dropNode.Tag Is Models.Category
                DoCategoryDrop(dropNode, dropTarget)
            Case TypeOf dropNode.Tag Is FloorHeatingSystem
                DoSystemDrop(dropNode, dropTarget)
        End Select
    End Sub

    ''' <summary>
    ''' Moves a category into another category (if CanAddCategory allows it) or to a library root.
    ''' The move is a remove plus an add in one command, and then the existing node object is moved
    ''' under the target node.
    ''' </summary>
    Private Sub DoCategoryDrop(ByVal dropNode As TreeNode, ByVal targetNode As TreeNode)
        Dim changes As New List(Of Undo.UndoableChange)
        Dim target As TreeNode = Nothing
        Dim c As Models.Category = CType(dropNode.Tag, Models.Category)
        ' The source list is the parent category's subcategories, or the library's root list when
        ' the category has no parent.
        Dim sourceCats As TSystem.ComponentModel.ExtendedList(Of Models.Category) = If(c.Parent IsNot Nothing, c.Parent.SubCategories, GetNodeLibrary(dropNode).Categories)

        If TypeOf targetNode.Tag Is Models.Category Then
            Dim targetCategory As Models.Category = CType(targetNode.Tag, Models.Category)
            If targetCategory.CanAddCategory(c) Then
                changes.Add(Undo.UndoableChange.RemoveFromList(c, sourceCats, Nothing, "", -1))
                changes.Add(Undo.UndoableChange.AddToList(c, targetCategory.SubCategories, Nothing, "", -1))
                target = Treeview.GetTreeNodeByName(targetCategory.guid.ToString, MyTree.Nodes)
            End If

        ElseIf TypeOf targetNode.Tag Is FloorHeatingSystems Then
            ' Dropping on a library root makes the category a root-level category of that library.
            Dim _lib As FloorHeatingSystems = CType(targetNode.Tag, FloorHeatingSystems)
            changes.Add(Undo.UndoableChange.RemoveFromList(c, sourceCats, Nothing, "", -1))
            changes.Add(Undo.UndoableChange.AddToList(c, _lib.Categories, Nothing, "", -1))
            target = Treeview.GetTreeNodeByName("R:" & CInt(_lib.Type), MyTree.Nodes)
        End If

        If changes.Count > 0 Then
            Dim cmd As New Undo.Command(changes, Strings("MsgMovedItem", {dropNode.Text, target.Text}), AddressOf LoadMyTree, Nothing)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)

            ' The same TreeNode object is moved, so it keeps its children and its Tag.
            dropNode.Parent.Nodes.Remove(dropNode)
            target.Nodes.Add(dropNode)
            target.Expand()
        End If
    End Sub

    ''' <summary>
    ''' A system moved between libraries is removed from one Systems list and added to the other. In
    ''' every case its Category is set to the target category, or to Nothing for a library root.
    ''' </summary>
    Private Sub DoSystemDrop(ByVal dropNode As TreeNode, ByVal targetNode As TreeNode)
        Dim changes As New List(Of Undo.UndoableChange)
        Dim target As TreeNode = Nothing

        Dim sys As FloorHeatingSystem = CType(dropNode.Tag, FloorHeatingSystem)

        Dim targetCategory As Models.Category = Nothing
        If TypeOf targetNode.Tag Is Models.Category Then
            targetCategory = CType(targetNode.Tag, Models.Category)
        ElseIf TypeOf targetNode.Tag Is FloorHeatingSystem AndAlso TypeOf targetNode.Parent.Tag Is Models.Category Then
            targetCategory = CType(targetNode.Parent.Tag, Models.Category)
        End If

        Dim sourceLib As FloorHeatingSystems = GetNodeLibrary(dropNode)
        Dim targetLib As FloorHeatingSystems = GetNodeLibrary(targetNode)

        If sourceLib Is targetLib Then
        Else
            changes.Add(Undo.UndoableChange.RemoveFromList(sys, sourceLib.Systems, Nothing, "", -1))
            changes.Add(Undo.UndoableChange.AddToList(sys, targetLib.Systems, Nothing, "", -1))
        End If

        If targetCategory IsNot Nothing Then
            changes.Add(New Undo.UndoableChange(sys, "Category", targetCategory, sys.Category, Nothing, ""))
            target = Treeview.GetTreeNodeByName(targetCategory.guid.ToString, MyTree.Nodes)
        Else
            changes.Add(New Undo.UndoableChange(sys, "Category", Nothing, sys.Category, Nothing, ""))
            ' Without a target category the node goes under the target library's root; a drop onto
            ' a root-level system also lands here.
            target = Treeview.GetTreeNodeByName("R:" & CInt(targetLib.Type), MyTree.Nodes)
        End If

        If changes.Count > 0 Then
            Dim cmd As New Undo.Command(changes, Strings("MsgMovedItem", {dropNode.Text, target.Text}), AddressOf LoadMyTree, Nothing)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)

            dropNode.Parent.Nodes.Remove(dropNode)
            target.Nodes.Add(dropNode)
            target.Expand()
        End If
    End Sub

    ''' <summary>
    ''' Starts with the effect None and allows Move only if all checks pass. The target must differ
    ''' from the dragged node and not be found by name among its child nodes. Neither node may be
    ''' the covers root or locked, and a category may only go onto a category or a library root.
    ''' </summary>
    Private Sub MyTree_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyTree.DragOver
        Dim T As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
        Dim pt As Point = New Point(e.X, e.Y)
        pt = T.PointToClient(pt)
        e.Effect = DragDropEffects.None

        Dim dropNode As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        If dropNode Is Nothing Then Exit Sub

        Dim dropTarget As TreeNode = T.GetNodeAt(pt)
        If dropTarget Is Nothing Then Exit Sub

        If dropTarget Is dropNode Then Exit Sub

        If Treeview.GetTreeNodeByName(dropTarget.Name, dropNode.Nodes) IsNot Nothing Then
            Exit Sub
        ElseIf TypeOf dropTarget.Tag Is FloorHeatingCovers Then
            Exit Sub
        ElseIf NodeLocked(dropNode) OrElse NodeLocked(dropTarget) Then
            Exit Sub
        End If

        Select Case True
            Case TypeOf dropNode.Tag Is Models.Category
                If Not TypeOf dropTarget.Tag Is Models.Category AndAlso Not TypeOf dropTarget.Tag Is FloorHeatingSystems Then
                    Exit Sub
                End If

            ' Systems may be dropped onto any target that passed the checks above.
            Case TypeOf dropNode.Tag Is FloorHeatingSystem
        End Select

        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Only left-button drags of a category or system start a drag. The TreeNode itself is the
    ''' payload, which DragOver and DragDrop read back.
    ''' </summary>
    Private Sub MyTree_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles MyTree.ItemDrag
        If (e.Button = MouseButtons.Left) Then
            If TypeOf e.Item Is TreeNode Then
                Dim item As Object = CType(e.Item, TreeNode).Tag
                If TypeOf item Is Models.Category Or TypeOf item Is FloorHeatingSystem Then
                    MyTree.DoDragDrop(e.Item, DragDropEffects.Move)
                End If
            End If
        End If
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Returns the localized text for the key, merged with the optional parameters. Before
    ''' _Controls exists it returns the key followed by " not found".
    ''' </summary>
    Private ReadOnly Property Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Built on first read: one ribbon tab holding the floor-system group (new category, new
    ''' system, rename, delete) and the shared clipboard group. These tool keys are the names
    ''' EnableDisableTools looks up and Action matches in lower case.
    ''' </summary>
    Public ReadOnly Property ToolSet As WindowsForms.Toolsets.Toolset Implements Toolsets.IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                _Toolset = New Toolsets.Toolset(Me.Name)

                Dim stack As New Toolsets.RibbonTab("TabLibFloorHeatingSystems", "", "", True)
                Dim mgrGroupFS As New Toolsets.RibbonGroup("GroupFSystem", Strings("GroupFSystem"))

                mgrGroupFS.Tools.Add(New Toolsets.Button("NewFSystemCat", Strings("Tool_NewFSystemCat"), String.Empty, "Common\folder_16.png", "Common\folder_16.png", Toolsets.Tool.ToolSize.Small, "", True, True))
                mgrGroupFS.Tools.Add(New Toolsets.Button("NewFSystem", Strings("Tool_NewFSystem"), String.Empty, "Heating\floor_heating_16.png", "Heating\floor_heating_16.png", Toolsets.Tool.ToolSize.Small, "", True, True))
                mgrGroupFS.Tools.Add(New Toolsets.Button("RenameFSystem", Strings("Tool_RenameFSystem"), String.Empty, "Common\rename2.png", "Common\Rename_32x32.png", Toolsets.Tool.ToolSize.Small, "", True, True))
                mgrGroupFS.Tools.Add(New Toolsets.Button("DeleteFSystem", Strings("Tool_DeleteFSystem"), String.Empty, "Common\DeleteRed_16x16.png", "Common\DeleteRed_32x32.png", Toolsets.Tool.ToolSize.Small, "", True, True))

                stack.Groups.Add(mgrGroupFS)
                stack.Groups.Add(WindowsForms.Toolsets.RibbonGroups.GetClipboardGroup(Applications.Application.Current.Language, True, True, False, True))

                _Toolset.Ribbon.AddTabs(New Toolsets.RibbonTab() {stack})
            End If

            Return _Toolset
        End Get
    End Property

    Public ReadOnly Property HelpTopic() As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Public ReadOnly Property ResxFiles() As System.Collections.Generic.List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' Asks the host every time it is read, so EnableDisableTools, NodeLocked and DragOver each
    ''' raise GenericEvent. No answer counts as no edit rights.
    ''' </summary>
    Private ReadOnly Property CanEdit() As Boolean
        Get
            Dim param As Object = Nothing
            RaiseEvent GenericEvent(Me, "CanEditLibraries", param)
            If param IsNot Nothing Then
                Return CBool(param)
            Else
                Return False
            End If
        End Get
    End Property


    ''' <summary>
    ''' Compares guids case-insensitively across all tube tables; the first match wins, and it
    ''' returns Nothing when no table has the guid.
    ''' </summary>
    Private ReadOnly Property TubeModel(ByVal guid As String) As Piping.Products.PipeModel
        Get
            For Each tbl In TubesTables
                Dim mdl As VelmeMex.Products.Model = tbl.Models.GetItem(Function(item) item.guid.ToString.ToLower(Globalization.CultureInfo.InvariantCulture) = guid.ToLower(Globalization.CultureInfo.InvariantCulture))
                If mdl IsNot Nothing Then Return CType(mdl, Piping.Products.PipeModel)
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Used in SelectSystems mode. It collects the Tags of checked nodes that are systems, so
    ''' checked folders count only through their checked children.
    ''' </summary>
    Public ReadOnly Property SelectedSystems() As List(Of FloorHeatingSystem)
        Get
            Dim selSystemsList As New List(Of FloorHeatingSystem)
            Dim sel As IEnumerable(Of TreeNode) = Treeview.GetAllCheckedNodes(MyTree)
            For Each selNode As TreeNode In sel
                If TypeOf selNode.Tag Is FloorHeatingSystem Then selSystemsList.Add(CType(selNode.Tag, FloorHeatingSystem))
            Next

            Return selSystemsList
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Orders categories before everything else and library roots before the covers root; all other
    ''' pairs compare Text with String.CompareTo. Example: a category named "Z" sorts before a
    ''' system named "A".
    ''' </summary>
    Private Class TreeNodeComparer
        Implements IComparer(Of TreeNode), IComparer

        Public Function Compare(ByVal x As System.Windows.Forms.TreeNode, ByVal y As System.Windows.Forms.TreeNode) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.TreeNode).Compare
            If TypeOf x.Tag Is Models.Category AndAlso Not TypeOf y.Tag Is Models.Category Then
                Return -1
            ElseIf Not TypeOf x.Tag Is Models.Category AndAlso TypeOf y.Tag Is Models.Category Then
                Return 1
            ElseIf TypeOf x.Tag Is FloorHeatingSystems AndAlso TypeOf y.Tag Is FloorHeatingCovers Then
                Return -1
            ElseIf TypeOf x.Tag Is FloorHeatingCovers AndAlso TypeOf y.Tag Is FloorHeatingSystems Then
                Return 1
            Else
                Return x.Text.CompareTo(y.Text)
            End If
        End Function

        ''' <summary>
        ''' Non-generic overload for TreeView.TreeViewNodeSorter, which takes an IComparer. It casts
        ''' both arguments and calls the generic Compare.
        ''' </summary>
        Public Function Compare1(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Return Compare(CType(x, TreeNode), CType(y, TreeNode))
        End Function
    End Class

End Class
End Namespace
