' Shows the electricians library as a tree beside a grid and detail panels. The tree has a root
' folder, one node per electrician, and a memo child under each. Ribbon, context-menu and in-place
' edits become undoable commands, which are reported through DataChanged. Showing the panel
' rebuilds the library object, binds it to the grid and rebuilds the tree. Selecting a node sets
' the current electrician, binds the detail controls and re-enables the tools for that kind of
' node. Saving and the legacy import write the library directly. In selection mode editing is
' limited, and a grid double-click signals "OK" through GenericEvent.
Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Reports
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.TSystem
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Data
Imports VelmeMex.Reflection
Imports System.IO
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Localization

Namespace Libraries.UI
Partial Public Class pnlLibElectricians
    Implements IHasToolSet
    Implements IReceivesActions
    Implements IDataChanger
    Implements IHasHelp
    Implements ILocalizable
    Implements IRaisesGenericEvent

    ''' <summary>
    ''' Every edit made here raises this event with its executed Undo.Command and this panel as
    ''' sender, including renames and changes made through the bound detail controls.
    ''' </summary>
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset

    ''' <summary>
    ''' Passes tool state changes straight to the lazily built toolset. If ToolSet has not been read
    ''' yet, _Toolset is still Nothing here.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
    End Sub

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

    Public ReadOnly Property HelpTopic As String = "libraries/electricians" Implements IHasHelp.HelpTopic

    ''' <summary>
    ''' Localized controls bound to the current electrician; its ControlChangedData event keeps the
    ''' tree label in step with the name field.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    Private WithEvents _Toolset As Toolset
    Private _xElectricians As VelmeMex.WindowsForms.XGrid
    ''' <summary>
    ''' The electricians library being edited; Reload replaces it each time the panel becomes
    ''' visible.
    ''' </summary>
    Private LibUser As Electricians
    ''' <summary>
    ''' The electrician chosen by the last tree selection, or by the grid's active row when the root
    ''' is selected; Nothing until something is selected.
    ''' </summary>
    Private _Electrician As Electrician
    Private _mode As Mode
    Private _Language As String
    ''' <summary>
    ''' True only while SaveChanges runs, so Action rejects commands that arrive during a save.
    ''' </summary>
    Private lChangeByCode As Boolean

    Public Enum Mode
        Normal
        SelectElectrician
    End Enum
    ''' <summary>
    ''' Looks up a localized, merged string through the control list; before _Controls exists it
    ''' returns the key followed by " not found".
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

    ''' <summary>
    ''' Builds the ribbon tab on first access and reuses it afterwards. Labels come from _Strings,
    ''' so reading this before the constructor has created _Controls would yield "not found" labels.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                _Toolset = New Toolset(Me.Name)
                Dim rTab As New RibbonTab("pnlLibElectricians", "", "", True)

                Dim myGroup As New RibbonGroup("GroupElectricians", _Strings("GroupElectricians"))
                myGroup.AddTool("AddElectrician", _Strings("toolAddElectrician"), _Strings("toolAddElectrician"), Tool.ToolType.Button, "Common\helmet_add_16.png", "Common\helmet_add_32.png", Tool.ToolSize.Large, True)

                myGroup.AddTool("DeleteElectrician", _Strings("toolDeleteElectrician"), _Strings("toolDeleteElectrician"), Tool.ToolType.Button, "Common\helmet_remove_16.png", "Common\helmet_remove_32.png", Tool.ToolSize.Default, True)
                myGroup.AddTool("DefaultElectrician", _Strings("toolDefaultElectrician"), _Strings("toolDefaultElectrician"), Tool.ToolType.Button, "Common\helmet_ok.png", "Common\helmet_ok_32.png", Tool.ToolSize.Default, True)

                ' Appends the shared library and grid-view groups after the electrician group,
                ' localized with the language given to the constructor.
                rTab.AddGroups(myGroup, RibbonGroups.GetLibraryTools(_Language), RibbonGroups.GetDBGridViewGroup(_Language))

                _Toolset.Ribbon.AddTabs(rTab)
            End If
            Return _Toolset
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles("Electricians\" & Name)
        End Get
    End Property

    Public ReadOnly Property Electrician As Electrician
        Get
            Return _Electrician
        End Get
    End Property

    ''' <summary>
    ''' Mode decides how much editing the user gets: selection mode passes True as the control
    ''' list's third argument, removes the tree's context menu and disables the image buttons.
    ''' </summary>
    Public Sub New(panelMode As Mode, Language As String)

        ' This call is required by the designer.
        InitializeComponent()

        _mode = panelMode
        _Language = Language

        ' _Controls must exist before the grid and toolset are built, because both read its
        ' translations or strings.
        _Controls = New XControlList(Me, "Electricians\" & Name, panelMode = Mode.SelectElectrician)
        _Controls.Localize(_Language)
        Fonts.SetFont(Me, True)
        VelmeMex.WindowsForms.Treeview.SetTreeViewTheme(MyTree)

        ' The grid starts in view mode and lists the seven named properties of each electrician.
        _xElectricians = New XGrid(GridElectricians, GridMode.View, _Language, _Controls.Translations, "Electricians\" & Name, {"Name", "Address", "Phone", "Mobile", "Eidikotita", "Category", "LicensekW"}, 1)
        _xElectricians.SetInitiateGridMethod(AddressOf InitiateGrid)

        SetIcons()

        If panelMode = Mode.SelectElectrician Then
            MyTree.ContextMenuStrip = Nothing
        Else
            MyTree.ContextMenuStrip = cmnuMyTree
        End If

        btnBrowse1.Enabled = panelMode = Mode.Normal
        btnBrowse2.Enabled = panelMode = Mode.Normal
        btnRemoveImage1.Enabled = panelMode = Mode.Normal
        btnRemoveImage2.Enabled = panelMode = Mode.Normal
    End Sub

    ''' <summary>
    ''' Every time the panel is shown, the library is rebuilt and the legacy-import check runs
    ''' again; nothing happens when it is hidden.
    ''' </summary>
    Private Sub pnlLibElectricians_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            Reload()
            CheckForOldElectricians()
        Else

        End If
    End Sub

    Private Sub SetIcons()
        cmnuNew.Image = Imaging.Utils.GetImage("ConstructionTypes\construction_type_16.png")
        cmnuCopy.Image = Imaging.Utils.GetImage("Common\copy_edit_co.png")
        cmnuCut.Image = Imaging.Utils.GetImage("Common\Cut_red.png")
        cmnuPaste.Image = Imaging.Utils.GetImage("Common\paste.png")
        cmnuDelete.Image = Imaging.Utils.GetImage("Common\DeleteRed_16x16.png")
        cmnuRename.Image = Imaging.Utils.GetImage("Common\rename2.png")
        cmnuPrint.Image = Imaging.Utils.GetImage("Common\print-vista.png")
        cmnuPreview.Image = Imaging.Utils.GetImage("Common\PREVIEW.png")

        btnRemoveImage1.Image = Imaging.Utils.GetImage("Common\black_x_16.png")
        btnRemoveImage1.Text = ""
        btnRemoveImage2.Image = Imaging.Utils.GetImage("Common\black_x_16.png")
        btnRemoveImage2.Text = ""

        PictureBoxMemo.Image = Imaging.Utils.GetImage("Common\note_edit.png")
    End Sub

    ''' <summary>
    ''' Called by the grid wrapper to shape its layout: row selectors show each row's index, and
    ''' headers get two lines.
    ''' </summary>
    Private Sub InitiateGrid(layout As UltraGridLayout)
        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex

        layout.Bands(0).ColHeaderLines = 2
    End Sub

    ''' <summary>
    ''' Rebuilds the library, binds its name-sorted list to the grid and regenerates the tree. The
    ''' previous selection is then found again by node name, searching all levels. Names are built
    ''' from guids, so a selected electrician or memo node survives the rebuild. If no match is
    ''' found, the root is selected.
    ''' </summary>
    Private Sub Reload()
        LibUser = New Electricians
        LibUser.Electricians.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
        _xElectricians.Datasource = LibUser.Electricians

        'Add new nodes and set their image
        Dim selected As TreeNode = MyTree.SelectedNode
        LoadMyTree()
        If selected IsNot Nothing Then
            Dim results() As TreeNode = MyTree.Nodes.Find(selected.Name, True)
            If results.Length > 0 Then
                selected = results(0)
            Else
                selected = Nothing
            End If
        End If
        If selected IsNot Nothing Then
            MyTree.SelectedNode = selected
        Else
            MyTree.SelectedNode = MyTree.Nodes(0)
        End If
    End Sub

    ''' <summary>
    ''' With no argument it recreates the image list and the single "ROOT" node, then calls itself
    ''' for that root. With a node it clears and refills that node's children. Only the root's
    ''' prefix case adds anything, so other nodes are just emptied.
    ''' </summary>
    Private Sub LoadMyTree(Optional mNode As Object = Nothing)
        Dim aNode As TreeNode = mNode
        Dim ims As ImageList
        Dim aUser As TreeNode
        Dim aSala As TreeNode
        Dim Prefix As String

        If aNode Is Nothing Then
            'Create the default tree once.
            ims = New ImageList
            With ims
                .Images.Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
                .Images.Add("Electrician", Imaging.Utils.GetImage("Common\helmet.png"))
                .Images.Add("DefaultElectrician", Imaging.Utils.GetImage("Common\helmet_ok.png"))
                .Images.Add("Memo", Imaging.Utils.GetImage("Common\page_pencil_16.png"))
            End With

            MyTree.Nodes.Clear()
            MyTree.ImageList = ims

            aUser = MyTree.Nodes.Add("ROOT", _Strings("Electricians"), "Folder", "Folder")
            LoadMyTree(aUser)
            aUser.Expand()
        Else
            aNode.Nodes.Clear()
            Prefix = Treeview.NodePrefix(aNode)
            Select Case Prefix
                Case "R"
                    LibUser.Electricians.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
                    ' Each electrician gets a node named "E:" plus its guid and a child memo node
                    ' named "M:" plus the same guid. Both nodes carry the electrician in Tag. The
                    ' current default electrician gets the check-mark icon.
                    For Each d As Electrician In LibUser.Electricians
                        Dim Key As String = "Electrician"
                        If d.Equals(LibUser.DefaultElectrician) Then Key = "DefaultElectrician"
                        aSala = aNode.Nodes.Add("E:" & d.guid.ToString, d.Name, Key, Key)
                        aSala.Tag = d

                        Dim memo As TreeNode = aSala.Nodes.Add("M:" & d.guid.ToString, _Strings("Memo"), "Memo", "Memo")
                        memo.Tag = d
                    Next d
            End Select


        End If
    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
        _xElectricians.Localize(Language, True)
    End Sub

    ''' <summary>
    ''' Shows the wait cursor while the library saves. Any exception is reported in a message box,
    ''' so the flag and cursor are always reset afterwards.
    ''' </summary>
    Private Sub SaveChanges()
        Me.Cursor = Cursors.WaitCursor

        lChangeByCode = True
        Try
            LibUser.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
        lChangeByCode = False

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The placeholder name uses the count before the addition; with 3 electricians, Count + 1 is
    ''' evaluated before the concatenation, giving the localized word plus " 4".
    ''' </summary>
    Private Sub AddElectrician()
        Dim aUser As New Electrician
        aUser.Name = _Strings("Electrician") & " " & LibUser.Electricians.Count + 1

        'Undoable change
        Dim DataChanged As New List(Of Undo.UndoableChange)
        DataChanged.Add(UndoableChange.AddToList(aUser, LibUser.Electricians, Nothing, "", -1))
        ' This count is taken before the command runs, so the very first electrician added to an
        ' empty library also becomes the default, within the same undo step.
        If LibUser.Electricians.Count = 0 Then
            'Set as default
            DataChanged.Add(New UndoableChange(LibUser, "DefaultElectrician", aUser, LibUser.DefaultElectrician, Nothing, ""))
        End If
        ' Both changes form one command, so a single undo removes the electrician and restores the
        ' old default. LoadMyTree is passed to the command as its callback.
        Dim cmd As New Undo.Command(DataChanged, _Strings("AddedElectrician"), AddressOf LoadMyTree, Nothing)
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)

        ' The root is refilled explicitly and the new node selected by its Tag, which fires
        ' AfterSelect and makes it the current electrician.
        LoadMyTree(MyTree.Nodes(0))
        MyTree.SelectedNode = Treeview.GetTreeNodeByTag(aUser, MyTree.Nodes(0).Nodes)
    End Sub

    ''' <summary>
    ''' Removes the current electrician as one undoable command. It relies on _Electrician being
    ''' set, which happens whenever an "E" node is selected, the only case that enables this tool.
    ''' </summary>
    Private Sub DeleteElectrician()
        Dim DataChanged As New List(Of Undo.UndoableChange)
        DataChanged.Add(UndoableChange.RemoveFromList(_Electrician, LibUser.Electricians, Nothing, "", -1))

        'Set new default
        If _Electrician.Equals(LibUser.DefaultElectrician) Then
            Dim newDefault As Electrician = Nothing
            ' The replacement default is picked before the removal runs, so the list still
            ' contains the deleted item. For [A, B, C], deleting default A gives B, while deleting
            ' default B gives A. With only one electrician the default becomes Nothing.
            If LibUser.Electricians.Count > 1 Then
                If LibUser.Electricians(0).Equals(_Electrician) Then
                    newDefault = LibUser.Electricians(1)
                Else
                    newDefault = LibUser.Electricians(0)
                End If
            End If
            DataChanged.Add(New UndoableChange(LibUser, "DefaultElectrician", newDefault, LibUser.DefaultElectrician, Nothing, ""))
        End If

        Dim cmd As New Undo.Command(DataChanged, _Strings("RemovedElectrician", _Electrician.Name), AddressOf LoadMyTree, Nothing)
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)

        ' The tree is patched in place instead of reloaded: the selected node is removed, then
        ' each remaining root child's icon is set by comparing its Tag with the new default.
        MyTree.SelectedNode.Remove()

        'Change default icon by code (without reloading).
        For Each aNode As TreeNode In MyTree.Nodes(0).Nodes
            If aNode.Tag.Equals(LibUser.DefaultElectrician) Then
                aNode.ImageKey = "DefaultElectrician"
                aNode.SelectedImageKey = "DefaultElectrician"
            Else
                aNode.ImageKey = "Electrician"
                aNode.SelectedImageKey = "Electrician"
            End If
        Next aNode
    End Sub

    ''' <summary>
    ''' Makes the current electrician the default in one undoable step. The icons of the root's
    ''' children are then updated directly, so the selection and expansion state are kept.
    ''' </summary>
    Private Sub SetDefaultElectrician()
        If _Electrician Is Nothing Then Exit Sub
        'Create a command to be able to undo the change.
        Dim oElectrician As Electrician = _Electrician
        Dim cmd As New Undo.Command(New Undo.UndoableChange(LibUser, "DefaultElectrician", oElectrician, LibUser.DefaultElectrician, Nothing, ""), _Strings("SetDefaultElectrician"), AddressOf LoadMyTree, Nothing)
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)

        'Change default icon by code (without reloading).            
        For Each aNode As TreeNode In MyTree.Nodes(0).Nodes
            If aNode.Tag.Equals(oElectrician) Then
                aNode.ImageKey = "DefaultElectrician"
                aNode.SelectedImageKey = "DefaultElectrician"
            Else
                aNode.ImageKey = "Electrician"
                aNode.SelectedImageKey = "Electrician"
            End If
        Next aNode
    End Sub

    ''' <summary>
    ''' Offers the legacy import only when the library is empty and the legacy database at the fixed
    ''' path has at least one electrician row.
    ''' </summary>
    Private Sub CheckForOldElectricians()
        If LibUser.Electricians.Count = 0 AndAlso oldElectriciansExist() Then
            If MsgBox("Εντοπίστηκε παλαιότερη έκδοση του προγράμματος." & vbNewLine & "Θέλετε να γίνει εισαγωγή των ηλεκτρολόγων στην βιβλιοθήκη αναφοράς;", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ImportOldLibrary("C:\VelmeMex\PanelCADInst\Database\PanelUserLibraries.MDB")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the file is missing, cannot be read, which is swallowed so that DS stays
    ''' Nothing, has no "Electricians" table, or has an empty table.
    ''' </summary>
    Private Function oldElectriciansExist() As Boolean
        Dim File As String

        File = "C:\VelmeMex\PanelCADInst\Database\PanelUserLibraries.MDB"
        If System.IO.File.Exists(File) Then
            Dim DS As DataSet = Nothing
            If System.IO.File.Exists(File) Then
                Try
                    DS = MDBDataAccess.GetDatasetFromMDB(File)
                Catch ex As Exception

                End Try
                If DS Is Nothing Then Return False
                If Not DS.Tables.Contains("Electricians") Then Return False

                If DS.Tables("Electricians").Rows.Count > 0 Then Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' An empty path opens a database file picker; a path that does not exist, including a
    ''' cancelled pick, returns False with no message.
    ''' </summary>
    Private Function ImportOldLibrary(Optional File As String = "") As Boolean
        If File = "" Then File = Dialogs.SelectMDBFile()
        If System.IO.File.Exists(File) Then
            Dim DS As DataSet = Nothing
            Try
                DS = MDBDataAccess.GetDatasetFromMDB(File)
            Catch ex As Exception

            End Try
            If DS Is Nothing Then
                MsgBox("Δεν είναι δυνατή η ανάγνωση του αρχείου: " & vbNewLine & "'" & File & "'", MsgBoxStyle.Exclamation)
                Return False
            End If

            If Not DS.Tables.Contains("Electricians") Then
                MsgBox("Δεν βρέθηκε o πίνακας με τους ηλεκτρολόγους." & vbNewLine & "Βεβαιωθείτε ότι έχετε επιλέξει το σωστό αρχείο (PanelUserLibraries.MDB).", MsgBoxStyle.Exclamation)
                Return False
            End If

            ' Each legacy row is copied by property onto a new Electrician and appended. The list
            ' is then saved directly and the panel reloaded. None of this goes through an undo
            ' command or raises DataChanged.
            For Each dr As DataRow In DS.Tables("Electricians").Rows
                Dim Mat As New Electrician
                DataRowConversion.CopyRowToObject(dr, Mat, True, False)
                LibUser.Electricians.Add(Mat)
            Next dr

            LibUser.Save()

            MsgBox("Η εισαγωγή ολοκληρώθηκε επιτυχώς.", MsgBoxStyle.Information)
            Reload()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Serves both ribbon tool keys and context-menu item names; cmnuMyTree_Click passes the item's
    ''' Name, compared in lower case. Nothing runs without a tree selection or during a save. Any
    ''' other command, recognised or not, returns True.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        If MyTree.SelectedNode Is Nothing Then Return False
        If lChangeByCode Then Return False

        Dim Prefix As String = MyTree.SelectedNode.Name.Chars(0).ToString
        Select Case cmd.ToLowerInvariant
            Case "save" : SaveChanges()
            Case "convertlibraries" : ImportOldLibrary("")
            Case "addelectrician", cmnuNew.Name.ToLowerInvariant : AddElectrician()
            Case "deleteelectrician", cmnuDelete.Name.ToLowerInvariant : DeleteElectrician()
            ' Rename turns on label editing and clears the Delete shortcut, so pressing Delete
            ' edits the text instead of deleting the electrician. AfterLabelEdit restores both.
            Case "renameelectrician", cmnuRename.Name.ToLowerInvariant
                MyTree.LabelEdit = True
                cmnuDelete.ShortcutKeys = Keys.None
                MyTree.SelectedNode.BeginEdit()
            Case "defaultelectrician" : SetDefaultElectrician()
            Case "print", cmnuPrint.Name.ToLowerInvariant
            Case "print", cmnuPreview.Name.ToLowerInvariant
            Case "exportexcel" : Grids.ExportDBGridToExcel(GridElectricians, "")
            Case "columnautofit" : GridElectricians.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None)
        End Select

        Return True
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    ''' <summary>
    ''' Disables every ribbon tool and context-menu item, then re-enables by selected node kind. The
    ''' root enables the grid-view group; an electrician node also enables delete, default and
    ''' rename. A memo node leaves only add and convert. Finally the host is asked to redraw the
    ''' ribbon.
    ''' </summary>
    Private Sub EnableDisableTools()
        ToolSet.Disable()
        For Each itm As ToolStripItem In cmnuMyTree.Items
            itm.Enabled = False
        Next itm

        cmnuPrint.Visible = False
        cmnuPreview.Visible = False
        cmnuCopy.Visible = False
        cmnuCut.Visible = False
        cmnuPaste.Visible = False
        ToolSet.GetTool("AddElectrician").Enabled = True
        ToolSet.GetTool("ImportLibraries").Visible = False
        ToolSet.GetTool("ExportLibraries").Visible = False
        ToolSet.GetTool("ConvertLibraries").Enabled = True
        cmnuNew.Enabled = True

        Dim Prefix As String = Treeview.NodePrefix(MyTree.SelectedNode)
        Select Case Prefix
            Case "R"
                ToolSet.GetGroup("GroupDBGridView").Enabled = True
            Case "E"
                ToolSet.GetTool("DeleteElectrician").Enabled = True
                ToolSet.GetTool("DefaultElectrician").Enabled = True
                cmnuDelete.Enabled = True

                cmnuRename.Enabled = True
        End Select

        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

    ''' <summary>
    ''' Root selection shows the grid and takes its active row, if any, as the current electrician.
    ''' Electrician and memo nodes bind the detail controls to their Tag and bring the details panel
    ''' or the memo panel to the front.
    ''' </summary>
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        Dim Prefix As String = Treeview.NodePrefix(e.Node)
        Select Case Prefix
            Case "R"
                GridElectricians.Text = e.Node.Text
                GridElectricians.BringToFront()
                GridElectricians.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None)
                If GridElectricians.ActiveRow IsNot Nothing Then
                    _Electrician = GridElectricians.ActiveRow.ListObject
                End If
            Case "E"
                _Electrician = e.Node.Tag
                _Controls.SetDatasource(_Electrician, "Electrician")
                pnlElectrician.BringToFront()
            Case "M"
                _Electrician = e.Node.Tag
                _Controls.SetDatasource(_Electrician, "Electrician")
                pnlelectricianMemo.BringToFront()
        End Select

        EnableDisableTools()
    End Sub

    ''' <summary>
    ''' Selects the node under any mouse click, including a right click, so the context menu and its
    ''' enabled items refer to the clicked node.
    ''' </summary>
    Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
        MyTree.SelectedNode = e.Node
    End Sub

    Private Sub MyTree_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles MyTree.AfterLabelEdit
        ' Label is Nothing when the edit ends without a change, so only the edit mode and the
        ' Delete shortcut are restored.
        If e.Label Is Nothing Then
            MyTree.LabelEdit = False
            cmnuDelete.ShortcutKeys = Keys.Delete
            Exit Sub
        End If
        Dim newName As String = e.Label.Trim
        ' A label that is blank after trimming is rejected and the old text stays.
        If newName = "" Then
            e.CancelEdit = True : MyTree.LabelEdit = False
            cmnuDelete.ShortcutKeys = Keys.Delete
        Else
            Dim Prefix As String = Treeview.NodePrefix(e.Node)

            Select Case Prefix
                Case "E"
                    ' The rename runs as an undoable property change using the trimmed text. The
                    ' bound controls are then refreshed so the name field shows it.
                    Dim cmd As New Undo.Command(New UndoableChange(_Electrician, "Name", newName, _Electrician.Name, Nothing, ""), _Strings("Renamed", _Electrician.Name, newName), Nothing, Nothing)
                    cmd.Execute(False)
                    _Controls.Update("")
                    RaiseEvent DataChanged(cmd, Me)
            End Select


            MyTree.LabelEdit = False
            cmnuDelete.ShortcutKeys = Keys.Delete
        End If
    End Sub

    ''' <summary>
    ''' When the edited control's Tag contains "column=name", compared case-insensitively, the
    ''' selected node's label is synced to the new name. Every change is then forwarded as
    ''' DataChanged.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
        If sender.Control.Tag.ToString.ToLowerInvariant.Contains("column=name") Then
            MyTree.SelectedNode.Text = _Electrician.Name
        End If
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' Selects the matching "E:" node, which fires AfterSelect and sets the Electrician property.
    ''' In selection mode it then raises GenericEvent with "OK". If no node matches, the previous
    ''' electrician stays current.
    ''' </summary>
    Private Sub GridElectricians_DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs) Handles GridElectricians.DoubleClickRow
        Dim Cbl As Electrician = GridElectricians.ActiveRow.ListObject
        Dim aNode As TreeNode = Treeview.GetTreeNodeWithUniqueID("E:" & Cbl.guid.ToString, MyTree.Nodes)
        If aNode IsNot Nothing Then MyTree.SelectedNode = aNode
        If _mode = Mode.SelectElectrician Then
            RaiseEvent GenericEvent(Me, "OK", Nothing)
        End If
    End Sub

    Private Sub cmnuMyTree_Click(sender As Object, e As EventArgs) Handles cmnuNew.Click, cmnuCopy.Click, cmnuCut.Click, cmnuPaste.Click, cmnuDelete.Click, cmnuRename.Click, cmnuPrint.Click, cmnuPreview.Click
        Action(CType(sender, ToolStripMenuItem).Name, Nothing)
    End Sub

    ''' <summary>
    ''' Picks an image file starting in the user's documents folder. Only an existing path is
    ''' written into the text box for the button that was clicked, and the control list is then
    ''' updated.
    ''' </summary>
    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse1.Click, btnBrowse2.Click
        Dim File As String = Dialogs.SelectFile(_Strings("Message_Photo"), VelmeMex.Applications.Application.Current.Folders.MyDocumentsFolder, "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg", "")
        If System.IO.File.Exists(File) Then
            Select Case True
                Case sender Is btnBrowse1 : textImage1.Text = File
                Case sender Is btnBrowse2 : textImage2.Text = File
            End Select
            _Controls.Update("")
        End If
    End Sub

    ''' <summary>
    ''' Clears the path for the clicked button, then updates the control list the same way as
    ''' browsing.
    ''' </summary>
    Private Sub btnRemoveImage_Click(sender As Object, e As EventArgs) Handles btnRemoveImage1.Click, btnRemoveImage2.Click
        Select Case True
            Case sender Is btnRemoveImage1 : textImage1.Text = ""
            Case sender Is btnRemoveImage2 : textImage2.Text = ""
        End Select
        _Controls.Update("")
    End Sub

    ''' <summary>
    ''' Tool states are recomputed right before the context menu opens, so they match the node
    ''' selected by the click.
    ''' </summary>
    Private Sub cmnuMyTree_Opening(sender As Object, e As CancelEventArgs) Handles cmnuMyTree.Opening
        EnableDisableTools()
    End Sub

#Region " IHasToolSet "

    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

#End Region
End Class
End Namespace
