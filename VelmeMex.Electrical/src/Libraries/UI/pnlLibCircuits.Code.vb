' Presents the shipped feeder library and the user's own library as one tree, with favourites, a
' property grid and a sketch beside it. Every edit goes through an undoable Command that is
' executed here and then passed out through DataChanged. After each change the tree is rebuilt and
' a node is reselected by its object. Ribbon tools, context-menu items and undo notifications all
' arrive in Action, which dispatches on the lower-cased key and then refreshes tool states.
' Whether a node may be edited is decided by the root library the node sits under, unless library
' editing (CanEdit) is on.
Imports VelmeMex.Applications
Imports VelmeMex.Libraries
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets

Namespace Libraries.UI
    ''' <summary>
    ''' The circuits (feeders) library: the shipped library and the user's own, each by voltage
    ''' category and feeder category, with the materials of the selected feeder, its single-line
    ''' sketch and photos, and the user's favourite feeders. Only the user library is edited,
    ''' unless library editing is allowed (CanEdit).
    ''' </summary>
    Partial Public Class pnlLibCircuits


#Region " Construction "
        ''' <summary>
        ''' Builds the controls and grids, loads both libraries, and selects the first root of a
        ''' freshly built tree.
        ''' </summary>
        Public Sub New()
            InitializeComponent()
            _HelpTopic = "libraries/circuits"
            ' The string table path is the panel's name under "electrical". The translations from
            ' this list later head every XGrid's columns.
            _Controls = New XControlList(Me, String.Format("electrical\{0}", Me.Name), False)
            _Controls.Localize(Application.Current.Language)
            Fonts.SetFont(Me, True)
            AddHandler _Controls.ControlChangedData, AddressOf _Controls_ControlChangedData

            ' The user library resolves its favourites against the shipped library, so a favourite
            ' stored by GUID can point at a shipped feeder.
            _libVelmeMexFeeders = Feeders.SharedLib()
            _libUserFeeders = New Feeders(LibraryType.User)
            _libUserFeeders.ResolveFavorites(_libVelmeMexFeeders)
            _xmlSer = New ClipboardSerializer(Nothing)

            ' The categories and feeders grids are editable only when CanEdit holds. The details
            ' grid is always read-only, and the favourites grid is only for selection.
            Dim mode As Grids.GridMode = If(CanEdit, Grids.GridMode.Edit, Grids.GridMode.ReadOnly)
            _xGridCategories = New XGrid(GridCategories, mode, Application.Current.Language, _Controls.Translations, Me.Name, New Dictionary(Of String, String()) From {{"", {"ID", "Name", "Prefix", "Phases", "Type"}}}, 1)
            _xGridFeeders = New XGrid(GridFeeders, mode, Application.Current.Language, _Controls.Translations, Me.Name, New Dictionary(Of String, String()) From {{"", {"Code", "Name", "MadeBy", "CreateDate", "Comments"}}}, 1)
            _xGridDetails = New XGrid(GridDetails, Grids.GridMode.ReadOnly, Application.Current.Language, _Controls.Translations, Me.Name, New Dictionary(Of String, String()) From {{"", {"Code", "Name"}}}, 1)
            ' The tree binds the categories' and feeders' grids itself (not through their XGrid), so
            ' each heads its columns as its layout is made.
            _xGridCategories.SetInitiateGridMethod(Sub(layout) _xGridCategories.Localize(Application.Current.Language))
            _xGridFeeders.SetInitiateGridMethod(Sub(layout) _xGridFeeders.Localize(Application.Current.Language))
            ' The favourites grid is bound straight to the user library's Favorites list.
            ' AddToFavorites and RemoveFavorite assign that list again to redraw the grid.
            _xFavorites = New XGrid(DBGridFavorites, Grids.GridMode.Selection, Application.Current.Language, _Controls.Translations, Me.Name, New Dictionary(Of String, String()) From {{"", {"Description"}}}, 1)
            AddHandler _xFavorites.ChangedData, AddressOf _xFavorites_ChangedData
            _xFavorites.Datasource = _libUserFeeders.Favorites

            ' The property grid fills the first panel of SplitContainer4. Its ChangedData edits
            ' are handled by _xPGrid_ChangedData.
            _xPGrid = New XPropertyGrid(Application.Current.Language, Nothing, True, True)
            SplitContainer4.Panel1.Controls.Add(_xPGrid.Control)
            _xPGrid.Control.Dock = DockStyle.Fill
            AddHandler _xPGrid.ChangedData, AddressOf _xPGrid_ChangedData

            _ImageStrip = New ImageStrip(Nothing, SplitContainer3.Panel2)
            _Sketcher = New VelmeMex.Electrical.Sketches.Singleline(New VelmeMex.Drawings.Document(VD.ActiveDocument), New Settings, VelmeMex.Electrical.Sketches.Singleline.FormatModes.SplitInForms)
            ' Passing Nothing makes the tree select its first root, the shipped library.
            LoadTreeAndSelect(Nothing)
        End Sub
#End Region

#Region " State "
        ''' <summary>Library editing is for the library's maintainers (debugger attached and the setting on).</summary>
        Private ReadOnly Property CanEdit As Boolean
            Get
                ' Both must hold. Without a debugger attached, the setting alone does not enable
                ' editing.
                Return Debugger.IsAttached AndAlso VelmeMex.Libraries.Settings.Instance.AllowEdit
            End Get
        End Property

        ''' <summary>The feeder of the selected tree node; Nothing when another node is selected.</summary>
        Private ReadOnly Property ActiveFeeder As Feeder
            Get
                ' A feeder node carries its Feeder in Tag. Roots, voltage-category nodes and
                ' category nodes yield Nothing.
                If MyTree.SelectedNode Is Nothing Then Return Nothing
                Return TryCast(MyTree.SelectedNode.Tag, Feeder)
            End Get
        End Property

        ''' <summary>The library (shipped or user) the selected node belongs to; the user library when nothing is selected.</summary>
        Private ReadOnly Property ActiveLibrary As Feeders
            Get
                ' Climbs to the root, whose Tag is the LibraryType set in LoadTreeAndSelect. Only
                ' a Manufacturer root maps to the shipped library; every other root maps to the
                ' user library.
                Dim n As TreeNode = MyTree.SelectedNode
                If n Is Nothing Then Return _libUserFeeders
                While n.Parent IsNot Nothing
                    n = n.Parent
                End While
                If TypeOf n.Tag Is LibraryType AndAlso CType(n.Tag, LibraryType) = LibraryType.Manufacturer Then Return _libVelmeMexFeeders
                Return _libUserFeeders
            End Get
        End Property

        ''' <summary>True when the selected node may be changed: the user library, or any with CanEdit.</summary>
        Private ReadOnly Property CanChangeSelection As Boolean
            Get
                ' When CanEdit is off, for example, a node under the "Library" root gives False
                ' and one under "User library" gives True.
                Return CanEdit OrElse ActiveLibrary Is _libUserFeeders
            End Get
        End Property
#End Region

#Region " Tree "
        ''' <summary>
        ''' Rebuilds the tree: library, voltage category, feeder category, feeder; then selects
        ''' the node of the object given (the first root when it has none).
        ''' </summary>
        Private Sub LoadTreeAndSelect(selectedTag As Object)
            ' BeginUpdate and EndUpdate keep the tree from redrawing for each of the many nodes
            ' added while it is rebuilt.
            MyTree.BeginUpdate()
            MyTree.Nodes.Clear()
            ' Roots are added in this order, so Nodes(0) is always the shipped library.
            For Each libType In {LibraryType.Manufacturer, LibraryType.UserDefined}
                Dim flib = If(libType = LibraryType.Manufacturer, _libVelmeMexFeeders, _libUserFeeders)
                Dim root = MyTree.Nodes.Add(If(libType = LibraryType.Manufacturer, SimpleLocalization.L("Library", "Βιβλιοθήκη"), SimpleLocalization.L("User library", "Βιβλιοθήκη χρήστη")))
                root.Tag = libType
                ' Feeder categories without a voltage category are skipped here. Because the inner
                ' loop only matches a non-null vc, such categories never appear in the tree.
                For Each vc In flib.FeederCategories.Select(Function(c) c.VoltageCategory).Where(Function(c) c IsNot Nothing).Distinct.ToList
                    Dim vNode = root.Nodes.Add(vc.Name)
                    vNode.Tag = vc
                    ' Within a voltage category, feeder categories are listed by ID. Feeders keep
                    ' their list order and are captioned by Code.
                    For Each fc In flib.FeederCategories.Where(Function(c) c.VoltageCategory Is vc).OrderBy(Function(c) c.ID)
                        Dim cNode = vNode.Nodes.Add(fc.Name)
                        cNode.Tag = fc
                        For Each f In fc.Feeders
                            Dim fNode = cNode.Nodes.Add(f.Code)
                            fNode.Tag = f
                        Next
                    Next
                Next
                root.Expand()
            Next
            MyTree.EndUpdate()
            ' Selection is by object identity through the node tags. If the object is no longer in
            ' either library, no node matches and the next line falls back to the first root.
            If selectedTag IsNot Nothing Then MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(selectedTag, MyTree.Nodes)
            If MyTree.SelectedNode Is Nothing AndAlso MyTree.Nodes.Count > 0 Then MyTree.SelectedNode = MyTree.Nodes(0)
        End Sub

        ''' <summary>Shows the selected feeder's fields in the property grid.</summary>
        Private Sub InitiatePropertyGrid(feeder As Feeder)
            ' Fields are editable only when the selection may be changed, so shipped feeders show
            ' read-only unless CanEdit holds.
            _xPGrid.Initialize({"Code", "Name", "NameEnglish", "FeedCode", "MadeBy", "CreateDate", "Comments"}, CanChangeSelection)
            _xPGrid.Source = feeder
        End Sub
#End Region

#Region " Editing "
        ''' <summary>Adds a new feeder, with the category's default materials, to the selected category.</summary>
        Private Sub AddFeeder()
            ' Acts only on a feeder-category node the user may change. Any other selection does
            ' nothing.
            If MyTree.SelectedNode Is Nothing OrElse Not TypeOf MyTree.SelectedNode.Tag Is FeederCategory OrElse Not CanChangeSelection Then Return
            Dim cat = DirectCast(MyTree.SelectedNode.Tag, FeederCategory)
            Dim f As New Feeder
            f.Category = cat
            ' The code is the category prefix plus the count after adding. For example, prefix "L"
            ' with 3 feeders already gives "L-4", which also becomes the initial name.
            f.Code = $"{cat.Prefix}-{cat.Feeders.Count + 1}"
            f.Name = f.Code
            f.CreateDate = Date.Now
            f.MadeBy = Environment.UserName
            ' The new feeder starts with the category's default material GUIDs.
            f.MaterialGUIDs.AddRange(cat.DefaultFeederMaterialGUIDs)
            ' The command carries LoadTreeAndSelect and the new feeder alongside the list change.
            Dim cmd As New Command(UndoableChange.AddToList(f, cat.Feeders, Nothing, "", -1), _Controls.GetString("%%AddFeeder%%"), AddressOf LoadTreeAndSelect, f)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            ' The tree is rebuilt so the new feeder gets a node, which is then selected.
            LoadTreeAndSelect(f)
        End Sub

        ''' <summary>
        ''' Removes the selected feeder after a Yes/No confirmation. Feeders without a category, or
        ''' in a library that may not be changed, are left alone.
        ''' </summary>
        Private Sub RemoveFeeder()
            Dim f = ActiveFeeder
            If f Is Nothing OrElse Not CanChangeSelection OrElse f.Category Is Nothing Then Return
            If MessageBox.Show(String.Format("{0} {1}?", SimpleLocalization.L("Delete", "Διαγραφή"), f.Code), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
            Dim cat = f.Category
            Dim cmd As New Command(UndoableChange.RemoveFromList(f, cat.Feeders, Nothing, "", -1), _Controls.GetString("%%DeleteFeeder%%"), AddressOf LoadTreeAndSelect, cat)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            ' After removal, the feeder's category node is selected in place of the gone feeder.
            LoadTreeAndSelect(cat)
        End Sub

        ''' <summary>Removes an empty feeder category of the user library; a category with feeders stays.</summary>
        Private Sub RemoveFeederCategory()
            Dim cat = TryCast(MyTree.SelectedNode?.Tag, FeederCategory)
            ' The category is removed from the list of the library the selected node belongs to
            ' (ActiveLibrary).
            If cat Is Nothing OrElse Not CanChangeSelection Then Return
            If cat.Feeders.Count > 0 Then
                MessageBox.Show(SimpleLocalization.L("The category holds circuits.", "Η κατηγορία περιέχει κυκλώματα."), Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            Dim cmd As New Command(UndoableChange.RemoveFromList(cat, ActiveLibrary.FeederCategories, Nothing, "", -1), _Controls.GetString("%%DeleteCategory%%"), AddressOf LoadTreeAndSelect, Nothing)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            ' With no surviving object to reselect, the tree falls back to its first root.
            LoadTreeAndSelect(Nothing)
        End Sub

        ''' <summary>Copies (or cuts) the selected feeder to the clipboard; a cut removes it through an undoable command.</summary>
        Private Sub ClipboardCopy(cut As Boolean)
            Dim f = ActiveFeeder
            If f Is Nothing Then Return
            ' Copying is allowed from either library, since reading a feeder changes nothing.
            _xmlSer.SendToClipboard(GetType(Feeder).Name, New List(Of Feeder) From {f})
            ' The cut only removes the feeder when it may be changed and has a category. Otherwise
            ' a cut leaves the feeder in place and acts as a plain copy.
            If cut AndAlso CanChangeSelection AndAlso f.Category IsNot Nothing Then
                Dim cat = f.Category
                Dim cmd As New Command(UndoableChange.RemoveFromList(f, cat.Feeders, Nothing, "", -1), _Controls.GetString("%%CutItems%%"), AddressOf LoadTreeAndSelect, cat)
                cmd.Execute(False)
                RaiseEvent DataChanged(cmd, Me)
                LoadTreeAndSelect(cat)
            End If
        End Sub

        ''' <summary>
        ''' Adds the selected feeder to the user's favourites once. A feeder already among them is
        ''' refused by IsFeederFavorite.
        ''' </summary>
        Private Sub AddToFavorites()
            Dim f = ActiveFeeder
            If f Is Nothing OrElse _libUserFeeders.IsFeederFavorite(f) Then Return
            Dim fav As New Favorite(Of Feeder)
            ' The favourite records the library it came from and the feeder's GUID, which
            ' ResolveFavorites uses to find the feeder again on the next load.
            fav.LibType = ActiveLibrary.Type
            fav.ReferenceGuid = f.guid.ToString
            fav.Reference = f
            fav.Description = f.Name
            Dim cmd As New Command(UndoableChange.AddToList(fav, _libUserFeeders.Favorites), "UndoAddedFeederToFavorites")
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
            _xFavorites.Datasource = _libUserFeeders.Favorites
        End Sub

        Private Sub RemoveFavorite()
            ' Group-by or other non-data rows carry no favourite, so they are ignored.
            If DBGridFavorites.ActiveRow Is Nothing OrElse Not DBGridFavorites.ActiveRow.IsDataRow Then Return
            Dim cmd As New Command(UndoableChange.RemoveFromList(DBGridFavorites.ActiveRow.ListObject, _libUserFeeders.Favorites, Nothing, "", -1), "Deleted favorite", Nothing, Nothing)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            _xFavorites.Datasource = _libUserFeeders.Favorites
            ' The favourites grid's active row changed, so the tool states are recomputed here.
            ' Action does this itself only for the commands it dispatches.
            EnableDisableTools()
        End Sub
#End Region

#Region " Toolset "
        ''' <summary>
        ''' The ribbon is built once, on first access. Tool keys match the cases in Action after
        ''' lower-casing ("AddFeeder" becomes "addfeeder").
        ''' </summary>
        Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
            Get
                If _toolSet Is Nothing Then
                    _toolSet = New Toolset
                    Dim tab As New RibbonTab("pnlLibCircuits", "")
                    _toolSet.Ribbon.AddTabs(tab)
                    Dim grp As New RibbonGroup("GroupCircuits", _Controls.GetString("GroupCircuits"))
                    grp.AddTool(New Button("AddFeeder", _Controls.GetString("ToolAddFeeder"), "", "Common\Add.png", "Common\Add32.png", Tool.ToolSize.Large))
                    grp.AddTool(New Button("RemoveFeeder", _Controls.GetString("ToolRemoveFeeder"), "", "Common\Delete.png", "Common\Delete.png", Tool.ToolSize.Normal))
                    grp.AddTool(New Button("AddToFavorites", _Controls.GetString("ToolAddToFavorites"), "", "Common\star_16.png", "Common\star_16.png", Tool.ToolSize.Normal))
                    grp.AddTool(New Button("RemoveFavorite", _Controls.GetString("ToolRemoveFavorite"), "", "Common\star_delete_16.png", "Common\star_delete_16.png", Tool.ToolSize.Normal))
                    Dim grpLib As New RibbonGroup("GroupLibrary", _Controls.GetString("GroupLibrary"))
                    grpLib.AddTool(New Button("ImportLibrary", _Controls.GetString("ToolImportLibrary"), "", "Common\LibraryBrowse16.png", "Common\LibraryBrowse16.png", Tool.ToolSize.Normal))
                    grpLib.AddTool(New Button("ExportLibrary", _Controls.GetString("ToolExportLibrary"), "", "Common\LibrarySave16.png", "Common\LibrarySave16.png", Tool.ToolSize.Normal))
                    grpLib.AddTool(New Button("RemoveDuplicates", _Controls.GetString("ToolRemoveDuplicates"), "", "Common\mouse-select.png", "Common\mouse-select.png", Tool.ToolSize.Normal))
                    tab.AddGroups(grp, grpLib, RibbonGroups.GetLibraryViewGroup(Application.Current.Language))
                End If
                Return _toolSet
            End Get
        End Property

        ''' <summary>
        ''' Mirrors a tool's changed state into this panel's toolset. Showing favourites toggles the
        ''' splitter's second panel.
        ''' </summary>
        Public Sub UpdateMyToolset(toolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
            ToolSet.UpdateToolState(toolKey, e)
            If toolKey = "ViewFavorites" Then
                ' Mono lays a panel collapsed from the start out at its default size when it is shown, so the
                ' favourites take back the splitter distance they were given while hidden.
                Dim distance As Integer = SplitLibrariesFavorites.SplitterDistance
                SplitLibrariesFavorites.Panel2Collapsed = Not DirectCast(ToolSet.GetTool("ViewFavorites"), StateButton).Checked
                If Not SplitLibrariesFavorites.Panel2Collapsed Then SplitLibrariesFavorites.SplitterDistance = distance
            End If
            EnableDisableTools()
        End Sub

        ''' <summary>Tools and buttons follow the selection and whether it may be changed.</summary>
        Private Sub EnableDisableTools()
            ' Context-menu items repeat the matching ribbon tools' enabled states so the two stay
            ' in step.
            Dim canChange = CanChangeSelection
            ToolSet.GetTool("AddFeeder").Enabled = canChange AndAlso MyTree.SelectedNode IsNot Nothing AndAlso TypeOf MyTree.SelectedNode.Tag Is FeederCategory
            ToolSet.GetTool("RemoveFeeder").Enabled = canChange AndAlso ActiveFeeder IsNot Nothing
            ToolSet.GetTool("AddToFavorites").Enabled = ActiveFeeder IsNot Nothing AndAlso Not _libUserFeeders.IsFeederFavorite(ActiveFeeder)
            ToolSet.GetTool("RemoveFavorite").Enabled = DBGridFavorites.ActiveRow IsNot Nothing
            cmnuAddFeeder.Enabled = ToolSet.GetTool("AddFeeder").Enabled
            ' Delete applies to a feeder or a feeder category. Which one is removed depends on the
            ' selected node's type.
            cmnuDelete.Enabled = canChange AndAlso MyTree.SelectedNode IsNot Nothing AndAlso (TypeOf MyTree.SelectedNode.Tag Is Feeder OrElse TypeOf MyTree.SelectedNode.Tag Is FeederCategory)
            cmnuCut.Enabled = canChange AndAlso ActiveFeeder IsNot Nothing
            cmnuCopy.Enabled = ActiveFeeder IsNot Nothing
            ' Paste needs a changeable selection and clipboard data that HaveDataForPaste accepts.
            cmnuPaste.Enabled = CanChangeSelection AndAlso HaveDataForPaste()
            cmnuRename.Enabled = canChange
            cmnuAddToFavorites.Enabled = ToolSet.GetTool("AddToFavorites").Enabled
            UpdateControls()
            ' The host is told to redraw the ribbon with the new enabled states.
            RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
        End Sub
#End Region

#Region " Interfaces "
        Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
            Get
                Return _HelpTopic
            End Get
        End Property

        ''' <summary>
        ''' Re-localizes the panel's controls through the XControlList.
        ''' </summary>
        Public Sub Localize(language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
            _Controls.Localize(language)
        End Sub

        Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
            Get
                ' Resources are looked up by the panel's Name, the same name used for its string
                ' table.
                Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
            End Get
        End Property

        ''' <summary>Runs a command of the ribbon, the context menus or the undo system.</summary>
        Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
            ' Matching is case-insensitive. The context-menu items' names share a case with their
            ' ribbon tool, so both paths reach the same method.
            Select Case cmd.ToLowerInvariant
                Case "addfeeder"
                    AddFeeder()
                Case "removefeeder"
                    RemoveFeeder()
                Case "addtofavorites", cmnuAddToFavorites.Name.ToLowerInvariant
                    AddToFavorites()
                Case "removefavorite", cmnuFavoriteRemove.Name.ToLowerInvariant
                    RemoveFavorite()
                Case "cut"
                    ClipboardCopy(True)
                Case "copy"
                    ClipboardCopy(False)
                Case "paste"
                    ClipboardPaste()
                Case "importlibrary"
                    ' Only an import that produced changes raises a DataChanged command and
                    ' rebuilds the tree. A cancelled or empty import changes nothing.
                    Dim changes = ImportLibrary()
                    If changes IsNot Nothing AndAlso changes.Count > 0 Then
                        RaiseEvent DataChanged(New Command(changes, _Controls.GetString("%%ImportFeeders%%"), AddressOf LoadTreeAndSelect, Nothing), Me)
                        LoadTreeAndSelect(Nothing)
                    End If
                Case "exportlibrary"
                    ExportLibrary()
                Case "removeduplicates"
                    ' Duplicates are removed from the user library's categories only. The selected
                    ' feeder is read before the rebuild, so it stays selected if it survives.
                    RemoveDuplicatesFromCategories(_libUserFeeders.FeederCategories)
                    LoadTreeAndSelect(ActiveFeeder)
                Case "save"
                    ' Only the user library is saved. The shipped library is never written from
                    ' here.
                    _libUserFeeders.Save()
                Case "afterundo", "afterredo"
                    Dim c = TryCast(arg, Command)
                    ' After undo or redo the tree is rebuilt and the same feeder is reselected.
                    ' When no feeder is selected, Nothing is passed and the first root is
                    ' selected.
                    LoadTreeAndSelect(If(ActiveFeeder, CObj(Nothing)))
                Case Else
                    ' Unknown commands return False without refreshing tools, so the caller can
                    ' route them elsewhere.
                    Return False
            End Select
            ' Every handled command refreshes the enabled states of tools and menu items before
            ' returning True.
            EnableDisableTools()
            Return True
        End Function
#End Region

    End Class
End Namespace
